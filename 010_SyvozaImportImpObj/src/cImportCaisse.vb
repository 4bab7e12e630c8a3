' Reads daily till files of fixed 728-character ticket records, then writes them to the database
' or lists them. Import walks the files one by one. Each file first creates one till for its shop
' and day through Import_AddCaisse. That till's output id is the parent of every ticket in the
' file, and each ticket's id is in turn the parent of its sale lines and settlements. Det and Regl
' cut one slot out of the shared field ticket, so they must only run after a record has been read
' into it. Display reads the same records and shows, per ticket, its day, number, line count and
' settlement total.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Syvoza.slConnect
Imports Vb = Microsoft.VisualBasic

''' <summary>
''' Ticket d'un fichier de caisse sc&lt;MMYYS&gt;.&lt;JJ&gt; (728 octets, sans en-tête) : le numéro, jusqu'à 20
''' lignes CDetailVente (30 octets : article, prix de vente, remise, sa mesure, taux de TVA, prix d'achat ;
''' une pièce par ligne) et maxReglement règlements CReglVente, chacun précédé de son nombre.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CTicketCaisse
  Public num As Integer
  Public nbDet As Short
  ''' <summary>
  ''' The 600 characters are twenty 30-character slots, read by Det; only the first nbDet slots are
  ''' used, capped at 20.
  ''' </summary>
  <Vb.VBFixedString(600)> Public det As String
  Public nbRegl As Short
  ''' <summary>
  ''' Cut into 24-character slots by Regl; the number of slots used is nbRegl, capped at
  ''' defs.maxReglement.
  ''' </summary>
  <Vb.VBFixedString(120)> Public regl As String
End Structure

