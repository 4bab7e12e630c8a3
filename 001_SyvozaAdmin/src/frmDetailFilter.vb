Public Class frmDetailFilter
    Inherits frmPosteFilter

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ttipString = My.Resources.TxtFormatCochezLaCasePourQueLePosteDetail0PuisseVoirLeMagasin()
    End Sub

    'frmDetailFilter must override ShowDialog to set it's icon
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        ' Set before the base ShowDialog builds the grid and opens the form.
        SetIcon(My.Resources.Detail_16)
        Return MyBase.ShowDialog()
    End Function

    Private Sub DSPoste_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSPoste.BeforeFill
        ' Only postes without an idMag; frmCaisseFilter takes the others with the opposite
        ' condition.
        e.Filter.Add(New C1.Data.FilterCondition(DSPoste, dvPoste.TableName, "idMag is NULL"))
    End Sub
End Class
