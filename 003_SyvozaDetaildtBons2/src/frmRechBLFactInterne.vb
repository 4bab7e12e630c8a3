' Variant of the selection dialog for internal transfer notes, producing an internal invoice or
' credit note. ShowDialog records the target document type and relabels the form. InitializeDialog
' hides the unused filters and may lock the sender to the configured depot. ProcessFactAv collects
' the checked note ids and passes them to cCreateFactInterne, which creates and then displays the
' document.
Imports Syvoza.slBase.Utils
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs
Imports Syvoza.slConnect.defs
Imports Syvoza.slConnect
Imports Syvoza.slBaseGrid

Public Class frmRechBLFactInterne
    Inherits Syvoza.slBons.frmRechBLInterne


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        MyBase.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.WidthOnly
        Me.RequiredAccess = UserAccess.write
    End Sub

    ''' <summary>
    ''' Set by ShowDialog and read by ProcessFactAv as the type of document to create.
    ''' </summary>
    Private typeBonfinal As TypeFact
    Public Overloads Function ShowDialog(ByVal _typeFact As TypeFact) As DialogResult
        SetModeSaisie()
        typeBonfinal = _typeFact
        Me.chkAllMag.Visible = False
        Me.rbAllFournMag.Visible = False
        Me.rbFournMag.Checked = True
        Me.chkDisplayCA.Visible = False
        Me.chkDisplayCA.Checked = False
        Me.pnlCA.Visible = False
        Select Case typeBonfinal
            Case TypeFact.FACTURE_INTERNE
                Me.Text = "Saisie de facture interne - Sélection des bons de rétrocession"
                Me.btFactAv.Text = "Facture (F8)"
            Case TypeFact.AVOIR_INTERNE
                Me.Text = "Saisie d'avoir interne - Sélection des bons de rétrocession"
                Me.btFactAv.Text = "Avoir (F8)"
        End Select
        Me.rbFournMag.Text = "Destinataire"
        Me.elemSel.Title = "Expéditeur"

        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        Me.chkAvecFact.Visible = False
        Me.chkAvecFact.Checked = False
        Me.lblPointage.Visible = False
        ' The filter is fixed to value 2 and the control is hidden, so the user cannot change it.
        Me.cbPointe.SelectedValue = 2
        Me.cbPointe.Visible = False
        Me.btCreaStock.Visible = False
        Me.elemSel.Title = "Expéditeur"
        ' When a depot is configured, both the sender selector and gMagSelector are locked to it.
        If gGlobalOptions.IdDepot Then
            Me.elemSel.MonoSelectionId = gGlobalOptions.IdDepot
            gMagSelector.MonoSelection = gGlobalOptions.IdDepot
        End If
        ' This must run after the depot override so that idMag matches the sender actually shown.
        MyBase.idMag = Me.elemSel.MonoSelectionId
        filterFact = True
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        Me.btFactAv.Enabled = enabled
    End Sub

    Private Sub ProcessFactAv()
        Dim i As Integer
        If Not HasSelection(0) Then
            SyvozaMessage.Show("Vous devez sélectionner au moins un bon.", "Sélection invalide")
            Exit Sub
        End If

        '-- On ajoute tous les bons dans l'objet chargé de la création de la pièce
        Dim idLivrList As New List(Of Integer)
        ' Column 0 holds the checkbox and column 1 the note id of each data row.
        For i = Me.firstDataRow To Me.lastDataRow
            If fgResult(i, 0) Then
                idLivrList.Add(fgResult(i, 1))
            End If
        Next
        Dim pc As New cCreateFactInterne(Me.idMag, Me.idDest, idLivrList)
        ' The document is dated the previous day. It is displayed only if creation succeeds, and
        ' the dialog closes only if the display returns true.
        If pc.Create(typeBonfinal, Now.AddDays(-1), False, 0) Then
            If pc.Display() Then Me.Close()
        End If

    End Sub

    Private Sub btFactAv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFactAv.Click
        ProcessFactAv()
    End Sub

    Private Sub frmRechBLFact_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F8 also requires the button to be enabled, so it follows the state set by
        ' EnableActionButtons.
        If e.KeyCode = Keys.F8 And btFactAv.Visible And btFactAv.Enabled Then
            ProcessFactAv()
            e.Handled = True
        End If
    End Sub

End Class
