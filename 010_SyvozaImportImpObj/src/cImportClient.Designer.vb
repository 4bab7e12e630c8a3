Partial Class cImportClient

    Inherits Syvoza.Import.ImpObj.cBaseImport

    Friend WithEvents DSImportClient As C1.Data.C1DataSet
    Friend WithEvents dvImpClient As C1.Data.C1DataView
    Friend WithEvents dvPays As C1.Data.C1DataView
    Friend WithEvents dvModeReglClient As C1.Data.C1DataView

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DSImportClient = New C1.Data.C1DataSet()
        Me.dvImpClient = New C1.Data.C1DataView()
        Me.dvPays = New C1.Data.C1DataView()
        Me.dvModeReglClient = New C1.Data.C1DataView()
        CType(Me.DSImportClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvImpClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvPays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvModeReglClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DSImportClient
        '
        Me.DSImportClient.DataLibrary = "slDataLibrary"
        Me.DSImportClient.DataLibraryUrl = ""
        Me.DSImportClient.DataSetDef = "DSImportClient"
        Me.DSImportClient.EnforceConstraints = False
        Me.DSImportClient.FillOnRequest = False
        Me.DSImportClient.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSImportClient.Name = "DSImportClient"
        Me.DSImportClient.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSImportClient.SchemaDef = Nothing
        '
        'dvImpClient
        '
        Me.dvImpClient.DataSet = Me.DSImportClient
        Me.dvImpClient.Sort = "pos"
        Me.dvImpClient.TableName = ""
        Me.dvImpClient.TableViewName = "CTImportClient"
        '
        'dvPays
        '
        Me.dvPays.DataSet = Me.DSImportClient
        Me.dvPays.Sort = "nom"
        Me.dvPays.TableName = ""
        Me.dvPays.TableViewName = "Pays"
        '
        'dvModeReglClient
        '
        Me.dvModeReglClient.DataSet = Me.DSImportClient
        Me.dvModeReglClient.Sort = "nom"
        Me.dvModeReglClient.TableName = ""
        Me.dvModeReglClient.TableViewName = "ModeReglClient"
        '
        'cImportClient
        '
        Me.Name = "cImportClient"
        CType(Me.DSImportClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvImpClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvPays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvModeReglClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
