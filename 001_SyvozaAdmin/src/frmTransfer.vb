' Lets the user pick images from the admin image folder and queue them for transfer to remote
' postes or remote mags, or remove queued stk transfers for those targets. ShowDialog prepares the
' form before it appears: it makes sure the folder exists, lists its images as unchecked items,
' then fills DSPoste and filters two views over it that feed the two target lists. The button
' handlers read the checked images and the selected targets and pass each pair to cTransferMgr.
' Selecting an image loads it into the preview, and the form holds the one Bitmap on display.
Imports System.IO
Imports Syvoza.slBase
Imports Syvoza.slConnect

Public Class frmTransfer

    ''' <summary>
    ''' The Bitmap currently shown in pbImage. It is kept here so it can be disposed before the next
    ''' one is loaded.
    ''' </summary>
    Private myImage As Bitmap
    Public Shadows Function ShowDialog() As DialogResult
        SetIcon(My.Resources.pict_16)
        ' If the folder cannot be created, an error is shown and Cancel is returned without the
        ' dialog ever opening.
        If Not System.IO.Directory.Exists(adminOpt.imageDirectory) Then
            Try
                System.IO.Directory.CreateDirectory(adminOpt.imageDirectory)
            Catch ex As Exception
                SyvozaMessage.Show(My.Resources.ErrorErreurLorsDeLaCreationDuRepertoireDesImages & adminOpt.imageDirectory, ex.Message, My.Resources.TxtErreur, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Return DialogResult.Cancel
            End Try
        End If
        For Each fileName As String In My.Computer.FileSystem.GetFiles(adminOpt.imageDirectory _
                                                                       , FileIO.SearchOption.SearchTopLevelOnly, "*.jpg", "*.bmp", "*.jpeg", "*.gif")

            lstImages.Items.Add(My.Computer.FileSystem.GetName(fileName), False)
        Next
        DSPoste.Fill()
        ' Both views filter the same filled data. Rows with distant=1 are split by whether idMag
        ' is NULL (postes) or set (mags).
        dvPoste.RowFilter = "distant=1 and idMag is NULL"
        dvCaisse.RowFilter = "distant=1 and not idMag is NULL"
        ' Display and value members are set before DataSource, so each list binds to "description"
        ' and "id" from the start.
        lstMags.DisplayMember = "description"
        lstMags.ValueMember = "id"
        lstMags.DataSource = dvCaisse
        lstPostes.DisplayMember = "description"
        lstPostes.ValueMember = "id"
        lstPostes.DataSource = dvPoste

        HelpIndex = HelpPage.TransferertSTkFile
        Return MyBase.ShowDialog()
    End Function

    Private Sub SelectAll()
        Dim cpt As Integer
        For cpt = 0 To lstImages.Items.Count - 1
            lstImages.SetItemChecked(cpt, True)
        Next
    End Sub

    Private Sub RefreshPicture(ByVal fileName As String)
        ' Disposing the old bitmap first releases its file before another image is loaded.
        If Not myImage Is Nothing Then myImage.Dispose()
        Try
            ' GDI+ opens the file itself: the full path has no backslash under IOMAP
            myImage = New Bitmap(IO.Path.GetFullPath(fileName))
            pbImage.Image = myImage
        Catch ex As Exception
            ' An unreadable or non-image file leaves the preview empty instead of raising an
            ' error.
            ClearPict()
        End Try
    End Sub

    Private Sub ClearPict()
        If Not myImage Is Nothing Then myImage.Dispose()
        pbImage.Image = Nothing
    End Sub

    Private Sub TransferPoste()
        ' Nothing is queued when no image is checked.
        If lstImages.CheckedItems.Count = 0 Then Return
        Dim img As String
        Dim row As C1.Data.SimpleTableViewRow
        ' Each checked image is sent either once with target -2 (all postes) or once per selected
        ' poste. For example, 2 images and 3 selected postes make 6 AddFile calls.
        For Each img In lstImages.CheckedItems
            If chkAllPoste.Checked Then
                cTransferMgr.AddFile(-2, img)
            Else
                For Each row In lstPostes.SelectedItems
                    cTransferMgr.AddFile(CInt(row.DataRow("id")), img)
                Next
            End If
        Next

    End Sub

    Private Sub TransferMag()
        If lstImages.CheckedItems.Count = 0 Then Return
        Dim img As String
        Dim row As C1.Data.SimpleTableViewRow
        ' Same pattern as TransferPoste, but with -3 when all mags are checked.
        For Each img In lstImages.CheckedItems
            If chkAllMag.Checked Then
                cTransferMgr.AddFile(-3, img)
            Else
                For Each row In lstMags.SelectedItems
                    cTransferMgr.AddFile(CInt(row.DataRow("id")), img)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ignores which images are checked. It removes every stk transfer for the chosen postes, or
    ''' for -2 when all are checked.
    ''' </summary>
    Private Sub DeletePoste()
        Dim row As C1.Data.SimpleTableViewRow
        If chkAllPoste.Checked Then
            cTransferMgr.DeleteFileTransfer(-2, cTransferMgr.transferType.stk)
        Else
            For Each row In lstPostes.SelectedItems
                cTransferMgr.DeleteFileTransfer(CInt(row.DataRow("id")), cTransferMgr.transferType.stk)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ignores the checked images and removes every stk transfer for the selected mags, or for -3
    ''' when the all-mags box is checked.
    ''' </summary>
    Private Sub DeleteMag()
        Dim row As C1.Data.SimpleTableViewRow
        If chkAllMag.Checked Then
            cTransferMgr.DeleteFileTransfer(-3, cTransferMgr.transferType.stk)
        Else
            For Each row In lstMags.SelectedItems
                cTransferMgr.DeleteFileTransfer(CInt(row.DataRow("id")), cTransferMgr.transferType.stk)
            Next
        End If
    End Sub

    Private Sub btTransferPoste_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles btTransferPoste.Click
        TransferPoste()
    End Sub

    Private Sub btTransferMag_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles btTransferMag.Click
        TransferMag()
    End Sub

    Private Sub btDeletePoste_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles btDeletePoste.Click
        DeletePoste()
    End Sub

    Private Sub btDeleteMagasin_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles btDeleteMagasin.Click
        DeleteMag()
    End Sub

    Private Sub lstImages_SelectedIndexChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles lstImages.SelectedIndexChanged
        ' Runs on a selection change, which is separate from checking an item, so the preview
        ' follows the highlighted item rather than the checked ones.
        RefreshPicture(adminOpt.imageDirectory & "\" & CStr(CType(lstImages, ListBox).SelectedItem))

    End Sub


    Private Sub btSelectAll_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btSelectAll.Click
        ' Only checks items. The preview does not change.
        SelectAll()

    End Sub
End Class
