' Shows a cash-register dashboard as either a graph or a grid, and refreshes both views together.
' Data is refreshed on load, every ten minutes by the timer, by the refresh button and by F5. The
' selected view is kept between sessions through the dialog options. Zooming on a grid row opens
' an edit dialog for that id and today's date.
Imports Syvoza.slBase
Imports Syvoza.slCaisse
Public Class frmCaisseTB
    Inherits frmBaseDlg

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        HelpIndex = HelpPage.TB_des_caisses
        RequiredAccess = UserAccess.ChangerCaisse + UserAccess.InfoCaisse
    End Sub

    Public Function CheckRightsBeforeShow() As Boolean
        Return CheckRights(False)
    End Function

    Private Sub frmCaisseTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetIcon(My.Resources.Caisse_TB_16)
        ' 600000 ms is 10 minutes between automatic refreshes.
        Timer1.Interval = 600000
        ucCaisseTBGraph1.Dock = DockStyle.Fill
        pnlGrid.Dock = DockStyle.Fill
        ucCaisseTBGraph1.HideHeader()
        ' Data is loaded before the timer starts, so the first tick comes ten minutes after the
        ' initial display.
        DisplayData()
        Timer1.Start()
    End Sub


#Region "modes d'affichage"
    Private Enum DisplayModeEnum
        graph
        grid
    End Enum

    Private Sub SetDisplayMode(ByVal displayMode As frmCaisseTB.DisplayModeEnum)
        ' Each view is visible only in its own mode, and only the button leading to the other mode
        ' is shown.
        pnlGrid.Visible = displayMode = DisplayModeEnum.grid
        ucCaisseTBGraph1.Visible = displayMode = DisplayModeEnum.graph
        btSwitchToGraph.Visible = displayMode = DisplayModeEnum.grid
        btSwitchToGrid.Visible = displayMode = DisplayModeEnum.graph
    End Sub
#End Region

    'update both
    Private Sub DisplayData()
        ucCaisseTBGraph1.RefreshData()
        UcCaisseTBGrid1.RefreshData()
        ' The title carries the current date and time, so it shows when the last refresh happened.
        Me.Text = String.Format(My.Resources.TitleTableauDeBordDesCaisses01, Now.ToShortDateString, Now.ToShortTimeString)
    End Sub

    'for a caisse zoom form
    Private Sub ZoomCaisse(ByVal idMag As Integer) Handles UcCaisseTBGrid1.ZoomCaisse
        Using f As New frmCaisseEdit
            ' The dialog is modal, and Using disposes it once it closes.
            f.ShowDialog(idMag, DateAndTime.Now.ToShortDateString())
        End Using
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        'auto refresh
        DisplayData()
    End Sub

    Private Sub frmCaisseTB_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Stopping the timer keeps ticks from refreshing a closed form.
        Timer1.Stop()
    End Sub

    Private Sub btRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRefresh.Click
        'just refresh the data
        DisplayData()
    End Sub

    Private Sub frmCaisseTB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'refresh shortcut
        If e.KeyCode = Keys.F5 Then
            DisplayData()
        End If
    End Sub

    Private Sub btSwitchToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSwitchToGrid.Click
        SetDisplayMode(DisplayModeEnum.grid)
    End Sub

    Private Sub btSwitchToGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSwitchToGraph.Click
        SetDisplayMode(DisplayModeEnum.graph)
    End Sub

    Protected Overrides Sub SaveDialogOptions()
        'save if we want to display the graph
        gDialogOptMgr.SetOption(Me, "GridView", btSwitchToGraph.Visible.ToString())
    End Sub

    Protected Overrides Sub LoadDialogOptions()
        'default display mode: graph
        If gDialogOptMgr.GetOption(Me, "GridView", "False") = "False" Then
            SetDisplayMode(DisplayModeEnum.graph)
        Else
            SetDisplayMode(DisplayModeEnum.grid)
        End If
    End Sub


End Class
