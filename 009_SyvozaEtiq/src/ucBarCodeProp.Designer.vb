Partial Public Class ucBarCodeProp
    Inherits ucCtrlProp

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents chkDisplayCode As System.Windows.Forms.CheckBox
    Friend WithEvents cbSymbology As System.Windows.Forms.ComboBox
    Friend WithEvents cbBarHeight As System.Windows.Forms.ComboBox
    Friend WithEvents cbBarWidth As System.Windows.Forms.ComboBox
    Friend WithEvents lblBarSymb As System.Windows.Forms.Label
    Friend WithEvents lblBarHeight As System.Windows.Forms.Label
    Friend WithEvents lblBarWidth As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Protected Friend WithEvents cbOrientation As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucBarCodeProp))
        Me.chkDisplayCode = New System.Windows.Forms.CheckBox
        Me.lblBarSymb = New System.Windows.Forms.Label
        Me.cbSymbology = New System.Windows.Forms.ComboBox
        Me.lblBarHeight = New System.Windows.Forms.Label
        Me.lblBarWidth = New System.Windows.Forms.Label
        Me.cbBarHeight = New System.Windows.Forms.ComboBox
        Me.cbBarWidth = New System.Windows.Forms.ComboBox
        Me.cbOrientation = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkDisplayCode
        '
        resources.ApplyResources(Me.chkDisplayCode, "chkDisplayCode")
        Me.chkDisplayCode.Name = "chkDisplayCode"
        '
        'lblBarSymb
        '
        resources.ApplyResources(Me.lblBarSymb, "lblBarSymb")
        Me.lblBarSymb.Name = "lblBarSymb"
        '
        'cbSymbology
        '
        Me.cbSymbology.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbSymbology, "cbSymbology")
        Me.cbSymbology.Name = "cbSymbology"
        '
        'lblBarHeight
        '
        resources.ApplyResources(Me.lblBarHeight, "lblBarHeight")
        Me.lblBarHeight.Name = "lblBarHeight"
        '
        'lblBarWidth
        '
        resources.ApplyResources(Me.lblBarWidth, "lblBarWidth")
        Me.lblBarWidth.Name = "lblBarWidth"
        '
        'cbBarHeight
        '
        Me.cbBarHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbBarHeight, "cbBarHeight")
        Me.cbBarHeight.Name = "cbBarHeight"
        '
        'cbBarWidth
        '
        Me.cbBarWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbBarWidth, "cbBarWidth")
        Me.cbBarWidth.Name = "cbBarWidth"
        '
        'cbOrientation
        '
        Me.cbOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbOrientation, "cbOrientation")
        Me.cbOrientation.Name = "cbOrientation"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ucBarCodeProp
        '
        Me.Controls.Add(Me.cbOrientation)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbBarWidth)
        Me.Controls.Add(Me.cbBarHeight)
        Me.Controls.Add(Me.lblBarWidth)
        Me.Controls.Add(Me.lblBarHeight)
        Me.Controls.Add(Me.cbSymbology)
        Me.Controls.Add(Me.lblBarSymb)
        Me.Controls.Add(Me.chkDisplayCode)
        Me.Name = "ucBarCodeProp"
        Me.Controls.SetChildIndex(Me.chkDisplayCode, 0)
        Me.Controls.SetChildIndex(Me.lblBarSymb, 0)
        Me.Controls.SetChildIndex(Me.cbSymbology, 0)
        Me.Controls.SetChildIndex(Me.lblBarHeight, 0)
        Me.Controls.SetChildIndex(Me.lblBarWidth, 0)
        Me.Controls.SetChildIndex(Me.cbBarHeight, 0)
        Me.Controls.SetChildIndex(Me.cbBarWidth, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.cbOrientation, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
