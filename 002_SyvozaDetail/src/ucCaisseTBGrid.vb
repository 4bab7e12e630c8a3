' Shows today's status of each store as grid rows. InitData adds one row per store from the store
' selector's list, with zeroed values and the store's hidden id. RefreshData fills those rows from
' the CaisseStatus procedure and adds sum totals. Rows are matched by id, so a user sort kept
' across refreshes does not disturb the update. A double-click on a store row with any activity
' raises ZoomCaisse with that store's id.
Option Strict On
Option Explicit On

Imports Syvoza.slCommun
Imports C1.Win.C1FlexGrid

Imports System.Drawing
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports C1.Data
Imports System.Data.SqlClient
Imports Syvoza.Detail.My.Resources
Public Class ucCaisseTBGrid
    Inherits Syvoza.slCommun.ucBasePanelControl
    Private max As Integer
    Private dv As C1DataView


    Private Enum coldef
        nom
        ca
        obj
        nbrVt
        closed
        idMag
    End Enum

    Private Sub ucCaisseTBGrid_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then
            Exit Sub
        End If

        Me.InitData()
        Me.RefreshData()
    End Sub

    Private Sub InitData()

        slCommun.Utils.SetGridVisualStyle(fgResult)

        Dim i As Integer

        max = CType(gMagSelector, CBaseElemSel).ElemCount
        dv = CType(gMagSelector, CBaseElemSel).ElemList

        ' Data rows are expected at grid indexes 1 to max, after a single fixed row. RefreshData
        ' and DoZoomCaisse both rely on that range.
        For i = 0 To max - 1
            With Me.fgResult.Rows.Add
                .Item(coldef.nom) = dv.Item(i)("raison_sociale")
                .Item(coldef.ca) = 0
                .Item(coldef.obj) = 0
                .Item(coldef.nbrVt) = 0
                .Item(coldef.closed) = False
                .Item(coldef.idMag) = dv.Item(i)("id")
            End With

        Next
        fgResult.Cols(coldef.idMag).Visible = False
        Me.fgResult.Tree.Column = 0

    End Sub

    Public Overrides Sub RefreshData()

        ' The current sort column and direction are saved here and reapplied after the reload, so
        ' a refresh keeps the user's ordering.
        Dim sortOrderType As SortFlags = SortFlags.None
        Dim c As Integer = -1
        If Me.fgResult.SortColumn IsNot Nothing Then
            c = Me.fgResult.SortColumn.Index
            sortOrderType = Me.fgResult.SortColumn.Sort
        End If
        ' Clearing the total rows first leaves only store rows, so the scan over rows 1 to max
        ' below meets no total row.
        Me.fgResult.Subtotal(AggregateEnum.Clear)

        Me.fgResult.Redraw = False

        Using proc As New cProcExec("CaisseStatus")
            proc.AddParam("dateJour", Now.ToShortDateString)
            With proc.ExecReader
                Dim j As Integer

                Do While .Read
                    For j = 1 To Me.max
                        ' Column 4 of the result holds the store id. A linear scan finds the row
                        ' with that id, and result rows that match no grid row are ignored.
                        If CType(Me.fgResult.Item(j, coldef.idMag), Integer) = .GetInt32(4) Then
                            Me.fgResult.Item(j, coldef.ca) = .GetDecimal(1)
                            Me.fgResult.Item(j, coldef.nbrVt) = .GetInt32(2)
                            Me.fgResult.Item(j, coldef.closed) = .GetBoolean(3)
                            Me.fgResult.Item(j, coldef.obj) = .GetDecimal(5)
                            Exit For
                        End If
                    Next
                Loop

                .Close()

            End With

        End Using

        ' With -1 as the grouping column, each call adds its sum to one grand total for the whole
        ' grid, captioned ButtonTotal.
        Me.fgResult.Subtotal(AggregateEnum.Sum, -1, -1, coldef.ca, ButtonTotal)
        Me.fgResult.Subtotal(AggregateEnum.Sum, -1, -1, coldef.obj, ButtonTotal)
        Me.fgResult.Subtotal(AggregateEnum.Sum, -1, -1, coldef.nbrVt, ButtonTotal)

        Me.fgResult.AutoSizeCols()

        If c <> -1 Then Me.fgResult.Sort(sortOrderType, c)
        Me.fgResult.Redraw = True

    End Sub

    Public Event ZoomCaisse(ByVal idMag As Integer)

    Private Sub DoZoomCaisse()
        If Me.fgResult.Row > 0 And Me.fgResult.Row <= max Then
            Dim r As Row = Me.fgResult.Rows.Item(Me.fgResult.Row)
            ' For example, a row with ca 0 and nbrVt 0 raises nothing, while ca 0 with nbrVt 3
            ' still raises the event.
            If CType(r.Item(coldef.ca), Double) <> 0 OrElse CType(r.Item(coldef.nbrVt), Integer) <> 0 Then
                RaiseEvent ZoomCaisse(CType(r.Item(coldef.idMag), Integer))
            End If
        End If
    End Sub

    Private moLock As Boolean
    Private Sub fgResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgResult.DoubleClick
        ' Ignores a double-click that arrives while a previous one is still inside DoZoomCaisse or
        ' its event handlers.
        If moLock Then Exit Sub
        moLock = True
        Me.DoZoomCaisse()
        moLock = False
    End Sub

    Public Sub SetBackColor(ByVal col As Color)
        Me.fgResult.Styles.EmptyArea.BackColor = col
    End Sub


End Class
