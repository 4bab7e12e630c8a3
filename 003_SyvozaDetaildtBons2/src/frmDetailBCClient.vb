' Customizes the shared order-detail form for customer orders. The constructor sets the order mode
' and type. The overrides then adjust labels, column indexes, printed columns and the header
' before handing off to the base class. A margin read from the order's "comRetro" field and the
' discount box together give coefRemiseMarge, which is recomputed when either one changes.
' Changing the margin also saves the new value to the database inside a transaction. Columns
' hidden for printing are shown again in EndProcessPrintGrid.
Imports Syvoza.slBase
Imports Syvoza.slBase.Utils
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports Syvoza.slBons
Imports C1.Win.C1Report

Public Class frmDetailBCClient
    Inherits frmDetailBaseBC

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        modeDeBon = ModeBon.CommandeClient
        typeBonText = "commande client"
        typeDeBon = slBase.TypeBon.CommandeClient
    End Sub

    Protected Overrides Sub RefreshPrintModeBoundControls()
        ' The margin box is refreshed from the first row of dvBon before the base refresh runs.
        Me.tbMarge.Value = dvBon.Item(0)("comRetro")
        MyBase.RefreshPrintModeBoundControls()
    End Sub

    Protected Overrides Sub InitializeDialog()
        Me.tbMarge.Value = CDbl(dvBon.Item(0)("comRetro"))
        ' Numéro de document est modifiable seulement à la création.
        Me.tbNum.Enabled = False
        ' When the form is read-only or in barcode entry mode, the margin and discount boxes are
        ' locked.
        If ReadOnlyMode Or modeSaisieCB Then
            Me.tbMarge.Enabled = False
            Me.tbRemise.Enabled = False
        End If

        ' Modifier les labels source et destination par Dépot et Client
        Me.lblTSource.Text = "Dépot:"
        Me.lblTDest.Text = "Client:"
        ' Changer les indexes de colonnes utilisées pour PVM et PA
        colPVM = 0
        colPAExp = 7
        Me.btPrintEtiq.Visible = False
        MyBase.InitializeDialog()
    End Sub

    Protected Overrides Sub PrepareGridForPrint()
        ' Masquer les colonnes inutiles sur les documents imprimés
        Me.fgResult.Cols(2).Visible = False
        Me.fgResult.Cols(7).Visible = False
        Me.fgResult.Cols(16).Visible = False
        MyBase.PrepareGridForPrint()
    End Sub
    Protected Overrides Sub EndProcessPrintGrid()
        ' Démasquer les colonnes inutiles sur les documents imprimés
        Me.fgResult.Cols(2).Visible = True
        ' Column 7 comes back only for users who may view purchase prices, so printing never
        ' reveals it to others.
        Me.fgResult.Cols(7).Visible = slCommun.Utils.CanViewPA()
        Me.fgResult.Cols(16).Visible = True
        MyBase.EndProcessPrintGrid()
    End Sub

    Protected Overrides Function GetTextReportHeader() As String
        Return "Bon de commande"
    End Function

    Protected Overrides Sub PrintHeader()
        ' The source address fills the left side of one table, and the destination side gets the
        ' document number and date. The table is added before the base header.
        Dim t As C1.C1Preview.RenderTable = cp.PrepareAdressHeader()
        sourceInfo.FillAdressTable(t, cFournMagInfo.FillAddressTablePosition.Left)
        destInfo.FillClientLivrAdressTable(t, Me.tbNum.Text, CStr(Me.lblDate.Value))
        cp.AddElement(t)
        MyBase.PrintHeader()
    End Sub

    Private Sub tbRemise_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbRemise.Validated
        ' For example, a 10 discount and a 1.5 margin give (1 - 0.1) * 1.5 = 1.35.
        coefRemiseMarge = (1 - CDbl(Me.tbRemise.Value) / 100) * CDbl(Me.tbMarge.Value)

        SetTotalCols()
        ChangeVisualisation()
    End Sub

    Private Sub btChangeMarge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btChangeMarge.Click
        ChangeMarge()
    End Sub


    Protected Overrides Sub SaveDialogOptions()
        MyBase.SaveDialogOptions()
        slBase.defs.gDialogOptMgr.SetOption(Me, chkAffichageDesPrixDachatExpediteur)
    End Sub
    Protected Overrides Sub LoadDialogOptions()
        MyBase.LoadDialogOptions()
        If slCommun.Utils.CanViewPA() Then
            ' The saved checkbox option is loaded only for users allowed to see purchase prices;
            ' for other users the checkbox is simply hidden.
            slBase.defs.gDialogOptMgr.GetOption(Me, chkAffichageDesPrixDachatExpediteur, chkAffichageDesPrixDachatExpediteur.Checked)
        Else
            chkAffichageDesPrixDachatExpediteur.Visible = False
        End If

    End Sub

    Private Sub ChangeMarge()
        Dim dblMarge As Double = CDbl(Me.tbMarge.Value)
        If slCommun.Utils.EnterDecimalNumber(My.Resources.TxtEntrezLaNouvelleMarge, dblMarge) Then
            ' If the margin is unchanged, the method leaves without a database write, and
            ' coefChanged is not touched.
            If dblMarge = CDbl(Me.tbMarge.Value) Then Exit Sub
            Me.tbMarge.Value = dblMarge
            coefRemiseMarge = dblMarge * (1 - CDbl(Me.tbRemise.Value) / 100)
            ' This flag makes ChangeRemise recompute the coefficient from both boxes.
            coefChanged = True
            Try
                slConnect.defs.gTxMgr.StartTransaction()
                SqlUtils.ExecSimpleProc("UpdateBCComRetro", "idBC", idBon, "comRetro", dblMarge)
                slConnect.defs.gTxMgr.CommitTransaction()
            Catch ex As Exception
                ' Any failure of the update rolls back the transaction and is rethrown wrapped in
                ' a SyvozaException.
                slConnect.defs.gTxMgr.RollbackTransaction()
                Throw New slBase.Utils.SyvozaException(My.Resources.ErrorErreurDeMiseAJourDuBonDeCommande, ex)
            End Try
        End If
    End Sub

    Protected Overrides Sub ChangeRemise()
        DoChangeRemise()
        ' The coefficient is recomputed only when coefChanged is set, and it uses the same formula
        ' as tbRemise_Validated.
        If coefChanged Then coefRemiseMarge = (1 - CDbl(Me.tbRemise.Value) / 100) * CDbl(Me.tbMarge.Value)
    End Sub



End Class
