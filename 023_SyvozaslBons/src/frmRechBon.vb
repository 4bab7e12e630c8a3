' Base search over vouchers for a period, the shops from the global shop selector and one partner
' or all of them, with a grid, a solde and deletion of checked rows. Subclasses set colList,
' soldeColPlus, deleteProc, fournMagType and modeBon in their constructors and override FillGrid.
' Their FillGrid calls BuildFilter for a WHERE fragment plus its parameters, then FillFromQuery to
' load the rows. PostFillGrid then sums one column into the solde, and the delete button removes
' checked rows in one transaction before searching again. Across subclasses, column 0 is the
' checkbox, column 1 the voucher id and column 2 its number.
Imports C1.Win.C1Input

''' <summary>
''' Recherche de bons sur une période, pour les magasins choisis et un fournisseur (ou tous) : grille
''' avec une case de sélection (colonne 0) et l'identifiant (colonne 1), solde, suppression des bons cochés.
''' </summary>
Public Class frmRechBon
    Inherits frmBaseRech

    Protected Friend WithEvents gbFilter As New GroupBox With {.Name = "gbFilter", .Text = "Critères", .Location = New Point(8, 36), .Size = New Size(624, 92), .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected Friend WithEvents ucDateSel As New ucDateRange With {.Name = "ucDateSel", .Location = New Point(8, 16)}
    Protected Friend WithEvents Label1 As New Label With {.Name = "Label1", .Text = "Fournisseur", .Location = New Point(170, 18), .AutoSize = True}
    Protected Friend WithEvents rbAllFournMag As New RadioButton With {.Name = "rbAllFournMag", .Text = "Tous", .Location = New Point(170, 38), .AutoSize = True, .Checked = True}
    ''' <summary>
    ''' This radio button has no text and sits beside cbFournMag. Picking a partner in the combo
    ''' checks it.
    ''' </summary>
    Protected Friend WithEvents rbFournMag As New RadioButton With {.Name = "rbFournMag", .Location = New Point(170, 66), .Size = New Size(16, 20)}
    Protected Friend WithEvents cbFournMag As New ComboBox With {.Name = "cbFournMag", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(190, 64), .Width = 190}
    Protected Friend WithEvents pnlSolde As New Panel With {.Name = "pnlSolde", .Location = New Point(100, 384), .Size = New Size(200, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents lblSolde As New C1Label With {.Name = "lblSolde", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
    Protected Friend WithEvents btDelete As New Button With {.Name = "btDelete", .Text = "Supprimer", .Location = New Point(314, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .Enabled = False}

    Protected typeBon As TypeBon
    Protected modeBon As ModeBon
    Protected idMag As Integer = -1
    ''' <summary>
    ''' PreProcessSearch sets this to the chosen partner id, or -1 when Tous is checked or nothing
    ''' is selected.
    ''' </summary>
    Protected idDest As Integer = -1
    ''' <summary>Colonne sommée dans le solde (-1 : pas de solde).</summary>
    Protected soldeColPlus As Integer = -1
    ''' <summary>Type des fournisseurs proposés (1) ou des magasins (2) dans cbFournMag ; les bons internes proposent les magasins.</summary>
    Protected fournMagType As Integer = FournType.Fournisseur
    ''' <summary>Procédure qui supprime un bon (paramètre @idBon).</summary>
    Protected deleteProc As String
    Protected modeSaisie As Boolean

    Public Sub New()
        Name = "frmRechBon"
        gbFilter.Controls.AddRange(New Control() {ucDateSel, rbAllFournMag, rbFournMag, cbFournMag})
        ' Label1 reste dans pnlSolde, où frmRechFAInterne (dtBons2) le cherche ; les recherches de commandes, de bons et de factures fournisseur le mettent dans gbFilter.
        pnlSolde.Controls.AddRange(New Control() {Label1, lblSolde})
        szDialog.Controls.AddRange(New Control() {gbFilter, pnlSolde, btDelete})
        gbResult.Location = New Point(8, 132)
        gbResult.Size = New Size(624, 244)
        ClientSize = New Size(720, 520)
        ' Editing is allowed so the checkbox column can be ticked. The total row sums the columns
        ' that subclasses flag with COL_TOTAL.
        fgAllowEdit = True
        hasTotalRow = True
        totalLabelCol = 2
    End Sub

    Protected Overrides Sub InitializeDialog()
        ' BuildFilter reads gMagSelector directly, so the shop filter always matches the selector
        ' shown here.
        elemSel.Selector = gMagSelector
        cbFournMag.DisplayMember = "nom"
        cbFournMag.ValueMember = "id"
        ' For internal searches the combo always lists shops; otherwise it lists the fournMagType
        ' type. The id 0 row is left out. Because this runs in InitializeDialog, fournMagType and
        ' modeBon must already be set by the constructor.
        cbFournMag.DataSource = LoadTable("SELECT id, raison_sociale AS nom FROM FournMag WHERE type = @p0 AND id <> 0 ORDER BY raison_sociale", If(modeBon = ModeBon.Interne, CInt(FournType.Magasin), fournMagType))
    End Sub

    Protected Overrides Function PreProcessSearch() As Boolean
        ucDateSel.Store()
        ' A partner counts only when the radio button is checked and the combo has a value;
        ' otherwise the result is -1.
        idDest = If(rbFournMag.Checked AndAlso cbFournMag.SelectedValue IsNot Nothing, CInt(cbFournMag.SelectedValue), -1)
        Return MyBase.PreProcessSearch()
    End Function

    Private Sub cbFournMag_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbFournMag.SelectedIndexChanged
        ' Binding DataSource raises SelectedIndexChanged while the form initializes. Without this
        ' guard, the first partner would be forced as the filter before the user chooses.
        If Not initializingForm Then rbFournMag.Checked = True
    End Sub

    ''' <summary>Condition de la période, des magasins (colMag) et du fournisseur choisi (colFourn) ; args reçoit les valeurs.</summary>
    Protected Function BuildFilter(ByVal colDate As String, ByVal colMag As String, ByVal colFourn As String, ByVal args As List(Of Object)) As String
        ' Parameter numbers continue from args.Count, so values the caller added earlier keep
        ' their places. For example, with one value already in args this gives "col >= @p1 AND col
        ' < @p2".
        Dim f As String = String.Format("{0} >= @p{1} AND {0} < @p{2}", colDate, args.Count, args.Count + 1)
        args.Add(ucDateSel.StartDate.Date)
        ' The upper bound is midnight of the day after EndDate, used with a strict <. This keeps
        ' the whole last day even for dates that carry a time.
        args.Add(ucDateSel.EndDate.Date.AddDays(1))
        ' When there is no selector or it returns an empty filter, no shop restriction is added.
        Dim mags As String = If(gMagSelector Is Nothing, "", gMagSelector.BuildElemFilter(colMag))
        If mags <> "" Then f &= " AND " & mags
        If rbFournMag.Checked AndAlso cbFournMag.SelectedValue IsNot Nothing Then
            ' The partner equality is added only when rbFournMag is checked and a partner is
            ' selected, matching the idDest rule in PreProcessSearch.
            f &= String.Format(" AND {0} = @p{1}", colFourn, args.Count)
            args.Add(CInt(cbFournMag.SelectedValue))
        End If
        Return f
    End Function

    ''' <summary>Une ligne de grille par ligne de la requête : case à cocher, puis les colonnes.</summary>
    Protected Function FillFromQuery(ByVal sql As String, ByVal args As List(Of Object)) As Integer
        BeginDatabaseSearch()
        Dim t As DataTable = LoadTable(sql, args.ToArray())
        For Each dr As DataRow In t.Rows
            Dim row As Row = fgResult.Rows.Add()
            ' The checkbox starts unchecked, and each query column shifts one place right, so the
            ' first selected column, the id, lands in hidden column 1.
            row(0) = False
            For c As Integer = 0 To t.Columns.Count - 1
                row(c + 1) = dr(c)
            Next
        Next
        EndDatabaseSearch()
        ' The return value is the number of vouchers loaded, not the number of grid rows.
        Return t.Rows.Count
    End Function

    Protected Overrides Sub PostFillGrid()
        ' A negative soldeColPlus means no solde, and lblSolde is left unchanged.
        If soldeColPlus < 0 Then Return
        Dim s As Double
        For r As Integer = firstDataRow To lastDataRow
            ' Cells that are not numeric, such as empty values from NULL sums, are skipped rather
            ' than raising an error.
            If IsNumeric(fgResult(r, soldeColPlus)) Then s += CDbl(fgResult(r, soldeColPlus))
        Next
        ' Value keeps the raw sum, and Text shows it with two decimals in the current culture.
        lblSolde.Value = s
        lblSolde.Text = "Solde : " & s.ToString("N2")
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        ' Deleting needs the action buttons enabled, a delete procedure set by the subclass and a
        ' search that is not in entry mode.
        btDelete.Enabled = enabled AndAlso deleteProc IsNot Nothing AndAlso Not modeSaisie
    End Sub

    ''' <summary>Journal de la suppression du bon de la ligne row (avant la suppression : le magasin du bon).</summary>
    Protected Overridable Sub WriteDeleteLog(ByVal row As Integer)
        ' The voucher's shop is read before the deletion removes the row. A voucher not found logs
        ' under shop 0, with zero amount and zero quantity.
        Dim mag As Object = ExecScalar(If(deleteProc = "DeleteBC", "SELECT idMag FROM Commande WHERE id = @p0", "SELECT idMag FROM Livraison WHERE id = @p0"), CInt(fgResult(row, 1)))
        AddLog(CInt(If(mag, 0)), String.Format("Suppression {0} N°{1}", Text, fgResult(row, 2)), 0, 0, TypeOperation.suppression, CInt(fgResult(row, 1)))
    End Sub

    ''' <summary>Supprime les bons cochés, après confirmation.</summary>
    Private Sub btDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btDelete.Click
        ' Column 0 holds the checkboxes that HasSelection and CountSelection test.
        If Not HasSelection(0) Then
            SyvozaMessage.Show("Cochez les bons à supprimer.", Text)
            Return
        End If
        If SyvozaMessage.Show(String.Format("Supprimer les {0} bon(s) coché(s) ?", CountSelection(0)), Text, SyvozaMessageBoxButtons.YesNo) <> DialogResult.Yes Then Return
        ' All deletions and their log entries share one transaction, so a failure on any voucher
        ' rolls back every deletion in the batch.
        gTxMgr.StartTransaction()
        Try
            For r As Integer = firstDataRow To lastDataRow
                If CBool(fgResult(r, 0)) Then
                    ' The log entry is written first, because WriteDeleteLog looks up the
                    ' voucher's shop, which must still exist.
                    WriteDeleteLog(r)
                    DeleteBon(deleteProc, CInt(fgResult(r, 1)))
                End If
            Next
            gTxMgr.CommitTransaction()
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            SyvozaMessage.Show("La suppression a échoué.", ex.Message, Text, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The search is rerun after both success and failure, so the grid always matches the
        ' database.
        ProcessStartSearch()
    End Sub
End Class
