''' <summary>Choix simple d'un modèle par les recherches de stock : titre, modèle courant et son changement.</summary>
Partial Public Class ucModelFilter2
    Public Event ModelChanged(ByVal sender As Object, ByVal e As EventArgs)
    Private lblTitle As New Label With {.Dock = DockStyle.Left, .AutoSize = True, .TextAlign = ContentAlignment.MiddleLeft}
    ''' <summary>
    ''' -1 means no preselection for FillModel; Initialize must be called before FillModel to take
    ''' effect.
    ''' </summary>
    Private initialId As Integer = -1
    Public Property AllowNewModel As Boolean
    Public Property SimpleModelSelection As Boolean

    Public Property Title As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            lblTitle.Text = value
            ' The label is added to Controls only the first time Title is set, so setting it again
            ' does not add it twice.
            If Not Controls.Contains(lblTitle) Then Controls.Add(lblTitle)
        End Set
    End Property

    ''' <summary>Modèle sélectionné au remplissage (-1 : aucun).</summary>
    Public Sub Initialize(ByVal id As Integer)
        initialId = id
    End Sub

    Public Sub FillModel()
        cbModel.DisplayMember = "nom"
        cbModel.ValueMember = "id"
        cbModel.DataSource = ModelTable()
        ' With a negative id the combo is left with nothing selected; otherwise the row with that
        ' id is selected.
        If initialId < 0 Then cbModel.SelectedIndex = -1 Else cbModel.SelectedValue = initialId
    End Sub

    Public ReadOnly Property CurrentModel As Integer
        Get
            ' Gives 0 when nothing is selected. This never clashes with a real model, because
            ' ModelSql leaves out id 0.
            Return If(cbModel.SelectedIndex < 0 OrElse cbModel.SelectedValue Is Nothing, 0, CInt(cbModel.SelectedValue))
        End Get
    End Property

    Public ReadOnly Property CurrentModelDesc As String
        Get
            Return If(cbModel.SelectedIndex < 0, "", cbModel.Text)
        End Get
    End Property

    Private Sub cbModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbModel.SelectedIndexChanged
        ' ModelChanged is raised on every SelectedIndexChanged of cbModel, whether the user or the
        ' code caused it.
        RaiseEvent ModelChanged(Me, EventArgs.Empty)
    End Sub
End Class
