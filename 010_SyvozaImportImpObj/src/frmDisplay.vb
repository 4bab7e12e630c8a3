''' <summary>
''' Page de l'assistant "Affichage des fichiers" : choix d'un seul composant, du contrôle des données
''' dans la base, du mode partiel et de la période, puis affichage par frmDisplaying.
''' </summary>
Public Class frmDisplay : Inherits frmBaseWzd
    ''' <summary>
    ''' Filled by Initialize with the import components; the chosen item decides what frmDisplaying
    ''' shows.
    ''' </summary>
    Friend WithEvents lstDisplay As New ListBox With {.Name = "lstDisplay", .Location = New Point(10, 10), .Size = New Size(300, 334)}
    Friend WithEvents chkCheckData As New CheckBox With {.Name = "chkCheckData", .Location = New Point(320, 10), .Size = New Size(180, 36), .Text = "Vérifier les données dans la base"}
    Friend WithEvents chkPartial As New CheckBox With {.Name = "chkPartial", .Location = New Point(320, 50), .Size = New Size(180, 22), .Text = "Import partiel (mensuel)"}
    Friend WithEvents chkFilterPeriode As New CheckBox With {.Name = "chkFilterPeriode", .Location = New Point(320, 78), .Size = New Size(180, 22), .Text = "Filtrer sur la période"}
    Friend WithEvents ucDateRange As New Syvoza.slCommun.ucDateRange With {.Name = "ucDateRange", .Location = New Point(320, 104), .Size = New Size(150, 72)}

    Public Sub New()
        MyBase.New()
        pnlControls.Controls.AddRange(New Control() {lstDisplay, chkCheckData, chkPartial, chkFilterPeriode, ucDateRange})
        lblTitle.Text = "Affichage des fichiers"
        lblDescription.Text = "Choisissez les fichiers à afficher puis cliquez sur Suivant"
        ucDateRange.TitleText = "&Période:"
    End Sub

    Public Overrides Function Initialize() As Boolean
        defs.importMgr.FillClassList(lstDisplay)
        ucDateRange.SetMonthSelector()
        ' The period picker starts disabled and is enabled only while the period filter or partial
        ' import is checked.
        ucDateRange.Enabled = False
    End Function

    Public Overrides Function OnNext() As String
        ' With nothing selected, a message is shown and Nothing is returned instead of the next
        ' page's name.
        If lstDisplay.SelectedItem Is Nothing Then
            slBase.SyvozaMessage.Show("Sélectionnez un composant", "Affichage")
            Return Nothing
        End If
        With defs.importMgr
            ' The selected item must be a cImportListItem, or CType throws; its Classe names the
            ' component to display.
            .displayClassStr = CType(lstDisplay.SelectedItem, cImportListItem).Classe
            .checkDataOnDisplay = chkCheckData.Checked
            .isPartial = chkPartial.Checked
            .filterDate = chkFilterPeriode.Checked
            ' The period is widened to whole months: a start of 15 March and an end of 10 May give
            ' 1 March to 31 May. With neither box checked, dateStart and dateStop keep their
            ' earlier values.
            If .filterDate Or .isPartial Then
                .dateStart = slTools.cTools.FirstDayOfMonth(ucDateRange.StartDate)
                .dateStop = slTools.cTools.LastDayOfMonth(ucDateRange.EndDate)
            End If
        End With
        Return "frmDisplaying"
    End Function

    Private Sub chkPeriode_CheckedChanged(sender As Object, e As EventArgs) Handles chkFilterPeriode.CheckedChanged, chkPartial.CheckedChanged
        ' One handler serves both boxes, so the picker stays enabled while either one is checked.
        ucDateRange.Enabled = chkFilterPeriode.Checked Or chkPartial.Checked
    End Sub
End Class
