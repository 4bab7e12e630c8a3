' Collects a shortcut letter, a description and a from/to date pair, and registers them with the
' shared gDateShortcutMgr on OK; any failure shows an error and keeps the dialog open.
Imports Syvoza.slCommun.defs

Public Class frmAddShortcut


    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If tbKey.Text.Length = 0 Then
            slBase.SyvozaMessage.Show(My.Resources.TxtVousDevezEntrerUneLettreDeRaccourcis, My.Resources.TitleErreur)
            ' Resetting DialogResult to None stops OK from closing the form, so the user can
            ' correct the input.
            Me.DialogResult = DialogResult.None
        ElseIf Not Char.IsLetter(CChar(tbKey.Text.Chars(0))) Then
            slBase.SyvozaMessage.Show(My.Resources.TxtSeulesLesLettresSontAccepteesEnTantQueRaccourcis, My.Resources.TitleErreur)
            Me.DialogResult = DialogResult.None
        ElseIf Not gDateShortcutMgr.AddShortcut(CChar(tbKey.Text.Chars(0)), tbDesc.Text, CDate(dtpDu.Value).ToShortDateString, CDate(dtpAu.Value).ToShortDateString) Then
            slBase.SyvozaMessage.Show(My.Resources.TxtCeRaccourcisExisteDeja, My.Resources.TitleErreur)
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub frmAddShortcut_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpDu.Value = Now
        dtpAu.Value = Now
    End Sub

    Private Sub frmAddShortcut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Enter moves focus only when the active control's tab index lies between tbKey and dtpAu;
        ' elsewhere the key is left unhandled.
        If e.KeyChar = vbCr AndAlso ActiveControl.TabIndex >= tbKey.TabIndex AndAlso ActiveControl.TabIndex <= dtpAu.TabIndex Then
            Me.SelectNextControl(ActiveControl, True, True, False, False)
            e.Handled = True
        End If
    End Sub
End Class
