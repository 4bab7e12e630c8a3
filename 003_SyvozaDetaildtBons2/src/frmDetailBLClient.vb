' Shows and edits one client delivery, return or order-delivery note, whose header row is
' dvBon(0), by overriding the hooks of frmDetailBaseBL. InitializeDialog reads the note type to
' set labels, icons, typeDeBon and the visible controls, then calls the base initialisation last.
' Saving calls UpdateStocks and UpdateStats, which run stored procedures keyed by idBon. The
' margin and discount buttons share tbMarge, tbRemise, coefRemiseMarge and coefChanged: each
' change writes to the database inside a transaction, rebuilds stats, commits, then reloads the
' grid. Print overrides hide columns and fill the header and address tables.
Imports C1.C1Preview
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slCommun.Utils
Imports Syvoza.slConnect
Imports Syvoza.slBase.Utils
Imports Syvoza.slBase.cConst
Imports Syvoza.slBase.defs

Imports Syvoza.slBaseGrid.defs

Partial Public Class frmDetailBLClient
    Inherits slBons.frmDetailBaseBL

    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le concepteur.
        InitializeComponent()
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        ' Set after InitializeComponent so the designer setup cannot overwrite the mode.
        modeDeBon = ModeBon.BLClient


    End Sub

    ''' <summary>
    ''' Only forwards to the base overload with the same arguments.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal idBon As Integer, ByVal printMode As AutoPrintMode) As DialogResult
        Return MyBase.ShowDialog(idBon, printMode)
    End Function

    Protected Overrides Sub RefreshPrintModeBoundControls()

        ' Reloads margin and discount from the header row before the base refresh, so the base
        ' sees current values.
        tbMarge.Value = dvBon(0)("comRetro")
        tbRemise.Value = dvBon(0)("remise")

        MyBase.RefreshPrintModeBoundControls()

    End Sub

    Protected Overrides Sub InitializeDialog()
        selectAllOnInit = True
        tbMarge.Value = CDbl(dvBon(0)("comRetro"))
        tbRemise.Value = dvBon(0)("remise")
        ' The combined coefficient is margin times the kept share after discount, e.g. comRetro
        ' 1.5 and remise 10 give 1.5 × 0.9 = 1.35. ChangeMarge and ChangeRemise recompute it the
        ' same way.
        coefRemiseMarge = CDbl(dvBon(0)("comRetro")) * (1 - CDbl(dvBon(0)("remise")) / 100)
        tbNum.Enabled = False

        Select Case CInt(dvBon(0)("type"))
            Case BonType.BLClient
                SetIcon(My.Resources.BL_Base_16)
                typeBonText = My.Resources.TxtLivraisonClient
                lblTSource.Text = My.Resources.TxtDepot
                lblTDest.Text = My.Resources.TxtClient
                typeDeBon = TypeBon.BLClient
                btPrintEtiq.Visible = False

            Case BonType.BRClient
                typeBonText = My.Resources.TxtRetourClient
                lblTSource.Text = My.Resources.TxtDepot
                lblTDest.Text = My.Resources.TxtClient
                typeDeBon = TypeBon.BRClient

            Case BonType.BLCdeClient
                SetIcon(My.Resources.BL_Base_16)
                typeBonText = My.Resources.TxtLivraisonDeCommandeClient
                typeDeBon = TypeBon.BLCdeClient
                ' The row's type is rewritten after it has picked this case, while typeDeBon keeps
                ' BLCdeClient for the rest of the form.
                dvBon(0)("type") = TypeBonLivraison.BLClient

                chkEtiq.Visible = False
                tbMarge.Visible = False
                lblMarge.Visible = False

                'besoin de rights sur poste d'acces pour gerer de pouvoir aller en stock neg
                CheckStocks = Not (gAdminOptMgr.HasRight(slBase.PosteAccess.BR_STOCK_NEG) And gGlobalOptions.AutoriserQttNegSurBLC)


            Case Else
                ' Any other type stops initialisation; the message carries the raw type, the note
                ' number and idBon.
                Throw New SyvozaException(String.Format(My.Resources.TxtFormatTypeDeBonClientInconnu0BonN1NInterne2, dvBon(0)("type"), tbNum.Text, idBon))
        End Select

        If Me.ReadOnlyMode Or modeSaisieCB Then
            btChangeMarge.Enabled = False
            btChangeRemise.Enabled = False
        End If

        ' Both column indexes are assigned before MyBase.InitializeDialog, which runs last, so the
        ' base initialisation reads them.
        colPVM = 0
        colPAExp = 11

        MyBase.InitializeDialog()
    End Sub

    Private Sub frmDetailBLClient_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order-delivery notes always show the colour option, and the user cannot turn it off.
        If typeDeBon = TypeBon.BLCdeClient Then
            chkShowCoul.Checked = True
            chkShowCoul.Visible = False
        End If
    End Sub

    Protected Overrides Sub PrepareGrid()

        MyBase.PrepareGrid()


        ' Gestion des droits
        If Not slCommun.Utils.CanViewPA() Then
            ' Column 12 is hidden without purchase-price rights; its header is still relabelled
            ' below.
            fgResult.Cols(12).Visible = False
        End If

        ' The header cells of row 0, columns 12 to 14, get a single sale-price label.
        Dim rg As C1.Win.C1FlexGrid.CellRange = fgResult.GetCellRange(0, 12, 0, 14)
        rg.Data = My.Resources.TxtPrixVente

        fgResult.Cols(15).Visible = False
        fgResult.Cols(16).Visible = False

        If typeDeBon = TypeBon.BLCdeClient Then
            fgResult.Cols(2).Visible = True
            ' Column 2 is shown only for order deliveries, displaying its boolean value as Y or N.
            fgResult.Cols(2).Format = "Y;N"
        End If
    End Sub

    Protected Overrides Function GetNumBon() As String
        ' All three note types use the BLClient numbering sequence for the note's shop.
        Return CalculateNumBon(TypeNumerotationBon.BLClient, dvBon(0)("idMag"))
    End Function

    Protected Overrides Sub UpdateStocks()
        MyBase.UpdateStocks()

        ' Mettre à jour les stocks
        Using proc As New slConnect.cProcExec("AddStockFromBL")
            With proc
                .AddParam("idBL", idBon)
                ' sortieStock is True, so the note's lines count as stock leaving.
                .AddParam("sortieStock", True)
                .AddParam("applyMagDest", False)
                .AddParam("updatePA", False)
                .Exec()
            End With
        End Using
    End Sub

    Protected Overrides Sub UpdateStats()
        MyBase.UpdateStats()

        ' Créer les stats A ou C
        Using proc As New slConnect.cProcExec("AddStatAFromBL")
            With proc
                .AddParam("idBL", idBon)
                .AddParam("sortieStock", True)
                ' clientMode True and applyMagDest False; stats V are then built by a separate
                ' procedure.
                .AddParam("clientMode", True)
                .AddParam("applyMagDest", False)
                .Exec()
            End With
        End Using

        ' Créer les stats V
        Using procV As New slConnect.cProcExec("AddStatVFromBL")
            With procV
                .AddParam("idBL", idBon)
                .AddParam("sortieStock", True)
                .Exec()
            End With
        End Using
    End Sub

    Protected Overrides Function GetTextReportHeader() As String
        Return If(typeDeBon = TypeBon.BRClient, My.Resources.TxtBonDeRetour, My.Resources.TxtBonDeLivraison)
    End Function

    Protected Overrides Sub PrepareGridForPrint()
        ' On cache la colonne code barre
        fgResult.Cols(3).Visible = False

        MyBase.PrepareGridForPrint()
    End Sub

    Protected Overrides Sub EndProcessPrintGrid()
        MyBase.EndProcessPrintGrid()

        ' On affiche la colonne code barre
        fgResult.Cols(3).Visible = True
    End Sub

    Protected Overrides Sub PrepareHeaders()
        MyBase.PrepareHeaders()

        ' The margin and gain lines fill the first two rows only when purchase prices are printed.
        If Not printOpt Is Nothing AndAlso printOpt.printPABrut Then
            headerTable.Cells(0, 0).Text = My.Resources.TxtMarge & CStr(tbMarge.Value)
            headerTable.Cells(0, 1).Text = My.Resources.TxtRemise & tbRemise.Text
            headerTable.Cells(1, 0).Text = My.Resources.TxtMargeGlobale & CStr(lblMargeGlobale.Value)
            headerTable.Cells(1, 1).Text = My.Resources.TxtGainGlobal & lblGainGlobal.Text
        End If
        ' A table with only one row is dropped, so no header table is printed.
        If headerTable.Rows.Count = 1 Then
            headerTable = Nothing
        End If
    End Sub

    Protected Overrides Sub PrintHeader()

        ' The address table holds the source on the left and the client delivery address with the
        ' note number and date; it is added before the base header.
        Dim adrTable As RenderTable = cp.PrepareAdressHeader()
        sourceInfo.FillAdressTable(adrTable, slCommun.cFournMagInfo.FillAddressTablePosition.Left)
        destInfo.FillClientLivrAdressTable(adrTable, tbNum.Text, CStr(lblDate.Value))
        cp.AddElement(adrTable)

        ' la suite
        MyBase.PrintHeader()

    End Sub

    Private Sub ChangeRemise()
        ' The field holds a percentage, but the prompt works on a fraction: remise 10 is passed as
        ' 0.1, and an entry of 0.15 becomes 15 below.
        Dim res As Double = CDbl(tbRemise.Value) / 100
        If EnterPercent(My.Resources.TxtEntrezLaNouvelleRemise, res) Then
            res *= 100
            ' An unchanged value skips the database update.
            If res <> CDbl(tbRemise.Value) Then

                ' The previous values are kept so the form can be restored if the update fails.
                Dim prevRemise As Double = CDbl(tbRemise.Value)
                Dim prevCoef As Double = coefRemiseMarge
                Dim prevCoefChanged As Boolean = coefChanged
                tbRemise.Value = res
                coefRemiseMarge = (1 - res / 100) * CDbl(tbMarge.Value)
                coefChanged = True

                ' Impact dans la base
                Try
                    gTxMgr.StartTransaction()
                    ' The transaction is committed inside UpdateStatsOnCoefChange, not here.
                    ExecSimpleProc("UpdateBLRemise", _
                                    "idBL", idBon, _
                                    "remise", res)

                    ' Recalcul des stats
                    UpdateStatsOnCoefChange()

                Catch ex As Exception
                    ' Once UpdateStatsOnCoefChange has committed, the base holds the new value.
                    If gTxMgr.tx IsNot Nothing Then
                        tbRemise.Value = prevRemise
                        coefRemiseMarge = prevCoef
                        coefChanged = prevCoefChanged
                    End If
                    ' The rollback runs on every failure, and the error is raised again as a
                    ' SyvozaException.
                    gTxMgr.RollbackTransaction()
                    Throw New SyvozaException(My.Resources.ErrorErreurDeMiseAJourDuBonDeLivraison, ex)
                End Try
            End If
        End If
    End Sub

    Private Sub ChangeMarge()
        ' The margin is entered as a plain decimal, with no percentage scaling.
        Dim res As Double = tbMarge.Value
        If EnterDecimalNumber(My.Resources.TxtEntrezLaNouvelleMarge, res) Then
            If res <> CDbl(tbMarge.Value) Then

                ' Same restore and commit pattern as ChangeRemise, applied to comRetro.
                Dim prevMarge As Double = CDbl(tbMarge.Value)
                Dim prevCoef As Double = coefRemiseMarge
                Dim prevCoefChanged As Boolean = coefChanged
                tbMarge.Value = res
                coefRemiseMarge = res * (1 - CDbl(tbRemise.Value) / 100)
                coefChanged = True


                ' Impact dans la base
                Try
                    gTxMgr.StartTransaction()
                    ExecSimpleProc("UpdateBLComRetro", _
                                    "idBL", idBon, _
                                    "comRetro", res)

                    ' Recalcul des stats
                    UpdateStatsOnCoefChange()

                Catch ex As Exception
                    If gTxMgr.tx IsNot Nothing Then
                        tbMarge.Value = prevMarge
                        coefRemiseMarge = prevCoef
                        coefChanged = prevCoefChanged
                    End If
                    gTxMgr.RollbackTransaction()
                    Throw New SyvozaException(My.Resources.ErrorErreurDeMiseAJourDuBonDeLivraison, ex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Must be called while the transaction started by the caller is open, since it commits it for
    ''' every note type.
    ''' </summary>
    Private Sub UpdateStatsOnCoefChange()
        If typeDeBon = TypeBon.BLClient Then
            ' Only client deliveries have their V stats deleted and rebuilt; other types go
            ' straight to commit.
            ExecSimpleProc("DeleteStatVFromBL", _
                            "idBL", idBon)

            ExecSimpleProc("AddStatVFromBL", _
                            "idBL", idBon, _
                            "sortieStock", True)
        End If
        gTxMgr.CommitTransaction()

        Dim prevTotal As Double = initialTotal
        ' Reloads the grid, so the total row reflects the new coefficient.
        ProcessStartSearch()

        If typeDeBon = TypeBon.BLClient Then
            ' The logged amount is the total row's column 14 minus initialTotal, for client
            ' deliveries only.
            LogOperation(idSource, String.Format(My.Resources.TxtFormatModificationDuBonDe0N12Du3DdMMYy, typeBonText, tbNum.Text, "vers " + lblDest.Text, lblDate.Value), CDbl(fgResult(totalRow, 14)) - initialTotal, Nothing, gtOperationUpdate, idBon, False, False)
        End If
    End Sub

    Private Sub btChangeRemise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChangeRemise.Click

        ChangeRemise()

    End Sub

    Private Sub btChangeMarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChangeMarge.Click
        ChangeMarge()
    End Sub

    Protected Overrides Sub SaveDialogOptions()
        MyBase.SaveDialogOptions()

        ' The checkbox state is saved whether or not it is visible.
        gDialogOptMgr.SetOption(Me, Me.chkAffichageDesPrixDachatExpediteur)
    End Sub

    Protected Overrides Sub LoadDialogOptions()
        MyBase.LoadDialogOptions()

        ' Gestion des droits
        If slCommun.Utils.CanViewPA Then
            gDialogOptMgr.GetOption(Me, Me.chkAffichageDesPrixDachatExpediteur, Me.chkAffichageDesPrixDachatExpediteur.Checked)
        Else
            Me.chkAffichageDesPrixDachatExpediteur.Visible = False
        End If
    End Sub

End Class
