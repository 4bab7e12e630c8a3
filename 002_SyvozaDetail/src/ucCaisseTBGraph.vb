' Draws today's status of each store in a chart. InitData builds one point per store from the
' store selector's list, with a label on each point and one hidden tooltip label. RefreshData then
' fills the points from the CaisseStatus procedure. Group 0 plots the integer in column 2 and
' group 1 the decimal in column 1, both against the store names. The mouse handler shows the
' tooltip text of the point under the cursor. InitData must run first, because RefreshData uses
' the arrays, dv and the labels it creates.
Option Strict On
Option Explicit On
Imports Syvoza.slCommun

Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports C1.Win.C1Chart
Imports System.Data.SqlClient
Imports C1.Data
Imports Syvoza.Detail.My.Resources
Public Class ucCaisseTBGraph
    Inherits Syvoza.slCommun.ucBasePanelControl

    ''' <summary>
    ''' Number of stores in the selector, which sets the length of xp, yp and yp1 and the number of
    ''' point labels.
    ''' </summary>
    Private max As Integer
    Private xp() As String
    Private yp() As Double
    Private yp1() As Integer
    Private dv As C1DataView

    Private labelTooltip As C1.Win.C1Chart.Label

    Private Sub ucCaisseTBGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If slBase.Utils.IsRuntimeMode(Me) Then
            Me.InitData()
            Me.RefreshData()
        End If
    End Sub

    Private Sub InitData()

        Dim i As Integer

        max = CType(gMagSelector, CBaseElemSel).ElemCount
        dv = CType(gMagSelector, CBaseElemSel).ElemList()

        ReDim Me.xp(0 To Me.max - 1)
        ReDim Me.yp(0 To Me.max - 1)
        ReDim Me.yp1(0 To Me.max - 1)

        For i = 0 To Me.max - 1

            Me.xp(i) = CStr(dv.Item(i)("raison_sociale"))
            yp(i) = 0
            yp1(i) = 0

            ' RefreshData and the mouse handler fetch these labels by point index, so exactly one
            ' is added per store, in dv order. Their text stays empty until a refresh.
            With Me.myChart.ChartLabels.LabelsCollection.AddNewLabel
                .AttachMethod = AttachMethodEnum.DataIndex
                .AttachMethodData.GroupIndex = 0
                .AttachMethodData.SeriesIndex = 0
                .AttachMethodData.PointIndex = i
                .Text = ""
                .Compass = LabelCompassEnum.NorthEast
                .Offset = 7
                .Visible = True
            End With

        Next i

        labelTooltip = Me.myChart.ChartLabels.LabelsCollection.AddNewLabel
        ' Stays hidden until the mouse handler finds a point under the cursor.
        labelTooltip.Visible = False
        labelTooltip.Name = "Info"
        labelTooltip.Style.Font = New Font("Arial", 8)
        labelTooltip.Style.HorizontalAlignment = C1.Win.C1Chart.AlignHorzEnum.Near
        labelTooltip.Style.BackColor = Color.FromKnownColor(KnownColor.Info)
        labelTooltip.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Dot
        labelTooltip.Style.Border.Color = Color.Red
        labelTooltip.Style.Border.Thickness = 1
        labelTooltip.AttachMethod = AttachMethodEnum.Coordinate
        labelTooltip.AttachMethodData.GroupIndex = 1
        labelTooltip.AttachMethodData.X = 0
        labelTooltip.AttachMethodData.Y = 0
        labelTooltip.Compass = LabelCompassEnum.NorthWest

    End Sub

    Public Sub HideHeader()
        Me.myChart.Header.Visible = False
    End Sub
    Public Overrides Sub RefreshData()

        Dim caisseNeg As Boolean = False

        Using proc As New cProcExec("CaisseStatus", True)
            proc.AddParam("dateJour", Now.ToShortDateString)
            With proc.ExecReader
                Dim ind As Integer
                Dim l As C1.Win.C1Chart.Label

                Do While .Read
                    ' dv.Find looks the store up by the name in column 0. A result below 0 means
                    ' the name is not in the selector's list, and the row is skipped.
                    ind = dv.Find(.GetString(0))
                    If ind >= 0 Then
                        xp(ind) = .GetString(0)
                        yp(ind) = CType(.GetDecimal(1), Double)
                        ' A single negative value is enough to let the second Y axis go below zero
                        ' after the loop.
                        If yp(ind) < 0 Then
                            caisseNeg = True
                        End If
                        yp1(ind) = .GetInt32(2)
                        l = myChart.ChartLabels.LabelsCollection(ind)
                        l.Text = CStr(.GetInt32(2))
                        l.TooltipText = String.Format(TxtFormatCA2C, vbCrLf, .GetString(0), .GetDecimal(1))
                        ' When column 3 is True, the point's label turns bold and underlined and
                        ' its tooltip gets an extra line.
                        If .GetBoolean(3) Then
                            l.Style.Font = New Font(l.Style.Font, (System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline))
                            l.TooltipText &= vbCrLf & TxtCaisseCloturee
                        End If
                    End If
                Loop

                .Close()

            End With

        End Using

        Me.myChart.ChartGroups.Item(0).ChartData.SeriesList(0).X.CopyDataIn(xp)
        Me.myChart.ChartGroups.Item(0).ChartData.SeriesList(0).Y.CopyDataIn(yp1)
        Me.myChart.ChartGroups.Item(1).ChartData.SeriesList(0).X.CopyDataIn(xp)
        Me.myChart.ChartGroups.Item(1).ChartData.SeriesList(0).Y.CopyDataIn(yp)

        ' For example, values 120.5 and -3 turn AutoMin on, while values 0 and 80 fix the axis
        ' minimum at 0.
        If caisseNeg Then
            myChart.ChartArea.AxisY2.AutoMin = True
        Else
            myChart.ChartArea.AxisY2.AutoMin = False
            myChart.ChartArea.AxisY2.Min = 0
        End If

        myChart.Header.Text = String.Format(TitleTableauDeBordDesCaisses01, Now.ToShortDateString, Now.ToShortTimeString)

    End Sub

    Public Sub BackgroundColor(ByVal aColor As System.Drawing.Color)
        Me.BackColor = aColor
    End Sub

    Private Sub myChart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myChart.MouseMove
        Dim grp As C1.Win.C1Chart.ChartGroup = myChart.ChartGroups(0)
        ' Moving outside the plot area hides the tooltip.
        If grp Is Nothing OrElse myChart.ChartRegionFromCoord(e.X, e.Y) <> C1.Win.C1Chart.ChartRegionEnum.DataArea Then
            labelTooltip.Visible = False
            Exit Sub
        End If
        Dim grpIndex As Integer = 0
        Dim serIndex As Integer = 0
        Dim ptIndex As Integer = -1
        ' Finds the point of group 0 nearest the cursor. Its index also selects the point label
        ' whose tooltip text is copied into the shared label.
        grp.CoordToDataIndex(e.X, e.Y, CoordinateFocusEnum.YCoord, grpIndex, serIndex, ptIndex)
        If grpIndex >= 0 And ptIndex >= 0 Then
            Dim lab As C1.Win.C1Chart.Label = myChart.ChartLabels.LabelsCollection(ptIndex)

            'Configuration du label tooltip
            labelTooltip.Text = lab.TooltipText
            labelTooltip.Visible = True
        End If

    End Sub


End Class
