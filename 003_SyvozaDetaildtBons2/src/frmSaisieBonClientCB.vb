' Shows or prints the single bon given by IdBon, opening the detail form that matches typeDeBon.
' DisplayBon switches the form to barcode entry before showing it and returns True only when the
' dialog closes with OK. PrintBon opens the same form in print-only mode.
Imports Syvoza.slBase
Imports Syvoza.slBaseGrid.defs

Public Class frmSaisieBonClientCB

    Protected Overrides Function DisplayBon() As Boolean
        ' A type other than BC, BL or BR matches no Case, so the function ends without a Return
        ' and gives False.
        Select Case Me.typeDeBon
            Case TypeBon.BC
                ' SetSaisieCBMode is called before ShowDialog because the modal call blocks until
                ' the form closes.
                Using frm As New frmDetailBCClient
                    ' Indique que la saisie en code barre est utilisée
                    frm.SetSaisieCBMode()
                    ' Affiche le BC
                    Return frm.ShowDialog(Me.IdBon, AutoPrintMode.None) = Windows.Forms.DialogResult.OK
                End Using
            Case TypeBon.BL, TypeBon.BR
                Using frm As New frmDetailBLClient
                    ' Indique que la saisie en code barre est utilisée
                    frm.SetSaisieCBMode()
                    ' Affiche le BL
                    Return frm.ShowDialog(Me.IdBon, AutoPrintMode.None) = Windows.Forms.DialogResult.OK
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Unlike the batch print in frmSaisieBonClient, only IdBon is printed, PrintCanceled is not
    ''' read, and an unknown type does nothing.
    ''' </summary>
    Protected Overrides Sub PrintBon()
        Select Case Me.typeDeBon
            Case TypeBon.BC
                Using frm As New frmDetailBCClient
                    frm.ShowDialog(Me.IdBon, AutoPrintMode.PrintOnly)
                End Using
            Case TypeBon.BL, TypeBon.BR
                Using frm As New frmDetailBLClient
                    frm.ShowDialog(Me.IdBon, AutoPrintMode.PrintOnly)
                End Using
        End Select
    End Sub

End Class
