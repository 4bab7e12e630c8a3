Imports System.Data.SqlClient
Imports Syvoza.slBase
Imports Syvoza.slConnect

''' <summary>
''' Accès simples à la base par la connexion du programme (gTxMgr), dans sa transaction en cours.
''' </summary>
Public Module SqlUtils
    Private Function NewCommand(ByVal sql As String) As SqlCommand
        Return New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
    End Function

    ''' <summary>Hors transaction, sur une connexion à part : les fils de fond de Détail (panneau d'infos, contrôle de sauvegarde) lisent par ici pendant que l'interface lit sur la connexion commune.</summary>
    Private Function Scalar(ByVal sql As String) As Object
        If gTxMgr.tx Is Nothing Then
            Using cx As New SqlConnection(gDBConfigMgr.cxString), c As New SqlCommand(sql, cx)
                cx.Open()
                Return c.ExecuteScalar()
            End Using
        End If
        Using c As SqlCommand = NewCommand(sql)
            Return c.ExecuteScalar()
        End Using
    End Function

    Public Function GetIntegerFromBase(ByVal sql As String) As Integer
        Dim o As Object = Scalar(sql)
        Return If(o Is Nothing OrElse IsDBNull(o), 0, CInt(o))
    End Function

    Public Function GetDoubleFromBase(ByVal sql As String) As Double
        Dim o As Object = Scalar(sql)
        Return If(o Is Nothing OrElse IsDBNull(o), 0.0, CDbl(o))
    End Function

    Public Function GetStringFromBase(ByVal sql As String) As String
        Dim o As Object = Scalar(sql)
        Return If(o Is Nothing OrElse IsDBNull(o), "", CStr(o))
    End Function

    ''' <summary>Exécute sql ; rend le texte de l'erreur, ou Nothing si tout s'est bien passé.</summary>
    Public Function ExecuteCommand(ByVal sql As String) As String
        Try
            Using c As SqlCommand = NewCommand(sql)
                c.ExecuteNonQuery()
            End Using
            Return Nothing
        Catch ex As SqlException
            Return ex.Message
        End Try
    End Function

    ''' <summary>Comme ExecuteCommand, dans la transaction ouverte, sinon dans une transaction validée si tout passe, annulée sinon.</summary>
    Public Function ExecuteCommandInTransaction(ByVal sql As String) As String
        If gTxMgr.tx IsNot Nothing Then Return ExecuteCommand(sql)
        gTxMgr.StartTransaction()
        Dim err As String = ExecuteCommand(sql)
        If err Is Nothing Then gTxMgr.CommitTransaction() Else gTxMgr.RollbackTransaction()
        Return err
    End Function

    ''' <summary>Procédure sans retour ; nameValue alterne noms et valeurs des paramètres.</summary>
    Public Sub ExecSimpleProc(ByVal proc As String, ByVal ParamArray nameValue() As Object)
        Using p As New cProcExec(proc)
            For i As Integer = 0 To nameValue.Length - 2 Step 2
                p.AddParam(CStr(nameValue(i)), nameValue(i + 1))
            Next
            p.Exec()
        End Using
    End Sub

    Public Function ExecReturnProc(ByVal proc As String, ByVal outName As String, ByVal defaultValue As Integer) As Integer
        Using p As New cProcExec(proc)
            p.AddParam(outName, defaultValue, ParameterDirection.Output)
            p.Exec()
            Return p.IntParamValue(outName)
        End Using
    End Function

    Public Function ExecReturnProc(ByVal proc As String, ByVal inName As String, ByVal inValue As Object, ByVal outName As String, ByVal defaultValue As Integer) As Integer
        Using p As New cProcExec(proc)
            p.AddParam(inName, inValue)
            p.AddParam(outName, defaultValue, ParameterDirection.Output)
            p.Exec()
            Return p.IntParamValue(outName)
        End Using
    End Function

    ''' <summary>Lignes (id, nom) de sql en cListItem.</summary>
    Public Sub FillListItems(ByVal al As IList, ByVal sql As String)
        Using c As SqlCommand = NewCommand(sql), r As SqlDataReader = c.ExecuteReader()
            While r.Read()
                al.Add(New cListItem(CStr(r(1)), CInt(r(0))))
            End While
        End Using
    End Sub

    ''' <summary>Ajoute à la liste les lignes (id, nom) de sql.</summary>
    Public Sub FillListBox(ByVal lb As ListBox, ByVal sql As String)
        FillListItems(lb.Items, sql)
    End Sub

    ''' <summary>Les éléments déjà présents puis les lignes (id, nom) de sql ; SelectedValue est l'id.</summary>
    Public Sub FillComboBox(ByVal cb As ComboBox, ByVal sql As String)
        Dim l As New List(Of cListItem)(cb.Items.OfType(Of cListItem)())
        FillListItems(l, sql)
        cb.Items.Clear()
        cb.DisplayMember = "Value"
        cb.ValueMember = "ID"
        cb.DataSource = l
    End Sub

    ''' <summary>Première colonne de sql, en Int32.</summary>
    Public Sub FillListElemInt(ByVal al As ArrayList, ByVal sql As String)
        Using c As SqlCommand = NewCommand(sql), r As SqlDataReader = c.ExecuteReader()
            While r.Read()
                al.Add(CInt(r(0)))
            End While
        End Using
    End Sub

    Public Sub FillListElemString(ByVal al As ArrayList, ByVal sql As String)
        Using c As SqlCommand = NewCommand(sql), r As SqlDataReader = c.ExecuteReader()
            While r.Read()
                al.Add(CStr(r(0)))
            End While
        End Using
    End Sub
End Module
