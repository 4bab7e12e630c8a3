''' <summary>
''' Fiche d'une carte de fidélité : le client (modifiable), ses cumuls, l'avantage calculé par le
''' contrôle de formule reçu et le détail de ses achats (CarteFidelDetail).
''' </summary>
Public Class frmFidelInfo
    Inherits frmBaseDlg

    Friend fiche As New ucFidelFiche With {.Location = New Point(10, 30)}
    Friend lblNum As New Label With {.Location = New Point(10, 6), .Size = New Size(390, 20), .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Friend gbFormule As New GroupBox With {.Text = "Fidélité", .Size = New Size(400, 66)}
    Friend WithEvents dgAchats As New DataGridView With {.Location = New Point(415, 30), .Size = New Size(520, 400), .ReadOnly = True, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents btOK As New Button With {.Text = "Enregistrer", .Size = New Size(100, 26)}
    Friend btCancel As New Button With {.Text = "Fermer", .Size = New Size(90, 26), .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' Set by PrepareData and used as the key of the UPDATE in btOK_Click, so PrepareData must
    ''' succeed before the dialog is shown.
    ''' </summary>
    Private idFidel As Integer

    Public Sub New()
        Text = "Carte de fidélité"
        ' Needs fiche's bounds, which are fixed by its initializer, to stack the group box under
        ' the card form.
        gbFormule.Location = New Point(10, fiche.Bottom + 6)
        Controls.AddRange(New Control() {lblNum, fiche, gbFormule, dgAchats, btOK, btCancel})
        Controls.Add(New Label With {.Text = "Achats", .Location = New Point(415, 6), .Size = New Size(200, 20)})
        ' Buttons go below whichever is lower, the purchases grid or the group box.
        btCancel.Location = New Point(dgAchats.Right - 90, Math.Max(dgAchats.Bottom, gbFormule.Bottom) + 10)
        btOK.Location = New Point(btCancel.Left - 110, btCancel.Top)
        CancelButton = btCancel
        ClientSize = New Size(dgAchats.Right + 10, btOK.Bottom + 10)
    End Sub

    ''' <summary>
    ''' Charge la carte id ; uc est le contrôle de formule de fidélité affiché (ucFidelAucun hors caisse),
    ''' ticket, lignes et remises ceux d'une vente en caisse (Nothing et listes vides ici, non utilisés).
    ''' Faux, après un message, si la carte n'existe pas.
    ''' </summary>
    Public Function PrepareData(ByVal id As Object, ByVal uc As Control, ByVal ticket As Object, ByVal lignes As ArrayList, ByVal remises As ArrayList) As Boolean
        ' The id arrives as Object and is converted with CInt for both the query and the stored
        ' number.
        Dim t As DataTable = GetTable("SELECT * FROM CarteFidel WHERE id = @id", "@id", CInt(id))
        If t.Rows.Count = 0 Then
            SyvozaMessage.Show(String.Format("La carte de fidélité n° {0} n'existe pas.", id), "Carte de fidélité")
            Return False
        End If
        Dim r As DataRow = t.Rows(0)
        idFidel = CInt(id)
        fiche.LoadRow(r)
        ' {1:d} shows only the creation date, in short format.
        lblNum.Text = String.Format("Carte n° {0}, créée le {1:d}", idFidel, r("dateCreation"))
        ' Offset inside the group box so the control sits below its caption.
        uc.Location = New Point(8, 18)
        gbFormule.Controls.Add(uc)
        ' Only the non-till control gets the row's totals: the number of visits, the number of
        ' items and the total amount.
        If TypeOf uc Is ucFidelAucun Then CType(uc, ucFidelAucun).ShowTotaux(CInt(r("nbrPass")), CInt(r("nbrArt")), CDec(r("totMontant")))
        ' LEFT JOIN keeps purchases whose store is not found, with an empty Magasin; the newest
        ' come first, with the id breaking ties within the same date.
        dgAchats.DataSource = GetTable("SELECT d.date AS [Date], m.raison_sociale AS Magasin, d.description AS Article, d.qte AS [Qté], d.pVente AS [Prix], d.pVendu AS [Vendu] " &
            "FROM CarteFidelDetail d LEFT JOIN FournMag m ON m.id = d.idMag WHERE d.idCarteFid = @id ORDER BY d.date DESC, d.id DESC", "@id", idFidel)
        Return True
    End Function

    Private Sub dgAchats_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles dgAchats.DataBindingComplete
        ' The column indexes follow the SELECT above: 0 is Date, 4 is Prix and 5 is Vendu, so
        ' reordering the query means updating these.
        dgAchats.Columns(0).DefaultCellStyle.Format = "d"
        dgAchats.Columns(4).DefaultCellStyle.Format = "N2"
        dgAchats.Columns(5).DefaultCellStyle.Format = "N2"
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        Dim p As List(Of Object) = fiche.GetParams()
        If p Is Nothing Then Return
        ' The same parameter list as for creation, plus the key; dateCreation is not in the UPDATE
        ' and stays as created.
        p.AddRange(New Object() {"@id", idFidel})
        Try
            Using c As SqlCommand = NewCommand("UPDATE CarteFidel SET idMag = @idMag, intitule = @intitule, nom = @nom, prenom = @prenom, tel = @tel, mobile = @mobile, email = @email, " &
                    "adr = @adr, adr2 = @adr2, cp = @cp, ville = @ville, pays = @pays, moisNaiss = @moisNaiss, anneeNaiss = @anneeNaiss, obs = @obs WHERE id = @id", p.ToArray())
                c.ExecuteNonQuery()
            End Using
        Catch ex As SqlException
            SyvozaMessage.Show("La carte n'a pas pu être enregistrée.", ex.Message, "Carte de fidélité")
            Return
        End Try
        ' Reached only when the UPDATE succeeded; on an SQL error the message is shown and the
        ' dialog stays open with the edits.
        DialogResult = DialogResult.OK
    End Sub
End Class
