' Configures the base import for categories, subcategories, colours and sizes, read from
' categ.dat. The constructor sets the descriptions, the file name and the sort keys of the
' DataViews. Import runs the base import, then resets the counters and sets stop-on-fatal-error to
' True. Delete runs Import_DeleteCategAndCo, and the two empty overridable hooks are left for
' subclasses.
Option Explicit On

Imports Syvoza.Import.ImpDef.defs
Imports Syvoza.slConnect
Imports System.Windows.Forms.ListView
Imports C1.Win.C1FlexGrid

Public Class cBaseImportCat
    Inherits cBaseImport
    Public hasDeleteHandler As Boolean = False
    Public hasImportHandler As Boolean = False
    Public hasDisplayHandler As Boolean = False

    Public Sub New()
        MyBase.New()
        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Catégories"
        longDesc = "Catégories, sous catégories, couleurs, tailles"
        ' This must come after longDesc is assigned, because it copies the value longDesc holds at
        ' that moment.
        deleteDesc = longDesc

        currentFileName = "categ.dat"
        dvImportCat.Sort = "pos"
        ' With several sort columns, rows sort by the first column and ties fall to the next, so
        ' here by posSCat and then idCat_Imp.
        dvImportSCat.Sort = "posSCat, idCat_Imp"
        dvImportGam.Sort = "nom"
        dvImportCoul.Sort = "pos, idCat"
        dvCoul.Sort = "nom"
        dvGamCoul.Sort = "idGam, idCoul"
        dvImportGri.Sort = "nom"
        dvImportTail.Sort = "pos, idCat"
        dvTail.Sort = "nom"
        dvGriTail.Sort = "idGri, idTail"

    End Sub
    ''' <summary>
    ''' The body is empty, so the function returns the Boolean default False unless a subclass
    ''' overrides it.
    ''' </summary>
    Protected Overridable Function CategOpenSingleFile() As Boolean
    End Function

    Protected Overridable Sub CategTerminateSingleFile()
    End Sub


    Public Overrides Sub Delete()

        DoAddWarning("Effacement des catégories / couleurs / tailles", defs.warningLevelEnum.Information)

        ' Using disposes the procedure object even if Exec throws.
        Using myExecProc As New cProcExec("Import_DeleteCategAndCo")
            myExecProc.Exec()
        End Using

    End Sub

    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Display(lsvResult)
    End Sub

    Public Overrides Sub Import()

        MyBase.Import()
        currentRecordNumber = 1

        addedRecords = 0
        changedRecords = 0

        ' Set to True here, the opposite of cBaseImportCaisse, after MyBase.Import has run.
        defs.importMgr.stopOnFatalError = True
    End Sub

End Class
