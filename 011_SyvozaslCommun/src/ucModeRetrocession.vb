' Lets the user pick how prices are set when stock is transferred to a destination.
' InitializeControl fills the list for a destination type, then reselects the current mode.
' SelectedTypeRetro keeps _type and the list in step. A change made by the user raises
' TypeRetroChanged, while changes made from code stay silent.
Imports Syvoza.slBase

''' <summary>Prix des transferts de stock vers un destinataire (FournMag.codeRevente), choisi dans une liste.</summary>
Public Class ucModeRetrocession
    Inherits UserControl

    Public Enum ModeUtilisationRetro
        Client = DestType.Client
    End Enum

    Public Event TypeRetroChanged As EventHandler

    Protected Friend WithEvents cbTypeRetro As New ComboBox With {.Name = "cbTypeRetro", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(10, 22), .Width = 290}
    ''' <summary>
    ''' Holds the mode even while the list is empty, so InitializeControl can reselect it after
    ''' rebuilding the items.
    ''' </summary>
    Private _type As TypeRetro = TypeRetro.NonSpecifie

    Public Sub New()
        Size = New Size(320, 70)
        Dim gb As New GroupBox With {.Name = "gbRetro", .Dock = DockStyle.Fill, .Text = "Mode de rétrocession"}
        gb.Controls.Add(cbTypeRetro)
        Controls.Add(gb)
    End Sub

    Public Property ModeUtilisation As ModeUtilisationRetro = ModeUtilisationRetro.Client

    ''' <summary>Les modes offerts pour un destinataire de type t : les prix de revente utilisés (table GlobalOptions), et pour un magasin les prix de l'expéditeur.</summary>
    Public Sub InitializeControl(ByVal t As DestType)
        cbTypeRetro.Items.Clear()
        cbTypeRetro.Items.Add(New cListItem("Non spécifié", TypeRetro.NonSpecifie))
        ' The sender-price, margin and destination-price modes are offered only when the
        ' destination is not a client.
        If t <> DestType.Client Then cbTypeRetro.Items.AddRange(New Object() {New cListItem("Prix expéditeur", TypeRetro.PrixExpediteur), New cListItem("Avec marge", TypeRetro.AvecMarge),
            New cListItem("Sans changer le PAM du destinataire", TypeRetro.SansChangerPAMDestinataire), New cListItem("Prix de revente du destinataire", TypeRetro.PrixReventeDestinataire)})
        ' Falls back to a new cPrixReventeMgr when the global manager is not set.
        Dim pr As cPrixReventeMgr = If(gPrixReventeMgr, New cPrixReventeMgr)
        For n As Integer = 1 To cPrixReventeMgr.NbFormules
            ' Formula n maps to PrixReventeExpediteur1 + n - 1, so formula 3 gives
            ' PrixReventeExpediteur1 + 2; formulas that are not used get no item.
            If pr.FormuleRevente(n).IsUsed Then cbTypeRetro.Items.Add(New cListItem(String.Format("Prix de revente {0} : {1}", n, pr.FormuleRevente(n).Formule), TypeRetro.PrixReventeExpediteur1 + n - 1))
        Next
        SelectedTypeRetro = _type
    End Sub

    Public Property SelectedTypeRetro As TypeRetro
        Get
            Return _type
        End Get
        Set(ByVal value As TypeRetro)
            _type = value
            ' With no item carrying that ID, the list shows no selection while _type still keeps
            ' the value.
            cbTypeRetro.SelectedItem = cbTypeRetro.Items.Cast(Of cListItem).FirstOrDefault(Function(i) i.ID = value)
        End Set
    End Property

    Private Sub cbTypeRetro_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbTypeRetro.SelectedIndexChanged
        ' The setter has already stored _type, so a selection made from code, or a cleared
        ' selection, returns here without raising the event.
        If cbTypeRetro.SelectedItem Is Nothing OrElse CType(cbTypeRetro.SelectedItem, cListItem).ID = _type Then Return
        _type = CType(CType(cbTypeRetro.SelectedItem, cListItem).ID, TypeRetro)
        RaiseEvent TypeRetroChanged(Me, EventArgs.Empty)
    End Sub
End Class
