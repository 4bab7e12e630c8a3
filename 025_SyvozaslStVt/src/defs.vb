''' <summary>Ce que montrent les cases d'une grille couleur × taille.</summary>
Public Enum CTLDisplayMode
    aucun = 0 : HIDDEN = 0
    Quantites = 1 : AllData = 1
    Detail = 2
    RESTERECEPALL = 3
    RESTELIV = 4
    Seuil = 8 : Step2 = 8
    DifSeuil = 9
End Enum

''' <summary>Axes d'une grille : 1 couleur, 2 taille (colonnes), 3 longueur, 4 magasin/client.</summary>
Public Enum CTLDataType
    none = 0 : AUCUN = 0
    coul = 1 : SZ_COULEUR = 1
    SZ_TAILLE = 2 : [long] = 2
    SZ_LONGUEUR = 3 : tail = 3
    mag = 4 : SZ_CLIMAG = 4
End Enum

Public Class gridElem
    Public qtt As Integer
End Class

Public Class gridElemStockCom
    Inherits gridElem
    Public qttRest As Integer, idLigne As Long
    Public Sub New(ByVal row As C1DataRow)
        ' The key ucCTLStockCom.CellSelectionInfo finds in its view, which is sorted by idArt.
        idLigne = CLng(row("idArt"))
        qtt = CInt(row("qteCom"))
        qttRest = CInt(row("qteRest"))
    End Sub
End Class

''' <summary>Liste (id, nom) d'un axe de grille.</summary>
Public Class cInfoList
    Inherits ArrayList
    Public Function GetPosFromId(ByVal id As Integer) As Integer
        For i As Integer = 0 To Count - 1
            If CType(Me(i), cListItem).ID = id Then Return i
        Next
        Return -1
    End Function
End Class

Public Class cInfoListDestBon
    Inherits cInfoList
End Class

Public Class SelectionInfoEventArgs
    Inherits EventArgs
    Public MultipleSel As Boolean, Couleur As String, Taille As String, Longueur As String, Row As C1DataRow
End Class

Public Class SelectionDataEventArgs
    Inherits EventArgs
    Public Elem As gridElem
    Public Sub New(ByVal elem As gridElem)
        Me.Elem = elem
    End Sub
End Class

Public Class PrintCTLHeaderEventArgs
    Inherits EventArgs
    Public GridPrinter As cGridPrinter
    Public Sub New(ByVal cp As cGridPrinter)
        GridPrinter = cp
    End Sub
End Class

Public Module Utils
    ''' <summary>Police des grilles ; Nothing la fait relire du fichier écrit par les options (frmStyles).</summary>
    Public DisplayStyle As Font

    Public Function StyleFile(ByVal mode As Integer) As String
        Return IO.Path.Combine(Application.StartupPath, If(mode = 0, "gridStyle.txt", "printStyle.txt"))
    End Function

    ''' <summary>Lit "police;taille" du fichier de style, la police par défaut sinon.</summary>
    Public Function LoadStyleFont(ByVal mode As Integer) As Font
        Try
            Dim p() As String = IO.File.ReadAllText(StyleFile(mode)).Split(";"c)
            Return New Font(p(0), CSng(Val(p(1))))
        Catch ex As Exception
            Return Control.DefaultFont
        End Try
    End Function

    Friend Function LoadDisplayStyle() As Font
        Return LoadStyleFont(0)
    End Function
End Module
