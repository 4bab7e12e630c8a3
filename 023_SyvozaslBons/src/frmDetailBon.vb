' Shows one bon in a modal dialog. ShowDialog stores the bon id and the print mode before the base
' dialog opens. InitializeDialog then reads the header through the overridable LoadBon and titles
' the window from typeBonText and the number, and PostInitializeDialog starts the base search from
' which subclasses fill the grid. FillFromSql copies a query into the grid column by column and
' adds up its qte column. Once the window is shown, the print mode can print the grid and then
' close the window.
Imports C1.Win.C1Input

''' <summary>
''' Détail d'un bon : en-tête (expéditeur, destinataire, date, numéro) et lignes dans la grille.
''' Les sous-classes lisent le bon (LoadBon) et ses lignes (FillGrid).
''' </summary>
Public Class frmDetailBon
    Inherits frmBaseGrid

    ''' <summary>
    ''' Holds the number label and box; the other header labels sit directly on szDialog.
    ''' </summary>
    Protected Friend WithEvents gbInfo As New GroupBox With {.Name = "gbInfo", .Text = "Bon", .Location = New Point(8, 4), .Size = New Size(624, 64), .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected Friend WithEvents lblTSource As New Label With {.Name = "lblTSource", .Text = "Expéditeur", .Location = New Point(8, 18), .AutoSize = True}
    Protected Friend WithEvents lblSource As New C1Label With {.Name = "lblSource", .Location = New Point(100, 18), .Size = New Size(180, 20)}
    Protected Friend WithEvents lblTDest As New Label With {.Name = "lblTDest", .Text = "Destinataire", .Location = New Point(8, 40), .AutoSize = True}
    Protected Friend WithEvents lblDest As New C1Label With {.Name = "lblDest", .Location = New Point(100, 40), .Size = New Size(180, 20)}
    Protected Friend WithEvents lblTDate As New Label With {.Name = "lblTDate", .Text = "Date", .Location = New Point(290, 18), .AutoSize = True}
    Protected Friend WithEvents lblDate As New C1Label With {.Name = "lblDate", .Location = New Point(350, 18), .Width = 100}
    Protected Friend WithEvents lblNum As New Label With {.Name = "lblNum", .Text = "Numéro", .Location = New Point(290, 40), .AutoSize = True}
    ''' <summary>
    ''' Disabled by default; a subclass enables it when the bon may still be numbered by hand.
    ''' </summary>
    Protected Friend WithEvents tbNum As New C1TextBox With {.Name = "tbNum", .Location = New Point(350, 36), .Width = 100, .Enabled = False}
    ''' <summary>
    ''' Closes the dialog with OK by default; a subclass can set DialogResult None to close only
    ''' after its own checks.
    ''' </summary>
    Protected Friend WithEvents btOK As New Button With {.Name = "btOK", .Text = "Valider", .Location = New Point(314, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.OK}

    Protected idBon As Integer
    Protected idSource As Integer
    Protected idDest As Integer
    Protected modeDeBon As ModeBon
    Protected typeBonText As String = "Bon"
    ''' <summary>
    ''' Filled by subclasses when the grid is first loaded.
    ''' </summary>
    Protected initialTotal As Double
    ''' <summary>
    ''' Adds up the qte column of each row that FillFromSql loads.
    ''' </summary>
    Protected initialQtt As Integer
    ''' <summary>
    ''' Must be set through SetReadOnlyMode before ShowDialog, because LoadBon reads it while the
    ''' dialog opens.
    ''' </summary>
    Protected ReadOnlyMode As Boolean
    Private printMode As AutoPrintMode

    Public Sub New()
        Name = "frmDetailBon"
        gbInfo.Controls.AddRange(New Control() {lblNum, tbNum})
        szDialog.Controls.AddRange(New Control() {lblTSource, lblSource, lblTDest, lblDest, lblTDate, lblDate, gbInfo, btOK})
        ' Moves the result group below the header controls.
        gbResult.Top = 72
        gbResult.Height = 304
    End Sub

    Public Overloads Function ShowDialog(ByVal idBon As Integer) As DialogResult
        ' Opens the bon without printing it automatically.
        Return ShowDialog(idBon, AutoPrintMode.None)
    End Function

    ''' <summary>Ouvre le bon idBon ; Auto l'imprime à l'ouverture, PrintOnly l'imprime et referme la fenêtre.</summary>
    Public Overloads Function ShowDialog(ByVal idBon As Integer, ByVal printMode As AutoPrintMode) As DialogResult
        ' Both values are stored before the base ShowDialog, because loading and the Shown handler
        ' read them.
        Me.idBon = idBon
        Me.printMode = printMode
        Return MyBase.ShowDialog()
    End Function

    Public Sub SetReadOnlyMode()
        ReadOnlyMode = True
    End Sub

    Protected Overrides Sub InitializeDialog()
        LoadBon()
        ' For example "Livraison fournisseur N°125", or "Bon N°" when LoadBon does not set a type
        ' and the number is empty.
        Text = typeBonText & " N°" & tbNum.Text
    End Sub

    ''' <summary>En-tête du bon dans les contrôles ; idSource et idDest.</summary>
    Protected Overridable Sub LoadBon()
    End Sub

    Protected Overrides Sub PostInitializeDialog()
        ProcessStartSearch()
    End Sub

    Private Sub frmDetailBon_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Runs once the window is visible, so printing uses the grid that has already been filled;
        ' PrintOnly closes it right after.
        If printMode = AutoPrintMode.None Then Return
        ProcessPrintGrid()
        If printMode = AutoPrintMode.PrintOnly Then Close()
    End Sub

    Protected Overrides Sub PrepareHeaders()
        ' Writes three header lines in the form "<label> : <value>". Subclasses that relabel
        ' lblTSource and lblTDest, such as for internal bons, print those labels.
        headerTable = cp.PrepareHeaderTable()
        headerTable.Cells(0, 0).Text = lblTSource.Text & " : " & lblSource.Text
        headerTable.Cells(1, 0).Text = lblTDest.Text & " : " & lblDest.Text
        headerTable.Cells(2, 0).Text = "Date : " & lblDate.Text
    End Sub

    ''' <summary>Lignes de la requête sql dans la grille, colonne par colonne.</summary>
    Protected Function FillFromSql(ByVal sql As String) As Integer
        ' idBon is passed as @p0, so every query must filter on that parameter.
        Dim t As DataTable = LoadTable(sql, idBon)
        For Each dr As DataRow In t.Rows
            Dim row As Row = fgResult.Rows.Add()
            ' Query column c goes to grid column c, so the SELECT order must match colList.
            For c As Integer = 0 To t.Columns.Count - 1
                row(c) = dr(c)
            Next
            ' Each query must return a column aliased qte.
            initialQtt += CInt(dr("qte"))
        Next
        Return t.Rows.Count
    End Function
End Class
