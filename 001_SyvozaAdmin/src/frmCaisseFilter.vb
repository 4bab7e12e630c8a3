Imports Syvoza.slCommun

''' <summary>
''' Lists only postes that have an idMag; frmDetailFilter lists the rest, so each poste is edited in
''' exactly one of the two dialogs.
''' </summary>
Public Class frmCaisseFilter
    Inherits frmPosteFilter

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set tooltip text for this kind of poste
        ttipString = My.Resources.TxtFormatCochezLaCasePourQueLePosteDeCaisse0PuisseVoirLeMagasin
    End Sub

    'frmCaisseFilter must override ShowDialog to set it's icon
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        SetIcon(My.Resources.Caisse_16)
        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub ValidateForm()
        MyBase.ValidateForm()
        ' Runs only after the base class has saved the mapping, so the procedure sees the new
        ' rows.
        SqlUtils.ExecSimpleProc("InitMagView")
    End Sub

    Private Sub DSPoste_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSPoste.BeforeFill
        e.Filter.Add(New C1.Data.FilterCondition(DSPoste, dvPoste.TableName, "idMag is not NULL"))
    End Sub
End Class
