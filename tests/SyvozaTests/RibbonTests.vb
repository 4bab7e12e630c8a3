Imports System.Reflection
Imports C1.Win.C1Ribbon
Imports Xunit

''' <summary>Ruban de Détail (stand-in C1.Win.C1Ribbon) : chaque commande est à sa place, sur chaque onglet.</summary>
Public Class RibbonTests

    ''' <summary>Détail démarré (DetailTests.WithDetail) avec un fournisseur, un client et une catégorie : tous ses onglets sont ouverts.</summary>
    Private Shared Sub WithDetail(ByVal prefix As String, ByVal act As Action(Of Form, C1Ribbon))
        Using d As New DetailTests
            DetailTests.Scalar("INSERT INTO FournMag (type, raison_sociale) VALUES (1, @p0), (3, @p1); INSERT INTO Categorie (nom) VALUES (@p2)", Uniq("Fourn"), Uniq("Client"), Uniq("Cat").Substring(0, 12))
            d.WithDetail(prefix, Sub(f) act(f, SlBaseTests.Ctl(Of C1Ribbon)(f, "C1Ribbon1")))
        End Using
    End Sub

    ''' <summary>Barre d'outils de chaque groupe de l'onglet affiché.</summary>
    Private Shared Function GroupStrips(ByVal ribbon As C1Ribbon) As List(Of ToolStrip)
        Return ribbon.Controls.OfType(Of FlowLayoutPanel)().Single().Controls.OfType(Of GroupBox)().Select(Function(g) g.Controls.OfType(Of ToolStrip)().Single()).ToList()
    End Function

    ' J-002-13 to J-002-79 : sur chaque onglet, les boutons de chaque groupe sont dans le groupe, sans se chevaucher
    <Fact>
    Public Sub EveryTab_GroupItemsLieInsideTheirGroup_WithoutOverlap()
        Dim faults As New List(Of String)
        WithDetail("Onglets", Sub(f, ribbon)
            For Each t As RibbonTab In ribbon.Tabs.Where(Function(x) x.Visible).ToList()
                t.Selected = True
                Application.DoEvents()
                If Not t.Enabled Then faults.Add(t.Text & " : onglet fermé")
                For Each ts In GroupStrips(ribbon)
                    Dim items = ts.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Available).ToList()
                    Dim where As String = t.Text & " / " & ts.Parent.Text & " : "
                    If Not ts.Parent.ClientRectangle.Contains(ts.Bounds) Then faults.Add(where & ts.Bounds.ToString)
                    For Each i In items
                        If i.Placement <> ToolStripItemPlacement.Main OrElse Not ts.ClientRectangle.Contains(i.Bounds) Then faults.Add(where & i.Text & " " & i.Bounds.ToString)
                        faults.AddRange(items.Where(Function(o) o IsNot i AndAlso o.Bounds.IntersectsWith(i.Bounds)).Select(Function(o) where & i.Text & " / " & o.Text))
                    Next
                Next
            Next
        End Sub)
        Assert.True(faults.Count = 0, String.Join(vbLf, faults))
    End Sub

    ' J-002-46 : un clic de la souris au milieu de « Stock modèle », onglet Stocks choisi, ouvre la recherche des modèles
    <Fact>
    Public Sub StocksTab_MouseClickOnStockModele_OpensTheModelSearch()
        Dim opened As New List(Of String)
        WithDetail("Clic", Sub(f, ribbon)
            ribbon.Tabs.Single(Function(t) t.Text.StartsWith("Stocks")).Selected = True
            Application.DoEvents()
            Dim ts = GroupStrips(ribbon).Single(Function(s) s.Items.Cast(Of ToolStripItem)().Any(Function(i) i.Text = "Stock modèle"))
            Dim r = ts.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Stock modèle").Bounds
            ' Le clic va au contrôle affiché sous le milieu du bouton, comme celui de l'utilisateur.
            Dim p As Point = ts.PointToScreen(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)), target As Control = f
            While target.GetChildAtPoint(target.PointToClient(p)) IsNot Nothing
                target = target.GetChildAtPoint(target.PointToClient(p))
            End While
            Dim at As Point = target.PointToClient(p)
            Using closer = SlBaseTests.OnEachDialog(Sub(dlg)
                                                        opened.Add(dlg.GetType.Name)
                                                        DetailTests.WaitWorkers(dlg)
                                                        dlg.Close()
                                                    End Sub)
                For Each m In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
                    Dim e As New MouseEventArgs(If(m = "OnMouseMove", MouseButtons.None, MouseButtons.Left), If(m = "OnMouseMove", 0, 1), at.X, at.Y, 0)
                    GetType(Control).GetMethod(m, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
                Next
            End Using
        End Sub)
        Assert.Equal({"frmModeleRech"}, opened)
    End Sub
End Class
