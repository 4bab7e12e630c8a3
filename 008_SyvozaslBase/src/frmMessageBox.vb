' Modal message dialog laid out at run time: ShowDialog writes the text and caption, sizes the
' form around the message label, sets up bt1 to bt3 for the requested button set and picks an
' image for the icon before showing the form. Button captions come from OkText, CancelText,
' YesText and NoText when they are set, and from the resource strings otherwise, so those fields
' must be filled before ShowDialog is called. Each button carries its DialogResult, so clicking it
' closes the form and that value is returned.
Imports System.Windows.Forms
Imports System.Drawing


Public Class frmMessageBox
    Inherits frmBaseDlg

    ''' <summary>
    ''' Nothing means the resource caption is used; an empty string is not Nothing and gives a blank
    ''' button.
    ''' </summary>
    Public OkText As String
    Public CancelText As String
    Public YesText As String
    Public NoText As String

    Public Overloads Function ShowDialog(ByVal text As String, ByVal caption As String, ByVal buttons As SyvozaMessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult

        Dim msgH, msgW As Integer

        lblMessage.Text = text
        CType(Me, Form).Text = caption

        ' The form width follows the label's right edge plus a 20 pixel margin.
        Me.Width = lblMessage.Right + 20

        ' Centres the button panel in pnlBas. For example, pnlBas 400 wide and pnlButton 250 wide
        ' give Left 75; CInt rounds a half to the even integer.
        pnlButton.Left = CInt((pnlBas.Width - pnlButton.Width) / 2)

        ' msgW holds the client height left above pnlBas. Example: that space is 100 and the label
        ' is 120 high; 120 > 80, so the form grows by 40, msgW becomes 140 and the label Top is
        ' (140-120)/2 = 10. With a 40-high label nothing grows and Top is 30.
        msgW = Me.ClientRectangle.Height - pnlBas.Height
        msgH = lblMessage.Height
        If msgH > msgW - 20 Then
            Me.Height = Me.Height + msgH - msgW + 20
            msgW = msgH + 20
        End If

        lblMessage.Top = CInt((msgW - msgH) / 2)

        Select Case buttons
            Case SyvozaMessageBoxButtons.OK
                ' Single button: only bt2 shows, and it is both AcceptButton and CancelButton, so
                ' Enter and Escape both return OK.
                bt1.Visible = False
                bt3.Visible = False
                If Me.OkText Is Nothing Then
                    bt2.Text = My.Resources.TxtOK
                Else
                    bt2.Text = OkText
                End If
                bt2.DialogResult = DialogResult.OK
                Me.AcceptButton = bt2
                Me.CancelButton = bt2
            Case SyvozaMessageBoxButtons.OKCancel
                bt3.Visible = False
                ' The two-button sets move bt1 and bt2 onto the positions of the reference
                ' controls bt1Ref and bt2Ref.
                bt1.Left = bt1Ref.Left
                bt2.Left = bt2Ref.Left

                If OkText Is Nothing Then
                    bt1.Text = My.Resources.TxtOK
                Else
                    bt1.Text = OkText
                End If
                bt1.DialogResult = DialogResult.OK
                Me.AcceptButton = bt1

                If CancelText Is Nothing Then
                    bt2.Text = My.Resources.TxtAnnuler
                Else
                    bt2.Text = CancelText
                End If
                bt2.DialogResult = DialogResult.Cancel
                Me.CancelButton = bt2

            Case SyvozaMessageBoxButtons.YesNo
                bt3.Visible = False
                bt1.Left = bt1Ref.Left
                bt2.Left = bt2Ref.Left

                If YesText Is Nothing Then
                    bt1.Text = My.Resources.TxtOui
                Else
                    bt1.Text = YesText
                End If
                bt1.DialogResult = DialogResult.Yes
                Me.AcceptButton = bt1

                If NoText Is Nothing Then
                    bt2.Text = My.Resources.TxtNon
                Else
                    bt2.Text = NoText
                End If
                bt2.DialogResult = DialogResult.No

            ' Same layout as YesNo, but Enter triggers bt2, so the default answer is No.
            Case SyvozaMessageBoxButtons.NoYes
                bt3.Visible = False
                bt1.Left = bt1Ref.Left
                bt2.Left = bt2Ref.Left

                If YesText Is Nothing Then
                    bt1.Text = My.Resources.TxtOui
                Else
                    bt1.Text = YesText
                End If
                bt1.DialogResult = DialogResult.Yes

                If NoText Is Nothing Then
                    bt2.Text = My.Resources.TxtNon
                Else
                    bt2.Text = NoText
                End If
                bt2.DialogResult = DialogResult.No
                Me.AcceptButton = bt2

            Case SyvozaMessageBoxButtons.YesNoCancel
                If YesText Is Nothing Then
                    bt1.Text = My.Resources.TxtOui
                Else
                    bt1.Text = YesText
                End If
                bt1.DialogResult = DialogResult.Yes
                Me.AcceptButton = bt1

                If NoText Is Nothing Then
                    bt2.Text = My.Resources.TxtNon
                Else
                    bt2.Text = NoText
                End If
                bt2.DialogResult = DialogResult.No

                If CancelText Is Nothing Then
                    bt3.Text = My.Resources.TxtAnnuler
                Else
                    bt3.Text = CancelText
                End If
                bt3.DialogResult = DialogResult.Cancel
                Me.CancelButton = bt3

            Case SyvozaMessageBoxButtons.NoYesCancel
                If YesText Is Nothing Then
                    bt1.Text = My.Resources.TxtOui
                Else
                    bt1.Text = YesText
                End If
                bt1.DialogResult = DialogResult.Yes

                If NoText Is Nothing Then
                    bt2.Text = My.Resources.TxtNon
                Else
                    bt2.Text = NoText
                End If
                bt2.DialogResult = DialogResult.No
                Me.AcceptButton = bt2

                If CancelText Is Nothing Then
                    bt3.Text = My.Resources.TxtAnnuler
                Else
                    bt3.Text = CancelText
                End If
                bt3.DialogResult = DialogResult.Cancel
                Me.CancelButton = bt3

            ' This set ignores the custom text fields and always uses the resource captions; Enter
            ' gives Retry.
            Case SyvozaMessageBoxButtons.AbortRetryIgnore
                bt1.Text = My.Resources.TxtInterrompre
                bt1.DialogResult = DialogResult.Abort

                bt2.Text = My.Resources.TxtReessayer
                bt2.DialogResult = DialogResult.Retry
                Me.AcceptButton = bt2

                bt3.Text = My.Resources.TxtIgnorer
                bt3.DialogResult = DialogResult.Ignore
        End Select

        Select Case icon
            ' Error and Hand share one enum value, as do Warning with Exclamation and Asterisk
            ' with Information; None leaves the image in pbMessage unchanged.
            Case MessageBoxIcon.Error, MessageBoxIcon.Error, MessageBoxIcon.Hand
                pbMessage.Image = My.Resources._error
            Case MessageBoxIcon.Warning, MessageBoxIcon.Exclamation
                pbMessage.Image = My.Resources.Alert
            Case MessageBoxIcon.Question
                pbMessage.Image = My.Resources.Question
            Case MessageBoxIcon.Asterisk, MessageBoxIcon.Information
                pbMessage.Image = My.Resources.Information
            Case MessageBoxIcon.None
        End Select

        ' Shows the form modally; the value returned is the DialogResult of the button used to
        ' close it.
        Return MyBase.ShowDialog

    End Function
End Class
