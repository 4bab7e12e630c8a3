Partial Class cBaseImportCaisse

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.DSImportCaisse = New C1.Data.C1DataSet()
    Me.dvCaisse = New C1.Data.C1DataView()
    CType(Me.DSImportCaisse, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvCaisse, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'DSImportCaisse
    '
    CType(Me.DSImportCaisse, C1.Data.BaseFormAwareMarshalByValueComponent).BindingContextCtrl = Me
    Me.DSImportCaisse.DataLibrary = "slDataLibrary"
    Me.DSImportCaisse.DataLibraryUrl = ""
    Me.DSImportCaisse.DataSetDef = "DSImportCaisse2"
    Me.DSImportCaisse.EnforceConstraints = False
    Me.DSImportCaisse.Locale = New System.Globalization.CultureInfo("fr-FR")
    Me.DSImportCaisse.Name = "DSImportCaisse"
    Me.DSImportCaisse.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
    Me.DSImportCaisse.SchemaDef = Nothing
    '
    'dvCaisse
    '
    CType(Me.dvCaisse, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvCaisse.DataSet = Me.DSImportCaisse
    Me.dvCaisse.TableName = "Caisse"
    Me.dvCaisse.TableViewName = ""
    '
    'cBaseImportCaisse
    '
    Me.Name = "cBaseImportCaisse"
    CType(Me.DSImportCaisse, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvCaisse, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

End Sub

    Protected Friend WithEvents DSImportCaisse As C1.Data.C1DataSet
    Protected Friend WithEvents dvCaisse As C1.Data.C1DataView

End Class
