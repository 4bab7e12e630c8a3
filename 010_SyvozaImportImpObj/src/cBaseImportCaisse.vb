' Configures the base import for the data it describes as "Caisses": the constructor sets its
' descriptions and the file mask and exclusion, and turns off stop-on-fatal-error in the import
' manager reached through defs. Import runs the base import, then resets the record counters and
' that flag. Delete runs the stored procedure Import_DeleteCaisse.
Option Explicit On

Imports System.Windows.Forms.ListView
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic
Imports Syvoza.Import.ImpDef
Imports Syvoza.Import.ImpDef.defs
Imports Syvoza.slBase.modBase
Imports Syvoza.slConfigMgr.modConfig
Imports Syvoza.slConnect
Imports Syvoza.slConnect.cDataConnect
Imports Syvoza.slConnect.cFilter
Imports Syvoza.slConnect.cFilter.Column
Imports Syvoza.slConnect.cFilter.fromColumn
Imports Syvoza.slTools.cDate
Imports Syvoza.slTools.cString
Imports Syvoza.slCommun.modVars
Imports Syvoza.slCommun.cComboItem

Public Class cBaseImportCaisse
    Inherits cBaseImport
    Public hasDeleteHandler As Boolean = False
    Public hasImportHandler As Boolean = False
    Public hasDisplayHandler As Boolean = False

    Public Sub New()
        MyBase.New()
        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Caisses"
        longDesc = "Caisses"
        deleteDesc = "Caisses"
        ' With the usual wildcard rules, "sc*.??" matches names that start with "sc" and have a
        ' two-character extension.
        fileMask = "sc*.??"
        fileExclusion = "sc*."
        ' Set again in Import after MyBase.Import, because cBaseImportCat.Import sets this same
        ' manager flag to True.
        defs.importMgr.stopOnFatalError = False
    End Sub

    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        ' The grid argument is ignored and the call goes to the overload that takes only the
        ' ListView.
        Display(lsvResult)
    End Sub

    Public Overrides Sub Import()

        MyBase.Import()
        ' The counters are reset after MyBase.Import, so record numbering for this import starts
        ' at 1.
        currentRecordNumber = 1

        addedRecords = 0
        changedRecords = 0
        defs.importMgr.stopOnFatalError = False

    End Sub

    Public Overrides Sub Delete()

        DoAddWarning("Effacement des caisses", defs.warningLevelEnum.Information)

        Dim myExecProc As New slConnect.cProcExec("Import_DeleteCaisse")
        ' The timeout is set before Exec so that it applies to this run of the procedure.
        myExecProc.SetExecutionTimeout(720)
        myExecProc.Exec()

        ' Disposed by hand after Exec, where cBaseImportCat wraps the same pattern in Using.
        myExecProc.Dispose()
        myExecProc = Nothing

    End Sub
End Class
