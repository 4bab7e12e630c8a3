Imports Syvoza.slBase
Imports Syvoza.slConnect

Partial Public Module Utils
    ''' <summary>Ligne du journal des opérations (procédure AddLog).</summary>
    Public Sub LogOperation(ByVal idMag As Integer, ByVal text As String, ByVal montant As Double, ByVal qte As Integer, ByVal type As TypeOperation, ByVal idBon As Integer, Optional ByVal b1 As Boolean = False, Optional ByVal b2 As Boolean = False)
        SqlUtils.ExecSimpleProc("AddLog", "idMag", idMag, "operation", Left(text, 100), "montant", CDec(montant), "quantite", qte, "typeOp", CInt(type), "idInterne", idBon)
    End Sub
End Module

Partial Public Class cGridPrinter
    ''' <summary>Tableau d'en-tête à deux colonnes : expéditeur à gauche, destinataire à droite.</summary>
    Public Function PrepareAdressHeader() As C1.C1Preview.RenderTable
        Dim t As New C1.C1Preview.RenderTable
        t.Cells(0, 0).Text = "" : t.Cells(0, 1).Text = ""
        Return t
    End Function

    ''' <summary>Tableau du bas de facture (échéances, puis les totaux).</summary>
    Public Function PrepareBasFacture() As C1.C1Preview.RenderTable
        Dim t As New C1.C1Preview.RenderTable
        t.Cells(0, 0).Text = ""
        Return t
    End Function

    ''' <summary>Copie le texte affiché de la grille dans le tableau à partir de (row, col).</summary>
    Public Sub AddTableGridWithoutBreak(ByVal t As C1.C1Preview.RenderTable, ByVal row As Integer, ByVal col As Integer, ByVal g As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim r0 As Integer = row
        For r As Integer = 0 To g.Rows.Count - 1
            If Not g.Rows(r).Visible Then Continue For
            Dim c0 As Integer = col
            For c As Integer = 0 To g.Cols.Count - 1
                If Not g.Cols(c).Visible Then Continue For
                t.Cells(r0, c0).Text = g.GetDataDisplay(r, c)
                c0 += 1
            Next
            r0 += 1
        Next
    End Sub
End Class
