'---------------------------------------------------------------------
'---- import Livraisons internes ---------------------------------
Partial Public Class cImportBLInterne

    Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.shortDesc = "BL_BR Internes"
        Me.longDesc = "Bons de livraison et de retour internes"
        ' Internal slips come from files named bi*.dat.
        Me.fileMask = "bi*.dat"
        ' This selects internal-slip handling in the base class.
        Me.modeImport = ModeImportEnum.Interne
    End Sub

End Class
