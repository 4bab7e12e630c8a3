Imports System.Xml

''' <summary>
''' Schema of the data sets (DataSetDef) that C1DataSet reads by name: for each table view its SQL
''' source (table, view or SELECT), key, base table of its updates and parent relation (Schema.xml).
''' </summary>
Public Class DataClass

    Private Shared _schema As XmlDocument

    ''' <summary>Connection string of the data sets, set by the connection layer at login.</summary>
    Public Shared Property ConnectionString As String

    Public Shared ReadOnly Property Schema As XmlDocument
        Get
            If _schema Is Nothing Then
                Dim doc As New XmlDocument
                Using s = GetType(DataClass).Assembly.GetManifestResourceStream("Schema.xml")
                    doc.Load(s)
                End Using
                _schema = doc
            End If
            Return _schema
        End Get
    End Property

End Class
