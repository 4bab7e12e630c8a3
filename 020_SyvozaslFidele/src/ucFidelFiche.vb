''' <summary>Champs d'une carte de fidélité (client), communs à la création (frmClient) et à la fiche (frmFidelInfo).</summary>
Friend Class ucFidelFiche
    Inherits UserControl

    Friend cbMag As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend cbIntitule As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend tbNom As New TextBox With {.MaxLength = 20}
    Friend tbPrenom As New TextBox With {.MaxLength = 20}
    Friend tbTel As New TextBox With {.MaxLength = 15}
    Friend tbMobile As New TextBox With {.MaxLength = 15}
    Friend tbEmail As New TextBox With {.MaxLength = 100}
    Friend tbAdr As New TextBox With {.MaxLength = 50}
    Friend tbAdr2 As New TextBox With {.MaxLength = 50}
    Friend tbCp As New TextBox With {.MaxLength = 10}
    Friend tbVille As New TextBox With {.MaxLength = 20}
    Friend tbPays As New TextBox With {.MaxLength = 20}
    Friend tbNaiss As New TextBox With {.MaxLength = 10}
    Friend tbObs As New TextBox With {.MaxLength = 500, .Multiline = True, .Height = 44}

    Public Sub New()
        ' The array alternates label text and control; the loop below reads it in pairs. The ""
        ' label puts the second address line under "Adresse" with no caption.
        Dim items() As Object = {"Magasin", cbMag, "Civilité", cbIntitule, "Nom", tbNom, "Prénom", tbPrenom, "Téléphone", tbTel, "Mobile", tbMobile,
            "E-mail", tbEmail, "Adresse", tbAdr, "", tbAdr2, "Code postal", tbCp, "Ville", tbVille, "Pays", tbPays,
            "Naissance (jj/mm[/aaaa])", tbNaiss, "Observations", tbObs}
        Dim y As Integer = 0
        For i As Integer = 0 To items.Length - 1 Step 2
            Dim c As Control = CType(items(i + 1), Control)
            Controls.Add(New Label With {.Text = CStr(items(i)), .Location = New Point(0, y + 3), .Size = New Size(140, 20)})
            c.Location = New Point(145, y)
            c.Width = 240
            Controls.Add(c)
            ' Each row is the control's height plus 4 pixels, so the taller tbObs pushes later
            ' rows down. The final y becomes the height of the whole control.
            y += c.Height + 4
        Next
        Size = New Size(390, y)
        cbIntitule.DisplayMember = "Value"
        cbIntitule.ValueMember = "ID"
        ' DisplayMember and ValueMember are set before DataSource, so the binding uses them from
        ' the start. The same listIntitules supplies GetIntitule.
        cbIntitule.DataSource = listIntitules
        SqlUtils.FillComboBox(cbMag, "SELECT id, raison_sociale FROM FournMag WHERE type = 2 ORDER BY raison_sociale")
    End Sub

    ''' <summary>Remplit les champs depuis une ligne de CarteFidel.</summary>
    Public Sub LoadRow(ByVal r As DataRow)
        ' idMag and intitule are read with CInt, so the row must hold non-NULL values in both
        ' columns.
        cbMag.SelectedValue = CInt(r("idMag"))
        cbIntitule.SelectedValue = CInt(r("intitule"))
        ' The birth date is not in Fields and may be NULL, so it is cleared here; otherwise a
        ' previous card's date could remain.
        tbNaiss.Text = ""
        For Each p As KeyValuePair(Of String, TextBox) In Fields()
            ' NULL columns are shown as an empty box.
            p.Value.Text = If(IsDBNull(r(p.Key)), "", CStr(r(p.Key)))
        Next
        If Not IsDBNull(r("moisNaiss")) Then
            Dim m As Integer = CInt(r("moisNaiss"))
            ' moisNaiss holds month*100+day, so 512 shows as "12/05", followed by "/year" only
            ' when anneeNaiss is not NULL.
            tbNaiss.Text = (m Mod 100).ToString("00") & "/" & (m \ 100).ToString("00") & If(IsDBNull(r("anneeNaiss")), "", "/" & CStr(r("anneeNaiss")))
        End If
    End Sub

    ''' <summary>
    ''' Each key is both a CarteFidel column read by LoadRow and, with "@" added, a parameter name
    ''' written by GetParams. A new dictionary is built on every call.
    ''' </summary>
    Private Function Fields() As Dictionary(Of String, TextBox)
        Return New Dictionary(Of String, TextBox) From {{"nom", tbNom}, {"prenom", tbPrenom}, {"tel", tbTel}, {"mobile", tbMobile}, {"email", tbEmail},
            {"adr", tbAdr}, {"adr2", tbAdr2}, {"cp", tbCp}, {"ville", tbVille}, {"pays", tbPays}, {"obs", tbObs}}
    End Function

    ''' <summary>
    ''' Contrôle la saisie et rend les paramètres (@colonne, valeur) de CarteFidel, ou Nothing après un message.
    ''' La naissance est gardée en mois*100+jour (moisNaiss) et année (anneeNaiss).
    ''' </summary>
    Public Function GetParams() As List(Of Object)
        ' The checks run in order; the first failure shows its message and returns Nothing, so
        ' callers must test for Nothing before saving.
        If tbNom.Text.Trim().Length = 0 Then
            SyvozaMessage.Show("Le nom du client est obligatoire.", "Carte de fidélité")
            Return Nothing
        End If
        If cbMag.SelectedValue Is Nothing Then
            SyvozaMessage.Show("Choisissez le magasin de la carte.", "Carte de fidélité")
            Return Nothing
        End If
        Dim mois As Object = DBNull.Value, annee As Object = DBNull.Value
        If tbNaiss.Text.Trim().Length <> 0 Then
            Dim p() As String = tbNaiss.Text.Trim().Split("/"c)
            Dim j, m, a As Integer
            If p.Length < 2 OrElse p.Length > 3 OrElse Not Integer.TryParse(p(0), j) OrElse Not Integer.TryParse(p(1), m) OrElse
                (p.Length = 3 AndAlso Not Integer.TryParse(p(2), a)) OrElse m < 1 OrElse m > 12 OrElse j < 1 OrElse j > DateTime.DaysInMonth(If(a > 0, a, 2000), m) Then
                SyvozaMessage.Show("Date de naissance invalide : saisissez jj/mm ou jj/mm/aaaa.", "Carte de fidélité")
                Return Nothing
            End If
            ' 12/05 is stored as 5*100+12 = 512. The largest value, 1231, fits in a Short.
            mois = CShort(m * 100 + j)
            If p.Length = 3 Then annee = CShort(a)
        End If
        ' A civility with no selection is sent as 0. When no birth date is entered, mois and annee
        ' stay DBNull.
        Dim l As New List(Of Object) From {"@idMag", CInt(cbMag.SelectedValue), "@intitule", CInt(If(cbIntitule.SelectedValue, 0)),
            "@moisNaiss", mois, "@anneeNaiss", annee}
        For Each p As KeyValuePair(Of String, TextBox) In Fields()
            l.Add("@" & p.Key)
            ' Trimmed text is sent, so an empty field is stored as "" rather than NULL.
            l.Add(p.Value.Text.Trim())
        Next
        Return l
    End Function
End Class
