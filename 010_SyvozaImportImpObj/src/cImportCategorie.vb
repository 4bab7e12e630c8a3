' Reads categ.dat record by record, then either writes each non-empty position as a category with
' its sub-categories, colours and sizes, or lists them. The record number is the category's
' position. Import_AddCategorie returns the category id plus a cnt output, where 0 counts the
' record as added and anything else as changed. Elements cuts one of the three 26-slot fields of
' the shared field categ into names. Import and Display both go through it after each read, so the
' slot sizes are taken from a single place.
Imports System.Runtime.InteropServices
Imports Syvoza.slConnect
Imports Vb = Microsoft.VisualBasic

''' <summary>
''' Enregistrement de categ.dat (1009 octets, sans en-tête) : l'enregistrement N est la catégorie de
''' position N. Les sous-catégories, couleurs et tailles sont 26 chaînes Pascal de cSizeSCat,
''' cSizeCoul et cSizeTaille octets ; leur position 1..26 est la lettre A..Z des codes articles.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CCateg
  Public sNom As Byte
  <Vb.VBFixedString(20)> Public nom As String
  ''' <summary>
  ''' Each of these three fields holds 26 fixed slots, sized by the matching entry of elemSizes.
  ''' </summary>
  <Vb.VBFixedString(546)> Public scat As String
  <Vb.VBFixedString(286)> Public coul As String
  <Vb.VBFixedString(156)> Public tail As String
End Structure

''' <summary>
''' Catégories, sous-catégories, couleurs et tailles de categ.dat. Chaque catégorie reçoit une grille
''' (ses tailles) et une gamme (ses couleurs) de même nom ; les procédures reprennent les lignes
''' existantes de même position, si bien qu'un import partiel met à jour.
''' </summary>
Public Class cImportCategorie
    Inherits cBaseImportCat

    Private categ As CCateg
    ''' <summary>
    ''' Boxed copy of categ that FileGet fills; each read is unboxed back into categ.
    ''' </summary>
    Private value As ValueType = categ

    ''' <summary>
    ''' Index 0, 1 and 2 mean sub-category, colour and size in elemProcs, elemSizes and Elements
    ''' alike, so all three must keep the same order.
    ''' </summary>
    Private Shared ReadOnly elemProcs As String() = {"Import_AddSousCategorie", "Import_AddCouleur", "Import_AddTaille"}
    Private Shared ReadOnly elemSizes As Integer() = {cSizeSCat, cSizeCoul, cSizeTaille}

    Private Function Elements(ByVal kind As Integer) As String()
        ' Any kind other than 0 or 1 reads the sizes field.
        Dim s As String = If(kind = 0, categ.scat, If(kind = 1, categ.coul, categ.tail))
        Dim res(25) As String
        For i As Integer = 1 To 26
            ' Slot i (1 to 26) goes to index i − 1, trimmed; an unused slot gives an empty string,
            ' which callers skip.
            res(i - 1) = commonFunc.GetRecord(s, i, elemSizes(kind), True).Trim
        Next
        Return res
    End Function

    Protected Overrides Function OpenSingleFile() As Boolean
        ' The file name and record length are set before the base call, which opens the file from
        ' them.
        currentFileName = "categ.dat"
        recordLength = Len(categ)
        If MyBase.OpenSingleFile() Then Return True
        ' A missing categ.dat is fatal, and Import and Display then do nothing.
        DoAddWarning("Impossible de trouver le fichier des catégories", defs.warningLevelEnum.Fatal)
        Return False
    End Function

    Public Overrides Sub Import()
        MyBase.Import()
        If Not OpenSingleFile() Then Exit Sub
        Dim prCat As New cProcExec("Import_AddCategorie")
        prCat.AddParam("pos", 0)
        prCat.AddParam("nom", "")
        prCat.AddParam("id", 0, ParameterDirection.Output)
        prCat.AddParam("cnt", 0, ParameterDirection.Output)
        Dim prElem(2) As cProcExec
        For k As Integer = 0 To 2
            prElem(k) = New cProcExec(elemProcs(k))
            prElem(k).AddParam("pos", 0)
            prElem(k).AddParam("idCat", 0)
            prElem(k).AddParam("nom", "")
        Next
        Try
            Do
                FileGet(currentFileNum, value)
                categ = value
                DoStepProgress()
                ' A zero name length marks an unused position: it is only traced, and none of its
                ' elements are sent.
                If categ.sNom = 0 Then
                    DoAddWarning("Position " & currentRecordNumber & " vide", defs.warningLevelEnum.Trace)
                Else
                    ' pos is the record number, so the order of the file fixes each category's
                    ' position.
                    prCat.ChangeParamValue("pos", currentRecordNumber)
                    ' sNom is the name length, so it must not exceed the 20 characters of nom, or
                    ' Substring throws.
                    prCat.ChangeParamValue("nom", categ.nom.Substring(0, categ.sNom).Trim)
                    prCat.Exec()
                    If prCat.IntParamValue("cnt") = 0 Then addedRecords += 1 Else changedRecords += 1
                    For k As Integer = 0 To 2
                        Dim names As String() = Elements(k)
                        For i As Integer = 0 To 25
                            ' Empty slots are skipped, while each filled slot keeps its own
                            ' position i + 1, so gaps do not shift later elements.
                            If names(i) <> "" Then
                                prElem(k).ChangeParamValue("pos", i + 1)
                                ' Every element is tied to the category id just returned by prCat.
                                prElem(k).ChangeParamValue("idCat", prCat.IntParamValue("id"))
                                prElem(k).ChangeParamValue("nom", names(i))
                                prElem(k).Exec()
                            End If
                        Next
                    Next
                End If
                currentRecordNumber += 1
                If defs.importMgr.stopNow Then Exit Do
                ' Sleep(0) gives up the rest of the thread's time slice after each record.
                Threading.Thread.Sleep(0)
            Loop
        Catch ex As IO.IOException
        Catch ex As Exception
            ' Other errors are reported; the procedures are still disposed and the file closed
            ' below.
            DoRaiseException(ex)
        End Try
        prCat.Dispose()
        For k As Integer = 0 To 2 : prElem(k).Dispose() : Next
        TerminateSingleFile()
    End Sub

    Public Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        fgResult.Visible = False
        MyBase.Display(lsvResult, fgResult)
        If Not OpenSingleFile() Then Exit Sub
        ' Redrawing is held back until EndUpdate after the last record, including when reading
        ' stops on an error.
        lsvResult.BeginUpdate()
        lsvResult.Columns.Add("Pos", 50, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Catégorie", 120, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Sous-catégories", 200, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Couleurs", 200, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Tailles", 150, HorizontalAlignment.Left)
        Try
            Do
                FileGet(currentFileNum, value)
                categ = value
                DoStepProgress()
                Dim lvi As New ListViewItem(CStr(currentRecordNumber))
                If categ.sNom = 0 Then
                    ' Empty positions are shown in green with only their position.
                    lvi.ForeColor = Color.Green
                Else
                    lvi.SubItems.Add(categ.nom.Substring(0, categ.sNom))
                    For k As Integer = 0 To 2
                        ' Each element column joins the non-empty names of that kind with commas,
                        ' in slot order.
                        lvi.SubItems.Add(String.Join(", ", Array.FindAll(Elements(k), Function(n) n <> "")))
                    Next
                End If
                lsvResult.Items.Add(lvi)
                currentRecordNumber += 1
                If defs.importMgr.stopNow Then Exit Do
            Loop
        Catch ex As IO.IOException
        Catch ex As Exception
            DoRaiseException(ex)
        End Try
        lsvResult.EndUpdate()
        TerminateSingleFile()
    End Sub
End Class
