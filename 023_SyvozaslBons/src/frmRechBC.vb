''' <summary>
''' Recherche des commandes fournisseur. En saisie (SetModeSaisie), seules les commandes à livrer
''' sont montrées et le zoom crée leur livraison (CopyBCToBL) puis l'ouvre pour la valider.
''' </summary>
Public Class frmRechBC
    Inherits frmRechBon

    ''' <summary>Colonne du magasin filtré par la sélection (le magasin qui commande).</summary>
    Protected magCol As String = "c.idMag"

    Public Sub New()
        Name = "frmRechBC"
        ' A control has a single parent, so this moves Label1 from pnlSolde, where the base
        ' constructor put it, into the filter group above the supplier choice.
        gbFilter.Controls.Add(Label1)
        ' FillFromQuery writes query column c into grid column c+1. The columns after the checkbox
        ' must therefore match the SELECT order of FillGrid, with the order id landing in hidden
        ' column 1.
        colList = New cGridColDesc() {New cGridColDesc("", cGridColDesc.gridColType.Bool, COL_EDITABLE), New cGridColDesc("id", cGridColDesc.gridColType.Hidden, COL_HIDDEN),
            New cGridColDesc("Numéro"), New cGridColDesc("Date", cGridColDesc.gridColType.Date), New cGridColDesc("Fournisseur"), New cGridColDesc("Magasin"),
            New cGridColDesc("Qté cdée", cGridColDesc.gridColType.Int, COL_TOTAL), New cGridColDesc("Qté reste", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
        ' Columns run 0 checkbox, 1 id, 2 Numéro, 3 Date, 4 Fournisseur, 5 Magasin, 6 Qté cdée, 7
        ' Qté reste, 8 Montant, so the solde sums the order amounts.
        soldeColPlus = 8
        ' This value also makes WriteDeleteLog read the order's shop from Commande instead of
        ' Livraison.
        deleteProc = "DeleteBC"
        Text = "Commandes fournisseur"
        typeBon = TypeBon.Modele
    End Sub

    ''' <summary>Livraison de commande : choisir la commande à livrer.</summary>
    Public Sub SetModeSaisie()
        modeSaisie = True
        ' The title depends on fournMagType, which the subclasses set in their constructors,
        ' before any call to this method.
        Text = If(fournMagType = FournType.Magasin, "Rétrocession d'une commande interne", "Livraison d'une commande")
    End Sub

    Protected Overrides Function FillGrid() As Integer
        ' The partner type takes @p0. BuildFilter numbers its own parameters after it, so the date
        ' bounds become @p1 and @p2.
        Dim args As New List(Of Object) From {fournMagType}
        Dim f As String = BuildFilter("c.dateCom", magCol, "c.idFourn", args)
        ' The amount is ordered quantity times purchase price, with no remise. The LEFT JOIN keeps
        ' orders without lines, whose sums are NULL. In entry mode, HAVING keeps only orders whose
        ' remaining quantity is above zero, which also drops orders with no lines.
        Return FillFromQuery("SELECT c.id, c.numero, c.dateCom, f.raison_sociale, m.raison_sociale, SUM(lc.quantiteCom), SUM(lc.quantiteRest), SUM(lc.quantiteCom * lc.prixAchat) " &
            "FROM Commande c JOIN FournMag f ON f.id = c.idFourn JOIN FournMag m ON m.id = c.idMag LEFT JOIN LigneCom lc ON lc.idCom = c.id " &
            "WHERE f.type = @p0 AND " & f & " GROUP BY c.id, c.numero, c.dateCom, f.raison_sociale, m.raison_sociale" &
            If(modeSaisie, " HAVING SUM(lc.quantiteRest) > 0", "") & " ORDER BY c.dateCom, c.id", args)
    End Function

    Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
        ' Column 1 is the hidden order id.
        Dim id As Integer = CInt(gridRow(1))
        If Not modeSaisie Then
            ' Outside entry mode the row only opens the order detail, the internal variant when
            ' partners are shops. The CType gives both branches of If a common type.
            Using frm As frmDetailBon = If(fournMagType = FournType.Magasin, CType(New frmDetailBCInterne, frmDetailBon), New frmDetailBC)
                frm.ShowDialog(id)
            End Using
            Return
        End If
        Dim idBL As Integer
        ' CopyBCToBL creates a delivery note from the order without a stock check and returns its
        ' id through the output parameter idBL.
        Using cp As New cProcExec("CopyBCToBL")
            cp.AddParam("idBC", id)
            cp.AddParam("CheckStock", False)
            cp.AddParam("idBL", 0, ParameterDirection.Output)
            cp.Exec()
            idBL = cp.IntParamValue("idBL")
        End Using
        Using frm As frmDetailBon = If(fournMagType = FournType.Magasin, CType(New frmDetailBLInterne, frmDetailBon), New frmDetailBL)
            ' Validating the delivery closes this search with OK as well. Otherwise the search is
            ' rerun so the list reflects the current remaining quantities.
            If frm.ShowDialog(idBL) = DialogResult.OK Then DialogResult = DialogResult.OK Else ProcessStartSearch()
        End Using
    End Sub
End Class

''' <summary>Recherche des commandes internes passées par les magasins choisis ; en saisie, leur rétrocession.</summary>
Public Class frmRechBCInterne
    Inherits frmRechBC

    Public Sub New()
        Name = "frmRechBCInterne"
        ' Shops are listed in cbFournMag, and @p0 becomes the shop type, so only orders whose
        ' supplier is a shop are found.
        fournMagType = FournType.Magasin
        Label1.Text = "Fourni par"
        Text = "Commandes internes"
        typeBon = TypeBon.InterRetro
        modeBon = ModeBon.Interne
    End Sub
End Class

''' <summary>Recherche des commandes internes que les magasins choisis doivent fournir au groupe.</summary>
Public Class frmRechBCIG
    Inherits frmRechBC

    Public Sub New()
        Name = "frmRechBCIG"
        fournMagType = FournType.Magasin
        ' The shop selection now filters the supplying shop. FillGrid passes c.idMag as the
        ' partner column, which swaps the two roles of the base search.
        magCol = "c.idFourn"
        Label1.Text = "Commandé par"
        Text = "Commandes internes du groupe"
        typeBon = TypeBon.InterRetro
        modeBon = ModeBon.Interne
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object) From {fournMagType}
        Dim f As String = BuildFilter("c.dateCom", magCol, "c.idMag", args)
        ' Unlike the base query, there is no HAVING on the remaining quantity, and rows are sorted
        ' by supplier name first.
        Return FillFromQuery("SELECT c.id, c.numero, c.dateCom, f.raison_sociale, m.raison_sociale, SUM(lc.quantiteCom), SUM(lc.quantiteRest), SUM(lc.quantiteCom * lc.prixAchat) " &
            "FROM Commande c JOIN FournMag f ON f.id = c.idFourn JOIN FournMag m ON m.id = c.idMag LEFT JOIN LigneCom lc ON lc.idCom = c.id " &
            "WHERE f.type = @p0 AND " & f & " GROUP BY c.id, c.numero, c.dateCom, f.raison_sociale, m.raison_sociale ORDER BY f.raison_sociale, c.dateCom, c.id", args)
    End Function
End Class
