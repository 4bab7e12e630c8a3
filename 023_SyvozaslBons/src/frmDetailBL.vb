''' <summary>Détail d'un bon de livraison ou de retour fournisseur.</summary>
Public Class frmDetailBL
    Inherits frmDetailBaseBL

    Public Sub New()
        Name = "frmDetailBL"
        modeDeBon = ModeBon.Magasin
    End Sub
    ''' <summary>Le bon est lu par LoadBon.</summary>
    Protected Overrides ReadOnly Property BonTableView As String
        Get
            Return ""
        End Get
    End Property
End Class

''' <summary>Bon interne (rétrocession, entrée ou sortie de stock) ; en réception, Valider le pointe comme reçu.</summary>
Public Class frmDetailBLInterne
    Inherits frmDetailBaseBL

    Friend receptionMode As Boolean

    Public Sub New()
        Name = "frmDetailBLInterne"
        modeDeBon = ModeBon.Interne
        colPAExp = 11
    End Sub

    Protected Overrides Sub LoadBon()
        MyBase.LoadBon()
        If receptionMode AndAlso Not modeSaisie Then
            btOK.Text = "Réceptionner"
            btOK.Visible = True
        End If
    End Sub

    Protected Overrides Sub ValidateBon()
        If modeSaisie Then
            MyBase.ValidateBon()
        Else
            ExecScalar("UPDATE Livraison SET pointe = 1 WHERE id = @p0", idBon)
            AddLog(idDest, String.Format("Réception {0} N°{1} ({2})", typeBonText, tbNum.Text, lblSource.Text), 0, 0, TypeOperation.CreationLivraison, idBon)
        End If
    End Sub
    ''' <summary>Le bon est lu par LoadBon.</summary>
    Protected Overrides ReadOnly Property BonTableView As String
        Get
            Return ""
        End Get
    End Property
End Class
