' Shared definitions for the whole project: enums for ticket kinds, print-line formatting flags,
' statistic and period types, a print-options holder, and the delegates a cTicketPrinter calls to
' get rendering, sale lines and payments. Module-level globals hold application-wide managers,
' selectors and the last date range. They can be reached anywhere without qualification. Those
' declared without New start as Nothing.
Imports System.Windows.Forms
Imports System.Data.SqlClient

Imports C1.Win.C1List
Imports C1.Data

Imports Syvoza.slBase
Imports Syvoza.slConnect

Public Module defs
    Public Enum TicketType
        Normal = 0
        Facture = 1
        Cadeau = 2
    End Enum

    ''' <summary>
    ''' Flags let values be combined: EMPHASIZED Or CENTER = 10 gives bold, centred text. NORMAL (0)
    ''' means no formatting.
    ''' </summary>
    <Flags()> _
    Public Enum TicketLineMode
        NORMAL = 0
        UNDERLINE = 1
        EMPHASIZED = 2
        FONTB = 4
        CENTER = 8
        RIGHT = 16
        DBLWIDTH = 32
        DBLHEIGHT = 64
    End Enum

    ''' <summary>
    ''' The same -1 is returned by frmChkList.Count when its "all" box is checked.
    ''' </summary>
    Public Const MULTILIST_FULLSELECTION As Integer = -1

    ' Statistiques
    Public Enum TypeStatEnum As Byte
        STAT_ACHAT = 1
        STAT_VENTE = 2
        STAT_AV = 3                 ' vente arts achetés cette année
        STAT_VA = 4                 ' vente arts achetés antérieurement
        ''' <summary>
        ''' These aliases share the numeric values above, so Achats = STAT_ACHAT compares equal.
        ''' </summary>
        Achats = STAT_ACHAT
        Ventes = STAT_VENTE
        CAchats = STAT_AV
        CVentes = STAT_VA
    End Enum

    Public Enum TypePeriodeEnum
        Day = 1
        Week = 2
        Month = 3
        Year = 4
        DateRange = 5
    End Enum

    Public Enum EPrintMode
        ModePortrait
        ModeLandscape
        ModeAuto
        ''' <summary>
        ''' Both names equal ModeLandscape (1), and ModePortrait is 0. The colon puts two
        ''' declarations on one line.
        ''' </summary>
        landscape = ModeLandscape : Horizontal_LMR = ModeLandscape
    End Enum

    Public Class CPrintOpt
        Public orientation As EPrintMode
        ''' <summary>
        ''' Only singleCTL defaults to True. expandCTL starts False and docTitle starts as Nothing.
        ''' </summary>
        Public singleCTL As Boolean = True
        Public expandCTL As Boolean
        Public docTitle As String
    End Class

    Public Delegate Sub PrintRendu(ByVal tp As cTicketPrinter)
    ''' <summary>
    ''' Results come back through the ByRef parameters, so the caller reads them from its own
    ''' variables after the call.
    ''' </summary>
    Public Delegate Function GetTicketLine(ByVal tp As cTicketPrinter, ByVal line As Integer, _
                            ByRef idArt As Long, ByRef catStr As String, ByRef modStr As String, _
                            ByRef qte As Integer, _
                            ByRef pv As Double, ByRef remise As Double, _
                            ByRef motifRemise As String, ByRef txTVA As Double) As Boolean
    ''' <summary>
    ''' As with GetTicketLine, the payment mode and amount are returned through ByRef parameters.
    ''' </summary>
    Public Delegate Function GetTicketRegl(ByVal tp As cTicketPrinter, ByVal line As Integer, ByRef mode As String, ByRef montant As Double) As Integer

    Public gDateShortcutMgr As New cDateShortcutMgr

    Public gGlobalOptions As cGlobalOptions
    ''' <summary>
    ''' Both dates take the current time when the module is first used, so start equals end until
    ''' they are reassigned.
    ''' </summary>
    Public gLastStartDate As DateTime = Now
    Public gLastEndDate As DateTime = Now
    ''' <summary>La période enregistrée est une plage horaire (SaveTimeFilter) : le prochain ucDateRange.Store réenregistre la sienne.</summary>
    Public gTimeFilterStored As Boolean

    Public gPrixReventeMgr As cPrixReventeMgr

    ''' <summary>
    ''' Created empty at module initialisation.
    ''' </summary>
    Public TVATable As New cKeyedList

    Public gMagSelector As cMagSel

    Public gClientSelector As cClientSel
    Public gCliMagSelector As cCliMagSel

    Public gModInfo As cModInfo
    Public gAdminOptMgr As cBaseAdminOptMgr
    Public gTicketOptMgr As cTicketOptMgr
    Public gAfficheurOptMgr As cAfficheurOptMgr
    Public gMasterMode As Boolean


#Region " CALENDRIER "
    ''' <summary>
    ''' The ID 0 entry with an empty label gives a blank choice at the top of the list.
    ''' </summary>
    Public listIntitules() As cListItem = { _
        New cListItem("", 0), _
        New cListItem("Mr", 1), _
        New cListItem("Mme", 2), _
        New cListItem("Mlle", 3), _
        New cListItem("Société", 4)}

#End Region

#Region " CListCol "
    ''' <summary>
    ''' Bit flags combined with Or: COL_TOTEDIT = 2 Or 4 = 6, a column that is both totalled and
    ''' editable.
    ''' </summary>
    Public Const COL_HIDDEN As Integer = 1
    Public Const COL_TOTAL As Integer = 2
    Public Const COL_EDITABLE As Integer = 4
    Public Const COL_NOSORT As Integer = 8
    Public Const COL_TOTEDIT As Integer = COL_TOTAL Or COL_EDITABLE


#End Region

End Module
