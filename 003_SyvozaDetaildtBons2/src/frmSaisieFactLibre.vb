' Entry form for free invoices, free credit notes and transfer invoices, whose lines are typed
' straight into a grid. ShowDialog fits a client or store selector to the type and sets up row 1
' as a read-only total row, which ComputeTotal refreshes after every edit. The OK button and F8
' both run ValidateBon. Inside one transaction it shows the closing dialog, then inserts a BL
' record and one BL line per grid row through stored procedures. It commits at the end, or rolls
' back on cancel or error.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect

Public Class frmSaisieFactLibre

    ''' <summary>
    ''' Grid column indexes: label 0, qtt 1, PU 2, PT 3.
    ''' </summary>
    Private Enum coldef
        label
        qtt
        PU
        PT
    End Enum

    Private typeBon As slBase.TypeFact
    Private typeBonText As String
    Private m_IdFact As Integer

    Public Property IdFact() As Integer
        Get
            Return m_IdFact
        End Get
        Set(ByVal Value As Integer)
            m_IdFact = Value
        End Set
    End Property

    ''' <summary>
    ''' The current selector is removed, and its replacement is built from it. The replacement is
    ''' added back before InitSelectionMode is called.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal type As slBase.TypeFact) As System.Windows.Forms.DialogResult
        typeBon = type

        Me.Controls.Remove(Me.elemSel)
        Select Case typeBon
            Case slBase.TypeFact.FactureLibre
                typeBonText = "facture libre"
                elemSel = New ucClientSel(Me.elemSel)
            Case slBase.TypeFact.AvoirLibre
                typeBonText = "avoir libre"
                elemSel = New ucClientSel(Me.elemSel)
            Case slBase.TypeFact.BonTransfertFact
                elemSel = New ucMagSel(Me.elemSel)
            Case slBase.TypeFact.BonTransfertFactAvoir
                elemSel = New ucMagSel(Me.elemSel)
        End Select
        Me.Controls.Add(Me.elemSel)
        Me.elemSel.InitSelectionMode()

        Me.Text = "Saisie " & typeBonText

        Me.dtpDate.Value = Now


        ComputeTotal()

        ' Row 0 is the header and row 1 is the locked total row; entered lines start at row 2.
        fgSaisie.Rows.Count = 2
        fgSaisie(1, 0) = "Total"
        fgSaisie.Rows(1).AllowEditing = False

        slCommun.Utils.AdjustGridOnCol(fgSaisie, 0)

        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub SetVisualStyle()
        MyBase.SetVisualStyle()

        slCommun.Utils.SetGridVisualStyle(fgSaisie)

        fgSaisie.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Heavy
        With fgSaisie.Styles.Focus
            .BackColor = Color.White
            .ForeColor = Color.Black
        End With
    End Sub

    ''' <summary>
    ''' Sums qtt and PT into the total row. PU there is the average unit price: a PT of 50 over a
    ''' qtt of 4 gives 12.5. A zero quantity gives 0 instead of dividing by zero.
    ''' </summary>
    Private Sub ComputeTotal()
        fgSaisie.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, coldef.qtt, "Total")
        fgSaisie.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, coldef.PT, "Total")
        If CInt(fgSaisie(1, coldef.qtt)) <> 0 Then
            fgSaisie(1, coldef.PU) = CDbl(fgSaisie(1, coldef.PT)) / CInt(fgSaisie(1, coldef.qtt))
        Else
            fgSaisie(1, coldef.PU) = 0
        End If
    End Sub

    Private Function ValidateBon() As Boolean
        ' ajout de la ligne de BL
        ' ajout du pied de facture
        Dim i As Integer
        Dim montantTTC As Double
        Dim quantite As Integer
        Dim idBL As Integer

        ' With header, total and the last row counted, a count of 3 means there is no detail line.
        If fgSaisie.Rows.Count = 3 Then
            SyvozaMessage.Show("La pièce doit avoir au moins une ligne de détails", "Erreur de saisie")
            Return False
        End If

        Dim numBon As String

        ' The last row is excluded, and only the label column is checked for being empty.
        For i = 2 To fgSaisie.Rows.Count - 2
            If CType(fgSaisie(i, 0), String) Is Nothing Then
                SyvozaMessage.Show("Les lignes de la grille doivent être saisies entièrement", "Erreur de saisie")
                Return False
            End If
        Next

        Try
            montantTTC = CDbl(fgSaisie(1, coldef.PT))
            quantite = CInt(fgSaisie(1, coldef.qtt))

            ' From here on, cancelling the dialog rolls back and returns False. Any exception
            ' rolls back and is rethrown wrapped in a SyvozaException.
            slConnect.defs.gTxMgr.StartTransaction()
            Dim frm As New frmFinSaisieFact
            Try
                frm.AllowChangeRemise()
                slCommun.Utils.InitHashTVA()
                ' The whole amount is booked under key 0, multiplied by the first key of the
                ' freshly initialised table.
                slCommun.defs.TVATable(0) = montantTTC * CDbl(CType(slCommun.defs.TVATable.Keys, ArrayList)(0))
                ' The number comes from the transfer numbering of the current depot.
                numBon = CStr(slCommun.Utils.CalculateNumBon(TypeNumerotationBon.cBonTransfert, slCommun.defs.gGlobalOptions.IdDepot))
                If frm.ShowDialog(numBon, typeBon, montantTTC, 0, CType(dtpDate.Value, Date).ToShortDateString, quantite) = DialogResult.OK Then
                    Me.IdFact = frm.idFact
                    slCommun.Utils.LogOperation(Me.elemSel.MonoSelectionId, String.Format("Création {0} N°{1} ({2})", Me.typeBonText, numBon, Me.elemSel.MonoSelectionName), montantTTC, quantite, TypeOperation.cSaisieFact, Me.IdFact, False, False)
                Else
                    slConnect.defs.gTxMgr.RollbackTransaction()
                    Return False
                End If
            Finally
                ' Runs even on the early Return, so the dialog is disposed on every path.
                If Not frm Is Nothing Then frm.Dispose()

            End Try

            ' insertion du BL
            Using cmd As New cProcExec("AddBL")
                ' The BL is marked as pointed, linked to the new invoice and numbered "F_" plus
                ' the bon number. Its new id comes back through the output parameter id.
                cmd.AddParam("type", TypeBonLivraison.cBLLibre)
                cmd.AddParam("idMag", slCommun.defs.gGlobalOptions.IdDepot)
                cmd.AddParam("idFourn", Me.elemSel.MonoSelectionId)
                cmd.AddParam("numero", "F_" & numBon)
                cmd.AddParam("dateLivr", CType(dtpDate.Value, Date).ToShortDateString)
                cmd.AddParam("pointe", True)
                cmd.AddParam("idFact", Me.IdFact)
                cmd.AddParam("totAtypique", 0)
                cmd.AddParam("remise", 0D)
                cmd.AddParam("comRetro", 1D)
                cmd.AddParam("obs", "")
                cmd.AddParam("id", 0, ParameterDirection.Output)
                cmd.Exec()
                idBL = cmd.IntParamValue("id")
            End Using

            ' One command serves every line: its parameters are declared once with placeholder
            ' values (libelle limited to 50), then changed and executed for each row from 2 to
            ' Count-2.
            Using cmd As New cProcExec("AddLigneBLLibre")
                cmd.AddParam("idLivr", idBL)
                cmd.AddParam("libelle", "", 50, ParameterDirection.Input)
                cmd.AddParam("qte", 0)
                cmd.AddParam("prix", 0D)
                For i = 2 To _
                    fgSaisie.Rows.Count - 2
                    cmd.ChangeParamValue("libelle", CStr(fgSaisie(i, coldef.label)))
                    cmd.ChangeParamValue("qte", CInt(fgSaisie(i, coldef.qtt)))
                    cmd.ChangeParamValue("prix", CDbl(fgSaisie(i, coldef.PU)))
                    cmd.Exec()
                Next
            End Using

            slConnect.defs.gTxMgr.CommitTransaction()

            ' Setting OK after the commit closes the modal form with a success result.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Return True

        Catch ex As Exception
            slConnect.defs.gTxMgr.RollbackTransaction()
            Throw New slBase.Utils.SyvozaException("Erreur de sauvegarde du bon", ex)
        End Try
    End Function

    Private Sub btOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOk.Click

        ' Resetting to None cancels any close the button would cause, so the user can correct the
        ' entry.
        If Not ValidateBon() Then
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub frmSaisieTVA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F8
                If Not ValidateBon() Then
                    Me.DialogResult = DialogResult.None
                End If
                ' Handled stops the key from also reaching the focused control.
                e.Handled = True
        End Select

    End Sub


    Private Sub fgSaisie_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgSaisie.AfterEdit
        ' An edit of the quantity or the unit price recomputes the line total.
        If e.Col = coldef.qtt OrElse e.Col = coldef.PU Then
            fgSaisie(e.Row, coldef.PT) = CInt(fgSaisie(e.Row, coldef.qtt)) * CDbl(fgSaisie(e.Row, coldef.PU))
        End If
        ' The totals are then refreshed and the columns resized to the new contents.
        ComputeTotal()
        Me.fgSaisie.AutoSizeCols()
        slCommun.Utils.AdjustGridOnCol(fgSaisie, 0)

    End Sub

    Private Sub fgSaisie_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgSaisie.RowColChange
        ' Moves the cursor off the read-only total row whenever there is a row below it.
        If fgSaisie.Row = 1 AndAlso fgSaisie.Rows.Count > 2 Then
            fgSaisie.Row = 2
        End If

    End Sub
End Class
