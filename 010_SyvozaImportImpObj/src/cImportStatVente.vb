Imports Syvoza.slConnect

Imports Syvoza.slBase
Public Class cImportStatVente

    Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        shortDesc = "Stat Vente"
        longDesc = "Statistiques vente"
        deleteDesc = "Statistiques vente"
        fileMask = "sv*.dat"
        modeImport = cBaseImportStatAV.ModeImportEnum.Vente

    End Sub

    Public Overrides Sub Delete()
        DoAddWarning("Effacement des statistiques vente...", defs.warningLevelEnum.Information)
        Dim delstat As New cProcExec("Import_DeleteStatVente")
        ' The full sales-statistics deletion gets an execution timeout of 720, while the seller
        ' deletion keeps the cProcExec default.
        delstat.SetExecutionTimeout(720)
        delstat.Exec()
        delstat.Dispose()
    End Sub
End Class
