''' <summary>Saisie d'un bon par modèle : choix du modèle, quantités par couleur et taille, ajout au bon.</summary>
Public Class frmCommande
    Inherits frmSaisieBon

    Protected Friend WithEvents lblMod As New Label With {.Name = "lblMod", .Text = "Modèle", .Location = New Point(0, 4), .AutoSize = True}
    Protected Friend WithEvents cbMod As New ComboBox With {.Name = "cbMod", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(92, 0), .Width = 250}
    Protected Friend WithEvents fgArt As New C1FlexGrid With {.Name = "fgArt", .Location = New Point(0, 28), .Size = New Size(640, 150)}
    Protected Friend WithEvents btAjouter As New Button With {.Name = "btAjouter", .Text = "Ajouter", .Location = New Point(660, 28), .Size = New Size(75, 23)}

    Public Sub New()
        Name = "frmCommande"
        pnlSaisie.Controls.AddRange(New Control() {lblMod, cbMod, fgArt, btAjouter})
        fgArt.Cols.Count = 4
        fgArt.Rows.Count = 1
        fgArt.Rows.Fixed = 1
        Dim caps() As String = {"Article", "Couleur", "Taille", "Qté"}
        For c As Integer = 0 To 3
            fgArt.Cols(c).Caption = caps(c)
            fgArt.Cols(c).AllowEditing = (c = 3)
        Next
        fgArt.Cols(3).DataType = GetType(Integer)
        fgArt.AllowEditing = True
    End Sub

    Private Sub frmCommande_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If DesignMode Then Return
        cbMod.DisplayMember = "nom"
        cbMod.ValueMember = "id"
        cbMod.DataSource = LoadTable("SELECT id, nom FROM Model WHERE visible = 1 AND id <> 0 ORDER BY nom")
    End Sub

    ''' <summary>Articles du modèle choisi, une ligne par couleur et taille.</summary>
    Private Sub cbMod_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbMod.SelectedIndexChanged
        fgArt.Rows.Count = 1
        Dim idMod As Integer = SelectedId(cbMod)
        If idMod < 0 Then Return
        For Each dr As DataRow In LoadTable("SELECT idArt, couleur, taille FROM ArtInfo WHERE idMod = @p0 ORDER BY idCoul, idTail", idMod).Rows
            Dim row As Row = fgArt.Rows.Add()
            row(0) = dr("idArt") : row(1) = dr("couleur") : row(2) = dr("taille") : row(3) = 0
        Next
    End Sub

    ''' <summary>Les quantités saisies passent dans le bon.</summary>
    Private Sub btAjouter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAjouter.Click
        For r As Integer = 1 To fgArt.Rows.Count - 1
            Dim q As Integer = CInt(If(IsNumeric(fgArt(r, 3)), fgArt(r, 3), 0))
            If q <> 0 AndAlso AddArticle(CLng(fgArt(r, 0)), q) Then fgArt(r, 3) = 0
        Next
    End Sub
End Class
