Imports C1.Win.C1FlexGrid
Imports Syvoza.slConnect.cDBAccess

'Attention cette classe est dérivée de cBaseImportBL
Public Class cImportBL
    Inherits Syvoza.Import.ImpObj.cBaseImportBL

    ''' <summary>
    ''' Reading and import are inherited from cBaseImportBL. This class only sets the texts, the
    ''' bl*.dat mask and the supplier mode.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()
        shortDesc = "BL_BR" 'Texte affiché dans la listbox de sélection
        longDesc = "Bons de livraison et de retour" 'Texte affiché dans la barre d'état
        fileMask = "bl*.dat"
        modeImport = ModeImportEnum.Fournisseur

    End Sub

End Class
