Public Class cImportFacture

    Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Factures"
        longDesc = "Factures et avoirs"

        fileMask = "fc*.dat"
        ' Reading and import come from cBaseImportFacture. This class sets only the file mask and
        ' import mode.
        modeImport = cBaseImportFacture.ModeImportEnum.Fournisseur
    End Sub
End Class
