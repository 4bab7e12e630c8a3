''' <summary>Choix des magasins (gMagSelector), à la place d'un ucBaseElemSel déjà posé.</summary>
Public Class ucMagSel
    Inherits ucBaseElemSel

    ''' <summary>Reprend la place, la taille et les options de source.</summary>
    Public Sub New(ByVal source As ucBaseElemSel)
        Bounds = source.Bounds
        Anchor = source.Anchor
        TabIndex = source.TabIndex
        Title = source.Title
        SingleSelection = source.SingleSelection
        LabelVisibility = source.LabelVisibility
        Selector = gMagSelector
    End Sub
End Class

''' <summary>Choix des clients (gClientSelector), à la place d'un ucBaseElemSel déjà posé.</summary>
Public Class ucClientSel
    Inherits ucBaseElemSel

    Public Sub New(ByVal source As ucBaseElemSel)
        Bounds = source.Bounds
        Anchor = source.Anchor
        TabIndex = source.TabIndex
        Title = "Clients"
        SingleSelection = source.SingleSelection
        LabelVisibility = source.LabelVisibility
        Selector = gClientSelector
    End Sub
End Class
