' Gathers an amount, number, date, supplier, store and reason, then records an atypical delivery
' slip, return slip, invoice or credit note, the kind being chosen by the TypeBon passed to
' ShowDialog. ShowDialog prepares the store selector, title, access right and supplier list before
' showing the form. Enter on the amount or the OK button calls SaveData, which writes either a
' lone slip through the AddBL procedure or first an invoice through frmFinSaisieFact and then a
' slip linked to it.
Imports System.Data
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs
Imports C1.Win.C1Input
Imports C1.Win.C1Report
Imports Syvoza.slBaseGrid
Imports C1.Win.C1Ribbon
Imports Syvoza.slBons

Partial Public Class frmAtypique
    Inherits frmBaseDlg

    ''' <summary>
    ''' Set by ShowDialog and read by every save step, so ShowDialog must run before any save.
    ''' </summary>
    Private typeBon As TypeBon

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()

    End Sub

    Public Shadows Function ShowDialog(ByVal typeDeBon As TypeBon) As DialogResult
        typeBon = typeDeBon
        ' The designer's elemSel is swapped for a ucMagSel built from it, then put in
        ' single-selection mode so MonoSelectionId gives one store.
        Me.Controls.Remove(elemSel)
        elemSel = New ucMagSel(elemSel)
        Me.Controls.Add(elemSel)
        elemSel.InitSelectionMode()

        dtpDateBon.Value = Now()
        ' Invoices need the CreateBL right and credit notes need CreateBR, matching the delivery
        ' or return slip each one produces.
        Select Case typeBon
            Case TypeBon.BLAtyp
                Me.Text = "Saisie de B.L. atypique"
                RequiredAccess = UserAccess.CreateBL
                SetIcon(My.Resources.BL_Atyp_16)
            Case TypeBon.BRAtyp
                Me.Text = "Saisie de B.R. atypique"
                RequiredAccess = UserAccess.CreateBR
                SetIcon(My.Resources.BR_Atyp_16)
            Case TypeBon.FactAtyp
                Me.Text = "Saisie de facture atypique"
                RequiredAccess = UserAccess.CreateBL
                SetIcon(My.Resources.Fact_Atyp_16)
            Case TypeBon.AvoirAtyp
                Me.Text = "Saisie d'avoir atypique"
                RequiredAccess = UserAccess.CreateBR
                SetIcon(My.Resources.Avoir_Atyp_16)
        End Select

        ' Rows come back filtered by DSFourn_BeforeFill, so the combo lists only supplier records
        ' with a non-zero id.
        DSFourn.Fill()
        cbFourn.DisplayMember = "raison_sociale"
        cbFourn.ValueMember = "id"
        cbFourn.DataSource = dvFourn

        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Returns False to keep the dialog open. A missing amount or an amount of zero is refused
    ''' before anything is written.
    ''' </summary>
    Private Function SaveData() As Boolean
        If tbMontant.Value Is DBNull.Value OrElse CType(tbMontant.Value, Double) = 0 Then
            SyvozaMessage.Show("Vous devez entrer un montant", "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.ActiveControl = tbMontant
            Return False
        End If
        Dim idFact As Integer
        Select Case typeBon
            Case TypeBon.BRAtyp
                SaveLivr()
                Return True
            Case TypeBon.BLAtyp
                SaveLivr()
                Return True
            Case TypeBon.FactAtyp
                idFact = SaveFact(TypeFact.Fact)
                ' SaveFact returns 0 when its dialog is not confirmed, so any non-zero id counts
                ' as success here.
                If idFact Then
                    SaveLivr(idFact)
                    Return True
                Else
                    Return False
                End If
            Case TypeBon.AvoirAtyp
                idFact = SaveFact(TypeFact.Avoir)
                If idFact Then
                    SaveLivr(idFact)
                    Return True
                Else
                    Return False
                End If
        End Select
    End Function

    ''' <summary>
    ''' The function's default value is returned when the dialog is not OK, so a cancelled entry
    ''' yields 0 and no log line.
    ''' </summary>
    Private Function SaveFact(ByVal type As TypeFact) As Integer
        Using frm As New frmFinSaisieFact
            InitHashTVA()
            ' Sets entry 0 of TVATable to the amount times the first key of the table filled by
            ' InitHashTVA.
            TVATable(0) = CType(tbMontant.Value, Double) * CType(CType(TVATable.Keys, ArrayList)(0), Double)
            If frm.ShowDialog(tbNumero.Text, type, CDbl(tbMontant.Value), 0, CDate(dtpDateBon.Value).ToShortDateString, -1) = DialogResult.OK Then
                LogOperation(elemSel.MonoSelectionId, String.Format("Création facture atypique N°{0} ({1})", tbNumero.Text, cbFourn.Text), CType(tbMontant.Value, Double), 1, TypeOperation.CreationFact, frm.idFact, False, False)
                Return frm.idFact
            End If
        End Using
    End Function

    ''' <summary>
    ''' With no invoice id (0), the slip stands alone. With an id, it is attached to that invoice.
    ''' </summary>
    Private Sub SaveLivr(Optional ByVal idFact As Integer = 0)
        Using cp As New cProcExec("AddBL")
            ' Credit notes and return slips both become BonRetour. Invoices and delivery slips
            ' become BonLivraison.
            cp.AddParam("type", IIf(typeBon = TypeBon.AvoirAtyp Or typeBon = TypeBon.BRAtyp, TypeBonLivraison.BonRetour, TypeBonLivraison.BonLivraison))
            cp.AddParam("idMag", elemSel.MonoSelectionId)
            cp.AddParam("idFourn", cbFourn.SelectedValue)
            cp.AddParam("numero", tbNumero.Text)
            cp.AddParam("dateLivr", CDate(dtpDateBon.Value).ToShortDateString)
            ' A slip tied to an invoice gets pointe False, and a standalone one gets True. For
            ' example, invoice 57 gives pointe False and idFact 57, while 0 gives pointe True and
            ' a null idFact.
            cp.AddParam("pointe", IIf(idFact, False, True))
            cp.AddParam("idFact", IIf(idFact, idFact, DBNull.Value))
            cp.AddParam("totAtypique", tbMontant.Value)
            cp.AddParam("remise", 0D)
            cp.AddParam("comRetro", 1D)
            cp.AddParam("obs", tbMotif.Text)
            cp.AddParam("id", 0, ParameterDirection.Output)
            cp.Exec()
            ' Only standalone slips are logged here, since SaveFact already logged the invoice.
            If idFact = 0 Then
                Dim strTypeBon As String = IIf(typeBon = TypeBon.AvoirAtyp Or typeBon = TypeBon.BRAtyp, "bon de retour atypique", "bon de livraison atypique")
                LogOperation(elemSel.MonoSelectionId, String.Format("Création du {0} N°{1} ({2})", strTypeBon, tbNumero.Text, cbFourn.Text), CType(tbMontant.Value, Double), 1, TypeOperation.CreationLivraison, cp.IntParamValue("id"), False, False)
            End If
        End Using
    End Sub

    Private Sub frmAtypique_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(13) Then
            ' Enter acts as Tab for fields between the store selector and the amount by tab order,
            ' and on the amount it validates the typed text before saving.
            If Me.ActiveControl.TabIndex >= elemSel.TabIndex And Me.ActiveControl.TabIndex < tbMontant.TabIndex Then
                SendKeys.Send(Chr(9))
                e.Handled = True
            ElseIf Me.ActiveControl Is tbMontant Then
                tbMontant.ValidateText()
                e.Handled = True
                If SaveData() Then Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resetting DialogResult to None after a failed save keeps the form open for correction.
    ''' </summary>
    Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        If Not SaveData() Then
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub DSFourn_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSFourn.BeforeFill
        e.Filter.Add(New C1.Data.FilterCondition(DSFourn, dvFourn.TableViewName, "id <> 0"))
        e.Filter.Add(New C1.Data.FilterCondition(DSFourn, dvFourn.TableViewName, "type=" & FournType.Fournisseur))
    End Sub
End Class
