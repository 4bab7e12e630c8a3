Imports Syvoza.slTools

Public Class cImportFactureInterne
    Inherits cBaseImportFacture

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        shortDesc = "Factures internes"
        longDesc = "Factures et avoirs internes"
        fileMask = "fi*.dat"
        ' Names starting with fid also match fi*.dat. This excludes them from the internal
        ' import.
        fileExclusion = "fid*.dat"
        modeImport = ModeImportEnum.Interne
    End Sub

End Class
