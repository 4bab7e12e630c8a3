' Edits the totals of one invoice: ShowDialog loads the pretax amount, rates and transport values
' into the inherited controls, has them computed, then shows the window modally. SaveFact writes
' the totals, five VAT slots and the rates through the UpdateFactTot procedure and closes with OK.
' The starting discount is kept so that a user change can be confirmed or undone.
Imports C1.Win.C1Input
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect

Public Class frmDetailFATot
    Inherits frmTotFact

    ''' <summary>
    ''' Discount as received by ShowDialog; the ValueChanged handler compares against it to detect
    ''' an edit and restores it on refusal.
    ''' </summary>
    Private pRemiseInitial As Double = 0

    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Methode  permettant d'afficher la fenetre
    ''' </summary>
    ''' <param name="idFact">Id de la facture</param>
    ''' <returns>
    ''' Resultat de l'operation :
    ''' DialogResult.OK : totals modifies
    ''' DialogResult.Cancel : aucune modification
    ''' </returns>
    Public Overloads Function ShowDialog(ByVal idFact As Integer, _
                                ByVal totalHT As Double, _
                                ByVal pRemise As Double, _
                                ByVal pEscompte As Double, _
                                ByVal pTP As Double, _
                                ByVal mTransport As Double, _
                                ByVal pTransport As Double, _
                                ByVal skipCalc As Boolean, _
                                Optional ByVal forceOK As Boolean = False) _
                                As DialogResult

        Me.myIdFact = idFact
        skipTVACalc = skipCalc
        montant = totalHT
        Me.lblHT.Value = montant

        ' on passe les remises sous forme de % dans la geestion du formulaire
        pRemiseInitial = pRemise
        ' pRemiseInitial is assigned first, so the ValueChanged raised by this assignment finds
        ' equal values and asks nothing.
        Me.tbPRemise.Value = pRemise
        Me.tbPEscompte.Value = pEscompte
        Me.tbPTP.Value = pTP

        Me.tbPTransport.Value = pTransport
        Me.tbMTransport.Value = mTransport

        ComputeValues()

        ' Hides both the cancel button and the control box.
        If forceOK Then
            btCancel.Visible = False
            Me.ControlBox = False
        End If

        Return Me.ShowDialog()

    End Function

    Protected Overrides Sub SaveFact()
        Dim tva As DictionaryEntry
        Dim i As Integer = 0

        ' Mise a jour des totaux
        Dim procU2 As New cProcExec("UpdateFactTot")
        procU2.AddParam("id", myIdFact)
        procU2.AddParam("montant", Me.lblTTC.Value)
        procU2.AddParam("montantht", Me.lblHT.Value)

        ' One tvaN parameter per TVATable entry, numbered from 1 in enumeration order; i counts
        ' how many were added.
        For Each tva In slCommun.defs.TVATable
            i += 1
            procU2.AddParam("tva" & CStr(i), tva.Value)
        Next

        ' Pads with zero up to tva5: three table entries give tva1 to tva3 from the table and
        ' tva4, tva5 = 0. Nothing is added when five or more already exist.
        While i < 5
            i += 1
            procU2.AddParam("tva" & CStr(i), 0)
        End While

        ' on revient en % pour la sauvegarde db
        procU2.AddParam("remise", CDbl(tbPRemise.Value) * 100)
        procU2.AddParam("escompte", CDbl(tbPEscompte.Value) * 100)
        procU2.AddParam("taxePara", CDbl(tbPTP.Value) * 100)

        ' The transport amount goes as is, while its rate is scaled by 100 like the other rates:
        ' 0.2 in the control is written as 20.
        procU2.AddParam("transportHT", tbMTransport.Value)
        procU2.AddParam("transportTVA", CDbl(tbPTransport.Value) * 100)

        procU2.AddParam("tvaFixe", IIf(skipTVACalc, 1, 0))

        ' Dispose runs even if Exec throws; the exception then propagates and DialogResult stays
        ' unset.
        Try
            procU2.Exec()
        Finally
            procU2.Dispose()
            procU2 = Nothing
        End Try

        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' AndAlso asks the question only when the value differs from the initial one; Yes keeps the
    ''' new value.
    ''' </summary>
    Private Sub tbPRemise_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPRemise.ValueChanged
        ' l'utilisateur veut modifier la remise (exceptionel !)
        If pRemiseInitial <> CDbl(Me.tbPRemise.Value) AndAlso _
                        SyvozaMessage.Show( _
                            "La modification de la remise n'aura pas d'impact sur les prix moyens en stock.", _
                            "Confirmez-vous la modification de la remise ?", _
                            "Modification de facture", _
                            SyvozaMessageBoxButtons.YesNo, _
                            Windows.Forms.MessageBoxIcon.Question) = DialogResult.No Then

            ' This raises ValueChanged again, but the values now match, so no second prompt
            ' appears.
            Me.tbPRemise.Value = pRemiseInitial
        End If

    End Sub


End Class
