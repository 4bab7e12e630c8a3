' Loads one FournMag row by id, once, in the constructor, using the shared connection and
' transaction. It keeps the name, e-mail, phone and two trimmed address blocks: the main address
' and the delivery address. The fill methods then write these into cells of a C1 preview
' RenderTable, or into the document footer of a cGridPrinter. When no row matches the id, every
' field stays empty, so the printed blocks come out blank or as bare line breaks.
Imports C1.C1Preview
Imports Syvoza.slConnect

''' <summary>Coordonnées d'un fournisseur, magasin ou client (FournMag) pour les en-têtes imprimés des bons.</summary>
Public Class cFournMagInfo
    ''' <summary>
    ''' gauche and droite are aliases with the same values as Left and Right, so either spelling
    ''' selects column 0 or column 1 in FillAdressTable.
    ''' </summary>
    Public Enum FillAddressTablePosition
        Left = 0
        Right = 1
        gauche = Left
        droite = Right
    End Enum

    Public ReadOnly Nom As String = ""
    Public ReadOnly eMail As String = ""
    Private ReadOnly adr As New List(Of String)
    Private ReadOnly livr As New List(Of String)
    Private ReadOnly tel As String = ""

    Public Sub New(ByVal id As Integer)
        Using c As New SqlClient.SqlCommand("SELECT raison_sociale, adresse, adresse2, code_postal, ville, livrAdresse, livrAdresse2, livrCodePostal, livrVille, telephone1, email FROM FournMag WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@id", id)
            Using r = c.ExecuteReader()
                If Not r.Read() Then Return
                ' Null columns become "" and the others are trimmed, so the emptiness tests below
                ' treat blank text the same as missing text.
                Dim s = Function(i As Integer) If(r.IsDBNull(i), "", CStr(r(i)).Trim)
                Nom = s(0)
                ' Postal code and town share one line, and blank lines are skipped: an empty
                ' adresse2 gives two lines instead of three, and a missing code gives just the
                ' town.
                For Each l In {s(1), s(2), (s(3) & " " & s(4)).Trim}
                    If l <> "" Then adr.Add(l)
                Next
                For Each l In {s(5), s(6), (s(7) & " " & s(8)).Trim}
                    If l <> "" Then livr.Add(l)
                Next
                tel = s(9) : eMail = s(10)
            End Using
        End Using
    End Sub

    ''' <summary>Nom et adresse dans la colonne pos d'une table d'en-tête.</summary>
    Public Sub FillAdressTable(ByVal t As RenderTable, ByVal pos As FillAddressTablePosition)
        t.Cells(0, CInt(pos)).Text = Nom & vbCrLf & String.Join(vbCrLf, adr)
    End Sub

    ''' <summary>Adresse de livraison du client (sinon son adresse), avec le numéro et la date du bon.</summary>
    Public Sub FillClientLivrAdressTable(ByVal t As RenderTable, ByVal num As String, ByVal dateStr As String)
        ' Falls back to the main address only when all four delivery columns were blank, because
        ' livr stays empty only then.
        t.Cells(0, 1).Text = Nom & vbCrLf & String.Join(vbCrLf, If(livr.Count > 0, livr, adr))
        t.Cells(1, 1).Text = String.Format("N° {0} du {1}", num, dateStr)
    End Sub

    Public Shared Sub FillSimpleAdressTable(ByVal t As RenderTable, ByVal nom As String, ByVal adresse As String)
        t.Cells(0, 1).Text = nom & vbCrLf & adresse
    End Sub

    Public Sub AddInfoToFooter(ByVal cp As cGridPrinter)
        ' Empty parts are dropped before joining, so a missing phone or address never leaves a
        ' dangling " - " in the footer.
        cp.AddText(String.Join(" - ", New String() {Nom, String.Join(" ", adr), tel}.Where(Function(x) x <> "")), cGridPrinter.PrintStyleEnum.DocFooter)
    End Sub
End Class
