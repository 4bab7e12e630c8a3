' A search form that lists a client's bons over a date range, shows a balance taken from the
' grid's total row, and deletes the checked rows through a stored procedure. Subclasses set
' typeBon, the balance columns and colIsFact, and must override WriteDeleteLog. A search runs
' PreProcessSearch and then ComputeTotal, which fills lblSolde. The delete button or F2 calls
' ProcessDeleteBon, which filters out invoiced rows, asks for confirmation, deletes row by row and
' then searches again. PrepareHeaders clears infoTable and PostPrintGrid then appends it, so the
' balance appears once per print.
Imports System
Imports Syvoza.slBase
Imports Syvoza.slBase.Utils
Imports Syvoza.slBase.dfltsql
Imports System.Windows.Forms
Imports Syvoza.slBaseGrid
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBase.defs
Imports C1.C1Preview

Public Class frmRechBonClient
    Inherits slBaseGrid.frmBaseRech

    ''' <summary>
    ''' Chooses the stored procedure used by ProcessDeleteBon; any other type makes a delete throw.
    ''' </summary>
    Protected typeBon As slBase.TypeBon
    Protected idClient As Integer
    ''' <summary>
    ''' -1 hides the balance panel and skips the balance; when set, soldeColMoins must be set too,
    ''' because ComputeTotal reads both.
    ''' </summary>
    Protected soldeColPlus As Integer = -1
    Protected soldeColMoins As Integer = -1
    Protected modeSaisie As Boolean   '---> lancé directement en saisie
    Protected colIsFact As Integer = -1 '--> index de la colonne montrant pour la ligne, 
    '                                           si oui ou non le bon est facturé
    Protected infoTable As RenderTable
    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()
    Public Sub New()
        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        canSaveRequest = False
        ' Needed because ComputeTotal reads the balance from totalRow.
        hasTotalRow = True
        elemSel.Selector = slCommun.defs.gClientSelector
    End Sub
    Protected Overrides Sub LoadDialog()
        elemSel.Title = "Clients"
        MyBase.LoadDialog()
    End Sub
    Public Overridable Sub SetModeSaisie() '--> Pour indiquer une création directe d'un bon
        modeSaisie = True
        btDelete.Visible = False

    End Sub
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        lblSolde.Value = 0
        ' Without a balance column the panel is hidden and undocked, so it takes no space.
        If soldeColPlus = -1 Then
            pnlSolde.Visible = False
            pnlSolde.Dock = DockStyle.None
        End If
        Return MyBase.ShowDialog()
    End Function
    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        btDelete.Enabled = enabled
    End Sub
    Protected Overrides Function PreProcessSearch() As Boolean
        ' Saves the chosen dates and clears the old balance before the base search runs.
        ucDateSel.Store()
        lblSolde.Value = 0
        Return True
    End Function
    Protected Overrides Sub ComputeTotal(ByVal clearGrid As Boolean)
        MyBase.ComputeTotal(clearGrid)
        If soldeColPlus <> -1 Then
            ' Example: a total of 1500 in the plus column and 1200 in the minus column gives a
            ' balance of 300.
            lblSolde.Value = CDbl(fgResult(totalRow, soldeColPlus)) - CDbl(fgResult(totalRow, soldeColMoins))
        End If
    End Sub
    ''' <summary>
    ''' Subclasses must override this. It runs inside the delete Try, so an exception here counts
    ''' the row as failed even after cmd.Exec has run.
    ''' </summary>
    Protected Overridable Sub WriteDeleteLog(ByVal row As Integer)
        Throw New slBase.Utils.SyvozaException("WriteDeleteLog doit être défini dans la classe de base")
    End Sub
    Protected Overridable Sub ProcessDeleteBon()
        tr.TraceFunctionEntry(False)
        Dim count As Integer = 0
        Dim errCount As Integer = 0
        Dim r As Integer
        ' CheckFact unchecks invoiced rows before the count, so they are neither confirmed nor
        ' deleted.
        If colIsFact <> -1 Then
            If Not CheckFact() Then
                Return
            End If
        End If
        Dim proc As String
        Dim promptText As String
        Select Case typeBon
            Case TypeBon.BL, TypeBon.BLClient
                proc = "DeleteBL"
            Case TypeBon.BC, TypeBon.bcClient
                proc = "DeleteBC"
            Case TypeBon.FACTURE
                proc = "DeleteFacture"
            Case Else
                Throw New slBase.Utils.SyvozaException("Le type de bon " & typeBon & " ne supporte pas l'effacement.")
        End Select
        ' Column 0 holds the selection check box.
        For r = firstDataRow To lastDataRow
            If fgResult(r, 0) Then
                count += 1
            End If
        Next
        If count = 0 Then Return
        If count = 1 Then
            promptText = "Voulez-vous réellement supprimer la pièce selectionnée ?"
        Else
            promptText = "Voulez-vous réellement supprimer les " & count & " pièces selectionnées ?"
        End If
        If SyvozaMessage.Show(promptText, "Confirmation d'effacement", slBase.SyvozaMessageBoxButtons.YesNo, _
                             MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Return
        End If
        ' One command is reused for every row; only idBon, read from column 2, changes.
        Using cmd As New cProcExec(proc)
            cmd.AddParam("idBon", 0)
            For r = firstDataRow To lastDataRow
                If fgResult(r, 0) Then
                    cmd.ChangeParamValue("idBon", CInt(fgResult(r, 2)))
                    Try
                        ' The row is unchecked first and re-checked in Catch, so afterwards only
                        ' the failed rows stay checked.
                        fgResult(r, 0) = False
                        cmd.Exec()
                        WriteDeleteLog(r)
                    Catch ex As Exception
                        tr.TraceMsg(String.Format("Erreur d'effacement bon {0}: {1}", _
                                                  CInt(fgResult(r, 2)), ex.Message), _
                                    TraceLevel.Verbose)
                        fgResult(r, 0) = True
                        errCount += 1
                    End Try
                End If
            Next
        End Using
        If errCount <> 0 Then
            Dim sb As New System.Text.StringBuilder
            ' Failed rows are named by the text in column 1.
            For r = firstDataRow To lastDataRow
                If fgResult(r, 0) Then
                    sb.Append(CStr(fgResult(r, 1)) & "; ")
                End If
            Next
            ' A nonzero errCount means at least one row stayed checked, so there is a trailing ";
            ' " to remove.
            sb.Length -= 2
            SyvozaMessage.Show(String.Format("L'effacement de {0} bon(s) a échoué:{1}{2}", _
                                             errCount, vbCrLf, sb), "Erreur d'effacement", _
                               slBase.SyvozaMessageBoxButtons.OK, _
                               MessageBoxIcon.Hand)

        End If
        ' Searches again so that deleted rows leave the grid.
        ProcessStartSearch()
        tr.TraceFunctionExit()
    End Sub
    ''' <summary>
    ''' Unchecks every selected row flagged in colIsFact and returns False only if the user then
    ''' declines. Example: three rows checked, one invoiced: that one is unchecked, the message
    ''' reports 1, and Yes goes on with two rows.
    ''' </summary>
    Private Function CheckFact() As Boolean
        Dim r As Integer
        Dim count As Integer = 0
        For r = firstDataRow To lastDataRow
            If CBool(fgResult(r, 0)) And CBool(fgResult(r, colIsFact)) Then
                fgResult(r, 0) = False
                count += 1
            End If
        Next
        If count <> 0 Then
            If SyvozaMessage.Show(String.Format("Il est impossible de supprimer le(s) {0} bon(s) facturé(s) sélectionné(s).", count), _
                                  "Voulez-vous continuer l'opération sur les bons non facturés ?", "Attention", SyvozaMessageBoxButtons.YesNo, _
                                  MessageBoxIcon.Question) _
                = Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If
        Return True
    End Function
    Protected Overrides Sub PrepareHeaders()
        Dim rowCount As Integer
        headerTable = cp.PrepareHeaderTable
        rowCount = headerTable.Rows.Count
        ' Adds the client line and the date range line below the rows that PrepareHeaderTable
        ' already holds.
        headerTable.Cells(rowCount, 0).Text = "Clients: " & slCommun.defs.gClientSelector.Title
        rowCount += 1
        headerTable.Cells(rowCount, 0).Text = "Plage de date: " & _
            ucDateSel.StartDateStr & " au " & ucDateSel.EndDateStr
        infoTable = Nothing
    End Sub
    Protected Overrides Sub PostPrintGrid()
        If soldeColPlus <> -1 Then
            If infoTable Is Nothing Then
                infoTable = cp.PrepareHeaderTable()
            End If
            ' Writes to the row index equal to the current row count, which adds the balance as a
            ' new last row.
            infoTable.Cells(infoTable.Rows.Count, 0).Text = "Solde: " & lblSolde.Text
        End If
        If Not infoTable Is Nothing Then
            cp.NewLine()
            cp.AddElement(infoTable)
        End If
        MyBase.PostPrintGrid()
    End Sub
    Protected Overrides Sub OnElemChanged()
        ' Keeps the single selected client's id.
        idClient = elemSel.MonoSelectionId
        MyBase.OnElemChanged()
    End Sub

    Private Sub ucDateSel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucDateSel.ValueChanged
        ' Changing the dates disables the actions until a new search is run.
        EnableActionButtons(False)
    End Sub
    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        ProcessDeleteBon()
    End Sub
    Private Sub frmRechBon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' F2 deletes only while the button is usable; in entry mode SetModeSaisie hides it, which
        ' also turns the shortcut off.
        If e.KeyCode = Keys.F2 AndAlso btDelete.Enabled AndAlso btDelete.Visible Then
            ProcessDeleteBon()
            e.Handled = True
        End If
    End Sub
End Class
