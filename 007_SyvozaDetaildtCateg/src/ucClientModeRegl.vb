' Edits a customer payment mode as a combo choice plus a day count and a day of month, exposed as
' one "mode|days|day" string, and computes a due date from it. The ModeRegl setter also stores
' both numbers in shared fields that DateRegl reads, so the due date follows the instance set
' last. Call InitData first, because the setter selects a mode only when the combo has items.
Imports Syvoza.slCommun

Public Class ucClientModeRegl

#Region " Mode reglement "

    ''' <summary>
    ''' Shared by all instances and written only by the setter's well-formed branch.
    ''' </summary>
    Private Shared _nbr As Integer
    Private Shared _num As Integer

    Public Sub InitData()
        DSModeReglClient.Fill()
    End Sub

    <System.ComponentModel.Browsable(True), System.ComponentModel.Description("Mode de reglement codé"), System.ComponentModel.Category("Syvoza")> _
    Public Property ModeRegl() As String
        Get
            Return String.Format("{0}|{1}|{2}", CInt(cbModeRegl.SelectedValue), tbNbrJours.Value, tbNumJour.Value)
        End Get
        Set(ByVal value As String)
            Dim s() As String = value.Split("|"c)
            ' A string without exactly three parts, or with an empty mode, falls back to the first
            ' mode, 0 days and day 1.
            If s.Length <> 3 OrElse s(0).Length = 0 Then
                If cbModeRegl.Items.Count > 0 Then
                    cbModeRegl.SelectedIndex = 0
                End If
                tbNbrJours.Value = 0
                tbNumJour.Value = 1
            Else
                If cbModeRegl.Items.Count > 0 Then
                    cbModeRegl.SelectedValue = CInt(s(0))
                End If
                _nbr = CInt(s(1))
                tbNbrJours.Value = CType(s(1), Integer)
                _num = CInt(s(2))
                tbNumJour.Value = CType(s(2), Integer)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adds _nbr days, then moves forward to day _num of that month, or of the next month if
    ''' already past it, clamped to the month's last day. For example, landing on the 20th with _num
    ''' 15 gives the 15th of next month. Zero days returns the date unchanged.
    ''' </summary>
    Public Shared Function DateRegl(ByVal dateFact As Date) As Date
        If _nbr = 0 Then
            Return dateFact
        End If

        Dim ld As Date = dateFact.AddDays(_nbr)
        Dim maxj As Integer
        If ld.Day < _num Then
            maxj = Date.DaysInMonth(ld.Year, ld.Month)
            If maxj >= _num Then
                Return New Date(ld.Year, ld.Month, _num)
            Else
                Return New Date(ld.Year, ld.Month, maxj)
            End If
        ElseIf ld.Day > _num Then
            ld = ld.AddMonths(1)
            maxj = Date.DaysInMonth(ld.Year, ld.Month)
            If maxj >= _num Then
                Return New Date(ld.Year, ld.Month, _num)
            Else
                Return New Date(ld.Year, ld.Month, maxj)
            End If
        End If
        Return ld
    End Function

    Public Event ModeReglChanged As EventHandler(Of EventArgs)

    Private Sub AddRegl()
        ' If the prompt returns Nothing, no mode is added. Otherwise the new row is saved and then
        ' selected.
        Dim val As String = Global.Syvoza.slCommun.Utils.GetInputCheck(My.Resources.TxtNomDuModeDeReglement, 25, dvModeReglClient)
        If val IsNot Nothing Then
            Dim dr As C1.Data.C1DataRow = dvModeReglClient.AddNew()
            dr("nom") = val
            dr.EndEdit()
            DSModeReglClient.Update()
            cbModeRegl.SelectedValue = dr("id")
        End If
    End Sub

    Private Sub tbNbrJours_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbNbrJours.ValueChanged
        RaiseEvent ModeReglChanged(sender, e)
    End Sub

    Private Sub tbNumJour_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbNumJour.ValueChanged
        RaiseEvent ModeReglChanged(sender, e)
    End Sub

    Private Sub cbModeRegl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbModeRegl.SelectedIndexChanged
        RaiseEvent ModeReglChanged(sender, e)
    End Sub

#End Region

    Private Sub btAddRegl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddRegl.Click
        AddRegl()
    End Sub
End Class
