<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPassword
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPassword))
        Me.pnlPassword = New System.Windows.Forms.Panel()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.lblError = New System.Windows.Forms.Label()
        Me.btCancelPass = New System.Windows.Forms.Button()
        Me.lblPass = New System.Windows.Forms.Label()
        Me.btOKPass = New System.Windows.Forms.Button()
        Me.Copyright = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.ApplicationTitle = New System.Windows.Forms.Label()
        Me.lblConnecting = New System.Windows.Forms.Label()
        Me.pnlPassword.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPassword
        '
        Me.pnlPassword.BackColor = System.Drawing.Color.Transparent
        Me.pnlPassword.Controls.Add(Me.tbPassword)
        Me.pnlPassword.Controls.Add(Me.lblError)
        Me.pnlPassword.Controls.Add(Me.btCancelPass)
        Me.pnlPassword.Controls.Add(Me.lblPass)
        Me.pnlPassword.Controls.Add(Me.btOKPass)
        resources.ApplyResources(Me.pnlPassword, "pnlPassword")
        Me.pnlPassword.Name = "pnlPassword"
        '
        'tbPassword
        '
        Me.tbPassword.CausesValidation = False
        resources.ApplyResources(Me.tbPassword, "tbPassword")
        Me.tbPassword.Name = "tbPassword"
        '
        'lblError
        '
        resources.ApplyResources(Me.lblError, "lblError")
        Me.lblError.ForeColor = System.Drawing.Color.OrangeRed
        Me.lblError.Name = "lblError"
        '
        'btCancelPass
        '
        resources.ApplyResources(Me.btCancelPass, "btCancelPass")
        Me.btCancelPass.Name = "btCancelPass"
        Me.btCancelPass.UseVisualStyleBackColor = True
        '
        'lblPass
        '
        resources.ApplyResources(Me.lblPass, "lblPass")
        Me.lblPass.ForeColor = System.Drawing.Color.White
        Me.lblPass.Name = "lblPass"
        '
        'btOKPass
        '
        resources.ApplyResources(Me.btOKPass, "btOKPass")
        Me.btOKPass.Name = "btOKPass"
        Me.btOKPass.UseVisualStyleBackColor = True
        '
        'Copyright
        '
        resources.ApplyResources(Me.Copyright, "Copyright")
        Me.Copyright.BackColor = System.Drawing.Color.Transparent
        Me.Copyright.Name = "Copyright"
        '
        'Version
        '
        resources.ApplyResources(Me.Version, "Version")
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Name = "Version"
        '
        'ApplicationTitle
        '
        resources.ApplyResources(Me.ApplicationTitle, "ApplicationTitle")
        Me.ApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.ApplicationTitle.Name = "ApplicationTitle"
        '
        'lblConnecting
        '
        resources.ApplyResources(Me.lblConnecting, "lblConnecting")
        Me.lblConnecting.BackColor = System.Drawing.Color.Transparent
        Me.lblConnecting.ForeColor = System.Drawing.Color.White
        Me.lblConnecting.Name = "lblConnecting"
        '
        'frmPassword
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Splash
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlPassword)
        Me.Controls.Add(Me.lblConnecting)
        Me.Controls.Add(Me.Copyright)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.ApplicationTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmPassword"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.pnlPassword.ResumeLayout(False)
        Me.pnlPassword.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlPassword As System.Windows.Forms.Panel
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents btCancelPass As System.Windows.Forms.Button
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents btOKPass As System.Windows.Forms.Button
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents lblConnecting As System.Windows.Forms.Label

End Class
