''' <summary>
''' Saisie (True) ou comparaison (False) d'inventaire d'un magasin : codes et quantités comptées,
''' saisis ou lus d'un fichier "code;quantité", face au stock. La validation de la saisie met le
''' stock aux quantités comptées et journalise les écarts (InventLog, Log).
''' </summary>
Public Class frmInvent
    Inherits slBase.frmBaseDlg

    ''' <summary>
    ''' Row 0 is the fixed header, so every loop over counted lines starts at row 1. The last row is
    ''' normally kept empty for the next code to be typed.
    ''' </summary>
    Protected Friend WithEvents fgInvent As New C1FlexGrid With {.Name = "fgInvent", .Location = New Point(8, 40), .Size = New Size(584, 330), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected Friend lblMag As New Label With {.Name = "lblMag", .Location = New Point(8, 12), .AutoSize = True}
    Protected Friend WithEvents btLoad As New Button With {.Name = "btLoad", .Text = "Charger un fichier...", .Location = New Point(8, 380), .Size = New Size(130, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents btCompare As New Button With {.Name = "btCompare", .Text = "Comparer", .Location = New Point(350, 380), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents btValid As New Button With {.Name = "btValid", .Text = "Valider", .Location = New Point(433, 380), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents btClose As New Button With {.Name = "btClose", .Text = "Fermer", .Location = New Point(517, 380), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Column indexes in the order of the captions set in New. RefreshRow fills Article, Stock and
    ''' Écart; the user fills Code and Compté.
    ''' </summary>
    Public Const colCode As Integer = 0, colDesc As Integer = 1, colStock As Integer = 2, colCompte As Integer = 3, colEcart As Integer = 4
    ''' <summary>
    ''' idMag stays -1 until a store is chosen. A caller may set it before ShowDialog, which then
    ''' skips the store choice. saisie only decides whether Valider is shown.
    ''' </summary>
    Public idMag As Integer = -1, saisie As Boolean

    Public Sub New()
        ClientSize = New Size(600, 412)
        Controls.AddRange(New Control() {fgInvent, lblMag, btLoad, btCompare, btValid, btClose})
        CancelButton = btClose
        ' Starts with the header and one empty entry row. AddCount and AfterEdit append a blank
        ' row once the last one receives a code.
        fgInvent.Cols.Count = 5 : fgInvent.Cols.Fixed = 0 : fgInvent.Rows.Count = 2 : fgInvent.Rows.Fixed = 1
        Dim caps() As String = {"Code", "Article", "Stock", "Compté", "Écart"}
        For c As Integer = 0 To 4
            fgInvent(0, c) = caps(c)
            ' Only the code and the counted quantity are editable. Description, stock and gap are
            ' always recomputed by RefreshRow.
            fgInvent.Cols(c).AllowEditing = (c = colCode OrElse c = colCompte)
        Next
        fgInvent.Cols(colDesc).Width = 250
    End Sub

    ''' <summary>True : saisie d'inventaire ; False : comparaison seule.</summary>
    Public Overloads Function ShowDialog(ByVal saisie As Boolean) As DialogResult
        Me.saisie = saisie
        Text = If(saisie, "Saisie d'inventaire", "Comparaison d'inventaire")
        btValid.Visible = saisie
        ' A store set beforehand is kept. Otherwise the user picks one, and cancelling that choice
        ' returns Cancel without showing the form.
        If idMag < 0 Then
            Dim name As String = ""
            If Not gMagSelector.SelectOneElem(name, idMag, "Magasin de l'inventaire") Then Return DialogResult.Cancel
        End If
        lblMag.Text = "Magasin : " & gMagSelector.ElemName(idMag)
        Return ShowDialog()
    End Function

    ''' <summary>Ajoute ou cumule une quantité comptée pour un code.</summary>
    Public Sub AddCount(ByVal code As Long, ByVal qty As Integer)
        ' Codes are compared as numbers through Val, so a code counted twice, by hand or from a
        ' file, adds up on one row: counting 3 then 2 gives 5.
        For r As Integer = 1 To fgInvent.Rows.Count - 1
            If Val(fgInvent(r, colCode)) = code Then
                fgInvent(r, colCompte) = CInt(Val(fgInvent(r, colCompte))) + qty : RefreshRow(r) : Return
            End If
        Next
        ' A new code goes into the last row if it is still empty, else into an added row. A blank
        ' row is then appended after it for the next entry.
        Dim last As Integer = fgInvent.Rows.Count - 1
        If fgInvent(last, colCode) IsNot Nothing Then last = fgInvent.Rows.Add().Index
        fgInvent(last, colCode) = code : fgInvent(last, colCompte) = qty
        RefreshRow(last)
        fgInvent.Rows.Add()
    End Sub

    ''' <summary>Lit un fichier au format d'inventaire "code;quantité" (une ligne par comptage).</summary>
    Public Sub LoadFile(ByVal file As String)
        ' Lines with fewer than two fields, or whose first field is not numeric (a heading, a
        ' blank line), are skipped. Val reads the quantity, so "12;3" counts 3 for code 12 and
        ' "12;abc" counts 0.
        For Each l As String In IO.File.ReadAllLines(file)
            Dim p() As String = l.Split(";"c)
            If p.Length >= 2 AndAlso IsNumeric(p(0)) Then AddCount(CLng(p(0)), CInt(Val(p(1))))
        Next
    End Sub

    Private Sub RefreshRow(ByVal r As Integer)
        Dim code As Long = CLng(Val(fgInvent(r, colCode)))
        ' A row with an empty or zero code is left untouched.
        If code = 0 Then Return
        ' One query gives the store's stock, 0 when there is no StockMag line, and whether the
        ' article exists. COUNT(*) without GROUP BY always yields exactly one row, so Read always
        ' finds it.
        Using cmd As SqlCommand = NewCommand("SELECT COALESCE((SELECT quantite FROM StockMag WHERE idArt = @a AND idMag = @m), 0), COUNT(*) FROM Article WHERE id = @a", "@a", code, "@m", idMag)
            Using rd As SqlDataReader = cmd.ExecuteReader()
                rd.Read()
                ' An unknown code clears stock and gap. ValidateInvent skips rows with an empty
                ' gap, so such a row is never written.
                If CInt(rd(1)) = 0 Then
                    fgInvent(r, colDesc) = "Code inconnu" : fgInvent(r, colStock) = Nothing : fgInvent(r, colEcart) = Nothing : Return
                End If
                fgInvent(r, colStock) = CInt(rd(0))
            End Using
        End Using
        fgInvent(r, colDesc) = cArtInfo.GetArtInfo(CStr(code))
        ' Gap = counted minus stock: counting 5 against a stock of 8 gives -3. A blank counted
        ' cell counts as 0.
        fgInvent(r, colEcart) = CInt(Val(fgInvent(r, colCompte))) - CInt(fgInvent(r, colStock))
    End Sub

    ''' <summary>Comparaison : ajoute les articles en stock du magasin qui n'ont pas été comptés (compté 0).</summary>
    Public Sub Compare()
        ' Codes already in the grid, compared as numbers. Rows with an empty code cell are left
        ' out.
        Dim codes As New List(Of Long)
        For r As Integer = 1 To fgInvent.Rows.Count - 1
            If fgInvent(r, colCode) IsNot Nothing Then codes.Add(CLng(Val(fgInvent(r, colCode))))
        Next
        ' Only articles with a non-zero stock in the store are read; negative stocks count too.
        ' The missing ones are gathered and the reader is closed before AddCount, which runs its
        ' own query per row through RefreshRow.
        Using cmd As SqlCommand = NewCommand("SELECT idArt FROM StockMag WHERE idMag = @m AND quantite <> 0 ORDER BY idArt", "@m", idMag)
            Dim missing As New List(Of Long)
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    If Not codes.Contains(CLng(rd(0))) Then missing.Add(CLng(rd(0)))
                End While
            End Using
            For Each c As Long In missing
                ' An uncounted article is added with 0, so its gap shows the whole stock as
                ' missing: a stock of 4 gives -4.
                AddCount(c, 0)
            Next
        End Using
    End Sub

    ''' <summary>Met le stock aux quantités comptées, en une transaction, avec le journal des écarts.</summary>
    Public Sub ValidateInvent()
        Dim total As Integer
        ' The InventLog header, each stock update with its detail line, and the LogOperation call
        ' run between StartTransaction and CommitTransaction. Any exception rolls them back and is
        ' rethrown, and the grid is then not refreshed.
        gTxMgr.StartTransaction()
        Try
            Dim idLog As Integer
            ' The header is written first because its identity is referenced by every
            ' InventLogDetail line and by LogOperation.
            Using cmd As SqlCommand = NewCommand("INSERT INTO InventLog (idMag, dateOp, description) VALUES (@m, GETDATE(), @d); SELECT CAST(SCOPE_IDENTITY() AS int)", "@m", idMag, "@d", "Inventaire")
                idLog = CInt(cmd.ExecuteScalar())
            End Using
            For r As Integer = 1 To fgInvent.Rows.Count - 1
                ' Rows without a gap (blank or unknown code) and rows whose count equals the stock
                ' are skipped. Unchanged articles get neither a stock write nor a detail line.
                If fgInvent(r, colEcart) Is Nothing Then Continue For
                Dim code As Long = CLng(Val(fgInvent(r, colCode))), qty As Integer = CInt(Val(fgInvent(r, colCompte))), ecart As Integer = CInt(fgInvent(r, colEcart))
                If ecart = 0 Then Continue For
                ' The stock is set to the counted quantity, not stock plus gap. When the store has
                ' no StockMag line for the article, the UPDATE touches no row and one is inserted.
                ' The logged gap is the one computed at the row's last refresh.
                Using cmd As SqlCommand = NewCommand("UPDATE StockMag SET quantite = @q WHERE idArt = @a AND idMag = @m; " &
                        "IF @@ROWCOUNT = 0 INSERT INTO StockMag (idArt, idMag, quantite) VALUES (@a, @m, @q); " &
                        "INSERT INTO InventLogDetail (idLog, idArt, ecart) VALUES (@l, @a, @e)", "@q", qty, "@a", code, "@m", idMag, "@l", idLog, "@e", ecart)
                    cmd.ExecuteNonQuery()
                End Using
                ' Net sum of the gaps passed to LogOperation: gaps of +2 and -5 give -3.
                total += ecart
            Next
            slCommun.Utils.LogOperation(idMag, "Inventaire", 0, total, TypeOperation.Inventaire, idLog)
            gTxMgr.CommitTransaction()
        Catch
            gTxMgr.RollbackTransaction()
            Throw
        End Try
        ' After the commit each row is re-read, so the written rows now show a gap of 0 against
        ' their new stock.
        For r As Integer = 1 To fgInvent.Rows.Count - 1
            RefreshRow(r)
        Next
    End Sub

    Private Sub fgInvent_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles fgInvent.AfterEdit
        RefreshRow(e.Row)
        ' A code typed in the last row appends a new empty row for the next entry.
        If e.Row = fgInvent.Rows.Count - 1 AndAlso fgInvent(e.Row, colCode) IsNot Nothing Then fgInvent.Rows.Add()
    End Sub

    Private Sub btLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btLoad.Click
        Using dlg As New OpenFileDialog With {.Title = "Fichier d'inventaire"}
            If dlg.ShowDialog() = DialogResult.OK Then LoadFile(dlg.FileName)
        End Using
    End Sub

    Private Sub btCompare_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCompare.Click
        Compare()
    End Sub

    Private Sub btValid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btValid.Click
        If SyvozaMessage.Show("Le stock du magasin va prendre les quantités comptées. Continuer ?", Text, "Confirmation", SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ValidateInvent()
            SyvozaMessage.Show("L'inventaire est enregistré.", Text)
        End If
    End Sub
End Class
