' Shows the detail of one bon line. A sizer holds the display-mode combo, the article detail
' control ucDetArtBon1 and the Modifier and Fermer buttons. The ucBon grid comes from a derived
' form. Events from ucBon drive the article panel: a selected element refreshes its data,
' selection info refreshes it for one row or for a color/size/length choice, and clearing the
' selection empties it. The combo switches the grid's display mode and retitles the window.
Imports Syvoza.slStVt

''' <summary>
''' Détail d'une ligne de bon : la grille couleur × taille du modèle (ucBon, posée par la fenêtre
''' dérivée), le mode d'affichage et la fiche de l'article choisi.
''' </summary>
Public Class frmLigComDetail
    Inherits slBase.frmBaseDlg

    Protected Friend C1Sizer1 As New C1.Win.C1Sizer.C1Sizer With {.Name = "C1Sizer1", .Dock = DockStyle.Fill}
    Protected Friend btAnnuler As New Button With {.Name = "btAnnuler", .Text = "Fermer", .DialogResult = DialogResult.Cancel}
    Protected Friend WithEvents btModifier As New Button With {.Name = "btModifier", .Text = "Modifier", .DialogResult = DialogResult.OK}
    Protected Friend ucDetArtBon1 As New ucDetArtBon With {.Name = "ucDetArtBon1"}
    Protected Friend WithEvents cbDisplayType As New ComboBox With {.Name = "cbDisplayType", .DropDownStyle = ComboBoxStyle.DropDownList}
    Protected Friend Label1 As New Label With {.Name = "Label1", .Text = "Affichage", .AutoSize = True}
    ''' <summary>
    ''' Stays Nothing until a derived form assigns it; its events reach the handlers below only
    ''' after that assignment.
    ''' </summary>
    Protected WithEvents ucBon As ucCTLBon
    Protected idBon As Integer, idMod As Integer
    Protected typeDeBon As TypeBon
    ''' <summary>
    ''' Base of the title; the display-mode handler appends " - " and the mode name.
    ''' </summary>
    Protected windowsTitle As String

    Public Sub New()
        C1Sizer1.Controls.AddRange(New Control() {btAnnuler, btModifier, ucDetArtBon1, cbDisplayType, Label1})
        Controls.Add(C1Sizer1)
        ' Escape closes the dialog through Fermer with Cancel.
        CancelButton = btAnnuler
    End Sub

    Public Sub SetMode(ByVal t As TypeBon, ByVal m As ModeVisualisation)
        typeDeBon = t
        ' Modifier is usable only in modification mode; any other mode only shows the line.
        btModifier.Enabled = (m = ModeVisualisation.Modification)
    End Sub

    Protected Overridable Sub SetDataSelection(ByVal elem As gridElem)
        ucDetArtBon1.RefreshData(elem)
    End Sub

    Private Sub cbDisplayType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbDisplayType.SelectedIndexChanged
        ' Does nothing before ucBon exists, or while the selected value is missing or is not an
        ' Integer that can be cast to CTLDisplayMode.
        If ucBon Is Nothing OrElse cbDisplayType.SelectedValue Is Nothing OrElse Not TypeOf cbDisplayType.SelectedValue Is Integer Then Return
        ucBon.ChangeDisplayMode(CType(cbDisplayType.SelectedValue, CTLDisplayMode))
        Text = windowsTitle & " - " & cbDisplayType.Text
    End Sub

    Private Sub ucBon_SelectionData(ByVal sender As Object, ByVal e As SelectionDataEventArgs) Handles ucBon.SelectionData
        SetDataSelection(e.Elem)
    End Sub

    Private Sub ucBon_SelectionInfo(ByVal sender As Object, ByVal e As SelectionInfoEventArgs) Handles ucBon.SelectionInfo
        ' A multiple selection is described by color, size and length; a single selection by its
        ' row.
        If e.MultipleSel Then ucDetArtBon1.RefreshInfo(e.Couleur, e.Taille, e.Longueur) Else ucDetArtBon1.RefreshInfo(e.Row)
    End Sub

    Private Sub ucBon_CleanSelectionInfo(ByVal sender As Object, ByVal e As EventArgs) Handles ucBon.CleanSelectionInfo
        ucDetArtBon1.CleanInfo()
    End Sub
End Class
