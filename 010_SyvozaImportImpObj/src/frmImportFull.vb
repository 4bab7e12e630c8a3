''' <summary>
''' Wizard step for a full import: Initialize fills the checklist from the shared defs.importMgr and
''' disables the date range. OnNext writes the user's choices into importMgr (period filter, dates
''' and chosen classes) and returns the next step's name, "frmImporting". If "import all" is
''' unchecked and no item is checked, it shows a message and returns Nothing instead of a step name.
''' </summary>
Public Class frmImportFull : Inherits frmBaseWzd

    Public Overrides Function Initialize() As Boolean

        defs.importMgr.FillClassList(chkLstImport)
        ucDateRange.SetMonthSelector()
        ' Stays disabled until chkFilterPeriode_CheckedChanged enables it.
        ucDateRange.Enabled = False

        Return Nothing
    End Function


    Public Overrides Function OnShow() As Boolean


        Return Nothing
    End Function

    Public Overrides Function OnNext() As String


        defs.importMgr.isPartial = False

        If Me.chkFilterPeriode.Checked Then
            defs.importMgr.filterDate = True
            defs.importMgr.dateStart = slTools.cTools.FirstDayOfMonth(ucDateRange.StartDate)
            defs.importMgr.dateStop = slTools.cTools.LastDayOfMonth(ucDateRange.EndDate)
        Else
            defs.importMgr.filterDate = False
        End If

        If Me.chkImportAll.Checked Then
            ' Cleared first so selections from an earlier pass through this step don't accumulate.
            defs.importMgr.importClassSelection.Clear()
            defs.importMgr.importClassSelection.AddRange(chkLstImport.Items)
        Else
            If chkLstImport.CheckedItems.Count = 0 Then
                slBase.SyvozaMessage.Show("Sélectionnez au moins 1 composant", "Import")
                Return Nothing
            End If
            defs.importMgr.importClassSelection.Clear()
            defs.importMgr.importClassSelection.AddRange(chkLstImport.CheckedItems)
        End If


        Return "frmImporting"
    End Function

    Private Sub chkFilterPeriode_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFilterPeriode.CheckedChanged
        ucDateRange.Enabled = Me.chkFilterPeriode.Checked
    End Sub
End Class
