' Wraps a chart control in a form that forwards data, title, axis and legend setup to ucGraph1 and
' prints the chart, optionally followed by a grid. SetGrid stores a printable wrapper of a
' caller's grid and reveals the graph-and-grid print button; without it only the chart prints.
' Both print buttons and the F5 and F6 keys go through ProcessPrint, where holding Shift forces a
' print preview.
Imports C1.Win.C1FlexGrid

Public Class frmGraph
    Dim myFlex As C1FlexGridPrintable = Nothing

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.HelpIndex = slBase.HelpPage.GraphSuiviCharge
        ' Printing is disabled only when this workstation has preview turned off and no printer is
        ' installed; either one keeps the buttons enabled.
        If slBase.defs.MyPoste.DispPrintPrev = False AndAlso Utils.HasPrinterInstalled = False Then
            btPrint.Enabled = False
            btPrintGraphAndGrid.Enabled = False
        End If
    End Sub

    Public Sub SetData(ByVal xp As Integer(), ByVal yp As Integer(), ByVal serieNumber As Integer)
        ucGraph1.SetData(xp, yp, serieNumber)
    End Sub

    Public Sub SetData(ByVal xp As String(), ByVal yp As Double(), ByVal serieNumber As Integer)
        ucGraph1.SetData(xp, yp, serieNumber)
    End Sub
    Public Sub SetData(ByVal xp As String(), ByVal yp As Integer(), ByVal serieNumber As Integer)
        ucGraph1.SetData(xp, yp, serieNumber)
    End Sub


    ''' <summary>
    ''' Without a series number the data goes to series 0.
    ''' </summary>
    Public Sub SetData(ByVal xp As String(), ByVal yp As Double(), ByVal ypFormat As String)
        ucGraph1.SetData(xp, yp, ypFormat, 0)
    End Sub

    Public Sub SetData(ByVal xp As String(), ByVal yp As Double(), ByVal ypFormat As String, ByVal serieNumber As Integer)
        ucGraph1.SetData(xp, yp, ypFormat, serieNumber)
    End Sub

    Public Sub AddExtendedXData(ByVal xpText As String())
        ucGraph1.SetTooltipLabel(xpText)
    End Sub

    Public Sub AddHiddenData(ByVal title As String, ByVal y1p As String())
        ucGraph1.AddHiddenData(title, y1p)
    End Sub
    Public Sub AddHiddenData(ByVal title1 As String, ByVal y1p As String(), ByVal title2 As String, ByVal y2p As String())
        ucGraph1.AddHiddenData(title1, y1p, title2, y2p)
    End Sub
    Public Sub AddHiddenData(ByVal title1 As String, ByVal y1p As String(), ByVal title2 As String, ByVal y2p As String(), ByVal title3 As String, ByVal y3p As String())
        ucGraph1.AddHiddenData(title1, y1p, title2, y2p, title3, y3p)
    End Sub

    Public Sub SetTitle(ByVal text As String)
        ucGraph1.SetTitle(text)
    End Sub

    Public Sub SetAxesText(ByVal xtext As String, ByVal ytext As String)
        ucGraph1.SetAxesText(xtext, ytext)
    End Sub

    Public Sub RotateAxisX()
        ucGraph1.RotateAxisX()
    End Sub

    Public Sub ShowLegend()
        ucGraph1.ShowLegend()
    End Sub
    Public Sub HideLegend()
        ucGraph1.HideLegend()
    End Sub
    Public Sub SetLegendText(ByVal ParamArray legendText As String())
        ucGraph1.SetLegendText(legendText)
    End Sub

    Private Sub ProcessPrint(ByVal printGrid As Boolean, ByVal forcePreview As Boolean)
        Dim cp As New cGridPrinter
        ' The heading is the chart title passed through SubstringBeforeFirst with CrLf as
        ' separator.
        cp.AddTitle(slBase.Utils.SubstringBeforeFirst(ucGraph1.GetTitle, ControlChars.CrLf))
        cp.AddChart(ucGraph1.GetChart)
        ' The grid is printed only when SetGrid has supplied one and the caller asked for it.
        If (myFlex Is Nothing) = False And printGrid Then
            ' Highlighting is set to Never only while the grid is added to the print job, then the
            ' previous mode is put back for the on-screen grid.
            Dim hlBefore As HighLightEnum = myFlex.HighLight
            myFlex.HighLight = HighLightEnum.Never
            cp.AddGrid(myFlex)
            myFlex.HighLight = hlBefore
        End If
        ' Preview happens when DispPrintPrev is set or forcePreview is True, e.g. False Or True
        ' still previews when Shift is held.
        cp.LaunchPrintDoc(Me.Text, slBase.defs.MyPoste.DispPrintPrev Or forcePreview, 1)
        cp.Dispose()
        cp = Nothing
    End Sub

    Public Sub SetGrid(ByVal myFlexG As C1FlexGrid)
        ' The wrapper is recreated on each call, so only the most recent grid is printed.
        myFlex = New C1FlexGridPrintable(myFlexG)
        btPrintGraphAndGrid.Visible = True
    End Sub

    Private Sub btPrintGraphAndGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrintGraphAndGrid.Click
        ' Masking ModifierKeys with Shift makes forcePreview True whenever Shift is down,
        ' regardless of other modifiers.
        ProcessPrint(True, (Control.ModifierKeys And Keys.Shift) = Keys.Shift)
    End Sub

    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        ProcessPrint(False, (Control.ModifierKeys And Keys.Shift) = Keys.Shift)
    End Sub

    Private Sub frmGraph_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Shortcuts honour the buttons' state, so F5 and F6 do nothing when the matching button is
        ' hidden or disabled.
        If e.KeyCode = Keys.F5 AndAlso btPrint.Visible AndAlso btPrint.Enabled Then
            ProcessPrint(False, (Control.ModifierKeys And Keys.Shift) = Keys.Shift)
        End If
        If e.KeyCode = Keys.F6 AndAlso btPrintGraphAndGrid.Visible AndAlso btPrintGraphAndGrid.Enabled Then
            ProcessPrint(True, (Control.ModifierKeys And Keys.Shift) = Keys.Shift)
        End If
    End Sub
End Class
