Imports System.Data.SqlClient
Imports System.Globalization
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBaseGrid
Imports Xunit

''' <summary>Syvoza.slBaseGrid : une fenêtre de recherche sur frmBaseRech, ouverte sous Xvfb.</summary>
Public Class BaseGridTests
    Implements IDisposable

    ''' <summary>Recherche des magasins sélectionnés, comme les fenêtres de recherche des programmes.</summary>
    Private Class frmRechMagTest
        Inherits frmBaseRech
        Public Zoomed As String
        Public Sub New()
            colList = New cGridColDesc() {
                New cGridColDesc("id", cGridColDesc.gridColType.HiddenKey, COL_HIDDEN),
                New cGridColDesc("Magasin", cGridColDesc.gridColType.texte),
                New cGridColDesc("Position", cGridColDesc.gridColType.cInt, COL_TOTAL)}
            hasTotalRow = True
            totalLabelCol = 1
        End Sub
        Protected Overrides Function FillGrid() As Integer
            BeginDatabaseSearch()
            Dim n As Integer
            Dim filter As String = gMagSelector.BuildElemFilter("id")
            Using c As New SqlCommand("SELECT id, raison_sociale, pos FROM FournMag WHERE type = 2" & If(filter = "", "", " AND " & filter) & " ORDER BY id", gTxMgr.cx)
                Using r As SqlDataReader = c.ExecuteReader()
                    While r.Read()
                        Dim row As Row = fgResult.Rows.Add()
                        row(0) = r(0) : row(1) = r(1) : row(2) = r(2)
                        n += 1
                    End While
                End Using
            End Using
            EndDatabaseSearch()
            Return n
        End Function
        Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
            Zoomed = CStr(gridRow(1))
        End Sub
        Public Sub Zoom(ByVal r As Integer)
            fgResult.Row = r
            ZoomGrid(fgResult.Rows(r))
        End Sub
        Public ReadOnly Property Grid As C1FlexGrid
            Get
                Return fgResult
            End Get
        End Property
        Public ReadOnly Property Total As Integer
            Get
                Return totalRow
            End Get
        End Property
    End Class

    Public Sub New()
        Connect()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function NewStore(ByVal pos As Integer) As Integer
        Using c As New SqlCommand("INSERT INTO FournMag (type, raison_sociale, pos) VALUES (2, @n, @p); SELECT CAST(SCOPE_IDENTITY() AS int)", gTxMgr.cx)
            c.Parameters.AddWithValue("@n", "Rech" & Guid.NewGuid.ToString("N").Substring(0, 10))
            c.Parameters.AddWithValue("@p", pos)
            Return CInt(c.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub BaseRech_Opens_SearchFillsGridAndTotal()
        NewStore(3)
        NewStore(4)
        slBase.defs.MyPoste = Nothing
        gMagSelector = New cMagSel
        Dim rows, total As Integer
        Dim noResultShown As Boolean = True, closeShown As Boolean
        Using f As New frmRechMagTest
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                                               noResultShown = SlBaseTests.Ctl(Of Label)(dlg, "lblNoResult").Visible
                                               rows = f.Grid.Rows.Count
                                               total = CInt(f.Grid(f.Total, 2))
                                               f.Zoom(f.Grid.Rows.Fixed)
                                               Dim bt As Button = SlBaseTests.Ctl(Of Button)(dlg, "btClose")
                                               closeShown = dlg.ClientRectangle.Contains(dlg.RectangleToClient(bt.RectangleToScreen(bt.ClientRectangle)))
                                               bt.PerformClick()
                                           End Sub)
                Assert.Equal(DialogResult.Cancel, f.ShowDialog())
            End Using
            Assert.False(noResultShown)
            Assert.True(closeShown)
            Assert.False(f.Grid.Cols(0).Visible)
            Assert.Equal(CStr(New SqlCommand("SELECT TOP 1 raison_sociale FROM FournMag WHERE type = 2 ORDER BY id", gTxMgr.cx).ExecuteScalar()), f.Zoomed)
        End Using
        ' Ligne de titres, une ligne par magasin, ligne de total.
        Assert.Equal(CInt(New SqlCommand("SELECT COUNT(*) FROM FournMag WHERE type = 2", gTxMgr.cx).ExecuteScalar()) + 2, rows)
        Assert.Equal(CInt(New SqlCommand("SELECT SUM(pos) FROM FournMag WHERE type = 2", gTxMgr.cx).ExecuteScalar()), total)
    End Sub
End Class
