Imports System.Data.SqlClient
Imports C1.Data
Imports Syvoza.slBase
Imports Syvoza.slConnect

''' <summary>
''' Sélection d'éléments de FournMag (magasins, clients…) : la liste complète, la sélection en
''' cours (tous au départ), les dialogues de choix et le filtre SQL de la sélection.
''' </summary>
Public Class cBaseElemSel
    Implements IDisposable

    Private ReadOnly ds As C1DataSet
    Private ReadOnly dvAll As C1DataView
    Private ReadOnly dvSel As C1DataView
    Protected selected As New List(Of Integer)
    Private allSelected As Boolean = True
    Private ReadOnly saved As New Stack(Of List(Of Integer))
    Private ReadOnly elemTitle As String

    ''' <summary>typeFilter : condition SQL sur FournMag des éléments proposés (ex. "type = 2").</summary>
    Public Sub New(ByVal typeFilter As String, ByVal title As String)
        elemTitle = title
        ds = New C1DataSet With {.DataLibrary = "slDataLibrary", .SchemaClassName = "Syvoza.slDataLibrary.DataClass", .DataSetDef = "DSMag"}
        ds.Fill(New FilterCondition(ds, "FournMagSimple", typeFilter), False)
        dvAll = New C1DataView With {.DataSet = ds, .TableViewName = "FournMagSimple", .Sort = "raison_sociale"}
        dvSel = New C1DataView With {.DataSet = ds, .TableViewName = "FournMagSimple", .Sort = "raison_sociale"}
        SelectAllElem()
    End Sub

    Public Function ElemList() As C1DataView
        Return dvAll
    End Function

    Public Function SelectedElemList() As C1DataView
        Return dvSel
    End Function

    Public ReadOnly Property ElemCount() As Integer
        Get
            Return dvAll.Count
        End Get
    End Property

    Public ReadOnly Property SelectedElemCount() As Integer
        Get
            Return dvSel.Count
        End Get
    End Property

    Public ReadOnly Property AllElemSelected() As Boolean
        Get
            Return allSelected
        End Get
    End Property

    ''' <summary>Identifiant du premier élément sélectionné (0 si aucun).</summary>
    Public ReadOnly Property SelectedElemId() As Integer
        Get
            Return If(dvSel.Count = 0, 0, CInt(dvSel(0)("id")))
        End Get
    End Property

    Public ReadOnly Property SelectedElemName() As String
        Get
            Return If(dvSel.Count = 0, "", CStr(dvSel(0)("raison_sociale")))
        End Get
    End Property

    Public Function ElemName(ByVal id As Integer) As String
        For i As Integer = 0 To dvAll.Count - 1
            If CInt(dvAll(i)("id")) = id Then Return CStr(dvAll(i)("raison_sociale"))
        Next
        Return ""
    End Function

    ''' <summary>"Tous" quand tout est sélectionné, sinon les noms sélectionnés.</summary>
    Public ReadOnly Property Title() As String
        Get
            If allSelected Then Return "Tous les " & elemTitle
            Dim l As New List(Of String)
            For i As Integer = 0 To dvSel.Count - 1
                l.Add(CStr(dvSel(i)("raison_sociale")))
            Next
            Return String.Join(", ", l)
        End Get
    End Property

    ''' <summary>Sélectionne le seul élément id.</summary>
    Public WriteOnly Property MonoSelection() As Integer
        Set(ByVal id As Integer)
            SetSelection(New List(Of Integer) From {id})
        End Set
    End Property

    Public Sub SelectAllElem()
        Dim l As New List(Of Integer)
        For i As Integer = 0 To dvAll.Count - 1
            l.Add(CInt(dvAll(i)("id")))
        Next
        SetSelection(l)
    End Sub

    Protected Sub SetSelection(ByVal ids As List(Of Integer))
        selected = ids
        allSelected = (dvAll.Count = ids.Count) AndAlso Enumerable.Range(0, dvAll.Count).All(Function(i) ids.Contains(CInt(dvAll(i)("id"))))
        dvSel.RowFilter = If(ids.Count = 0, "id IS NULL", "id IN (" & String.Join(",", ids) & ")")
        StoreSelection()
    End Sub

    ''' <summary>Enregistre la sélection là où les vues de la base la lisent (rien par défaut).</summary>
    Protected Overridable Sub StoreSelection()
    End Sub

    ''' <summary>Filtre SQL de la sélection sur la colonne col ("" quand tout est sélectionné).</summary>
    Public Function BuildElemFilter(ByVal col As String) As String
        If allSelected Then Return ""
        If selected.Count = 0 Then Return col & " IS NULL"
        Return String.Format("{0} IN ({1})", col, String.Join(",", selected))
    End Function

    ''' <summary>Choix d'un seul élément dans une liste ; name et id reçoivent le choix.</summary>
    Public Function SelectOneElem(ByRef name As String, ByRef id As Integer, Optional ByVal caption As String = "") As Boolean
        Dim items As New ArrayList
        For i As Integer = 0 To dvAll.Count - 1
            items.Add(New cListItem(CStr(dvAll(i)("raison_sociale")), CInt(dvAll(i)("id"))))
        Next
        Using f As New frmList
            If f.ShowDialog(If(caption = "", elemTitle, caption), items) <> DialogResult.OK Then Return False
            name = f.Result
            id = CInt(f.ResultValue)
        End Using
        MonoSelection = id
        Return True
    End Function

    ''' <summary>Choix de plusieurs éléments (cochés), sans l'élément excludeId.</summary>
    Public Function SelectMultiElem(Optional ByVal caption As String = "", Optional ByVal excludeId As Integer = -1) As Boolean
        Dim items As New List(Of cListItem)
        For i As Integer = 0 To dvAll.Count - 1
            If CInt(dvAll(i)("id")) <> excludeId Then items.Add(New cListItem(CStr(dvAll(i)("raison_sociale")), CInt(dvAll(i)("id"))))
        Next
        Using f As New frmChkList
            If f.ShowDialog(If(caption = "", elemTitle, caption), items, "Value", "ID") <> DialogResult.OK Then Return False
            Dim ids As New List(Of Integer)
            For Each it As cListItem In f.Result
                ids.Add(it.ID)
            Next
            SetSelection(ids)
        End Using
        Return True
    End Function

    Public Sub SaveMagSelection()
        saved.Push(New List(Of Integer)(selected))
    End Sub

    Public Sub RestoreMagSelection()
        If saved.Count > 0 Then SetSelection(saved.Pop())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dvAll.Dispose()
        dvSel.Dispose()
        ds.Dispose()
    End Sub
