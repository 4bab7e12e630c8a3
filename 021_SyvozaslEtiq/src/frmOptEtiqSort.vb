' Dialog that stores in the configuration, under cEtiqPrint.SortKey, the index of the chosen
' product label sort order; cEtiqPrint.ProductLabels reads that index back. The captions are in
' the same order as cEtiqPrint.SortOrders, so the radio button's index is the stored value.
Imports Syvoza.slBase
Imports Syvoza.slConfigMgr

''' <summary>Ordre d'impression de la liste des étiquettes produit, gardé dans la configuration.</summary>
Public Class frmOptEtiqSort
    Inherits frmBaseDlg

    Protected Friend rbSort() As RadioButton
    Protected Friend WithEvents btOK As New Button With {.Text = "OK", .Location = New Point(128, 140)}
    Protected Friend btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(209, 140)}

    Public Sub New()
        Text = "Ordre d'impression des étiquettes"
        ClientSize = New Size(292, 172)
        Dim caps() As String = {"Ordre de saisie", "Modèle, couleur, taille", "Fournisseur, puis modèle", "Code article"}
        rbSort = caps.Select(Function(c, i) New RadioButton With {.Text = c, .Location = New Point(16, 12 + 30 * i), .Size = New Size(260, 24)}).ToArray()
        Controls.AddRange(rbSort)
        Controls.AddRange(New Control() {btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
        StartPosition = FormStartPosition.CenterParent
        Dim o As Object = ConfigurationManager.Read(cEtiqPrint.SortKey)
        Dim cur As Integer = If(o Is Nothing, 0, CInt(o))
        ' A missing or out-of-range stored value checks the first choice, the same fallback that
        ' ProductLabels applies.
        rbSort(If(cur >= 0 AndAlso cur < rbSort.Length, cur, 0)).Checked = True
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' Writes the index of the checked button; for example, 2 means supplier, then model.
        ConfigurationManager.Write(cEtiqPrint.SortKey, Array.FindIndex(rbSort, Function(r) r.Checked))
        DialogResult = DialogResult.OK
    End Sub
End Class
