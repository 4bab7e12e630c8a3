' Stand-in for traceconfig.exe: sets the "SyvozaTrace" switch (system.diagnostics/switches) that CBaseTrace
' reads from a program's .exe.config, for the programs of its own folder.
Public Class frmTraceConfig
    Inherits Form
    Private Const SwitchName As String = "SyvozaTrace", DefaultLevel As String = "Verbose"
    Friend WithEvents cbProgram As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(130, 12), .Width = 200}
    Friend WithEvents cbLevel As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(130, 44), .Width = 200}
    Friend WithEvents btSave As New Button With {.Text = "Enregistrer", .Location = New Point(130, 84), .Width = 95}
    Friend WithEvents btClose As New Button With {.Text = "Fermer", .Location = New Point(235, 84), .Width = 95}

    <STAThread>
    Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmTraceConfig)
    End Sub

    Public Sub New()
        Text = "Configuration des traces"
        ClientSize = New Size(345, 122)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        Controls.AddRange({New Label With {.Text = "Programme :", .Location = New Point(12, 15), .AutoSize = True}, cbProgram,
                           New Label With {.Text = "Niveau de trace :", .Location = New Point(12, 47), .AutoSize = True}, cbLevel, btSave, btClose})
        cbLevel.Items.AddRange([Enum].GetNames(GetType(TraceLevel)))
        Dim self As String = Path.GetFileName(Application.ExecutablePath)
        For Each exe As String In Directory.GetFiles(Application.StartupPath, "*.exe").OrderBy(Function(s) s)
            If Not Path.GetFileName(exe).Equals(self, StringComparison.OrdinalIgnoreCase) Then cbProgram.Items.Add(Path.GetFileName(exe))
        Next
        If cbProgram.Items.Count > 0 Then cbProgram.SelectedIndex = 0
        AcceptButton = btSave : CancelButton = btClose
    End Sub

    Private ReadOnly Property ConfigFile As String
        Get
            Return Path.Combine(Application.StartupPath, CStr(cbProgram.SelectedItem) & ".config")
        End Get
    End Property

    ''' <summary>Le fichier de configuration du programme et son élément add du commutateur (créé s'il manque).</summary>
    Private Function SwitchElement(ByVal doc As XmlDocument) As XmlElement
        If File.Exists(ConfigFile) Then doc.Load(ConfigFile) Else doc.LoadXml("<configuration/>")
        Dim parent As XmlElement = doc.DocumentElement
        For Each name As String In {"system.diagnostics", "switches"}
            Dim child As XmlElement = CType(parent.SelectSingleNode(name), XmlElement)
            If child Is Nothing Then child = CType(parent.AppendChild(doc.CreateElement(name)), XmlElement)
            parent = child
        Next
        Dim add As XmlElement = CType(parent.SelectSingleNode("add[@name='" & SwitchName & "']"), XmlElement)
        If add Is Nothing Then
            add = CType(parent.AppendChild(doc.CreateElement("add")), XmlElement)
            add.SetAttribute("name", SwitchName) : add.SetAttribute("value", DefaultLevel)
        End If
        Return add
    End Function

    Private Sub cbProgram_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbProgram.SelectedIndexChanged
        Dim v As String = SwitchElement(New XmlDocument).GetAttribute("value")
        Dim lv As TraceLevel
        If Not [Enum].TryParse(v, True, lv) Then lv = TraceLevel.Verbose
        cbLevel.SelectedItem = lv.ToString()
    End Sub

    Private Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click
        If cbProgram.SelectedItem Is Nothing OrElse cbLevel.SelectedItem Is Nothing Then Exit Sub
        Dim doc As New XmlDocument
        SwitchElement(doc).SetAttribute("value", CStr(cbLevel.SelectedItem))
        doc.Save(ConfigFile)
    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.Click
        Close()
    End Sub
End Class
