' Splash and password window driven from outside. Connecting, SetLabel and Restoring update the
' status line. EnterPassword reveals the password panel and pumps messages until OK, Enter, Cancel
' or Escape clears enteringPassword. ValidatePass leaves the typed text as the result, and
' CancelPass leaves Nothing. WrongPassword shows the error and empties the box before another
' EnterPassword call. Each visible change is followed by Refresh so the window repaints right
' away.
Imports System.Threading

''' <summary>
''' Écran de démarrage de l'administration : titre, version, état de la connexion, puis saisie du
''' mot de passe (EnterPassword bloque l'appelant jusqu'à OK ou Annuler).
''' </summary>
Public Class frmPassword
    Inherits Form

    Private ApplicationTitle As New Label With {.Location = New Point(20, 20), .Size = New Size(360, 30), .Font = New Font("Arial", 16, FontStyle.Bold), .ForeColor = Color.White, .BackColor = Color.Transparent}
    Private Version As New Label With {.Location = New Point(20, 56), .Size = New Size(360, 20), .ForeColor = Color.White, .BackColor = Color.Transparent}
    Private Copyright As New Label With {.Location = New Point(20, 230), .Size = New Size(360, 20), .ForeColor = Color.White, .BackColor = Color.Transparent}
    Private lblConnecting As New Label With {.Location = New Point(20, 90), .Size = New Size(360, 20), .ForeColor = Color.White, .BackColor = Color.Transparent, .Text = "Connexion en cours..."}
    Private pnlPassword As New Panel With {.Location = New Point(20, 116), .Size = New Size(360, 108), .BackColor = Color.Transparent}
    Private lblPass As New Label With {.Location = New Point(0, 4), .Size = New Size(110, 20), .ForeColor = Color.White, .Text = "Mot de passe :"}
    Friend tbPassword As New TextBox With {.Location = New Point(112, 0), .Size = New Size(160, 22), .UseSystemPasswordChar = True}
    Private lblError As New Label With {.Location = New Point(0, 30), .Size = New Size(360, 20), .ForeColor = Color.OrangeRed, .Text = "Mot de passe incorrect"}
    Friend WithEvents btOKPass As New Button With {.Location = New Point(112, 56), .Size = New Size(80, 26), .Text = "OK"}
    Friend WithEvents btCancelPass As New Button With {.Location = New Point(198, 56), .Size = New Size(80, 26), .Text = "Annuler"}

    Public Sub New()
        pnlPassword.Controls.AddRange(New Control() {lblPass, tbPassword, lblError, btOKPass, btCancelPass})
        Controls.AddRange(New Control() {ApplicationTitle, Version, Copyright, lblConnecting, pnlPassword})
        BackgroundImage = My.Resources.Splash
        ClientSize = New Size(400, 260)
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ' KeyPreview lets the form's KeyPress handler see Enter and Escape even while the focus is
        ' in the password box.
        ControlBox = False : ShowIcon = False : ShowInTaskbar = False : TopMost = True : KeyPreview = True
        ApplicationTitle.Text = My.Resources.TitleSyvozaAdministration
        Version.Text = String.Format(My.Resources.TxtVersion0, New AssemblyInfo().ShortVersion)
        Copyright.Text = My.Application.Info.Copyright
        pnlPassword.Visible = False
        lblError.Visible = False
        lblConnecting.Visible = False
        ' Refresh repaints at once instead of waiting for the message loop.
        Refresh()
    End Sub

    Public Overloads Sub Show()
        MyBase.Show()
        Refresh()
    End Sub

    Public Sub Connecting(ByVal isConnecting As Boolean)
        lblConnecting.Visible = isConnecting
        Refresh()
    End Sub

    ''' <summary>Le mode restauration remplace le message de connexion.</summary>
    Public Sub Restoring()
        ' Restoring reuses the connecting label, replacing its text and making it visible.
        SetLabel(My.Resources.TxtRestaurationEnCours)
    End Sub

    ''' <summary>Attend OK/Entrée (le texte saisi) ou Annuler/Échap (Nothing) en traitant les messages.</summary>
    Public Function EnterPassword() As String
        pnlPassword.Visible = True
        ' The default cursor is shown while typing, and the wait cursor is set back once input
        ' ends.
        Cursor.Current = Cursors.Default
        Refresh()
        Activate()
        ActiveControl = tbPassword
        tbPassword.Focus()
        enteringPassword = True
        ' DoEvents lets the button clicks and key presses run, and those call ValidatePass or
        ' CancelPass, which end the loop. The 10 ms sleep keeps it from spinning flat out.
        While enteringPassword
            Thread.Sleep(10)
            Application.DoEvents()
        End While
        Cursor.Current = Cursors.WaitCursor
        pnlPassword.Visible = False
        Refresh()
        ' This is the typed text after OK or Enter, and Nothing after Cancel or Escape.
        Return password
    End Function

    Public Sub WrongPassword()
        lblError.Visible = True
        ' Emptying the box means the next EnterPassword call starts blank, with the error still
        ' shown.
        tbPassword.Text = ""
        Refresh()
    End Sub

    Friend Sub ValidatePass()
        password = tbPassword.Text
        ' Clearing the flag ends the wait loop in EnterPassword on its next pass.
        enteringPassword = False
    End Sub

    Friend Sub CancelPass()
        password = Nothing
        enteringPassword = False
    End Sub

    Private Sub btCancelPass_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCancelPass.Click
        CancelPass()
    End Sub

    Private Sub btOKPass_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOKPass.Click
        ValidatePass()
    End Sub

    Private Sub frmPassword_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' Enter arrives as a carriage return. Escape is recognised by comparing its character code
        ' with Keys.Escape.
        If e.KeyChar = vbCr Then
            ValidatePass() : e.Handled = True
        ElseIf AscW(e.KeyChar) = Keys.Escape Then
            CancelPass() : e.Handled = True
        End If
    End Sub

    Public Sub SetLabel(ByVal lbl As String)
        lblConnecting.Text = lbl
        lblConnecting.Visible = True
        Refresh()
    End Sub

    ''' <summary>
    ''' Set by EnterPassword and cleared by ValidatePass or CancelPass.
    ''' </summary>
    Private enteringPassword As Boolean
    ''' <summary>
    ''' The result of the last input, Nothing after a cancel.
    ''' </summary>
    Private password As String
End Class
