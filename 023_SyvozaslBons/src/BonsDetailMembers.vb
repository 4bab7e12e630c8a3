' Adds members to the bon forms (frmDetailBon and its order, delivery, search and other variants)
' that the invoice and client document code relies on. Controls are created in field initializers
' and placed by defs.AddTo through a ReadOnly Boolean field, so they sit in their containers as
' soon as each form is constructed. In OnLoad, frmDetailBon reads the bon's row into DSBon,
' through the table view named by the overridable BonTableView, before the base OnLoad runs. On
' closing, it asks its overridable hooks whether to save or cancel. The gain and margin helpers
' sum grid columns from firstDataRow to lastDataRow.
Imports C1.Data
Imports C1.Win.C1Input

' Membres des bons que les factures et documents clients (dtBons2) utilisent.
Partial Public Class frmDetailBon
    ''' <summary>
    ''' Its BeforeFill handler restricts every fill to the row whose id is idBon.
    ''' </summary>
    Protected Friend WithEvents DSBon As New C1DataSet With {.DataLibrary = "slDataLibrary", .DataSetDef = "DSBon", .SchemaClassName = "Syvoza.slDataLibrary.DataClass"}
    Protected Friend WithEvents dvBon As New C1DataView With {.DataSet = DSBon}
    Protected Friend WithEvents btPrintEtiq As New Button With {.Name = "btPrintEtiq", .Text = "Etiquettes", .Visible = False}
    Protected Friend WithEvents chkShowCoul As New CheckBox With {.Name = "chkShowCoul", .Text = "Couleurs", .Visible = False}
    ''' <summary>
    ''' AddTo always returns True. This field exists so the controls are placed in szDialog while
    ''' the form is being constructed.
    ''' </summary>
    Private ReadOnly controlsPlaced As Boolean = AddTo(szDialog, btPrintEtiq, chkShowCoul)
    Protected typeDeBon As TypeBon
    Protected modeSaisieCB As Boolean
    Protected sourceInfo As cFournMagInfo
    Protected destInfo As cFournMagInfo

    ''' <summary>
    ''' An override returning True makes OnLoad bind tbNum to the bon's number and keep the loaded
    ''' amount in initialTotal. It also makes OnLoad look up source and destination through
    ''' Livraison.idFact.
    ''' </summary>
    Protected Overridable ReadOnly Property TypeBonFacture As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>Vue de la table du bon dans DSBon ("" : celle de la commande ou du bon de livraison).</summary>
    Protected Overridable ReadOnly Property BonTableView As String
        Get
            ' The BC and BL forms below override this. An empty override makes OnLoad choose the
            ' view by form type.
            Return "DetailFacture"
        End Get
    End Property

    ''' <summary>Gain (ventes - achats) et marge (ventes / achats) des colonnes de montants colVente et colAchat.</summary>
    Protected Sub SetGainMarge(ByVal colVente As Integer, ByVal colAchat As Integer, ByVal gain As C1Label, ByVal marge As C1Label)
        Dim vente As Double, achat As Double
        ' Money values are summed row by row. For example, sales of 150 and purchases of 100 give
        ' a gain of 50.00 and a margin of 1.50, both formatted N2 in the current culture.
        For r As Integer = firstDataRow To lastDataRow
            vente += CV.CMoney(fgResult(r, colVente)) : achat += CV.CMoney(fgResult(r, colAchat))
        Next
        gain.Text = (vente - achat).ToString("N2")
        ' With no purchases, the margin is 0 instead of a division by zero.
        marge.Value = If(achat = 0, 0, vente / achat)
        marge.Text = CDbl(marge.Value).ToString("N2")
    End Sub

    ''' <summary>Prix d'achat expéditeur (colonne col et son montant, col - 1) visibles si show et les prix d'achat permis.</summary>
    Protected Sub ShowPAExp(ByVal col As Integer, ByVal show As Boolean)
        ' A column past the grid's end is ignored, so callers may pass a column the current layout
        ' lacks.
        If col >= fgResult.Cols.Count Then Return
        fgResult.Cols(col).Visible = show AndAlso slCommun.Utils.CanViewPA()
        ' The amount column just left of col takes the price column's visibility.
        fgResult.Cols(col - 1).Visible = fgResult.Cols(col).Visible
    End Sub

    ''' <summary>Fenêtre agrandie (en-tête, cadre du bon, grille, boutons en bas) ; p : contrôle, x, y, largeur, de plus.</summary>
    Protected Sub LayoutBon(ByVal ParamArray p() As Object)
        ' Fixed bounds for an 880 x 520 client area: gbResult ends at y 438, above the button row
        ' at 446.
        ClientSize = New Size(880, 520)
        gbInfo.SetBounds(8, 62, 864, 80) : gbResult.SetBounds(8, 146, 864, 292)
        ' The defaults come first and the caller's quadruples are appended, so a control the
        ' caller passes is positioned a second time with the caller's values.
        p = New Object() {lblNum, 8, 22, 60, tbNum, 70, 18, 100, chkShowCoul, 200, 448, 100, btPrintEtiq, 300, 446, 90,
            btOK, 596, 446, 90, btPrint, 692, 446, 80, btClose, 784, 446, 80}.Concat(p).ToArray()
        ' Stride 4 (control, x, y, width); each control keeps its current height. For example,
        ' btOK at y 446 loses its Top anchor and gains Bottom, while lblNum at y 22 keeps its
        ' anchor.
        For i As Integer = 0 To p.Length - 1 Step 4
            CType(p(i), Control).SetBounds(CInt(p(i + 1)), CInt(p(i + 2)), CInt(p(i + 3)), CType(p(i), Control).Height)
            ' La ligne sous la grille suit le bas de la fenêtre agrandie, pour que la grille ne la couvre pas.
            If CInt(p(i + 2)) > 440 Then CType(p(i), Control).Anchor = CType(p(i), Control).Anchor And Not AnchorStyles.Top Or AnchorStyles.Bottom
        Next
    End Sub

    Public Sub SetSaisieCBMode()
        modeSaisieCB = True
    End Sub

    ''' <summary>
    ''' Hooks with neutral defaults: no change is detected, saving succeeds, and cancel and logging
    ''' do nothing. With these defaults, frmDetailBon_FormClosing never asks anything.
    ''' </summary>
    Protected Overridable Sub RefreshPrintModeBoundControls()
    End Sub
    Protected Overridable Function DataHasChanged() As Boolean
        Return False
    End Function
    Protected Overridable Function SaveDataChanges() As Boolean
        Return True
    End Function
    Protected Overridable Sub CancelDataChanges()
    End Sub
    Protected Overridable Sub WriteLog()
    End Sub
    Protected Overridable Sub PrintHeader()
    End Sub

    Private Sub DSBon_BeforeFill(ByVal sender As Object, ByVal e As FillEventArgs) Handles DSBon.BeforeFill
        ' Filters on the bon id in the current table view, so DSBon holds only this bon's row.
        e.Filter.Add(New FilterCondition(DSBon, dvBon.TableViewName, "id = " & idBon))
    End Sub

    ''' <summary>Le numéro suit la ligne du bon (une facture reçoit le sien à l'enregistrement, avant son journal).</summary>
    Private Sub dvBon_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles dvBon.ListChanged
        ' Only item changes with a non-null number refresh tbNum; for example, a number written
        ' into the row on saving shows at once.
        If e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged AndAlso dvBon.Count > 0 AndAlso Not IsDBNull(dvBon(0)("numero")) Then tbNum.Text = CStr(dvBon(0)("numero"))
    End Sub

    ''' <summary>Le bon est lu avant InitializeDialog ; expéditeur et destinataire viennent du bon ou de ses bons livrés.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If Not DesignMode AndAlso idBon <> 0 Then
            ' A view name already set is kept. Otherwise the view is BonTableView, or, when that
            ' is empty, DetailBC for frmDetailBaseBC forms and DetailBL for the rest.
            If dvBon.TableViewName = "" Then dvBon.TableViewName = If(BonTableView <> "", BonTableView, If(TypeOf Me Is frmDetailBaseBC, "DetailBC", "DetailBL"))
            DSBon.Fill(New String() {dvBon.TableViewName})
            ' An id with no row stops the load with an exception, before the base OnLoad runs.
            If dvBon.Count = 0 Then Throw New slBase.Utils.SyvozaException(String.Format("Le document {0} n'existe pas.", idBon))
            ' Invoices read the first delivery linked by idFact, orders read Commande, and
            ' deliveries read Livraison by id. Column 0 (idMag) becomes the source and column 1
            ' (idFourn) the destination.
            Dim t As DataTable = LoadTable(If(TypeBonFacture OrElse dvBon.TableViewName = "DetailFacture", "SELECT TOP 1 idMag, idFourn FROM Livraison WHERE idFact = @p0",
                If(dvBon.TableViewName = "DetailBC", "SELECT idMag, idFourn FROM Commande WHERE id = @p0", "SELECT idMag, idFourn FROM Livraison WHERE id = @p0")), idBon)
            ' With no matching row, source and destination stay unset and their labels keep their
            ' text.
            If t.Rows.Count > 0 Then
                idSource = CInt(t.Rows(0)(0)) : idDest = CInt(t.Rows(0)(1))
                sourceInfo = New cFournMagInfo(idSource) : destInfo = New cFournMagInfo(idDest)
                lblSource.Text = sourceInfo.Nom : lblDest.Text = destInfo.Nom
            End If
            If Not IsDBNull(dvBon(0)("numero")) Then tbNum.Text = CStr(dvBon(0)("numero"))
            ' Le numéro d'une facture se saisit dans tbNum et va dans la ligne du bon (InitializeDialog le ferme selon le type).
            If TypeBonFacture Then tbNum.Enabled = True : tbNum.DataBindings.Add("Text", dvBon, "numero", False, DataSourceUpdateMode.OnPropertyChanged)
            ' initialTotal keeps the invoice amount as it was loaded, before any edit.
            If TypeBonFacture Then initialTotal = CDbl(dvBon(0)("montant"))
        End If
        ' The base OnLoad runs only after the bon is read, so its handlers see the row.
        ' RefreshPrintModeBoundControls follows, and only when a row exists.
        MyBase.OnLoad(e)
        If Not DesignMode AndAlso dvBon.Count > 0 Then RefreshPrintModeBoundControls()
    End Sub

    ''' <summary>A la fermeture, les modifications sont enregistrées (OK ou oui à la question) ou abandonnées.</summary>
    Private Sub frmDetailBon_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A read-only window, or one without a loaded bon, closes without any check.
        If ReadOnlyMode OrElse dvBon.Count = 0 Then Return
        Try
            ' A DialogResult of OK saves without asking; otherwise the user is asked. A successful
            ' save sets DialogResult to OK. With no changes or a No answer, CancelDataChanges runs
            ' instead.
            If DataHasChanged() AndAlso (DialogResult = DialogResult.OK OrElse SyvozaMessage.Show("Enregistrer les modifications ?", Text, SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
                If SaveDataChanges() Then DialogResult = DialogResult.OK
            Else
                CancelDataChanges()
            End If
        Catch ex As Exception
            SyvozaMessage.Show(ex.Message, Text, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            ' An error while saving or cancelling keeps the window open after the message.
            e.Cancel = True
        End Try
    End Sub
End Class

Partial Public Class frmDetailBaseBC
    Protected Friend WithEvents tbObs As New C1.Win.C1Input.C1TextBox With {.Name = "tbObs"}
    Protected Friend WithEvents lblTObs As New Label With {.Name = "lblTObs", .Text = "Observations"}
    Protected Friend WithEvents tbRemise As New C1.Win.C1Input.C1NumericEdit With {.Name = "tbRemise"}
    Protected Friend WithEvents lblRemise As New Label With {.Name = "lblRemise", .Text = "Remise %"}
    Protected Friend WithEvents lblTDateLiv As New Label With {.Name = "lblTDateLiv", .Text = "Livraison"}
    Protected Friend WithEvents dtpLivraison As New C1.Win.C1Input.C1DateEdit With {.Name = "dtpLivraison"}
    Protected Friend WithEvents DSDetailBC As New C1DataSet With {.DataLibrary = "slDataLibrary", .DataSetDef = "DSBon", .SchemaClassName = "Syvoza.slDataLibrary.DataClass"}
    Protected Friend WithEvents dvDetailBC As New C1DataView With {.DataSet = DSDetailBC}
    Protected Friend WithEvents lblMargeGlobale As New C1.Win.C1Input.C1Label With {.Name = "lblMargeGlobale"}
    Protected Friend WithEvents lblGainGlobal As New C1.Win.C1Input.C1Label With {.Name = "lblGainGlobal"}
    Protected Friend WithEvents lblTMargeGlobale As New Label With {.Name = "lblTMargeGlobale", .Text = "Marge globale"}
    Protected Friend WithEvents lblTGainGlobal As New Label With {.Name = "lblTGainGlobal", .Text = "Gain global"}
    Protected Friend WithEvents chkAffichageDesPrixDachatExpediteur As New CheckBox With {.Name = "chkAffichageDesPrixDachatExpediteur", .Text = "Prix d'achat expéditeur"}
    ''' <summary>
    ''' Places the order header controls in gbInfo during construction, as in frmDetailBon.
    ''' </summary>
    Private ReadOnly controlsPlaced As Boolean = AddTo(gbInfo, tbObs, lblTObs, tbRemise, lblRemise, lblTDateLiv, dtpLivraison, lblMargeGlobale, lblGainGlobal, lblTMargeGlobale, lblTGainGlobal, chkAffichageDesPrixDachatExpediteur)
    ''' <summary>Colonnes du prix de vente et du prix d'achat expéditeur (-1 : aucune).</summary>
    Protected colPVM As Integer = -1
    Protected colPAExp As Integer = -1
    Protected coefRemiseMarge As Double = 1
    Protected coefChanged As Boolean

    Protected Overrides ReadOnly Property BonTableView As String
        Get
            Return "DetailBC"
        End Get
    End Property

    ''' <summary>Gain et marge globale de la commande : ventes remisées (colonne 13) sur le prix d'achat expéditeur (colonne 6).</summary>
    Protected Sub SetTotalCols()
        ' Fixed columns: 13 is the discounted sales amount and 6 the purchase amount. For example,
        ' totals of 300 and 200 give a gain of 100.00 and a margin of 1.50.
        SetGainMarge(13, 6, lblGainGlobal, lblMargeGlobale)
    End Sub

    ''' <summary>Colonnes des prix d'achat expéditeur selon la case et les droits.</summary>
    Protected Sub ChangeVisualisation()
        ' While colPAExp is -1, the check box has no effect.
        If colPAExp >= 0 Then ShowPAExp(colPAExp, chkAffichageDesPrixDachatExpediteur.Checked)
    End Sub

    ''' <summary>Nouvelle remise de la commande, enregistrée dans la commande.</summary>
    Protected Sub DoChangeRemise()
        ' An empty remise counts as 0.
        Dim r As Double = CDbl(If(tbRemise.Value, 0))
        ' Cancelling the prompt or entering the current value writes nothing; for example, 10
        ' entered over 10 returns here.
        If Not slCommun.Utils.EnterDecimalNumber("Entrez la nouvelle remise", r) OrElse r = CDbl(If(tbRemise.Value, 0)) Then Return
        ' The remise is stored in Commande first, then the box is updated and ProcessStartSearch
        ' is called.
        ExecScalar("UPDATE Commande SET remise = @p0 WHERE id = @p1", r, idBon)
        tbRemise.Value = r
        ProcessStartSearch()
    End Sub

    Protected Overridable Sub ChangeRemise()
        DoChangeRemise()
    End Sub

    Private Sub chkAffichageDesPrixDachatExpediteur_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAffichageDesPrixDachatExpediteur.CheckedChanged
        ChangeVisualisation()
    End Sub
End Class

Partial Public Class frmDetailBaseBL
    Protected Friend WithEvents lblMargeGlobale As New C1.Win.C1Input.C1Label With {.Name = "lblMargeGlobale"}
    Protected Friend WithEvents lblGainGlobal As New C1.Win.C1Input.C1Label With {.Name = "lblGainGlobal"}
    Protected Friend WithEvents lblTMargeGlobale As New Label With {.Name = "lblTMargeGlobale", .Text = "Marge globale"}
    Protected Friend WithEvents lblTGainGlobal As New Label With {.Name = "lblTGainGlobal", .Text = "Gain global"}
    Protected Friend WithEvents tbObs As New C1.Win.C1Input.C1TextBox With {.Name = "tbObs"}
    Protected Friend WithEvents lblTObs As New Label With {.Name = "lblTObs", .Text = "Observations"}
    Protected Friend WithEvents DSDetailBL As New C1DataSet With {.DataLibrary = "slDataLibrary", .DataSetDef = "DSBon", .SchemaClassName = "Syvoza.slDataLibrary.DataClass"}
    Protected Friend WithEvents dvDetailBL As New C1DataView With {.DataSet = DSDetailBL}
    Protected Friend WithEvents dtpDate As New C1.Win.C1Input.C1DateEdit With {.Name = "dtpDate"}
    Protected Friend WithEvents chkPrint As New CheckBox With {.Name = "chkPrint", .Text = "Imprimer"}
    Protected Friend WithEvents chkEtiq As New CheckBox With {.Name = "chkEtiq", .Text = "Etiquettes"}
    Protected Friend WithEvents chkAffichageDesPrixDachatExpediteur As New CheckBox With {.Name = "chkAffichageDesPrixDachatExpediteur", .Text = "Prix d'achat expéditeur"}
    ''' <summary>
    ''' AddTo always returns True, so AndAlso still runs the second call. The info controls go to
    ''' gbInfo, and the date and check boxes go to szDialog.
    ''' </summary>
    Private ReadOnly controlsPlaced As Boolean = AddTo(gbInfo, lblMargeGlobale, lblGainGlobal, lblTMargeGlobale, lblTGainGlobal, tbObs, lblTObs, chkAffichageDesPrixDachatExpediteur) AndAlso AddTo(szDialog, dtpDate, chkPrint, chkEtiq)
    Protected selectAllOnInit As Boolean
    Protected CheckStocks As Boolean
    Protected colPVM As Integer = -1
    Protected colPAExp As Integer = -1
    Protected coefRemiseMarge As Double = 1
    Protected coefChanged As Boolean
    Protected printOpt As New BLPrintOptions
    ''' <summary>Date de la commande livrée (livraison de commande client).</summary>
    Public Property DateCom As String

    Protected Overrides ReadOnly Property BonTableView As String
        Get
            Return "DetailBL"
        End Get
    End Property

    Public Class BLPrintOptions
        Public printPABrut As Boolean
    End Class

    ''' <summary>Statistiques d'achat et de vente du bon validé (les bons clients ajoutent les leurs).</summary>
    Protected Overridable Sub UpdateStats()
        ' Bons in client mode return at once, without calling the procedure.
        If modeDeBon = ModeBon.Client Then Return
        Using cp As New cProcExec("AddStatAFromBL")
            cp.AddParam("idBL", idBon)
            ' Returns and internal deliveries take stock out; only internal deliveries apply the
            ' destination store.
            cp.AddParam("sortieStock", typeBL = TypeBonLivraison.Retour OrElse typeBL = TypeBonLivraison.LivraisonInterne)
            cp.AddParam("clientMode", False)
            cp.AddParam("applyMagDest", typeBL = TypeBonLivraison.LivraisonInterne)
            cp.Exec()
        End Using
    End Sub

    ''' <summary>Gain et marge globale du bon : ventes remisées sur le prix d'achat expéditeur.</summary>
    Protected Sub SetTotalCols()
        ' The purchase column is four columns left of colVente; for example, colVente 12 uses
        ' column 8.
        SetGainMarge(colVente, colVente - 4, lblGainGlobal, lblMargeGlobale)
    End Sub

    Protected Sub ChangeVisualisation()
        If colPAExp >= 0 Then ShowPAExp(colPAExp, chkAffichageDesPrixDachatExpediteur.Checked)
    End Sub

    Private Sub chkAffichageDesPrixDachatExpediteur_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAffichageDesPrixDachatExpediteur.CheckedChanged
        ChangeVisualisation()
    End Sub
End Class

Partial Public Class frmCommande
    ''' <summary>Facture saisie avec le bon (saisie de facture sans bon de livraison) ; False l'annule.</summary>
    Protected Overridable Function ProcessSaveFacture() As Boolean
        Return True
    End Function
End Class

Partial Public Class frmCommande
    Protected Friend WithEvents C1Sizer1 As New C1.Win.C1Sizer.C1Sizer With {.Name = "C1Sizer1"}
    Protected Friend WithEvents C1Sizer2 As New C1.Win.C1Sizer.C1Sizer With {.Name = "C1Sizer2"}
    Protected Friend WithEvents C1Sizer3 As New C1.Win.C1Sizer.C1Sizer With {.Name = "C1Sizer3"}
    Protected Friend WithEvents C1Sizer4 As New C1.Win.C1Sizer.C1Sizer With {.Name = "C1Sizer4"}
    Protected Friend WithEvents C1Sizer5 As New C1.Win.C1Sizer.C1Sizer With {.Name = "C1Sizer5"}
    Protected Friend WithEvents pnBas As New Panel With {.Name = "pnBas"}
    Protected Friend WithEvents pnTotaux As New Panel With {.Name = "pnTotaux"}
    Protected Friend WithEvents lblTPAExp As New Label With {.Name = "lblTPAExp", .Text = "PA exp."}
    Protected Friend WithEvents lblTotalPAExp As New C1.Win.C1Input.C1Label With {.Name = "lblTotalPAExp"}
    Protected Friend WithEvents lblTMarge As New Label With {.Name = "lblTMarge", .Text = "Marge"}
    Protected Friend WithEvents lblMarge As New C1.Win.C1Input.C1Label With {.Name = "lblMarge"}
    Protected Friend WithEvents lblMissingArt As New Label With {.Name = "lblMissingArt"}
    Protected Friend WithEvents chkEtiq As New CheckBox With {.Name = "chkEtiq", .Text = "Etiquettes"}
    Protected Friend WithEvents ucCTLBon1 As New Panel With {.Name = "ucCTLBon1"}
    Protected Friend WithEvents UcSaisieArt2 As New Panel With {.Name = "UcSaisieArt2"}
    Private rowsView As C1DataView
    Private ReadOnly controlsPlaced As Boolean = AddTo(Me, C1Sizer1, C1Sizer2, C1Sizer3, C1Sizer4, C1Sizer5, pnBas, pnTotaux, lblTPAExp, lblTotalPAExp, lblTMarge, lblMarge, lblMissingArt, chkEtiq, ucCTLBon1, UcSaisieArt2)

    ''' <summary>Le bon enregistré (ligne de Commande ou de Livraison ; vue faite au chargement de frmCommande).</summary>
    Protected ReadOnly Property rowsBon As C1DataView
        Get
            ' Each read refills the dataset for IdBon, so every access queries the database again;
            ' read it once into a local when it is used repeatedly.
            rowsView.DataSet.Fill(New FilterCondition(rowsView.DataSet, rowsView.TableViewName, "id = " & IdBon), False)
            Return rowsView
        End Get
    End Property
End Class

Partial Public Class frmSaisieCB
    Protected Friend WithEvents dtpDateLivr As New C1.Win.C1Input.C1DateEdit With {.Name = "dtpDateLivr"}
    Protected Friend WithEvents tbMotif As New C1.Win.C1Input.C1TextBox With {.Name = "tbMotif"}
    Protected Friend WithEvents lblFourn As New Label With {.Name = "lblFourn"}
    Private ReadOnly controlsPlaced As Boolean = AddTo(gbInfo, dtpDateLivr, tbMotif, lblFourn)
End Class

Partial Public Class frmRechBon
    ''' <summary>Colonne retranchée du solde (-1 : aucune).</summary>
    Protected soldeColMoins As Integer = -1
    ''' <summary>Tableau imprimé sous l'en-tête (solde, chiffres).</summary>
    Protected infoTable As C1.C1Preview.RenderTable

    Protected Overrides Sub ComputeTotal(ByVal clearGrid As Boolean)
        MyBase.ComputeTotal(clearGrid)
        ' The base total always runs first. The balance is computed only when both columns are
        ' set.
        If soldeColPlus < 0 OrElse soldeColMoins < 0 Then Return
        Dim s As Double
        For r As Integer = firstDataRow To lastDataRow
            ' Non-numeric cells are skipped. For example, plus cells of 100 and 40 and minus cells
            ' of 30 and empty give 110.
            If IsNumeric(fgResult(r, soldeColPlus)) Then s += CDbl(fgResult(r, soldeColPlus))
            If IsNumeric(fgResult(r, soldeColMoins)) Then s -= CDbl(fgResult(r, soldeColMoins))
        Next
        lblSolde.Value = s
        lblSolde.Text = "Solde : " & s.ToString("N2")
    End Sub
End Class

Partial Public Class frmRechBLInterne
    Protected Friend WithEvents chkDisplayCA As New CheckBox With {.Name = "chkDisplayCA", .Text = "Chiffres", .Visible = False}
    Protected Friend WithEvents chkAllMag As New CheckBox With {.Name = "chkAllMag", .Text = "Tous les magasins", .Visible = False}
    Protected Friend WithEvents pnlCA As New Panel With {.Name = "pnlCA", .Visible = False}
    Private ReadOnly controlsPlaced As Boolean = AddTo(szDialog, chkDisplayCA, chkAllMag, pnlCA)

    ''' <summary>Sélection des rétrocessions à facturer.</summary>
    Public Sub SetModeSaisie()
        typeBL = TypeBonLivraison.LivraisonInterne
        btCreaStock.Visible = False
    End Sub
End Class

Partial Public Module defs
    ''' <summary>Place les contrôles ajoutés pour dtBons2 dans leur conteneur (les fenêtres dérivées les y retrouvent).</summary>
    Friend Function AddTo(ByVal parent As Control, ByVal ParamArray ctls() As Control) As Boolean
        ' Returns True only so a call can initialize a ReadOnly Boolean field. The controls are
        ' then added whenever a form is constructed.
        parent.Controls.AddRange(ctls)
        Return True
    End Function
End Module
