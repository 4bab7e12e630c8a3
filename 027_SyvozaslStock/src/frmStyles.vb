''' <summary>Police des grilles (mode 0) ou des impressions (mode 1) du poste.</summary>
Public Class frmStyles
    Inherits slBase.frmBaseDlg

    Protected Friend lblSample As New Label With {.Name = "lblSample", .Location = New Point(8, 8), .Size = New Size(284, 50), .BorderStyle = BorderStyle.FixedSingle, .Text = "Exemple 123,45"}
    Protected Friend WithEvents btFont As New Button With {.Name = "btFont", .Text = "Police...", .Location = New Point(8, 68), .Size = New Size(75, 23)}
    Protected Friend WithEvents btOK As New Button With {.Name = "btOK", .Text = "OK", .Location = New Point(136, 68), .Size = New Size(75, 23), .DialogResult = DialogResult.OK}
    Protected Friend btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .Location = New Point(217, 68), .Size = New Size(75, 23), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' 0 for grids, 1 for printouts. It chooses the style file and what SaveStyle updates.
    ''' </summary>
    Private mode As Integer

    Public Sub New()
        ClientSize = New Size(300, 100)
        Controls.AddRange(New Control() {lblSample, btFont, btOK, btCancel})
        AcceptButton = btOK : CancelButton = btCancel
    End Sub

    Public Overloads Function ShowDialog(ByVal mode As Integer) As DialogResult
        Me.mode = mode
        Text = If(mode = 0, "Style des grilles", "Style des impressions")
        ' The sample shows the font saved for this mode, and the font dialog opens on it.
        lblSample.Font = slStVt.Utils.LoadStyleFont(mode)
        Return ShowDialog()
    End Function

    Private Sub btFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btFont.Click
        Using dlg As New FontDialog With {.Font = lblSample.Font}
            If dlg.ShowDialog() = DialogResult.OK Then lblSample.Font = dlg.Font
        End Using
    End Sub

    ''' <summary>Enregistre "police;taille" ; la police d'impression est appliquée tout de suite.</summary>
    Public Sub SaveStyle()
        ' Stored as "name;size" with the size in the invariant culture, such as "<name>;9.75". The
        ' decimal separator therefore does not follow the machine's culture.
        IO.File.WriteAllText(slStVt.Utils.StyleFile(mode), lblSample.Font.Name & ";" & lblSample.Font.SizeInPoints.ToString(Globalization.CultureInfo.InvariantCulture))
        ' The printout font takes effect in cGridPrinter at once. For grids, DisplayStyle is only
        ' cleared.
        If mode = 1 Then
            cGridPrinter.DefaultFontName = lblSample.Font.Name : cGridPrinter.DefaultFontSize = lblSample.Font.SizeInPoints
        Else
            slStVt.Utils.DisplayStyle = Nothing
        End If
    End Sub

    ''' <summary>
    ''' OK saves before its DialogResult closes the form. Cancel saves nothing, even after a font
    ''' was picked.
    ''' </summary>
    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        SaveStyle()
    End Sub
End Class
