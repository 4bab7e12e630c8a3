Partial Class cImportStock
    Inherits cBaseImport
#Region "Destructeur"
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        '
        'cImportStock
        '
        Me.Name = "cImportStock"

    End Sub

#End Region
End Class
