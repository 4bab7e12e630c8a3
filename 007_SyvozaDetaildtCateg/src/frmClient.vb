' Manages client records in a dialog: ShowDialog loads only client-type rows into DSClient, binds
' the list to dvClient, and lets the user add, rename, filter and edit clients across tabs before
' saving or cancelling. Hidden bound labels (lblTypeRetro, lblModeRegl, lblTypeTVA) hold the row
' values. Their handlers sync them both ways with the richer controls (retrocession mode, payment
' mode, VAT radio buttons). A shared changing flag stops that two-way sync from looping. Each edit
' made through a control is pushed into the current row with EndCurrentEdit, and OK saves
' everything through DSClient.Update.
Imports C1.Data
Imports Syvoza.slBase
Imports Syvoza.slCommun
Partial Public Class frmClient

    ''' <summary>
    ''' Starts True so the sync handlers ignore value changes while ShowDialog sets up binding; it
    ''' is cleared only once a client exists, either after loading or in AddClient.
    ''' </summary>
    Private changing As Boolean = True

    Public Sub New()
        InitializeComponent()
        ' Attached by hand rather than with Handles, after InitializeComponent has created the
        ' control.
        AddHandler UcModeRetrocession1.TypeRetroChanged, AddressOf UcModeRetrocession1_TypeRetroChanged
    End Sub

    'Le développeur peut réimplémenter la méthode ShowDialog pour 
    'effectuer un chargement personnalisé des données
    Public Shadows Function ShowDialog() As DialogResult

        SetIcon(My.Resources.client_base_16)
        UcModeRetrocession1.InitializeControl(DestType.Client)
        UcClientModeRegl1.InitData()
        ' Fill raises DSClient_BeforeFill, which limits the loaded rows to the client type.
        DSClient.Fill()
        ' BeginUpdate and EndUpdate wrap the member and source assignments so the list is rebuilt
        ' once rather than after each of them.
        lstClient.BeginUpdate()
        lstClient.ValueMember = "id"
        lstClient.DisplayMember = "raison_sociale"
        lstClient.DataSource = dvClient
        lstClient.EndUpdate()
        ' With no client loaded, renaming and the tabs are disabled and changing stays True,
        ' keeping the sync handlers inert until AddClient.
        If dvClient.Count = 0 Then
            btRename.Enabled = False
            Me.dTabClient.Enabled = False
        Else
            changing = False
        End If
        slCommun.Utils.SetTabVisualStyle(dTabClient)

        Return MyBase.ShowDialog()
    End Function

    Private Sub ValidateChanges()
        ' Commits pending edits of the current row first; without this the last edited field would
        ' not reach Update.
        Me.BindingContext(dvClient).EndCurrentEdit()
        Try
            DSClient.Update()
        Catch exp As C1.Data.OperationFailureException
            ' The message suggests a client name clashing with a shop name; setting DialogResult
            ' to None keeps the form open so the user can rename and retry.
            SyvozaMessage.Show(My.Resources.ErrorImpossibleDeMettreAJour, _
                My.Resources.TxtUnDesNomsDeClientCorrespondProbablementAUnNomDeMagasin, _
                My.Resources.TxtRenommezCeClient, My.Resources.TitleGestionDesClients, _
                SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = Windows.Forms.DialogResult.None
            Return
        End Try
        ' The dialog closes with OK only when Update succeeded.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub AddClient()
        ' Nothing means the input was abandoned, and then no row is added; the name is limited to
        ' 32 characters and checked against dvClient.
        Dim newName As String = slCommun.Utils.GetInputCheck(My.Resources.TxtNomDuClient, 32, dvClient)
        If newName IsNot Nothing Then
            ' The new row gets defaults: zero amounts and percentages, national VAT, an
            ' unspecified retrocession type and the payment mode string "1|0|1".
            Dim row As C1.Data.C1DataRow = dvClient.AddNew()
            row.BeginEdit()
            row("raison_sociale") = newName
            row("type") = DestType.Client
            row("marge") = 0
            row("remise") = 0
            row("encours") = 0
            row("pEscompte") = 0
            row("typeTVA") = TypeTVA.NATIONAL
            row("transportMontant") = 0
            row("transportMontantPiece") = 0
            row("transportPTotal") = 0
            row("codeRevente") = TypeRetro.NonSpecifie
            row("modeRegl") = "1|0|1"
            row.EndEdit()
            ' Refreshes the view so the new row is in the list before it is selected by id.
            dvClient.Refresh()
            ' Cleared here because changing may still be True after an empty initial load, so the
            ' sync handlers work for the new row.
            changing = False
            lstClient.SelectedValue = row("id")
            btRename.Enabled = lstClient.Items.Count > 0
            Me.dTabClient.Enabled = lstClient.Items.Count > 0
        End If
    End Sub

    Private Sub RenameClient()
        Dim newName As String = slCommun.Utils.GetInputCheck(My.Resources.TxtRenommageClient, 32, dvClient, lstClient.Text)
        If newName IsNot Nothing Then
            ' The list index is used directly on dvClient, which relies on the list being bound to
            ' that same view.
            Dim index As Integer = lstClient.SelectedIndex
            Dim row As C1.Data.C1DataRow = dvClient(index)
            row("raison_sociale") = newName
            dvClient.Refresh()
            ' Reselects by id after Refresh, so the selection follows the renamed row rather than
            ' its old position.
            lstClient.SelectedValue = row("id")
        End If
    End Sub

    Private Sub FilterClientList()
        ' Mono's binding manager keeps its position when the filter leaves fewer rows: back to the first.
        Me.BindingContext(Me.dvClient).Position = 0
        If tbClientFilter.Text.Length = 0 Then
            dvClient.RowFilter = ""
        Else
            ' A prefix match: typing "Dup" builds the pattern "Dup*" and keeps names starting with
            ' Dup; an empty box clears the filter.
            dvClient.RowFilter = "raison_sociale like " & slBase.Utils.PrepareStr(tbClientFilter.Text & "*")
        End If
        ' Renaming and the tabs follow the filtered count, so they are disabled when nothing
        ' matches.
        If lstClient.Items.Count > 0 Then
            btRename.Enabled = True
            dTabClient.Enabled = True
        Else
            btRename.Enabled = False
            dTabClient.Enabled = False
        End If
    End Sub
    
    Private Sub lblTypeRetro_ValueChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles lblTypeRetro.ValueChanged
        ' Skips the update while a sync is already running or no client is loaded, and when the
        ' row holds DBNull.
        If changing OrElse lblTypeRetro.Value Is DBNull.Value Then Return
        changing = True
        ' With changing set, the control's TypeRetroChanged event does not write the value back to
        ' the label.
        UcModeRetrocession1.SelectedTypeRetro = CType(lblTypeRetro.Value, TypeRetro)
        changing = False
    End Sub

    Private Sub UcModeRetrocession1_TypeRetroChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If changing Then Return
        changing = True
        ' Writes the control's choice into the bound label, which is how it reaches the row.
        lblTypeRetro.Value = CInt(UcModeRetrocession1.SelectedTypeRetro)
        ' Pushes the label value into the current row now, as for the payment mode.
        Me.BindingContext(dvClient).EndCurrentEdit()
        changing = False
    End Sub

    Private Sub lblModeRegl_ValueChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles lblModeRegl.ValueChanged
        ' Mirrors the retrocession sync for the payment mode string.
        If changing OrElse lblModeRegl.Value Is DBNull.Value Then Return
        changing = True
        UcClientModeRegl1.ModeRegl = CType(lblModeRegl.Value, String)
        changing = False
    End Sub

    Private Sub UcClientModeRegl1_ModeReglChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles UcClientModeRegl1.ModeReglChanged
        If changing Then Return
        changing = True
        ' Control to label direction; committing the edit right away stores it in the current row.
        lblModeRegl.Value = UcClientModeRegl1.ModeRegl
        Me.BindingContext(dvClient).EndCurrentEdit()
        changing = False
    End Sub

    Private Sub lblTypeTVA_ValueChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles lblTypeTVA.ValueChanged
        If changing OrElse lblTypeTVA.Value Is DBNull.Value Then Return
        changing = True
        ' Only the international and national values select a radio button; any other value leaves
        ' both as they were.
        Select Case CType(lblTypeTVA.Value, Byte)
            Case TypeTva.INTERNATIONAL
                rbInternational.Checked = True
            Case TypeTva.NATIONAL
                rbNational.Checked = True
        End Select
        changing = False
    End Sub

    Private Sub rbNational_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles rbNational.CheckedChanged
        If changing Then Return
        changing = True
        ' One handler covers both radio buttons, because switching either one changes
        ' rbNational.Checked.
        If rbNational.Checked Then
            lblTypeTva.Value = CInt(TypeTva.NATIONAL)
        Else
            lblTypeTva.Value = CInt(TypeTva.INTERNATIONAL)
        End If
        Me.BindingContext(dvClient).EndCurrentEdit()
        changing = False
    End Sub

    Private Sub AddCountry()
        ' Adds a country of at most 25 characters; EndEdit commits the row so the combo can select
        ' it by id.
        Dim newName As String = slCommun.Utils.GetInputCheck(My.Resources.TxtNomDuPays, 25, dvPays)
        If newName IsNot Nothing Then
            Dim row As C1.Data.C1DataRow = dvPays.AddNew()
            row("nom") = newName
            row.EndEdit()
            cbPays.SelectedValue = row("id")
        End If
    End Sub

    Private Sub AddAgent()
        ' Same pattern as AddCountry for agents, with a 50-character limit.
        Dim newName As String = slCommun.Utils.GetInputCheck(My.Resources.TxtNomDeLAgent, 50, dvAgent)
        If newName IsNot Nothing Then
            Dim row As C1.Data.C1DataRow = dvAgent.AddNew()
            row("nom") = newName
            row.EndEdit()
            cbAgent.SelectedValue = row("id")
        End If
    End Sub

    Private Sub CopyFactToLivr()
        ' Overwrites the delivery address fields with the billing ones without any check.
        tbLivrAdresse.Text = tbAdresse.Text
        tbLivrAdresse2.Text = tbAdresse2.Text
        tbLivrCodePostal.Text = tbCodePostal.Text
        tbLivrPays.Text = tbPays.Text
        tbLivrVille.Text = tbVille.Text
    End Sub

    Private Sub tbClientFilter_TextChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tbClientFilter.TextChanged
        FilterClientList()
    End Sub

    Private Sub frmClient_KeyDown( _
            ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles Me.KeyDown
        ' Keyboard shortcuts: F3 adds a client, F4, F6 and F7 switch tabs, and F8 validates like
        ' OK.
        Select Case e.KeyCode
            Case Keys.F3
                AddClient()
            Case Keys.F4
                dTabClient.SelectedTab = tpClient
            Case Keys.F6
                dTabClient.SelectedTab = tpParam
            Case Keys.F7
                dTabClient.SelectedTab = tpBanque
            Case Keys.F8
                ' Moving focus to btOK makes the edited control lose focus, so its pending value
                ' reaches the binding before ValidateChanges.
                Me.ActiveControl = btOK
                ValidateChanges()
        End Select
    End Sub

#Region "Boutons"

    Private Sub btAddClient_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btAddClient.Click
        AddClient()
    End Sub

    Private Sub btOK_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btOK.Click
        ValidateChanges()
    End Sub

    Private Sub btCancel_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btCancel.Click
        ' Commits the current edit first so HasChanges also sees changes still in progress.
        Me.BindingContext(dvClient).EndCurrentEdit()
        If DSClient.HasChanges() Then
            If SyvozaMessage.Show( _
                    My.Resources.TxtVoulezVousAbandonnerLesModificationsEnCours, _
                    My.Resources.TitleGestionDesClients, _
                    SyvozaMessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question _
                    ) = Windows.Forms.DialogResult.No _
                    Then
                ' Answering No cancels the close; otherwise the form closes with the button's own
                ' result.
                DialogResult = Windows.Forms.DialogResult.None
                Return
            End If
        End If
    End Sub

    Private Sub btRename_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btRename.Click
        RenameClient()
    End Sub

    Private Sub btAddPays_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btAddCountry.Click
        AddCountry()
    End Sub

    Private Sub btAddAgent_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btAddAgent.Click
        AddAgent()
    End Sub

    Private Sub btCopyFact_Click( _
            ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btCopyFact.Click
        CopyFactToLivr()
    End Sub

    Private Sub btPrint_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btPrint.Click
        ' Whether Shift is held at the moment of the click is passed as the last flag to the print
        ' routine.
        Utils.PrintFournClient(dvClient, "Liste des clients", _
                 (Windows.Forms.Control.ModifierKeys And Keys.Shift) = Keys.Shift)
    End Sub
#End Region

    Private Sub DSClient_BeforeFill( _
            ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) _
            Handles DSClient.BeforeFill
        ' Adds a "type=" condition with the client value to the fill, so rows of other destination
        ' types are never loaded.
        e.Filter.Add(New FilterCondition(DSClient, dvClient.TableViewName, "type=" & DestType.Client))
    End Sub

End Class
