''' <summary>
''' Holds the state shared across the import code. It defines fixed field sizes and array maxima,
''' and holds the directory paths that InitializeDirectories fills. It names the control file
''' checked by StockCtlExists and defines single-character markers; GetRecord returns EMPTY_REPLACE
''' for empty fields. It also holds shared option, wizard and import manager instances, created when
''' the module is first used. warningLevelEnum orders message levels from Exception at 0 to Trace at
''' 5.
''' </summary>
Public Module defs
    Public Const cSizeCoul As Integer = 11
    Public Const cSizeTaille As Integer = 6
    Public Const cSizeSCat As Integer = 21
    Public Const cSizeLigneCom As Integer = 20
    Public Const cSizeObsCom As Integer = 31
    Public Const maxLCom As Integer = 400
    Public Const maxLComClient As Integer = 250
    Public Const maxLliv As Integer = 250
    Public Const maxBl As Integer = 10
    Public Const cSizeTvaFact As Integer = 5
    Public Const maxReglement As Integer = 5
    Public Const maxLigneLibreFactClient As Integer = 20
    Public Const maxFidel As Integer = 20
    Public gIsFileNameFormatable As Boolean
    Public Const CHAMPVAR_CRIT As Integer = 0
    Public Const CHAMPVAR_OBS As Integer = 1
    Public categClass As cBaseImportCat
    Public caisseClass As cBaseImportCaisse
    Public importThread As System.Threading.Thread
    Public rootDir As String
    Public caisseDir As String
    Public stockDir As String
    Public pieceDir As String
    Public statDir As String
    Public Const importStockFile As String = "import.ctl"
    Public Const stockFileGenerator As String = "windet.prm"
    Public EMPTY_REPLACE As String = CStr(Chr(168))
    Public SPACE_REPLACE As String = CStr(Chr(167))
    Public MODEL_SEPARATOR As String = CStr(Chr(170))
    Public withThread As Boolean = True
    Public windowsTitle As String = "Importation des données"
    Public importOptMgr As New cImportOptMgr
    Public wizardMgr As New cWizardMgr
    Public importMgr As New cImportMgr

    Public Enum warningLevelEnum As Integer
        Exception = 0
        Fatal = 1
        Attention = 2
        Information = 3
        Title = 4
        Trace = 5
    End Enum
End Module
