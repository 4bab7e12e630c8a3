Imports System.Threading

Public Class frmPassword

	Public Sub New()

		' Cet appel est requis par le concepteur.
		InitializeComponent()

		' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

		If My.Application.Info.Title <> "" Then
			Me.ApplicationTitle.Text = My.Application.Info.Title
		Else
			' With no title set, the assembly name without its extension is shown instead.
			Me.ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
		End If

		' The designer text of Version acts as a format string filled with the major, minor and
		' build numbers.
		Me.Version.Text = System.String.Format(Me.Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

		Me.Copyright.Text = My.Application.Info.Copyright

		Me.pnlPassword.Visible = False
		Me.lblError.Visible = False
		Me.lblConnecting.Visible = False

		Me.Refresh()
	End Sub

	Public Overloads Sub Show()
		MyBase.Show()
		Me.Refresh()
	End Sub

	Public Sub Connecting(isConnecting As Boolean)
		lblConnecting.Visible = isConnecting
		Me.Refresh()
	End Sub
	
	Public Function EnterPassword() As String
		Me.pnlPassword.Visible = True
		Me.tbPassword.Visible = True

		Cursor.Current = Cursors.Default
		Me.Refresh()

		Me.Focus()
		Me.ActiveControl = tbPassword
		tbPassword.Focus()

		enteringPassword = True

		' Pumping events here lets the button and key handlers run and end the loop, and the 10 ms
		' sleep keeps the wait from spinning constantly.
		While enteringPassword = True
			Thread.Sleep(10)
			My.Application.DoEvents()
		End While

		Cursor.Current = Cursors.WaitCursor
		Me.pnlPassword.Visible = False

		Me.Refresh()

		Return password
	End Function

	Public Sub WrongPassword()
		Me.lblError.Visible = True
		Me.Refresh()
	End Sub

	Private Sub ValidatePass()
		password = Me.tbPassword.Text
		enteringPassword = False
	End Sub

	Private Sub CancelPass()
		' Nothing lets the caller tell a cancel from an empty password.
		password = Nothing
		enteringPassword = False
	End Sub

	Private Sub btCancelPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelPass.Click
		CancelPass()
	End Sub
	Private Sub btOKPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOKPass.Click
		ValidatePass()
	End Sub

	Private Sub SplashScreen_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
		If e.KeyChar = vbCr Then
			ValidatePass()
			e.Handled = True
		ElseIf AscW(e.KeyChar) = Keys.Escape Then
			CancelPass()
			e.Handled = True
		End If
	End Sub

	Public Sub SetLabel(lbl As String)
		lblConnecting.Visible = False
		lblConnecting.Text = lbl
		lblConnecting.Visible = True

		Me.Refresh()
	End Sub

	Private enteringPassword As Boolean
	Private password As String
End Class
