''' <summary>
''' Liste de valeurs accessibles par clé ou par position, dans l'ordre d'insertion des clés.
''' </summary>
Public Class cKeyedList
    Implements IEnumerable

    Private ReadOnly m_keys As New ArrayList
    Private ReadOnly m_values As New Hashtable

    Public Sub Add(ByVal key As Object, ByVal value As Object)
        If m_values.ContainsKey(key) Then Throw New ArgumentException("Clé déjà présente : " & CStr(key))
        m_keys.Add(key)
        m_values(key) = value
    End Sub

    ''' <summary>Valeur de la index-ième clé (dans l'ordre d'insertion).</summary>
    Default Public Property Item(ByVal index As Integer) As Object
        Get
            Return m_values(m_keys(index))
        End Get
        Set(ByVal value As Object)
            m_values(m_keys(index)) = value
        End Set
    End Property

    ''' <summary>Valeur de la clé ; une clé absente est ajoutée à la fin.</summary>
    Default Public Property Item(ByVal key As Object) As Object
        Get
            Return m_values(key)
        End Get
        Set(ByVal value As Object)
            If Not m_values.ContainsKey(key) Then m_keys.Add(key)
            m_values(key) = value
        End Set
    End Property

    Public ReadOnly Property Keys() As ArrayList
        Get
            Return m_keys
        End Get
    End Property

    Public ReadOnly Property Values() As ArrayList
        Get
            Dim l As New ArrayList
            For Each k As Object In m_keys
                l.Add(m_values(k))
            Next
            Return l
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_keys.Count
        End Get
    End Property

    Public Sub Clear()
        m_keys.Clear()
        m_values.Clear()
    End Sub

    ''' <summary>Énumère des DictionaryEntry (clé, valeur) dans l'ordre des clés.</summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Dim l As New List(Of DictionaryEntry)
        For Each k As Object In m_keys
            l.Add(New DictionaryEntry(k, m_values(k)))
        Next
        Return l.GetEnumerator()
    End Function
End Class
