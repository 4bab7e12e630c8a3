''' <summary>
''' Options dialog for the Detail data folder, the trace display flag and the variable mapping, all
''' stored on importOptMgr. Load copies the stored values into the controls. OK checks that the
''' folder exists as a Detail install by looking for categ.dat. It then writes the flags back,
''' writes the windet.prm marker file into that folder and saves. If a previously set folder was
''' changed, it closes the application.
''' </summary>
Public Class frmOptions
    Inherits Syvoza.slBase.frmBaseDlg

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tbPath.Text = importOptMgr.pathDB
        chkDisplayTrace.Checked = importOptMgr.displayTrace
        ' varAsCrit 0 selects rbCrit; any other value selects rbObs. OK writes back only 0 or 1.
        If importOptMgr.varAsCrit = 0 Then
            rbCrit.Checked = True
        Else
            rbObs.Checked = True
        End If
    End Sub

    Private Sub btBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowse.Click
        FolderBrowserDialog.SelectedPath = tbPath.Text
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbPath.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Dim needRestart As Boolean = False
        If tbPath.Text = "" Then
            slBase.SyvozaMessage.Show("Vous devez entrer un chemin complet pour la base de Detail1", "Importation", _
                                       slBase.SyvozaMessageBoxButtons.OK, MessageBoxIcon.Hand)
            ' Resetting DialogResult to None keeps the dialog open, so the user can correct the
            ' path without losing the other edits.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        ElseIf Not IO.File.Exists(IO.Path.Combine(tbPath.Text, "categ.dat")) Then
            slBase.SyvozaMessage.Show("Le répertoire sélectionné ne contient pas l'application Detail", "Importation", _
                                       slBase.SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        '
        importOptMgr.displayTrace = chkDisplayTrace.Checked
        If rbCrit.Checked Then
            importOptMgr.varAsCrit = 0
        Else
            importOptMgr.varAsCrit = 1
        End If

        ' FreeFile supplies an unused file number. The legacy VB file functions then write the
        ' marker text as raw bytes in binary mode.
        Dim i As Integer = FreeFile()
        FileOpen(i, IO.Path.Combine(tbPath.Text, "windet.prm"), OpenMode.Binary, OpenAccess.Write)
        FilePut(i, "WinDet (alias DetailII) is installed")
        FileClose(i)

        ' The restart is needed only when an old path existed and differs. For example, an old ""
        ' with a new path means first setup, so there is no restart. This check must run before
        ' pathDB is overwritten below.
        If importOptMgr.pathDB <> "" AndAlso importOptMgr.pathDB <> tbPath.Text Then
            slBase.SyvozaMessage.Show("Le répertoire des données à changé. L'application d'import doit être redémarrée pour prendre en compte les modifications", "Redémarrage", _
                                       slBase.SyvozaMessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            needRestart = True
        End If
        importOptMgr.pathDB = tbPath.Text
        ' Saving happens before Application.Exit, so the new folder is persisted for the next
        ' start.
        importOptMgr.SaveOptions()

        If needRestart Then
            Application.Exit()
        End If

    End Sub
End Class
