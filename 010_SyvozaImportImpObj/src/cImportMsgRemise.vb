' Imports discount messages from mesrem.dat into the discount-type table through dvTypeRemise and
' DSRemise, keyed by record position starting at 1. The trimmed text of each record becomes the
' row name, and the row is marked visible. The dataset is saved once the loop reaches end of file.
' Duplicates on IX_TypeRemise become fatal warnings, and other failures become Attention warnings
' instead of raised exceptions. Delete clears the table with a stored procedure.
Imports System.IO
Imports Microsoft.VisualBasic
Imports C1.Data
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports Syvoza.slTools

Public Class cImportMsgRemise
    Inherits cBaseImport

    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Mess. Remise"
        longDesc = "Messages de remise"
        deleteDesc = "Mess. Remise"
        currentFileName = "mesrem.dat"
        recordLength = Len(New CMesRemise)
        ' Find in Import looks rows up by the sort key, so the view is sorted on id.
        dvTypeRemise.Sort = "id"
        ' Every time this object is constructed, it sets stopOnFatalError to False on the shared
        ' import manager.
        defs.importMgr.stopOnFatalError = False

    End Sub
    Public Overloads Overrides Sub Import()
        Dim crit As Integer
        Dim row As C1DataRow
        Dim typRem As CMesRemise = New CMesRemise
        Dim valueTypRem As System.ValueType = typRem      ' buffer holding current record
        ' s is declared outside the loop so the handlers can quote the most recently read message.
        Dim s As String = ""

        MyBase.Import()
        If Not OpenSingleFile() Then
            ' Unlike the store import, a missing file is only an Attention warning here.
            DoAddWarning("Impossible de trouver le fichier des messages de remise", defs.warningLevelEnum.Attention)
            Exit Sub
        End If
        DSRemise.Fill()
        ' Positions start at 1, so the third record in the file gets id 3.
        currentRecordNumber = 1
        Try
            While True
                FileGet(currentFileNum, valueTypRem)
                typRem = valueTypRem
                DoStepProgress(-1)

                ' In partial mode the row with the same id is reused, and a new row is added only
                ' when none exists. In full mode each record adds a row.
                If defs.importMgr.isPartial Then
                    crit = dvTypeRemise.Find(currentRecordNumber)
                    If crit >= 0 Then
                        row = dvTypeRemise(crit)
                    Else
                        row = dvTypeRemise.AddNew()
                        row("id") = currentRecordNumber
                        addedRecords += 1
                    End If
                Else
                    row = dvTypeRemise.AddNew()
                    row("id") = currentRecordNumber
                    addedRecords += 1
                End If
                ' Only the first sMesRemise characters are kept, with padding trimmed.
                s = typRem.mesRemise.Substring(0, typRem.sMesRemise).Trim
                row("nom") = s
                row("visible") = True
                row.EndEdit()
                ' Modified appears only for reused rows that changed, so it counts updates
                ' separately from additions.
                If row.RowState = DataRowStateEnum.Modified Then
                    changedRecords += 1
                End If
                currentRecordNumber += 1 ' to report correctly a possible error
                If defs.importMgr.stopNow Then
                    Exit While ' finished now
                End If
                Threading.Thread.Sleep(0)
            End While
        Catch ex As IOException ' end of file is reached in all likelyhood
            Try
                ' The exception filter routes duplicate-name failures on IX_TypeRemise to a fatal
                ' warning, and any other save failure to an Attention warning.
                DSRemise.Update()
            Catch updEx As Exception When slTools.cTools.ExceptionContains(updEx, "IX_TypeRemise")
                DoAddWarning("Un doublon a été détecté dans les messages de remise: " & s & ". Lancez Start et modifiez le message.", defs.warningLevelEnum.Fatal)
            Catch updEx As Exception
                DoAddWarning("Une exception a été levée dans les messages de remise: " & updEx.Message & ".", defs.warningLevelEnum.Attention)
            End Try
        Catch ex As SqlClient.SqlException
            ' An SqlException from the loop that names IX_TypeRemise is reported as a duplicate
            ' and leaves the Try block.
            If slTools.cTools.ExceptionContains(ex, "IX_TypeRemise") Then
                DoAddWarning("Un doublon a été détecté dans les messages de remise: " & s & ". Lancez Start et modifiez le message.", defs.warningLevelEnum.Fatal)
                Exit Try
            End If
        Catch ex As Exception ' libre à vous de faire un traitement spécial pour cette erreur
            DoAddWarning("Une exception a été levée dans les messages de remise: " & ex.Message & ".", defs.warningLevelEnum.Attention)
        End Try

        TerminateSingleFile()

    End Sub

    Public Overrides Sub Delete()

        DoAddWarning("Effacement des messages de remise", defs.warningLevelEnum.Information)
        ' The stored procedure Import_DeleteTypeRemise removes the discount messages.
        Dim proc As New slConnect.cProcExec("Import_DeleteTypeRemise")
        proc.Exec()

    End Sub

End Class
