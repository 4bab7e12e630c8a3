' Dialog for changing stock thresholds: the caller opens it through the ShowDialog overload, then
' reads ApplyToSelection, ValueSeuil and CodeSeuil to learn the scope, the new value and which
' thresholds to change. OK only closes the form when at least one threshold box is ticked.
Imports Syvoza.slBase

Public Class frmModifSeuils
#Region " Propriétés "
    Public ReadOnly Property ApplyToSelection() As Boolean
        Get
            Return Me.chkOnlySelected.Checked
        End Get
    End Property

    Public ReadOnly Property ValueSeuil() As Double
        Get
            Return CDbl(Me.tbSeuil.Value)
        End Get
    End Property

    Public ReadOnly Property CodeSeuil() As Integer
        Get
            ' The leading "0" keeps the parse valid when nothing is ticked; the digits of the
            ' ticked boxes follow in order, so boxes 1 and 3 give "013", which becomes 13, and no
            ' boxes gives 0.
            Dim sCode As String = "0"
            If Me.chkSeuil1.Checked Then
                sCode &= "1"
            End If
            If Me.chkSeuil2.Checked Then
                sCode &= "2"
            End If
            If Me.chkSeuil3.Checked Then
                sCode &= "3"
            End If
            Return CInt(sCode)
        End Get
    End Property
#End Region

#Region " Methodes "
    Public Overloads Function ShowDialog(ByVal hasSel As Boolean, ByVal cnt As Integer) As DialogResult
        Me.SetIcon(My.Resources.StockSeuil_16)
        If hasSel Then
            Me.chkOnlySelected.Checked = True
            Me.lblRemiseTout.Visible = False
        Else
            Me.chkOnlySelected.Visible = False
        End If
        Return MyBase.ShowDialog()
    End Function
#End Region

#Region " Evènements "
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click

        If Me.CodeSeuil = 0 Then
            SyvozaMessage.Show("Vous devez sélectionner au moins un des trois seuils pour la mise à jour.", "Modification des seuils")
            ' Resetting DialogResult to None keeps the form open after the message.
            Me.DialogResult = DialogResult.None
        End If

    End Sub
#End Region
End Class
