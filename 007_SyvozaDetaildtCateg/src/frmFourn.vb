' Lets the user maintain the dvFourn records whose type is DestType.Fournisseur. ShowDialog fills
' DSFourn, binds lstFourn to dvFourn and opens the form, and add, rename, filter and print then
' act on that view. Three rounding fields bound to the current row are mirrored both ways with
' UcArrondi1, and the shared changing flag stops each mirror handler from re-triggering the other.
' Changes stay in DSFourn until ValidateChanges ends the current edit and calls Update, and a
' failed update keeps the dialog open. F3 to F8 reach the same actions from the keyboard.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports C1.Win.C1Input
Imports C1.Win.C1Command

Public Class frmFourn
    Inherits frmBaseDlg

    ''' <summary>
    ''' Starts True so the rounding handlers ignore events raised while the form binds its controls,
    ''' and it is cleared only once a row exists, either in ShowDialog or in AddFourn.
    ''' </summary>
    Private changing As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        UcArrondi1.InitControl()
        Me.RequiredAccess = UserAccess.Write
        Me.SetIcon(My.Resources.fourn_16)
        ' Fill raises BeforeFill, which limits the load to rows with id <> 0 of the supplier type,
        ' and it runs before lstFourn is bound so the view already holds its rows.
        DSFourn.Fill()
        With lstFourn
            .BeginUpdate()
            .ValueMember = "id"
            .DisplayMember = "raison_sociale"
            .DataSource = Me.dvFourn
            .EndUpdate()
        End With
        ' With no rows, renaming and the tabs are disabled and changing stays True, so the
        ' rounding handlers do nothing until AddFourn creates a row.
        If dvFourn.Count = 0 Then
            btRename.Enabled = False
            dTabFourn.Enabled = False
        Else : changing = False
        End If
        slCommun.Utils.SetTabVisualStyle(Me.dTabFourn)
        Me.HelpIndex = HelpPage.pg_Gestion_des_fournisseurs
        Return MyBase.ShowDialog()
    End Function

    Private Sub ValidateChanges()
        ' EndCurrentEdit pushes values still held by bound controls into the current row; without
        ' it Update would miss the last edit.
        Me.BindingContext(Me.dvFourn).EndCurrentEdit()
        Try
            Me.DSFourn.Update()
        Catch ex As C1.Data.OperationFailureException
            ' The error text depends on gGlobalOptions.CanUsePR, and in either case DialogResult
            ' None keeps the dialog open so the user can rename and retry.
            If gGlobalOptions.CanUsePR Then
                SyvozaMessage.Show(My.Resources.ErrorImpossibleDeMettreAJour, _
                    My.Resources.ErrorUnDesNomsDeFournisseurCorrespondProbablementAUnNomDeClient, _
                    My.Resources.TxtRenommezCeFournisseur, _
                    My.Resources.TitleGestionDesFournisseurs, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                SyvozaMessage.Show(My.Resources.ErrorImpossibleDeMettreAJour, _
                    My.Resources.ErrorUnDesNomsDeFournisseurCorrespondProbablementAUnNomDeMag, _
                    My.Resources.TxtRenommezCeFournisseur, _
                    My.Resources.TitleGestionDesFournisseurs, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End Try
        ' Reached only when Update succeeded.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub lblTypeArrondi_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTypeArrondi.ValueChanged
        ' While this handler writes to UcArrondi1, changing is True, so the UcArrondi1 TypeChanged
        ' handler returns at once instead of writing back.
        If changing Then Exit Sub
        changing = True
        ' A DBNull value leaves UcArrondi1 unchanged.
        If Me.lblTypeArrondi.Value IsNot System.DBNull.Value Then Me.UcArrondi1.type = CType(CInt(Me.lblTypeArrondi.Value), TypeArrondi)
        changing = False
    End Sub

    Private Sub lblDirectionArrondi_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDirectionArrondi.ValueChanged
        If changing Then Exit Sub
        changing = True
        If Me.lblDirectionArrondi.Value IsNot System.DBNull.Value Then Me.UcArrondi1.sens = CType(CInt(Me.lblDirectionArrondi.Value), SensArrondi)
        changing = False
    End Sub

    Private Sub lblUniteArrondi_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUniteArrondi.ValueChanged
        If changing Then Exit Sub
        changing = True
        If Me.lblUniteArrondi.Value IsNot System.DBNull.Value Then Me.UcArrondi1.unite = CInt(Me.lblUniteArrondi.Value)
        changing = False
    End Sub

    ''' <summary>
    ''' Copies the choice back into the bound label and ends the edit so the row holds it at once;
    ''' the label's ValueChanged handler returns early because changing is True.
    ''' </summary>
    Private Sub UcArrondi1_typeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcArrondi1.TypeChanged
        If changing Then Exit Sub
        changing = True
        Me.lblTypeArrondi.Value = CInt(Me.UcArrondi1.type)
        Me.BindingContext(Me.dvFourn).EndCurrentEdit()
        changing = False
    End Sub

    Private Sub UcArrondi1_sensChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcArrondi1.SensChanged
        If changing Then Exit Sub
        changing = True
        Me.lblDirectionArrondi.Value = CInt(Me.UcArrondi1.sens)
        Me.BindingContext(Me.dvFourn).EndCurrentEdit()
        changing = False
    End Sub

    Private Sub UcArrondi1_uniteChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcArrondi1.UniteChanged
        If changing Then Exit Sub
        changing = True
        Me.lblUniteArrondi.Value = Me.UcArrondi1.unite
        Me.BindingContext(Me.dvFourn).EndCurrentEdit()
        changing = False
    End Sub

    Private Sub AddFourn()
        ' The cap counts the rows visible in dvFourn, so in demo mode adding a fourth row is
        ' refused.
        If slCommun.Utils.IsDemoMode() AndAlso Me.dvFourn.Count >= 3 Then
            SyvozaMessage.Show(My.Resources.TxtVotreApplicationEstEnModeDemo, _
                My.Resources.TxtVousNePouvezPasCreerPlusDe3Fournisseurs, _
                My.Resources.TitleDEMO)
            Exit Sub
        End If
        ' A Nothing result means no name was given, and nothing is added.
        Dim sName As String = slCommun.Utils.GetInputCheck(My.Resources.TxtNomDuFournisseur, 32, Me.dvFourn)
        If sName IsNot Nothing Then
            ' New rows get zero margin, discount and rounding unit, with rounding set to AuCentime
            ' and Superieur.
            With Me.dvFourn.AddNew()
                .BeginEdit()
                .Item("raison_sociale") = sName
                .Item("type") = DestType.Fournisseur
                .Item("marge") = 0
                .Item("remise") = 0
                .Item("type_arrondi") = TypeArrondi.AuCentime
                .Item("formule_arrondi") = SensArrondi.Superieur
                .Item("unite_arrondi") = 0
                .EndEdit()
                Me.dvFourn.Refresh()
                ' Clears the guard here because a form opened with no rows left changing True.
                ' Selecting by id after Refresh follows the new row wherever the sort places it.
                changing = False
                lstFourn.SelectedValue = .Item("id")
                btRename.Enabled = True
                dTabFourn.Enabled = True
            End With
        End If
    End Sub

    Private Sub RenameFourn()
        ' Nothing to rename without a selection.
        If lstFourn.SelectedIndex < 0 Then Exit Sub
        Dim sName As String = slCommun.Utils.GetInputCheck(My.Resources.TxtRenommageFournisseur, 32, Me.dvFourn, lstFourn.Text)
        If sName IsNot Nothing Then
            ' lstFourn is bound to dvFourn, so its SelectedIndex is the row's position in the
            ' view.
            With dvFourn(lstFourn.SelectedIndex)
                .Item("raison_sociale") = sName
                Me.dvFourn.Refresh()
                ' Under a name sort the new name can move the row, so it is selected again by its
                ' id.
                lstFourn.SelectedValue = .Item("id")
            End With
        End If
    End Sub

    Private Sub FilterFournList()
        ' Mono's binding manager keeps its position when the filter leaves fewer rows: back to the first.
        Me.BindingContext(Me.dvFourn).Position = 0
        ' Text Ab gives a like filter on Ab*, which keeps only names starting with Ab, while empty
        ' text removes the filter.
        If tbFournFilter.Text.Length = 0 Then
            dvFourn.RowFilter = ""
        Else
            dvFourn.RowFilter = "raison_sociale like " & slBase.Utils.PrepareStr(tbFournFilter.Text & "*")
        End If
        ' Renaming and the tabs stay enabled only while the filter leaves at least one row.
        If lstFourn.Items.Count > 0 Then
            btRename.Enabled = True
            dTabFourn.Enabled = True
        Else
            btRename.Enabled = False
            dTabFourn.Enabled = False
        End If
    End Sub

    Private Sub tbFournFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFournFilter.TextChanged
        FilterFournList()
    End Sub

    Private Sub frmFourn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F3
                AddFourn()
            Case Keys.F4
                RenameFourn()
            Case Keys.F5
                dTabFourn.SelectedTab = tpFourn
            Case Keys.F6
                dTabFourn.SelectedTab = tpParam
            Case Keys.F7
                dTabFourn.SelectedTab = tpBanque
            Case Keys.F8
                ' Moving focus to btOK first makes the control being edited lose focus, as a click
                ' on OK would, before the changes are saved.
                Me.ActiveControl = btOK
                ValidateChanges()
        End Select
    End Sub

    Private Sub btAddFourn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddFourn.Click
        AddFourn()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ValidateChanges()
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.BindingContext(Me.dvFourn).EndCurrentEdit()
        ' EndCurrentEdit runs first so HasChanges sees the last edit. Only a No answer to the
        ' abandon prompt keeps the dialog open, and any other answer leaves DialogResult
        ' untouched.
        If DSFourn.HasChanges() AndAlso _
             (SyvozaMessage.Show(My.Resources.TxtVoulezVousAbandonnerLesModificationsEnCours, _
                                 My.Resources.TitleGestionDesFournisseurs, _
                                 SyvozaMessageBoxButtons.YesNoCancel, _
                                 System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No) Then
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

    End Sub

    Private Sub btRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRename.Click
        RenameFourn()
    End Sub

    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        Using msgbox As New frmMessageBox
            msgbox.YesText = "Nom"
            msgbox.NoText = "Code"
            ' Yes keeps the current order and No sorts by id. Holding Shift passes True as the
            ' last print argument, and the sort on raison_sociale is restored after printing.
            If msgbox.ShowDialog(My.Resources.TxtSelectionnezLOrdreDeTriDeLImpression, My.Resources.TitleGestionDesFournisseurs, SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                dvFourn.Sort = "id"
            End If
        End Using
        Utils.PrintFournClient(dvFourn, My.Resources.TxtListeDesFournisseurs, (Control.ModifierKeys And Keys.Shift) = Keys.Shift)
        dvFourn.Sort = "raison_sociale"
    End Sub

    Private Sub DSFourn_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSFourn.BeforeFill
        ' Both conditions are added before every fill: the row with id 0 is never loaded, and the
        ' type condition is built from the enum's numeric value.
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSFourn, Me.dvFourn.TableViewName, "id <> 0"))
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSFourn, Me.dvFourn.TableViewName, "type=" & DestType.Fournisseur))
    End Sub

End Class
