''' <summary>
''' Lists mail address entries from a caller-supplied data view and lets the user add, edit or
''' delete them, saving each change to the data set at once. Change and Delete are enabled only
''' while the list has entries, checked on load and on every item change. dvMail and DSMail must be
''' assigned before any button is used.
''' </summary>
Public Class frmMailSel

    Private Sub frmMailSel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        btChange.Enabled = (cbList.ListCount <> 0)
        btDelete.Enabled = (cbList.ListCount <> 0)
    End Sub

    Private Sub ViewMailAddr(ByVal pos As Integer)
        Using f As New frmMailEdit
            If f.ShowDialog(dvMail, pos) = Windows.Forms.DialogResult.OK Then
                Try
                    DSMail.Update()
                Catch ex As Exception
                    ' A save failing on IX_MailDest is reported as a duplicate name; any other
                    ' error is rethrown with its stack intact.
                    If slBase.Utils.ExceptionContains(ex, "IX_MailDest") Then
                        slBase.SyvozaMessage.Show("Ce nom existe déjà dans le carnet d'adresse", "Erreur de saisie")
                    Else
                        Throw
                    End If
                End Try
            End If
        End Using
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        ViewMailAddr(-1)
    End Sub

    Private Sub btChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChange.Click
        ViewMailAddr(cbList.SelectedIndex)
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        dvMail.Item(cbList.SelectedIndex).Delete()
        DSMail.Update()
    End Sub

    Private Sub cbList_ItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbList.ItemChanged
        btChange.Enabled = (cbList.ListCount <> 0)
        btDelete.Enabled = (cbList.ListCount <> 0)
    End Sub

    Public dvMail As C1.Data.C1DataView
    Public DSMail As C1.Data.C1DataSet
End Class
