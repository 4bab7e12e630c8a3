''' <summary>Détail d'une commande fournisseur.</summary>
Public Class frmDetailBC
    Inherits frmDetailBaseBC

    Public Sub New()
        Name = "frmDetailBC"
        typeBonText = "Commande fournisseur"
        modeDeBon = ModeBon.Magasin
    End Sub
    ''' <summary>La commande est lue par LoadBon.</summary>
    Protected Overrides ReadOnly Property BonTableView As String
        Get
            Return ""
        End Get
    End Property
End Class

''' <summary>Détail d'une commande interne : le magasin qui fournit et le magasin qui commande.</summary>
Public Class frmDetailBCInterne
    Inherits frmDetailBaseBC

    Public Sub New()
        Name = "frmDetailBCInterne"
        typeBonText = "Commande interne"
        modeDeBon = ModeBon.Interne
        lblTSource.Text = "Fourni par"
        lblTDest.Text = "Commandé par"
        colPAExp = 7
    End Sub
    ''' <summary>La commande est lue par LoadBon.</summary>
    Protected Overrides ReadOnly Property BonTableView As String
        Get
            Return ""
        End Get
    End Property
End Class