End Class

''' <summary>
''' Magasins (FournMag type 2) que le poste voit (magView ; tous sans poste, en administration) ;
''' la sélection est écrite dans filterMag pour les vues.
''' </summary>
Public Class cMagSel
    Inherits cBaseElemSel

    Public Sub New()
        MyBase.New(If(MyPoste Is Nothing OrElse MyPoste.PosteId <= 0, "type = 2",
                      "type = 2 AND id IN (SELECT idMag FROM magView WHERE idPoste = " & CInt(MyPoste.PosteId) & ")"), "magasins")
    End Sub

    Protected Overrides Sub StoreSelection()
        If Not gTxMgr.isConnected Then Return
        Using c As New SqlCommand("DELETE FROM filterMag WHERE uid = @uid", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@uid", gDBConfigMgr.userId)
            c.ExecuteNonQuery()
        End Using
        For Each id As Integer In selected
            Using c As New SqlCommand("INSERT INTO filterMag (uid, id) VALUES (@uid, @id)", gTxMgr.cx, gTxMgr.tx)
                c.Parameters.AddWithValue("@uid", gDBConfigMgr.userId)
                c.Parameters.AddWithValue("@id", id)
                c.ExecuteNonQuery()
            End Using
        Next
    End Sub
End Class

''' <summary>Clients (FournMag type 3).</summary>
Public Class cClientSel
    Inherits cBaseElemSel
    Public Sub New()
        MyBase.New("type = 3", "clients")
    End Sub
End Class

''' <summary>Clients et magasins destinataires (FournMag types 2 et 3).</summary>
Public Class cCliMagSel
    Inherits cBaseElemSel
    Public Sub New()
        MyBase.New("type IN (2, 3)", "clients et magasins")
    End Sub
End Class
