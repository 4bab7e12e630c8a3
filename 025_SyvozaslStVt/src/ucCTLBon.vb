''' <summary>Grille d'un modèle pour les lignes d'un bon : quantités commandées, restantes ou livrées.</summary>
Public Class ucCTLBon
    Inherits ucCTL

    Public typeDeBon As TypeBon
    Protected Friend dvDetailLigneBon As C1DataView
    Protected Friend WithEvents DSDetailLigneBon As C1DataSet

    Public Sub New()
        DSDetailLigneBon = New C1DataSet With {.DataLibrary = "slDataLibrary", .DataSetDef = "DSDetailLigneBon",
            .SchemaClassName = "Syvoza.slDataLibrary.DataClass", .Name = "DSDetailLigneBon"}
        dvDetailLigneBon = New C1DataView With {.DataSet = DSDetailLigneBon, .AllowAddNew = False, .AllowDelete = False}
    End Sub

    ''' <summary>
    ''' Editing is allowed only in Modification mode.
    ''' </summary>
    Public Overridable Sub SetModeBon(ByVal t As TypeBon, ByVal m As ModeVisualisation)
        typeDeBon = t
        modeVisu = m
        AllowEdit(m = ModeVisualisation.Modification)
    End Sub

    Public Sub SetModeBon(ByVal t As TypeBon)
        ' Changes the bon type while keeping the current view mode.
        SetModeBon(t, modeVisu)
    End Sub

    Protected Overrides Sub RefreshGrid()
        ' Plain quantities, HIDDEN and an empty gridData are handled by the base version.
        If gridData Is Nothing OrElse currentDisplayMode = CTLDisplayMode.Quantites OrElse currentDisplayMode = CTLDisplayMode.HIDDEN Then
            MyBase.RefreshGrid() : Return
        End If
        For r As Integer = 0 To gridData.GetUpperBound(1)
            For c As Integer = 0 To gridData.GetUpperBound(2)
                Dim e As gridElemStockCom = TryCast(gridData(ListIndex, r, c), gridElemStockCom)
                Dim v As Object = Nothing
                ' Elements other than gridElemStockCom show empty; RESTELIV shows qtt minus
                ' qttRest, any other mode qttRest, so 10 ordered with 4 remaining shows 6 or 4.
                If e IsNot Nothing Then v = If(currentDisplayMode = CTLDisplayMode.RESTELIV, e.qtt - e.qttRest, e.qttRest)
                fgDetail(r + fixedRows, c + fixedCols) = v
            Next
        Next
        ' RecalculateTotal checks allowTotalDisplay itself and always refits the columns.
        RecalculateTotal()
    End Sub
End Class
