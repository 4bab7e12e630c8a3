''' <summary>
''' Articles spéciaux (hors stock) vendus en caisse : nom, prix et actif se modifient dans la grille,
''' Nouveau ajoute une ligne, Enregistrer écrit les lignes nouvelles ou modifiées.
''' </summary>
Public Class frmRechArtSpec
    Inherits frmBaseGrid

    Protected Friend WithEvents btNew As New Button With {.Name = "btNew", .Text = "Nouveau", .Location = New Point(314, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents btSave As New Button With {.Name = "btSave", .Text = "Enregistrer", .Location = New Point(395, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}

    ''' <summary>
    ''' Column order of colList. The old* columns hold hidden copies of the loaded values, which
    ''' btSave_Click compares against to find changed rows.
    ''' </summary>
    Private Enum colDef
        id
        nom
        prix
        actif
        oldNom
        oldPrix
        oldActif
    End Enum

    Private mgr As cArticleSpecialMgr

    Public Sub New()
        Name = "frmRechArtSpec"
        szDialog.Controls.AddRange(New Control() {btNew, btSave})
        gbResult.Location = New Point(8, 8)
        gbResult.Size = New Size(624, 368)
        Text = "Articles spéciaux"
        fgAllowEdit = True
        AutoSearch = True
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Article", cGridColDesc.gridColType.Text, COL_EDITABLE),
            New cGridColDesc("Prix", cGridColDesc.gridColType.Money, COL_EDITABLE),
            New cGridColDesc("Actif", cGridColDesc.gridColType.Bool, COL_EDITABLE),
            New cGridColDesc("", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("", cGridColDesc.gridColType.Hidden)}
    End Sub

    Protected Overrides Sub InitializeDialog()
        ' Uses the shared gArtSpecialDataMgr when one exists, otherwise a manager of its own.
        mgr = If(gArtSpecialDataMgr, New cArticleSpecialMgr)
    End Sub

    Protected Overrides Function FillGrid() As Integer
        ' Reload runs before Articles is read, so each search shows the stored state, including
        ' rows just added.
        mgr.Reload()
        For Each dr As DataRow In mgr.Articles.Rows
            Dim row As Row = fgResult.Rows.Add()
            row(colDef.id) = dr("id")
            row(colDef.nom) = dr("nom") : row(colDef.oldNom) = dr("nom")
            row(colDef.prix) = CDbl(dr("prix")) : row(colDef.oldPrix) = CDbl(dr("prix"))
            row(colDef.actif) = CBool(dr("actif")) : row(colDef.oldActif) = CBool(dr("actif"))
        Next
        Return mgr.Articles.Rows.Count
    End Function

    Private Sub btNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btNew.Click
        ' The id cell is left empty, and that is how btSave_Click tells a new row from an existing
        ' one. The price defaults to 0, the row is active, and the cursor is put on the name.
        Dim row As Row = fgResult.Rows.Add()
        row(colDef.prix) = 0.0
        row(colDef.actif) = True
        fgResult.Row = row.Index
        fgResult.Col = colDef.nom
    End Sub

    Private Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click
        ' Goes over every data row, from fixedRows to the last row.
        For r As Integer = fixedRows To fgResult.Rows.Count - 1
            Dim row As Row = fgResult.Rows(r)
            ' Rows with a blank name are skipped. A new row without a name is not added, and an
            ' existing row whose name was erased is left unchanged.
            Dim nom As String = Trim(CStr(If(row(colDef.nom), "")))
            If nom = "" Then Continue For
            ' Empty cells count as price 0 and inactive.
            Dim prix As Double = CDbl(If(row(colDef.prix), 0.0)), actif As Boolean = CBool(If(row(colDef.actif), False))
            If row(colDef.id) Is Nothing Then
                mgr.Add(nom, prix)
            ElseIf nom <> CStr(row(colDef.oldNom)) OrElse prix <> CDbl(row(colDef.oldPrix)) OrElse actif <> CBool(row(colDef.oldActif)) Then
                mgr.Change(CInt(row(colDef.id)), nom, prix, actif)
            End If
        Next
        ' The reload gives new rows their ids. Without it, a second click would add them again.
        ProcessStartSearch()
    End Sub
End Class
