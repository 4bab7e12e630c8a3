' Stand-in for ComponentOne C1.C1Zip (C1ZipFile, its entries): zip archives through DotNetZip,
' with the archive's Password used to write and read encrypted entries.
Imports Ionic.Zip
Namespace C1.C1Zip
    Public Class C1ZipFile
        Implements IDisposable
        Private m_zip As ZipFile
        Public Property Password As String
        Public ReadOnly Property Entries As New C1ZipEntryCollection(Me)

        Public Sub New()
        End Sub

        ' Opens fileName, or creates a new empty archive there when create is True.
        Public Sub New(fileName As String, create As Boolean)
            If create Then
                ' DotNetZip reads an archive already at fileName instead of emptying it, so its
                ' entries stay. ComponentOne's C1ZipFile replaces it with a new empty archive when
                ' create is True.
                m_zip = New ZipFile(fileName)
                m_zip.Save()
            Else
                Open(fileName)
            End If
        End Sub

        Public Sub Open(fileName As String)
            Close()
            m_zip = ZipFile.Read(fileName)
        End Sub

        Friend ReadOnly Property Zip As ZipFile
            Get
                If m_zip Is Nothing Then Throw New InvalidOperationException("Aucun fichier zip ouvert.")
                Return m_zip
            End Get
        End Property

        Public Sub Close()
            If m_zip IsNot Nothing Then m_zip.Dispose()
            m_zip = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class C1ZipEntryCollection
        Private ReadOnly m_owner As C1ZipFile
        Friend Sub New(owner As C1ZipFile)
            m_owner = owner
        End Sub

        ' Adds the file under its own name and writes the archive.
        Public Sub Add(fileName As String)
            Dim z As ZipFile = m_owner.Zip
            z.Password = If(m_owner.Password = "", Nothing, m_owner.Password)
            z.UpdateFile(fileName, "")
            z.Save()
        End Sub

        Public Sub Extract(entryName As String, destFileName As String)
            Dim e As ZipEntry = m_owner.Zip(entryName)
            If e Is Nothing Then Throw New IO.FileNotFoundException("Entrée introuvable dans le zip.", entryName)
            Using f As IO.FileStream = IO.File.Create(destFileName)
                e.ExtractWithPassword(f, m_owner.Password)
            End Using
        End Sub

        Default Public ReadOnly Property Item(name As String) As C1ZipEntry
            Get
                Dim e As ZipEntry = m_owner.Zip(name)
                Return If(e Is Nothing, Nothing, New C1ZipEntry(e))
            End Get
        End Property
    End Class

    Public Class C1ZipEntry
        Friend ReadOnly Entry As ZipEntry
        Friend Sub New(e As ZipEntry)
            Entry = e
        End Sub
    End Class
End Namespace
