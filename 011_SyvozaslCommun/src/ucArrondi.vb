' A user control that edits a price-rounding rule: type, direction and unit. The rule lives in
' three private fields. Each property setter ignores an unchanged value; otherwise it stores the
' value, refreshes the controls through ShowValues and raises its own Changed event. User choices
' in the combos and the up-down go back through the same setters, so they raise the same events.
' InitControl must be called to fill the combos before any selection can appear.
Imports Syvoza.slBase

''' <summary>Règle d'arrondi des prix de vente : type, sens et unité (colonnes type_arrondi, formule_arrondi, unite_arrondi).</summary>
Public Class ucArrondi
    Inherits UserControl

    Public Event TypeChanged As EventHandler
    Public Event SensChanged As EventHandler
    Public Event UniteChanged As EventHandler

    Private ReadOnly gb As New GroupBox With {.Name = "gbArrondi", .Dock = DockStyle.Fill, .Text = "Arrondi"}
    Protected Friend WithEvents cbType As New ComboBox With {.Name = "cbType", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(80, 20), .Width = 200}
    Protected Friend WithEvents cbSens As New ComboBox With {.Name = "cbSens", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(80, 50), .Width = 200}
    Protected Friend WithEvents nudUnite As New NumericUpDown With {.Name = "nudUnite", .Location = New Point(80, 80), .Width = 70, .Maximum = 1000}
    ''' <summary>
    ''' Starting rule: AuCentime, Superieur, unit 0.
    ''' </summary>
    Private _type As TypeArrondi = TypeArrondi.AuCentime, _sens As SensArrondi = SensArrondi.Superieur, _unite As Integer

    Public Sub New()
        Size = New Size(300, 115)
        gb.Controls.AddRange(New Control() {New Label With {.Text = "Type", .Location = New Point(10, 23), .AutoSize = True}, cbType,
                             New Label With {.Text = "Sens", .Location = New Point(10, 53), .AutoSize = True}, cbSens,
                             New Label With {.Text = "Unité", .Location = New Point(10, 83), .AutoSize = True}, nudUnite})
        Controls.Add(gb)
    End Sub

    ''' <summary>Remplit les listes et montre la règle en cours.</summary>
    Public Sub InitControl()
        ' Clearing the items resets the selection, and the handlers below ignore the resulting
        ' Nothing.
        cbType.Items.Clear()
        cbType.Items.AddRange(New Object() {New cListItem("Pas d'arrondi", TypeArrondi.Aucun), New cListItem("À l'unité", TypeArrondi._ARRONDI_A_UNITES),
            New cListItem("À volonté", TypeArrondi._ARRONDI_A_VOLONTE), New cListItem("Au dixième supérieur", TypeArrondi._ARRONDI_SUPERIEUR_AU_DIXIEME),
            New cListItem("Au centime supérieur", TypeArrondi._ARRONDI_SUPERIEUR_AU_CENTIME)})
        cbSens.Items.Clear()
        cbSens.Items.AddRange(New Object() {New cListItem("Égal", SensArrondi._EGAL), New cListItem("Inférieur", SensArrondi._VERS_INFERIEUR), New cListItem("Supérieur", SensArrondi._VERS_SUPERIEUR)})
        ShowValues()
    End Sub

    ''' <summary>
    ''' Selects the item whose ID matches. FirstOrDefault returns Nothing when none matches, which
    ''' leaves the combo without a selection. Every item must be a cListItem for the cast to
    ''' succeed.
    ''' </summary>
    Private Shared Sub SelectId(ByVal cb As ComboBox, ByVal id As Integer)
        cb.SelectedItem = cb.Items.Cast(Of cListItem).FirstOrDefault(Function(i) i.ID = id)
    End Sub

    Private Sub ShowValues()
        SelectId(cbType, _type)
        SelectId(cbSens, _sens)
        ' The value is clamped to the up-down's range of 0 to 1000. Clamping fires ValueChanged,
        ' which writes the clamped value back to unite. For example, a unit of 1500 is stored as
        ' 1000 and raises UniteChanged again.
        nudUnite.Value = Math.Min(Math.Max(_unite, 0), nudUnite.Maximum)
        ' The direction only applies when some rounding is chosen, and the unit only for
        ' _ARRONDI_A_UNITES.
        cbSens.Enabled = _type <> TypeArrondi.Aucun
        nudUnite.Enabled = _type = TypeArrondi._ARRONDI_A_UNITES
    End Sub

    Public Property Title As String
        Get
            Return gb.Text
        End Get
        Set(ByVal value As String)
            gb.Text = value
        End Set
    End Property

    Public Property type As TypeArrondi
        Get
            Return _type
        End Get
        Set(ByVal value As TypeArrondi)
            ' This guard ends the loop: ShowValues reselects the combos, their handlers call this
            ' setter with the same value, and it returns here without raising the event again.
            If value = _type Then Return
            _type = value
            ShowValues()
            RaiseEvent TypeChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property sens As SensArrondi
        Get
            Return _sens
        End Get
        Set(ByVal value As SensArrondi)
            If value = _sens Then Return
            _sens = value
            ShowValues()
            RaiseEvent SensChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property unite As Integer
        Get
            Return _unite
        End Get
        Set(ByVal value As Integer)
            If value = _unite Then Return
            _unite = value
            ShowValues()
            RaiseEvent UniteChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Private Sub cbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbType.SelectedIndexChanged
        ' A cleared selection is ignored. Otherwise the item's ID is converted to the enum and
        ' goes through the type setter.
        If cbType.SelectedItem IsNot Nothing Then type = CType(CType(cbType.SelectedItem, cListItem).ID, TypeArrondi)
    End Sub

    Private Sub cbSens_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSens.SelectedIndexChanged
        If cbSens.SelectedItem IsNot Nothing Then sens = CType(CType(cbSens.SelectedItem, cListItem).ID, SensArrondi)
    End Sub

    Private Sub nudUnite_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudUnite.ValueChanged
        ' The up-down has no decimal places by default, so the conversion to Integer keeps the
        ' shown value.
        unite = CInt(nudUnite.Value)
    End Sub
End Class
