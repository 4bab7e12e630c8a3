Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Xml

''' <summary>
''' Options des programmes (chaînes, nombres, structures), conservées par utilisateur dans
''' config.xml de son dossier de données d'application. Chaque lecture relit le fichier.
''' </summary>
Public NotInheritable Class ConfigurationManager
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Private Shared ReadOnly Property FileName() As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Syvoza", "config.xml")
        End Get
    End Property

    Private Shared Function Load() As XmlDocument
        Dim doc As New XmlDocument
        If File.Exists(FileName) Then doc.Load(FileName) Else doc.AppendChild(doc.CreateElement("config"))
        Return doc
    End Function

    Private Shared Function Find(ByVal doc As XmlDocument, ByVal key As String) As XmlElement
        For Each e As XmlElement In doc.DocumentElement.ChildNodes
            If e.GetAttribute("key") = key Then Return e
        Next
        Return Nothing
    End Function

    ''' <summary>La valeur rangée sous la clé, Nothing si aucune.</summary>
    Public Shared Function Read(ByVal key As String) As Object
        Dim e As XmlElement = Find(Load(), key)
        If e Is Nothing Then Return Nothing
        Dim name As String = e.GetAttribute("type")
        Dim t As Type = Type.GetType(name)
        If t Is Nothing Then t = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(name.Split(","c)(0))).FirstOrDefault(Function(x) x IsNot Nothing)
        If t Is Nothing Then Return Nothing
        Return ReadValue(e, t)
    End Function

    Public Shared Sub Write(ByVal key As String, ByVal value As Object)
        Dim doc As XmlDocument = Load()
        Dim e As XmlElement = Find(doc, key)
        If e IsNot Nothing Then doc.DocumentElement.RemoveChild(e)
        If value IsNot Nothing Then
            e = doc.CreateElement("entry")
            e.SetAttribute("key", key)
            e.SetAttribute("type", value.GetType.FullName & ", " & value.GetType.Assembly.GetName.Name)
            WriteValue(e, value)
            doc.DocumentElement.AppendChild(e)
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        doc.Save(FileName)
    End Sub

    Private Shared Function IsSimple(ByVal t As Type) As Boolean
        Return t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(Date)
    End Function

    Private Shared Sub WriteValue(ByVal e As XmlElement, ByVal v As Object)
        If IsSimple(v.GetType) Then
            e.InnerText = If(TypeOf v Is Date, CDate(v).ToString("o"), Convert.ToString(v, CultureInfo.InvariantCulture))
            Return
        End If
        For Each f As FieldInfo In v.GetType.GetFields(Flags)
            Dim fv As Object = f.GetValue(v)
            If fv Is Nothing Then Continue For
            Dim c As XmlElement = e.OwnerDocument.CreateElement("field")
            c.SetAttribute("name", f.Name)
            WriteValue(c, fv)
            e.AppendChild(c)
        Next
    End Sub

    Private Shared Function ReadValue(ByVal e As XmlElement, ByVal t As Type) As Object
        If t.IsEnum Then Return [Enum].Parse(t, e.InnerText)
        If t Is GetType(Date) Then Return Date.Parse(e.InnerText, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
        If IsSimple(t) Then Return Convert.ChangeType(e.InnerText, t, CultureInfo.InvariantCulture)
        ' Typée ValueType : une variable Object ferait copier la structure à chaque passage en argument.
        Dim o As ValueType = CType(Activator.CreateInstance(t), ValueType)
        For Each c As XmlElement In e.ChildNodes
            Dim f As FieldInfo = t.GetField(c.GetAttribute("name"), Flags)
            If f IsNot Nothing Then f.SetValue(o, ReadValue(c, f.FieldType))
        Next
        Return o
    End Function
End Class
