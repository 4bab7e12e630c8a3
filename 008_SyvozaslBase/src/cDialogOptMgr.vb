Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Position des boites de dialogue et préférences des utilisateurs, rangées par nom de fenêtre
''' dans %APPDATA%\Syvoza\DialogOptions.xml. Chaque modification est enregistrée aussitôt.
''' </summary>
Public Class cDialogOptMgr
    Private ReadOnly fileName As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Syvoza", "DialogOptions.xml")
    Private ReadOnly values As New Dictionary(Of String, String)
    Private loaded As Boolean

    ''' <summary>(Re)lit le fichier des options.</summary>
    Public Sub LoadOptions()
        values.Clear()
        loaded = True
        If Not File.Exists(fileName) Then Exit Sub
        Try
            For Each o As XElement In XElement.Load(fileName).Elements("option")
                values(o.Attribute("key").Value) = o.Attribute("value").Value
            Next
        Catch ex As Xml.XmlException
            ' Un fichier illisible repart des valeurs par défaut.
        End Try
    End Sub

    Private Function GetValue(ByVal frm As Form, ByVal key As String) As String
        If Not loaded Then LoadOptions()
        Dim v As String = Nothing
        values.TryGetValue(frm.Name & "." & key, v)
        Return v
    End Function

    Private Sub SetValue(ByVal frm As Form, ByVal key As String, ByVal value As String)
        If Not loaded Then LoadOptions()
        values(frm.Name & "." & key) = value
        Directory.CreateDirectory(Path.GetDirectoryName(fileName))
        Call New XElement("options", values.Select(Function(p) New XElement("option", New XAttribute("key", p.Key), New XAttribute("value", p.Value)))).Save(fileName)
    End Sub

    Public Function GetOption(ByVal frm As Form, ByVal key As String, ByVal defaultValue As String) As String
        Dim v As String = GetValue(frm, key)
        Return If(v, defaultValue)
    End Function

    Public Sub SetOption(ByVal frm As Form, ByVal key As String, ByVal value As String)
        SetValue(frm, key, value)
    End Sub

    ''' <summary>Coche la case selon l'option enregistrée (defaultValue si absente) et rend cet état.</summary>
    Public Function GetOption(ByVal frm As Form, ByVal chk As CheckBox, ByVal defaultValue As Boolean) As Boolean
        Dim v As String = GetValue(frm, chk.Name)
        chk.Checked = If(v Is Nothing, defaultValue, CBool(v))
        Return chk.Checked
    End Function

    Public Sub SetOption(ByVal frm As Form, ByVal chk As CheckBox)
        SetValue(frm, chk.Name, chk.Checked.ToString)
    End Sub

    ''' <summary>Replace la fenêtre (et la redimensionne si elle est redimensionnable) comme à sa dernière fermeture.</summary>
    Public Sub LoadDlgState(ByVal frm As Form)
        Dim v As String = GetValue(frm, "$state")
        If v Is Nothing Then Exit Sub
        Dim p() As Integer = Array.ConvertAll(v.Split(";"c), Function(x) CInt(x))
        Dim r As New Rectangle(p(0), p(1), p(2), p(3))
        ' Une position hors de tout écran (écran débranché) est ignorée.
        If Not Screen.AllScreens.Any(Function(s) s.WorkingArea.IntersectsWith(r)) Then Exit Sub
        frm.StartPosition = FormStartPosition.Manual
        frm.Location = r.Location
        If frm.FormBorderStyle = FormBorderStyle.Sizable OrElse frm.FormBorderStyle = FormBorderStyle.SizableToolWindow Then frm.Size = r.Size
        If p(4) = FormWindowState.Maximized Then frm.WindowState = FormWindowState.Maximized
    End Sub

    Public Sub SaveDlgState(ByVal frm As Form)
        Dim r As Rectangle = If(frm.WindowState = FormWindowState.Normal, frm.Bounds, frm.RestoreBounds)
        SetValue(frm, "$state", String.Join(";", r.X, r.Y, r.Width, r.Height, CInt(frm.WindowState)))
    End Sub
End Class
