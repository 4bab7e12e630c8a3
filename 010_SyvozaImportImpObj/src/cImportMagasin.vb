' Reads the fixed-length store records of mag.prm and either lists them in a ListView (Display) or
' copies them into the store table through dvImpMag and DSImportMag (Import). Both methods open
' the file with OpenSingleFile, read records one at a time into the shared box value, copy them
' into mag, and call TerminateSingleFile once the loop ends. The loop ends at end of file, on a
' stop request or on an error. FillMagRow maps one record onto one data row. The dataset is
' written back only from the end-of-file handler in Import.
Imports Microsoft.VisualBasic
Imports System.IO
Imports C1.Data
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports Syvoza.slTools
Imports Syvoza.slBase
Public Class cImportMagasin
    Inherits cBaseImport

    ''' <summary>
    ''' The code pairs each fixed-width string field of CMag with an s-prefixed length field and
    ''' keeps only that many leading characters.
    ''' </summary>
    Dim mag As CMag                ' record holding current record
    ''' <summary>
    ''' FileGet needs a ValueType to fill, so each record is read into this box and then copied back
    ''' with mag = value.
    ''' </summary>
    Dim value As System.ValueType = mag ' buffer holding current record

    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Magasins"
        longDesc = "Magasins"
        currentFileName = "mag.prm"
        ' The record length is the CMag size reported by Len, so the file is read in CMag-sized
        ' records.
        recordLength = Len(mag)

        ' Find in Import looks rows up by the sort key, so the view must be sorted on pos, the
        ' record position used as the row key.
        dvImpMag.Sort = "pos"
    End Sub

    Public Overloads Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1FlexGrid)
        Dim item As ListViewItem
        ' Stores are shown only in the ListView, so the grid is hidden.
        fgResult.Visible = False
        MyBase.Display(lsvResult)
        If Not OpenSingleFile() Then
            DoAddWarning("Impossible de trouver le fichier des magasins", defs.warningLevelEnum.Fatal)
            Exit Sub ' nothing to display, file doesn't exist
        End If

        lsvResult.BeginUpdate()
        lsvResult.Columns.Add("Nom", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Soc", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Addr1", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("code P", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("tel", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("initiales", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("decPV", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("transfert Opt", 60, HorizontalAlignment.Left)

        Try
            ' The loop has no exit test of its own: it ends when FileGet throws past the last
            ' record, when the import manager asks to stop, or on another exception.
            While True
                FileGet(currentFileNum, value)
                mag = value
                DoStepProgress(-1)

                ' Each column shows only the meaningful prefix of its field: if sNom is 5 and nom
                ' starts with "LYON1" followed by padding, the item text is "LYON1".
                item = New ListViewItem(mag.nom.Substring(0, mag.sNom))
                item.SubItems.Add(mag.soc.Substring(0, mag.sSoc))
                item.SubItems.Add(mag.addr.Substring(0, mag.sAddr))
                item.SubItems.Add(mag.codeP.Substring(0, mag.sCodeP))
                item.SubItems.Add(mag.tel.Substring(0, mag.sTel))
                item.SubItems.Add(mag.initiales.Substring(0, mag.sInitiales))
                item.SubItems.Add(mag.decPV.Substring(0, mag.sDecPV))
                item.SubItems.Add(mag.transfert.Substring(0, mag.sTransfert))

                lsvResult.Items.Add(item)
                currentRecordNumber += 1 ' to report correctly a possible error
                If defs.importMgr.stopNow Then
                    Exit While ' finished now
                End If
                ' The thread yields for about 3 ms after each record.
                Threading.Thread.Sleep(3)
            End While

        Catch ex As IOException ' end of file is reached in all likelyhood
        Catch ex As System.Exception
            DoRaiseException(ex)
        End Try

        lsvResult.EndUpdate()

        TerminateSingleFile()

    End Sub

    Public Overloads Overrides Sub Import()
        Dim row As C1DataRow
        Dim crit As Integer

        MyBase.Import()
        If Not OpenSingleFile() Then
            DoAddWarning("Impossible de trouver le fichier des magasins", defs.warningLevelEnum.Fatal)
            Exit Sub
        End If
        ' The current store rows are loaded first, so that partial imports can update existing
        ' rows instead of adding duplicates.
        DSImportMag.Fill()
        Try
            While True
                FileGet(currentFileNum, value)
                mag = value
                DoStepProgress(-1)

                ' In partial mode the row whose pos equals the record position is reused, and a
                ' new row is appended only for positions not found. In full mode every record
                ' becomes a new row, counted in addedRecords. For example, record 4 with an
                ' existing pos 4 row updates that row.
                If defs.importMgr.isPartial Then
                    crit = dvImpMag.Find(currentRecordNumber)
                    If crit >= 0 Then
                        row = dvImpMag(crit)
                    Else
                        row = dvImpMag.AddNew()
                        row("pos") = currentRecordNumber
                        addedRecords += 1
                    End If
                Else
                    row = dvImpMag.AddNew()
                    row("pos") = currentRecordNumber
                    addedRecords += 1
                End If

                ' set all fields of the row
                FillMagRow(mag, row)

                currentRecordNumber += 1 ' to report correctly a possible error
                If defs.importMgr.stopNow Then
                    Exit While ' finished now
                End If
                Threading.Thread.Sleep(0)
            End While
        Catch ex As IOException ' end of file is reached in all likelyhood
            ' update database
            Try
                ' The table is saved only here, after the loop has hit end of file. A failure that
                ' ExceptionContains matches to IX_FournMag means a store name clashes with a
                ' supplier name and becomes a fatal warning; anything else goes to
                ' DoRaiseException.
                DSImportMag.Update()
            Catch ex2 As System.Exception
                If slTools.cTools.ExceptionContains(ex2, "IX_FournMag") Then
                    DoAddWarning("Un nom en double a été trouvé entre les fournisseurs et les magasins. Corrigez l'erreur dans Detail1 avant de relancer l'import", defs.warningLevelEnum.Fatal)
                Else
                    DoRaiseException(ex2)
                End If
            End Try
        Catch ex As System.Exception ' critical error
            DoRaiseException(ex)
        End Try
        TerminateSingleFile()
    End Sub

    ' set all fields of the current dataview row with contents of record
    Private Sub FillMagRow(ByVal mag As CMag, ByVal row As C1DataRow)
        Dim s As String


        ' The store name goes to raison_sociale and is reused in the trace messages below.
        s = mag.nom.Substring(0, mag.sNom)
        NormalizeString(s)

        row("type") = 2 ' constant
        row("raison_sociale") = s
        row("adresse") = mag.addr.Substring(0, mag.sAddr).Trim
        ' codeP holds the postal code and the town together. If it is longer than five characters
        ' and IsDigits accepts the first five, those five become code_postal and the rest becomes
        ' ville. For example, "69003 LYON" with sCodeP 10 gives "69003" and "LYON". Otherwise the
        ' whole field becomes ville and code_postal is empty.
        If mag.sCodeP > 5 Then
            If commonFunc.IsDigits(mag.codeP.Substring(0, mag.sCodeP), 5) Then
                row("code_postal") = mag.codeP.Substring(0, 5).Trim
                row("ville") = mag.codeP.Substring(5, mag.sCodeP - 5).Trim
            Else
                row("code_postal") = ""
                row("ville") = mag.codeP.Substring(0, mag.sCodeP).Trim
            End If
        Else
            row("code_postal") = ""
            row("ville") = mag.codeP.Substring(0, mag.sCodeP).Trim
        End If

        ' Fields not present in the record are reset to empty or zero, so a partial import
        ' overwrites whatever those columns held.
        row("pays") = ""
        row("telephone1") = mag.tel.Substring(0, mag.sTel).Trim
        row("telephone2") = ""
        row("telecopie") = ""
        row("responsable") = ""
        row("email") = ""
        row("siret") = ""
        row("formule_arrondi") = 0
        row("type_arrondi") = 0
        row("unite_arrondi") = 0
        row("numero_client") = ""
        row("banque") = ""
        row("guichet") = ""
        row("compte") = ""
        row("rib") = 0
        row("observations") = ""
        row("marge") = 0
        row("remise") = 0
        row("taxe_parafiscale") = 0
        row("societe") = mag.soc.Substring(0, mag.sSoc).Trim
        row("capital") = ""
        row("codeTVA") = ""
        row("codeAPE") = ""
        row("initiales") = mag.initiales.Substring(0, mag.sInitiales).Trim
        row("transfertOpt") = mag.transfert.Substring(0, mag.sTransfert).Trim
        ' EndEdit commits the edits so that RowState reflects them: Modified for a reused row that
        ' was changed, Added for a new one.
        row.EndEdit()

        ' Only modified rows are counted here, because new rows were already counted when created.
        ' The "ajouté" trace is written only in partial mode.
        If row.RowState = DataRowStateEnum.Modified Then
            DoAddWarning(s & " modifié", defs.warningLevelEnum.Trace)
            changedRecords += 1
        End If
        If defs.importMgr.isPartial And (row.RowState = DataRowStateEnum.Added) Then
            DoAddWarning(s & " ajouté", defs.warningLevelEnum.Trace)
        End If

    End Sub
End Class
