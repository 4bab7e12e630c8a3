''' <summary>
''' Session de caisse d'un magasin à une date : ses chiffres (cCaisseInfo) et ses lignes de règlement,
''' dont le mode et le montant se corrigent dans la grille puis s'enregistrent ; OK si une ligne l'a été.
''' </summary>
Public Class frmCaisseEdit
    Inherits frmBaseGrid

    ''' <summary>
    ''' Bold heading; FillGrid writes the window title into it, followed by whether the caisse is
    ''' closed or still open.
    ''' </summary>
    Protected Friend WithEvents lblCaisse As New Label With {.Name = "lblCaisse", .Location = New Point(8, 8), .Size = New Size(624, 16), .Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)}
    Protected Friend WithEvents lblInfo As New Label With {.Name = "lblInfo", .Location = New Point(8, 28), .Size = New Size(624, 16)}
    Protected Friend WithEvents btSave As New Button With {.Name = "btSave", .Text = "Enregistrer", .Location = New Point(395, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}

    ''' <summary>
    ''' Column order of colList. oldMode and oldMontant are hidden copies of the values as they were
    ''' loaded, and SaveChanges compares against them to find the edited lines.
    ''' </summary>
    Private Enum colDef
        id
        idTicket
        mode
        montant
        oldMode
        oldMontant
    End Enum

    ''' <summary>
    ''' ShowDialog sets this before the base dialog opens, so FillGrid and SaveChanges always work
    ''' on the caisse that was found.
    ''' </summary>
    Private idCaisse As Integer
    ''' <summary>
    ''' Only ever set to True. Once any save has written a line, the dialog returns OK even if the
    ''' user then closes it with Cancel.
    ''' </summary>
    Private saved As Boolean
    ''' <summary>
    ''' Loaded once in InitializeDialog. It supplies the names for the mode combo and maps a chosen
    ''' name back to its id in SaveChanges.
    ''' </summary>
    Private modes As DataTable

    Public Sub New()
        Name = "frmCaisseEdit"
        szDialog.Controls.AddRange(New Control() {lblCaisse, lblInfo, btSave})
        gbResult.Location = New Point(8, 52)
        gbResult.Size = New Size(624, 324)
        Text = "Caisse"
        fgAllowEdit = True
        hasTotalRow = True
        totalLabelCol = 1
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Ticket", cGridColDesc.gridColType.Int),
            New cGridColDesc("Mode de règlement", cGridColDesc.gridColType.Text, COL_EDITABLE),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTEDIT),
            New cGridColDesc("", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("", cGridColDesc.gridColType.Hidden)}
    End Sub

    ''' <summary>Ouvre la caisse du magasin idMag du jour dateStr ; Cancel sans caisse ce jour-là.</summary>
    Public Overloads Function ShowDialog(ByVal idMag As Integer, ByVal dateStr As String) As DialogResult
        ' dateStr is parsed with the current culture. frmCaisseStat passes ToShortDateString, so
        ' the round trip uses the same format.
        Dim d As Date = CDate(dateStr).Date
        ' Taking the half-open range [d, d+1) matches any time on that day. If the shop has
        ' several caisses that day, MIN picks the lowest id.
        Dim id As Object = ExecScalar("SELECT MIN(id) FROM Caisse WHERE idMag = @p0 AND date >= @p1 AND date < @p2", idMag, d, d.AddDays(1))
        ' MIN over no rows gives NULL, which arrives as DBNull. That means no caisse exists, and
        ' the dialog is never shown.
        If id Is Nothing OrElse IsDBNull(id) Then
            SyvozaMessage.Show("Aucune caisse pour ce magasin à cette date.", "Caisse")
            Return DialogResult.Cancel
        End If
        idCaisse = CInt(id)
        Dim mag As String = CStr(ExecScalar("SELECT raison_sociale FROM FournMag WHERE id = @p0", idMag))
        Text = String.Format("Caisse {0} du {1}", mag, d.ToShortDateString)
        ' Makes the grid fill as soon as the dialog opens.
        AutoSearch = True
        Dim r As DialogResult = MyBase.ShowDialog()
        Return If(saved, DialogResult.OK, r)
    End Function

    Protected Overrides Sub InitializeDialog()
        modes = LoadTable("SELECT id, nom FROM TypeReglement ORDER BY id")
    End Sub

    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()
        ' The combo lists mode names joined with "|", in id order.
        fgResult.Cols(colDef.mode).ComboList = String.Join("|", modes.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("nom"))))
    End Sub

    Protected Overrides Function FillGrid() As Integer
        ' Read again on every fill, so the label stays current after each save and reload.
        Dim closed As Boolean = CBool(ExecScalar("SELECT closed FROM Caisse WHERE id = @p0", idCaisse))
        lblCaisse.Text = Text & If(closed, " (clôturée)", " (ouverte)")
        Dim info As New cCaisseInfo(idCaisse)
        lblInfo.Text = String.Format("Ventes : {0}   Pièces : {1}   Passages : {2}   Remises : {3:C}   Ventes hors DIVERS : {4:C}",
                                     info.nbrVentes, info.nbrPieces, info.nbrPassage, info.remise, info.PVReel)
        ' The LEFT JOIN keeps payment lines whose type is missing. They show an empty mode, and
        ' SaveChanges rejects that mode if the line is edited.
        Dim t As DataTable = LoadTable("SELECT r.id, r.idTicket, p.nom, r.montant FROM TicketReglement r JOIN Ticket t ON t.id = r.idTicket " &
                                       "LEFT JOIN TypeReglement p ON p.id = r.idTypeRegl WHERE t.idCaisse = @p0 ORDER BY r.idTicket, r.id", idCaisse)
        For Each dr As DataRow In t.Rows
            Dim row As Row = fgResult.Rows.Add()
            row(colDef.id) = dr(0)
            row(colDef.idTicket) = dr(1)
            row(colDef.mode) = If(IsDBNull(dr(2)), "", dr(2))
            row(colDef.montant) = CDbl(dr(3))
            ' Snapshot of the loaded values. For example, mode "Chèque" with 50 is unchanged if it
            ' still reads "Chèque" and 50 at save time.
            row(colDef.oldMode) = row(colDef.mode)
            row(colDef.oldMontant) = row(colDef.montant)
        Next
        Return t.Rows.Count
    End Function

    ''' <summary>Enregistre les lignes modifiées en une transaction ; rend leur nombre.</summary>
    Private Function SaveChanges() As Integer
        Dim n As Integer
        gTxMgr.StartTransaction()
        Try
            For r As Integer = firstDataRow To lastDataRow
                Dim row As Row = fgResult.Rows(r)
                ' A line is written only if its mode or its amount differs from the snapshot.
                ' Changing 50 to 45 with the same mode still saves it.
                If CStr(row(colDef.mode)) = CStr(row(colDef.oldMode)) AndAlso CDbl(row(colDef.montant)) = CDbl(row(colDef.oldMontant)) Then Continue For
                ' Single quotes are doubled so a name that contains one still works as a
                ' DataTable.Select filter literal.
                Dim m() As DataRow = modes.Select("nom = '" & CStr(row(colDef.mode)).Replace("'", "''") & "'")
                ' Throwing inside the Try rolls back the lines already written, so a save is all
                ' or nothing.
                If m.Length = 0 Then Throw New slBase.Utils.SyvozaException("Mode de règlement inconnu : " & CStr(row(colDef.mode)))
                ExecSimpleProc("ChangeTicketReglement", "id", CInt(row(colDef.id)), "idTypeRegl", CInt(m(0)("id")), "montant", CDbl(row(colDef.montant)))
                n += 1
            Next
            gTxMgr.CommitTransaction()
        Catch
            ' The exception is rethrown after the rollback so btSave_Click can show its message.
            gTxMgr.RollbackTransaction()
            Throw
        End Try
        Return n
    End Function

    Private Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click
        Try
            ' A save with zero changed lines leaves saved as it was.
            If SaveChanges() > 0 Then saved = True
        Catch ex As Exception
            SyvozaMessage.Show("L'enregistrement de la caisse a échoué.", ex.Message, "Caisse")
            ' On failure the grid is not reloaded, so the user's edits stay on screen to be
            ' corrected.
            Return
        End Try
        ' The reload takes the stored values as the new snapshot. Saving again without edits then
        ' writes nothing.
        ProcessStartSearch()
    End Sub
End Class
