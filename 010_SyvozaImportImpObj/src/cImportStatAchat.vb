' Configures the purchase-statistics import: the constructor sets the descriptions, the "sa*.dat"
' mask and ModeImportEnum.Achat for the cBaseImportStatAV base, and Delete runs
' Import_DeleteStatAchat.
Imports Syvoza.slConnect

Partial Public Class cImportStatAchat : Inherits cBaseImportStatAV

    Sub New()
        MyBase.New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialiser la classe
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        shortDesc = "Stat Achat"
        longDesc = "Statistiques achat"
        deleteDesc = "Statistiques achat"
        fileMask = "sa*.dat"
        Me.modeImport = ModeImportEnum.Achat

    End Sub

    ''' <summary>
    ''' Effacement des données de la table
    ''' </summary>
    Public Overrides Sub Delete()
        Dim process As cProcExec

        Me.DoAddWarning("Effacement des statistiques achat...", defs.warningLevelEnum.Information)

        process = New cProcExec("Import_DeleteStatAchat")
        Try
            ' The timeout is raised before Exec, and Dispose runs in Finally even when Exec
            ' throws.
            process.SetExecutionTimeout(720)
            process.Exec()
        Finally
            process.Dispose()
        End Try
    End Sub
End Class
