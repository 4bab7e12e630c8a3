' Prints the client bons held in rowsBon, choosing the detail form from typeDeBon:
' frmDetailBLClient for BL and BR, frmDetailBCClient for BC. One form instance is reused, shown in
' print-only mode once per bon id. A canceled print ends the whole batch.
Imports C1.Data
Imports Syvoza.slBase
Imports Syvoza.slBaseGrid.defs

Public Class frmSaisieBonClient

    Protected Overrides Sub PrintBon()
        Select Case Me.typeDeBon
            Case TypeBon.BL, TypeBon.BR
                Using frm As New frmDetailBLClient
                    ' Boucle sur chaque bon pour l'impression
                    For Each row As C1DataRow In rowsBon
                        ' Deleted rows are skipped so only bons still in the set are printed.
                        If row.RowState <> DataRowStateEnum.DeletedCurrentVersion Then
                            frm.ShowDialog(CType(row("id"), Integer), AutoPrintMode.PrintOnly)
                            ' A cancel on one bon also skips every bon after it; Using still
                            ' disposes the form when Return leaves the block.
                            If frm.PrintCanceled Then
                                ' Impression annulée, on s'arrete là
                                Return
                            End If
                        End If
                    Next
                End Using
            Case TypeBon.BC
                Using frm As New frmDetailBCClient
                    ' Boucle sur chaque bon pour l'impression
                    For Each row As C1DataRow In rowsBon
                        If row.RowState <> DataRowStateEnum.DeletedCurrentVersion Then
                            frm.ShowDialog(CType(row("id"), Integer), AutoPrintMode.PrintOnly)
                            If frm.PrintCanceled Then
                                ' Impression annulée, on s'arrete là
                                Return
                            End If
                        End If
                    Next
                End Using
            Case Else
                ' Any other type fails with a SyvozaException carrying the enum's integer value,
                ' so nothing is printed.
                Throw New slBase.Utils.SyvozaException("Type de bon non pris en charge: " & CInt(Me.typeDeBon))
        End Select
    End Sub


End Class