''' <summary>
''' Caisses : un fichier par magasin et par jour (l'extension est le jour, le nom le mois, l'année et
''' le magasin) donne une caisse close, ses tickets et leurs règlements (nature = type de règlement).
''' Réimporter un jour remplace sa caisse.
''' </summary>
Public Class cImportCaisse
    Inherits cBaseImportCaisse

    Private ticket As CTicketCaisse
    ''' <summary>
    ''' Boxed copy of ticket, so that FileGet, which takes a ValueType, can fill it; each read is
    ''' copied back into ticket by unboxing.
    ''' </summary>
    Private value As ValueType = ticket

    Public Sub New()
        MyBase.New()
        ' The record length comes from the structure, so it follows the fixed-length fields above
        ' (4 + 2 + 600 + 2 + 120 = 728).
        recordLength = Len(ticket)
    End Sub

    ''' <summary>Jour de caisse du fichier : l'extension est le jour, le nom donne le mois et l'année.</summary>
    Private Function FileDate(ByVal fileName As String) As String
        ' The extension without its dot comes first, then the value from GetFileMonthYear: a file
        ' ending in .07 gives "07/" followed by that value. The name must have an extension, or
        ' Substring(1) on the empty extension throws.
        Return IO.Path.GetExtension(fileName).Substring(1) & "/" & GetFileMonthYear(fileName)
    End Function

    Private Function Regl(ByVal i As Integer) As CReglVente
        ' A slot is 24 characters: the label's length byte, the 10-character label, the nature
        ' byte, then the 6-character amount. And 255 keeps each character to its low byte.
        Dim s As String = ticket.regl.Substring(i * 24, 24), r As CReglVente
        r.sLibelle = CByte(Asc(s(0)) And 255) : r.libelle = s.Substring(1, 10)
        r.nature = CByte(Asc(s(11)) And 255) : r.montant = s.Substring(12, 6)
        Return r
    End Function

    Private Function Det(ByVal i As Integer) As CDetailVente
        Dim s As String = ticket.det.Substring(i * 30, 30), d As CDetailVente
        For b As Integer = 3 To 0 Step -1
            ' The first four characters are the article number, least significant byte first:
            ' characters 1, 2, 0, 0 give 2 × 256 + 1 = 513.
            d.num = (d.num << 8) Or (Asc(s(b)) And 255)
        Next
        ' Sale price, discount and purchase price stay as raw 6-character values, converted later
        ' by commonFunc.RealToDouble; characters 16 to 23 are not read.
        d.pvente = s.Substring(4, 6) : d.remise = s.Substring(10, 6) : d.pa = s.Substring(24, 6)
        Return d
    End Function

    Public Overrides Sub Import()
        MyBase.Import()
        ' When InitMultipleFiles fails, Import leaves before any procedure is prepared.
        If Not InitMultipleFiles(defs.caisseDir) Then Exit Sub
        ' The four procedures are built once, with parameters typed by their placeholder values (a
        ' Long article id, Decimal amounts); each call afterwards only changes their values.
        Dim prCaisse As New cProcExec("Import_AddCaisse"), prTicket As New cProcExec("Import_AddTicket"), prRegl As New cProcExec("Import_AddTicketReglement"), prLigne As New cProcExec("Import_AddTicketLigne")
        prCaisse.AddParam("idMag", 0) : prCaisse.AddParam("date", "") : prCaisse.AddParam("id", 0, ParameterDirection.Output)
        prTicket.AddParam("idCaisse", 0) : prTicket.AddParam("numero", 0) : prTicket.AddParam("id", 0, ParameterDirection.Output)
        prLigne.AddParam("idTicket", 0) : prLigne.AddParam("idArt", 0L) : prLigne.AddParam("prixVente", 0D) : prLigne.AddParam("prixAchat", 0D) : prLigne.AddParam("remise", 0D)
        prRegl.AddParam("idTicket", 0) : prRegl.AddParam("idTypeRegl", 0) : prRegl.AddParam("montant", 0D)
        Try
            While OpenNextFile()
                Dim idMag As Integer = commonFunc.MagIdFromFileName(currentFileName, 6)
                If idMag < 0 Then
                    ' A file whose shop is not found is reported as fatal and skipped, and no till
                    ' is created for it.
                    DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}", currentFileName), defs.warningLevelEnum.Fatal)
                    Continue While
                End If
                prCaisse.ChangeParamValue("idMag", idMag)
                prCaisse.ChangeParamValue("date", FileDate(currentFileName))
                prCaisse.Exec()
                ' The till's output id becomes the parent of every ticket in this file, so
                ' prCaisse must run before any ticket.
                prTicket.ChangeParamValue("idCaisse", prCaisse.IntParamValue("id"))
                ' currentRecordNumber counts the tickets of the current file from 1; FileGet
                ' itself simply reads the next record in order.
                currentRecordNumber = 1
                Try
                    Do
                        ' There is no end test here: reading stops when FileGet raises an
                        ' IOException, which the empty Catch below absorbs before the next file is
                        ' opened.
                        FileGet(currentFileNum, value)
                        ticket = value
                        DoStepProgress()
                        prTicket.ChangeParamValue("numero", ticket.num)
                        prTicket.Exec()
                        ' Lines can only be added after prTicket.Exec, which supplies the ticket
                        ' id.
                        prLigne.ChangeParamValue("idTicket", prTicket.IntParamValue("id"))
                        ' Capped at the 20 slots of det; a zero or negative count adds no line.
                        For i As Integer = 0 To Math.Min(CInt(ticket.nbDet), 20) - 1
                            Dim d As CDetailVente = Det(i)
                            prLigne.ChangeParamValue("idArt", CLng(d.num))
                            prLigne.ChangeParamValue("prixVente", commonFunc.RealToDouble(d.pvente))
                            prLigne.ChangeParamValue("prixAchat", commonFunc.RealToDouble(d.pa))
                            prLigne.ChangeParamValue("remise", commonFunc.RealToDouble(d.remise))
                            prLigne.Exec()
                        Next
                        prRegl.ChangeParamValue("idTicket", prTicket.IntParamValue("id"))
                        For i As Integer = 0 To Math.Min(CInt(ticket.nbRegl), defs.maxReglement) - 1
                            prRegl.ChangeParamValue("idTypeRegl", CInt(Regl(i).nature))
                            prRegl.ChangeParamValue("montant", commonFunc.RealToDouble(Regl(i).montant))
                            prRegl.Exec()
                        Next
                        ' Counted once per ticket, not per line or settlement.
                        addedRecords += 1
                        currentRecordNumber += 1
                        ' A stop request ends this file after the current ticket; the test after
                        ' the loop then ends the whole import.
                        If defs.importMgr.stopNow Then Exit Do
                    Loop
                Catch ex As IOException
                End Try
                If defs.importMgr.stopNow Then Exit While
            End While
        Catch ex As Exception
            ' Any other error stops all remaining files; the procedures are still disposed and the
            ' files closed below.
            DoRaiseException(ex)
        End Try
        prCaisse.Dispose() : prTicket.Dispose() : prRegl.Dispose() : prLigne.Dispose()
        TerminateMultipleFile()
    End Sub

    Public Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        ' Results go only to the list view; the grid is hidden.
        fgResult.Visible = False
        MyBase.Display(lsvResult, fgResult)
        If Not InitMultipleFiles(defs.caisseDir) Then Exit Sub
        For Each col As String In New String() {"Jour", "Ticket", "Lignes", "Réglé"}
            lsvResult.Columns.Add(col, 90, HorizontalAlignment.Left)
        Next
        While OpenNextFile()
            Try
                Do
                    FileGet(currentFileNum, value)
                    ticket = value
                    DoStepProgress()
                    Dim total As Double = 0
                    ' The total covers the first nbRegl settlements, capped as in Import.
                    For i As Integer = 0 To Math.Min(CInt(ticket.nbRegl), defs.maxReglement) - 1
                        total += commonFunc.RealToDouble(Regl(i).montant)
                    Next
                    ' Lignes shows nbDet as read, without the cap of 20 that Import applies.
                    lsvResult.Items.Add(New ListViewItem(New String() {FileDate(currentFileName), CStr(ticket.num), CStr(ticket.nbDet), CStr(total)}))
                    If defs.importMgr.stopNow Then Exit Do
                Loop
            Catch ex As IOException
            Catch ex As Exception
                ' Here, other errors are reported inside the file loop, so the next file is still
                ' opened.
                DoRaiseException(ex)
            End Try
        End While
        TerminateMultipleFile()
    End Sub
End Class
