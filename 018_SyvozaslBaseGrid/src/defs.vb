''' <summary>Définitions communes des grilles de recherche et de détail.</summary>
Public Module defs
    Public gImageViewer As cModelImageViewer

    ''' <summary>Impression automatique d'un bon à l'ouverture de sa fenêtre de détail.</summary>
    Public Enum AutoPrintMode
        None = 0
        Auto = 1
        PrintOnly = 2
        NoPrint = None : apNone = None : iAutoPrintOff = None : Inactive = None
        AutoPrint = Auto : Print = Auto
    End Enum
End Module
