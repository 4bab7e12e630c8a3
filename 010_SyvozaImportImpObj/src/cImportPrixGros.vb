' Reads wholesale selling prices from the fixed-length file pvgros.dat, where each record carries
' five prices, pv1 to pv5, in the file's real format. Display lists them in a details list view.
' Import sends each record to the Import_AddPrixRevente procedure, using the record position as
' the article id, and Delete empties the PrixRevente table. Display and Import both read and
' discard one record before their loop, matching skipFirstRecord.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slConnect
Imports Syvoza.slCommun

Public Class cImportPrixGros

#Region " Composants Windows Form "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        'Add any initialization after the InitializeComponent() call

        ' parametrage de la database
        shortDesc = "P.V. Gros"
        longDesc = "Prix gestion commerciale"
        deleteDesc = "Prix gestion commerciale"
        currentFileName = "pvgros.dat"

        ' le premier enregistrement n'est pas valide
        skipFirstRecord = True
        defs.importMgr.stopOnFatalError = False ' Ne pas s'arrêter sur les erreurs fatales, mais continuer

        ' recordLength is the size of one cPVGros record, as measured by Len.
        recordLength = Len(New cPVGros)

    End Sub

#End Region

#Region " Triggers "
#End Region

#Region " Methodes privees "

    Private pvGros As cPVGros
    ''' <summary>
    ''' FileGet fills this ValueType-typed field, and each read is then assigned to pvGros.
    ''' </summary>
    Private value As ValueType = pvGros

#End Region

#Region " Methodes publiques "

    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, _
                                 ByVal fgResult As C1FlexGrid)

        If My.Computer.FileSystem.FileExists(IO.Path.Combine(defs.rootDir, currentFileName)) Then

            If Not OpenSingleFile() Then
                DoAddWarning("Impossible de trouver le fichier des prix de vente de gros", defs.warningLevelEnum.Fatal)
                Exit Sub
            End If

            ' This first read discards the invalid leading record before the listing starts.
            FileGet(currentFileNum, value)

            fgResult.Visible = False
            Display(lsvResult)
            lsvResult.View = View.Details
            lsvResult.Clear()
            lsvResult.BeginUpdate()

            lsvResult.Columns.Add("num", 60, HorizontalAlignment.Left)
            lsvResult.Columns.Add("PV1", 60, HorizontalAlignment.Left)
            lsvResult.Columns.Add("PV2", 60, HorizontalAlignment.Left)
            lsvResult.Columns.Add("PV3", 60, HorizontalAlignment.Left)
            lsvResult.Columns.Add("PV4", 60, HorizontalAlignment.Left)
            lsvResult.Columns.Add("PV5", 60, HorizontalAlignment.Left)

            Try

                ' EOF ends the loop before a read past the end, and stopNow also ends it after the
                ' current record.
                Do While Not EOF(currentFileNum)

                    FileGet(currentFileNum, value)
                    pvGros = value

                    DoStepProgress(-1)

                    Dim item As New ListViewItem(currentRecordNumber.ToString)
                    item.SubItems.Add(commonFunc.RealToDouble(pvGros.pv1).ToString)
                    item.SubItems.Add(commonFunc.RealToDouble(pvGros.pv2).ToString)
                    item.SubItems.Add(commonFunc.RealToDouble(pvGros.pv3).ToString)
                    item.SubItems.Add(commonFunc.RealToDouble(pvGros.pv4).ToString)
                    item.SubItems.Add(commonFunc.RealToDouble(pvGros.pv5).ToString)

                    lsvResult.Items.Add(item)
                    currentRecordNumber += 1

                    If defs.importMgr.stopNow Then Exit Do
                    ' When the manager sets refreshDisplay, EndUpdate followed by BeginUpdate
                    ' repaints the rows added so far. The flag is then cleared until the next
                    ' request.
                    If defs.importMgr.refreshDisplay Then
                        lsvResult.EndUpdate()
                        lsvResult.BeginUpdate()
                        defs.importMgr.refreshDisplay = False
                    End If
                    Threading.Thread.Sleep(0)

                Loop

            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            lsvResult.EndUpdate()

            TerminateSingleFile()
        End If

    End Sub

    Public Overrides Sub Import()
        If My.Computer.FileSystem.FileExists(IO.Path.Combine(defs.rootDir, currentFileName)) Then
            If Not OpenSingleFile() Then
                DoAddWarning("Impossible de trouver le fichier des prix de vente de gros", defs.warningLevelEnum.Fatal)
                Exit Sub
            End If

            FileGet(currentFileNum, value)
            ' One command is built with typed parameters (a Long id and Decimal prices) and reused
            ' for every record; only the values change per row.
            Dim revente As New cProcExec("Import_AddPrixRevente")

            revente.AddParam("idArt", 0L)
            revente.AddParam("pr1", 0D)
            revente.AddParam("pr2", 0D)
            revente.AddParam("pr3", 0D)
            revente.AddParam("pr4", 0D)
            revente.AddParam("pr5", 0D)

            Try

                Do While Not EOF(currentFileNum)

                    FileGet(currentFileNum, value)
                    pvGros = value

                    DoStepProgress(-1)

                    ' The record position counter becomes idArt, so each price record maps to the
                    ' article at that same position.
                    revente.ChangeParamValue("idArt", currentRecordNumber)
                    revente.ChangeParamValue("pr1", commonFunc.RealToDouble(pvGros.pv1))
                    revente.ChangeParamValue("pr2", commonFunc.RealToDouble(pvGros.pv2))
                    revente.ChangeParamValue("pr3", commonFunc.RealToDouble(pvGros.pv3))
                    revente.ChangeParamValue("pr4", commonFunc.RealToDouble(pvGros.pv4))
                    revente.ChangeParamValue("pr5", commonFunc.RealToDouble(pvGros.pv5))
                    revente.Exec()
                    addedRecords += 1

                    currentRecordNumber += 1

                    ' stopNow ends the import after the current record, and Sleep(0) lets other
                    ' threads run.
                    If defs.importMgr.stopNow Then Exit Do
                    Threading.Thread.Sleep(0)

                Loop

            Catch ex As Exception
                DoRaiseException(ex)
            End Try

            TerminateSingleFile()
        End If
    End Sub

    Public Overrides Sub Delete()
        DoAddWarning("Effacement des prix de gros", defs.warningLevelEnum.Information)
        ' Every row of PrixRevente is removed, not only rows that came from an earlier import.
        SqlUtils.ExecuteCommand("delete from PrixRevente")

    End Sub

#End Region

End Class
