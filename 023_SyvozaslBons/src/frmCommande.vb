Imports C1.Data

''' <summary>
''' Saisie d'un bon par modèle : choix du modèle, quantités par couleur et taille, ajout au bon.
''' En facture sans bon de livraison (TypeBon.Facture), le bon de livraison est enregistré puis la
''' facture saisie (ProcessSaveFacture) sur rowsBon, le bon et ses lignes (_txTVA, prixAchat, quantite).
''' </summary>
Public Class frmCommande
    Inherits frmSaisieBon

    Private WithEvents dsSaisie As C1DataSet

    Protected Friend WithEvents lblMod As New Label With {.Name = "lblMod", .Text = "Modèle", .Location = New Point(0, 4), .AutoSize = True}
    Protected Friend WithEvents cbMod As New ComboBox With {.Name = "cbMod", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(92, 0), .Width = 250}
    Protected Friend WithEvents fgArt As New C1FlexGrid With {.Name = "fgArt", .Location = New Point(0, 28), .Size = New Size(640, 150)}
    Protected Friend WithEvents btAjouter As New Button With {.Name = "btAjouter", .Text = "Ajouter", .Location = New Point(660, 28), .Size = New Size(75, 23)}

    Public Sub New()
        Name = "frmCommande"
        pnlSaisie.Controls.AddRange(New Control() {lblMod, cbMod, fgArt, btAjouter})
        fgArt.Cols.Count = 4
        fgArt.Rows.Count = 1
        fgArt.Rows.Fixed = 1
        Dim caps() As String = {"Article", "Couleur", "Taille", "Qté"}
        For c As Integer = 0 To 3
            fgArt.Cols(c).Caption = caps(c)
            fgArt.Cols(c).AllowEditing = (c = 3)
        Next
        fgArt.Cols(3).DataType = GetType(Integer)
        fgArt.AllowEditing = True
        For Each c As Control In New Control() {C1Sizer1, C1Sizer2, C1Sizer3, C1Sizer4, C1Sizer5, pnBas, pnTotaux, ucCTLBon1, UcSaisieArt2, lblMissingArt}
            c.Visible = False
        Next
        gbRecap.Height -= 22
        lblTPAExp.SetBounds(8, 484, 60, 17) : lblTotalPAExp.SetBounds(70, 484, 60, 17)
        lblTMarge.SetBounds(140, 484, 60, 17) : lblMarge.SetBounds(200, 484, 90, 17)
        chkEtiq.SetBounds(470, 506, 100, 20)
        For Each c As Control In New Control() {lblTPAExp, lblTotalPAExp, lblTMarge, lblMarge, chkEtiq}
            c.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Next
        fgArt.Cols(0).Width = 100
        fgRecap.Cols(colIdArt).Width = 100
    End Sub

    ''' <summary>Total au prix d'achat expéditeur et marge (montant / total d'achat) des lignes du bon, quand le montant ou l'expéditeur change.</summary>
    Private Sub lblTotal_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lblTotal.ValueChanged, cbFourn.SelectedIndexChanged
        Dim pa As Double
        For r As Integer = 1 To fgRecap.Rows.Count - 1
            pa += CInt(fgRecap(r, colQte)) * CDbl(If(modeClient OrElse IsInterne, fgRecap(r, colPAExp), fgRecap(r, colPA)))
        Next
        lblTotalPAExp.Value = Math.Round(pa, 2)
        lblMarge.Value = If(pa = 0, 0, Math.Round(CDbl(lblTotal.Value) / pa, 2))
    End Sub

    ''' <summary>
    ''' Facture sans bon de livraison : le bon est enregistré d'abord (rowsBon le relit), puis la facture
    ''' (ProcessSaveFacture), son lien sur le bon, le stock et le journal ; le bon est supprimé si la
    ''' facture est abandonnée ou échoue.
    ''' </summary>
    Protected Overrides Function SaveAndLog() As Boolean
        If typeDeBon <> TypeBon.Facture Then Return MyBase.SaveAndLog()
        gTxMgr.StartTransaction()
        Try
            SaveBon()
            gTxMgr.CommitTransaction()
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            ShowSaveError(ex)
            Return False
        End Try
        gTxMgr.StartTransaction()
        Try
            If ProcessSaveFacture() Then
                dsSaisie.Update()
                UpdateStock()
                WriteLog()
                gTxMgr.CommitTransaction()
                Return True
            End If
            gTxMgr.RollbackTransaction()
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            SyvozaMessage.Show("L'enregistrement de la facture a échoué.", ex.Message, Text, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        DeleteBon("DeleteBL", IdBon)
        IdBon = -1
        Return False
    End Function

    ''' <summary>Seules les lignes du bon enregistré sont lues avec lui.</summary>
    Private Sub dsSaisie_BeforeFill(ByVal sender As Object, ByVal e As FillEventArgs) Handles dsSaisie.BeforeFill
        If typeDeBon = TypeBon.Facture Then e.Filter.Add(New FilterCondition(dsSaisie, "SaisieLigneBL", "idLivr = " & IdBon))
    End Sub

    ''' <summary>Vue dont le parcours (For Each) donne ses lignes en C1DataRow.</summary>
    Private Class cRowsView
        Inherits C1DataView
        Implements IEnumerable

        Private Function GetRows() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Me(i)).GetEnumerator()
        End Function
    End Class

    Private Sub frmCommande_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If DesignMode Then Return
        ' Vue de rowsBon : le bon enregistré (avec ses lignes en facture sans bon de livraison).
        Dim fact As Boolean = (typeDeBon = TypeBon.Facture)
        dsSaisie = New C1DataSet With {.DataLibrary = "slDataLibrary", .DataSetDef = If(fact, "DSSaisieBon", "DSBon"), .SchemaClassName = "Syvoza.slDataLibrary.DataClass"}
        rowsView = New cRowsView With {.DataSet = dsSaisie, .TableViewName = If(fact, "SaisieBL", If(IsCommande, "DetailBC", "DetailBL"))}
        cbMod.DisplayMember = "nom"
        cbMod.ValueMember = "id"
        cbMod.DataSource = LoadTable("SELECT id, nom FROM Model WHERE visible = 1 AND id <> 0 ORDER BY nom")
    End Sub

    ''' <summary>Articles du modèle choisi, une ligne par couleur et taille.</summary>
    Private Sub cbMod_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbMod.SelectedIndexChanged
        fgArt.Rows.Count = 1
        Dim idMod As Integer = SelectedId(cbMod)
        If idMod < 0 Then Return
        For Each dr As DataRow In LoadTable("SELECT idArt, couleur, taille FROM ArtInfo WHERE idMod = @p0 ORDER BY idCoul, idTail", idMod).Rows
            Dim row As Row = fgArt.Rows.Add()
            row(0) = dr("idArt") : row(1) = dr("couleur") : row(2) = dr("taille") : row(3) = 0
        Next
    End Sub

    ''' <summary>Les quantités saisies passent dans le bon.</summary>
    Private Sub btAjouter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAjouter.Click
        For r As Integer = 1 To fgArt.Rows.Count - 1
            Dim q As Integer = CInt(If(IsNumeric(fgArt(r, 3)), fgArt(r, 3), 0))
            If q <> 0 AndAlso AddArticle(CLng(fgArt(r, 0)), q) Then fgArt(r, 3) = 0
        Next
    End Sub
End Class
