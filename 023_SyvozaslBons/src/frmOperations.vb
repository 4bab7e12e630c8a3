''' <summary>
''' Journal des opérations des magasins choisis sur une période. Le zoom ouvre le bon de la ligne :
''' les bons fournisseur et internes ici, les bons clients, factures et inventaires par les événements.
''' </summary>
Public Class frmOperations
    Inherits frmBaseRech

    ''' <summary>
    ''' Holds the date range that FillGrid filters on.
    ''' </summary>
    Protected Friend WithEvents gbFilter As New GroupBox With {.Name = "gbFilter", .Text = "Période", .Location = New Point(8, 36), .Size = New Size(160, 92)}
    Protected Friend WithEvents ucDateSel As New ucDateRange With {.Name = "ucDateSel", .Location = New Point(8, 16)}

    ''' <summary>
    ''' These kinds of bon are opened by whoever subscribes, not by this form.
    ''' </summary>
    Public Event ShowBonClient(ByVal sender As Object, ByVal e As ShowBonClientEventArgs)
    Public Event ShowFactureAvoir(ByVal sender As Object, ByVal e As ShowFactureAvoirEventArgs)
    Public Event ShowInvent(ByVal sender As Object, ByVal e As ShowInventEventArgs)

    ''' <summary>
    ''' Grid indices of the hidden operation type and internal id; they follow the colList and
    ''' SELECT order.
    ''' </summary>
    Private Const colTypeOp As Integer = 6, colIdInterne As Integer = 7

    Public Sub New()
        Name = "frmOperations"
        gbFilter.Controls.Add(ucDateSel)
        szDialog.Controls.Add(gbFilter)
        gbResult.Location = New Point(8, 132)
        gbResult.Size = New Size(624, 244)
        ClientSize = New Size(720, 520)
        colList = New cGridColDesc() {New cGridColDesc("id", cGridColDesc.gridColType.Hidden, COL_HIDDEN), New cGridColDesc("Date", cGridColDesc.gridColType.Date),
            New cGridColDesc("Lieu"), New cGridColDesc("Opération"), New cGridColDesc("Montant", cGridColDesc.gridColType.Money), New cGridColDesc("Qté", cGridColDesc.gridColType.Int),
            New cGridColDesc("typeOp", cGridColDesc.gridColType.Hidden, COL_HIDDEN), New cGridColDesc("idInterne", cGridColDesc.gridColType.Hidden, COL_HIDDEN)}
        Text = "Liste des opérations"
    End Sub

    Protected Overrides Sub InitializeDialog()
        ' Filters by the stores of the global store selector.
        elemSel.Selector = gMagSelector
    End Sub

    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()
        ' Shows the time of each operation as well as the date.
        fgResult.Cols(1).Format = "dd/MM/yyyy HH:mm"
        fgResult.Cols(1).Width = 110
        fgResult.Cols(2).Width = 120
        fgResult.Cols(3).Width = 300
    End Sub

    Protected Overrides Function FillGrid() As Integer
        BeginDatabaseSearch()
        ' With no selector there is no store filter; otherwise the selector's condition on idMag
        ' is joined with AND.
        Dim mags As String = If(gMagSelector Is Nothing, "", gMagSelector.BuildElemFilter("idMag"))
        ' Operations of type 6 are left out. The end bound is midnight after EndDate, so the whole
        ' last day counts: days D1 to D3 give from D1 00:00 up to, but not including, D4 00:00.
        ' The newest id comes first.
        Dim t As DataTable = LoadTable("SELECT id, date, nomLieu, operation, montant, quantite, typeOp, idInterne FROM [Log] " &
            "WHERE typeOp <> 6 AND date >= @p0 AND date < @p1" & If(mags = "", "", " AND " & mags) & " ORDER BY id DESC",
            ucDateSel.StartDate.Date, ucDateSel.EndDate.Date.AddDays(1))
        For Each dr As DataRow In t.Rows
            Dim row As Row = fgResult.Rows.Add()
            For c As Integer = 0 To t.Columns.Count - 1
                ' Copied by position into the colList columns.
                row(c) = dr(c)
            Next
        Next
        EndDatabaseSearch()
        Return t.Rows.Count
    End Function

    Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
        ' A row without an internal id cannot be opened.
        If IsDBNull(gridRow(colIdInterne)) Then Return
        Dim id As Integer = CInt(gridRow(colIdInterne))
        Select Case CType(CInt(gridRow(colTypeOp)), TypeOperation)
            Case TypeOperation.CreationCommande
                ' An order whose supplier is a store opens as an internal order. When no row is
                ' found, nothing opens.
                Dim typeFourn As Object = ExecScalar("SELECT f.type FROM Commande c JOIN FournMag f ON f.id = c.idFourn WHERE c.id = @p0", id)
                If typeFourn Is Nothing Then Return
                Using frm As frmDetailBon = If(CInt(typeFourn) = FournType.Magasin, CType(New frmDetailBCInterne, frmDetailBon), New frmDetailBC)
                    ' Read-only is set before ShowDialog, so LoadBon sees it while the form loads.
                    frm.SetReadOnlyMode()
                    frm.ShowDialog(id)
                End Using
            Case TypeOperation.CreationLivraison
                Dim type As Object = ExecScalar("SELECT type FROM Livraison WHERE id = @p0", id)
                If type Is Nothing Then Return
                ' Internal deliveries and returns open in the internal form, and other bons in the
                ' supplier form. Read-only mode never enters entry mode, so closing never deletes
                ' the bon.
                Dim interne As Boolean = CInt(type) = TypeBonLivraison.LivraisonInterne OrElse CInt(type) = TypeBonLivraison.RetourInterne
                Using frm As frmDetailBon = If(interne, CType(New frmDetailBLInterne, frmDetailBon), New frmDetailBL)
                    frm.SetReadOnlyMode()
                    frm.ShowDialog(id)
                End Using
            Case TypeOperation.BonClient, TypeOperation.BonLivraison, TypeOperation.BonPreparation
                ' Passes the operation type so the handler can tell client, delivery and
                ' preparation bons apart.
                RaiseEvent ShowBonClient(Me, New ShowBonClientEventArgs With {.TypeOp = CType(CInt(gridRow(colTypeOp)), TypeOperation), .IdBon = id})
            Case TypeOperation.CreationFact
                ' Libre is true when the document's qtt is not -1; a missing row counts as -1, so
                ' Libre is false.
                RaiseEvent ShowFactureAvoir(Me, New ShowFactureAvoirEventArgs With {.IdBon = id, .Libre = CInt(If(ExecScalar("SELECT qtt FROM FactureAvoir WHERE id = @p0", id), -1)) <> -1})
            Case TypeOperation.Inventaire
                ' Any other operation type opens nothing.
                RaiseEvent ShowInvent(Me, New ShowInventEventArgs With {.IdInvent = id})
        End Select
    End Sub
End Class
