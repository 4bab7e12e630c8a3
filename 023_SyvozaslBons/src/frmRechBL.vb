''' <summary>Recherche des livraisons et retours fournisseur ; les retours comptent en négatif dans le solde.</summary>
Public Class frmRechBL
    Inherits frmRechBon

    ''' <summary>
    ''' Checked by default, so invoiced notes are listed too. Unchecking it adds l.idFact IS NULL to
    ''' the filter.
    ''' </summary>
    Protected Friend WithEvents chkAvecFact As New CheckBox With {.Name = "chkAvecFact", .Text = "Avec les bons facturés", .Location = New Point(400, 18), .AutoSize = True, .Checked = True}
    ''' <summary>
    ''' Tout leaves the note type free. Any other value adds an equality on l.type in FillGrid.
    ''' </summary>
    Protected typeBL As TypeBonLivraison = TypeBonLivraison.Tout

    Public Sub New()
        Name = "frmRechBL"
        ' Label1 leaves pnlSolde, where the base constructor put it, to sit in the filter group
        ' next to the invoice checkbox.
        gbFilter.Controls.AddRange(New Control() {Label1, chkAvecFact})
        colList = New cGridColDesc() {New cGridColDesc("", cGridColDesc.gridColType.Bool, COL_EDITABLE), New cGridColDesc("id", cGridColDesc.gridColType.Hidden, COL_HIDDEN),
            New cGridColDesc("Numéro"), New cGridColDesc("Type"), New cGridColDesc("Date", cGridColDesc.gridColType.Date), New cGridColDesc("Fournisseur"), New cGridColDesc("Magasin"),
            New cGridColDesc("Qté", cGridColDesc.gridColType.Int, COL_TOTAL), New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
        ' With the extra Type column at index 3, column 8 is Montant, so the solde is the signed
        ' total of deliveries minus returns.
        soldeColPlus = 8
        deleteProc = "DeleteBL"
        Text = "Livraisons et retours fournisseur"
    End Sub

    ''' <summary>Saisie (factures) : seuls les bons non facturés.</summary>
    Public Sub SetModeSaisie()
        modeSaisie = True
        ' For invoice entry, only notes without an invoice are listed, and hiding the checkbox
        ' stops the user from changing that.
        chkAvecFact.Checked = False
        chkAvecFact.Visible = False
    End Sub

    Protected Overrides Function FillGrid() As Integer
        ' @p0 is Livraison and @p1 is Retour. BuildFilter then uses @p2 and @p3 for the dates and
        ' @p4 for the supplier.
        Dim args As New List(Of Object) From {CInt(TypeBonLivraison.Livraison), CInt(TypeBonLivraison.Retour)}
        Dim f As String = BuildFilter("l.dateLivr", "l.idMag", "l.idFourn", args)
        If typeBL <> TypeBonLivraison.Tout Then f &= " AND l.type = " & CInt(typeBL)
        If Not chkAvecFact.Checked Then f &= " AND l.idFact IS NULL"
        ' Returns are negated and every amount is reduced by the note's remise percentage. For
        ' example, a return of 3 items at 10 with a 10% remise gives quantity -3 and amount -27.
        ' COALESCE turns a note without lines into 0, and unnumbered notes are excluded.
        Return FillFromQuery("SELECT l.id, l.numero, CASE WHEN l.type = @p1 THEN 'Retour' ELSE 'Livraison' END, l.dateLivr, f.raison_sociale, m.raison_sociale, " &
            "CASE WHEN l.type = @p1 THEN -1 ELSE 1 END * COALESCE(SUM(ll.quantite), 0), CASE WHEN l.type = @p1 THEN -1 ELSE 1 END * COALESCE(SUM(ll.quantite * ll.PA), 0) * (1 - l.remise / 100) " &
            "FROM Livraison l JOIN FournMag f ON f.id = l.idFourn JOIN FournMag m ON m.id = l.idMag LEFT JOIN LigneLivr ll ON ll.idLivr = l.id " &
            "WHERE l.type IN (@p0, @p1) AND l.numero IS NOT NULL AND " & f & " GROUP BY l.id, l.numero, l.type, l.dateLivr, f.raison_sociale, m.raison_sociale, l.remise ORDER BY l.dateLivr, l.id", args)
    End Function

    Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
        Using frm As New frmDetailBL
            ' The hidden note id sits in grid column 1.
            frm.ShowDialog(CInt(gridRow(1)))
        End Using
    End Sub
End Class
