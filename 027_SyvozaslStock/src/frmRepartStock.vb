''' <summary>
''' Répartition par magasin : une ligne par fournisseur, une colonne par magasin choisi et le
''' total ; le stock, ou le reste en commande fournisseur.
''' </summary>
Public Class frmRepartStock
    Inherits frmStockRech

    ''' <summary>
    ''' Set by ShowDialog(Boolean). A plain ShowDialog leaves it False, which shows the stock.
    ''' </summary>
    Private commande As Boolean

    Public Overloads Function ShowDialog(ByVal commande As Boolean) As DialogResult
        Me.commande = commande
        Text = If(commande, "Répartition du stock en commande par magasin", "Répartition du stock par magasin")
        Return ShowDialog()
    End Function

    Protected Overrides Function FillGrid() As Integer
        Dim mags As New List(Of Integer), magNames As New List(Of String)
        ' Both queries return the same five columns (supplier id, supplier name, store id, store
        ' name, quantity), so one reader loop serves both. In order mode the quantity is the
        ' remaining ordered quantity, qteRest.
        Dim sql As String = If(commande,
            "SELECT idFourn, nomFourn, idMag, nomMag, SUM(qteRest) FROM RepartStockComFournMag JOIN (SELECT idMod AS im, nomMod FROM ModInfo) mi ON mi.im = idMod WHERE " & StockWhere("idMag") & " GROUP BY idFourn, nomFourn, idMag, nomMag",
            "SELECT a.idFourn, a.fourn, s.idMag, m.raison_sociale, SUM(s.quantite) FROM StockMag s JOIN ArtInfo a ON a.idArt = s.idArt JOIN FournMag m ON m.id = s.idMag WHERE " &
            StockWhere("s.idMag") & " GROUP BY a.idFourn, a.fourn, s.idMag, m.raison_sociale")
        ' Keyed by supplier name, not id, and sorted, so rows come out in alphabetical order. Two
        ' suppliers with the same name share one row, and for a given store the later value read
        ' replaces the earlier one.
        Dim rows As New SortedDictionary(Of String, Dictionary(Of Integer, Double))
        BeginDatabaseSearch()
        Using cmd As SqlCommand = NewCommand(sql)
            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim f As String = Convert.ToString(r(1)), m As Integer = CInt(r(2))
                    ' Store columns follow the order in which each store first appears in the
                    ' results.
                    If Not mags.Contains(m) Then mags.Add(m) : magNames.Add(Convert.ToString(r(3)))
                    If Not rows.ContainsKey(f) Then rows(f) = New Dictionary(Of Integer, Double)
                    rows(f)(m) = CDbl(r(4))
                End While
            End Using
        End Using
        EndDatabaseSearch()
        Dim cols As New List(Of cGridColDesc) From {New cGridColDesc("Fournisseur")}
        For Each n As String In magNames
            cols.Add(New cGridColDesc(n, cGridColDesc.gridColType.Int, COL_TOTAL))
        Next
        cols.Add(New cGridColDesc("Total", cGridColDesc.gridColType.Int, COL_TOTAL))
        ' The columns depend on the stores found, so colList is rebuilt on every search before
        ' PrepareGrid is called.
        colList = cols.ToArray()
        PrepareGrid()
        For Each kv In rows
            Dim row As Integer = fgResult.Rows.Add().Index, tot As Double
            fgResult(row, 0) = kv.Key : tot = 0
            For i As Integer = 0 To mags.Count - 1
                ' A store with no line for this supplier shows 0, and the last column sums across
                ' stores: 4, 0 and 6 give 10.
                Dim v As Double = If(kv.Value.ContainsKey(mags(i)), kv.Value(mags(i)), 0)
                fgResult(row, i + 1) = v : tot += v
            Next
            fgResult(row, mags.Count + 1) = tot
        Next
        ' The count of supplier rows, not of database lines.
        Return rows.Count
    End Function
End Class
