''' <summary>
''' Recherche des sessions de caisse des magasins sur une période : ventes et règlements par mode,
''' avec le total ; double-clic : la caisse dans frmCaisseEdit.
''' </summary>
Public Class frmCaisseStat
    Inherits frmBaseRechCaisse

    ''' <summary>
    ''' Must follow the SELECT column order in FillGrid, because FillFromQuery copies the query
    ''' columns by position. idMag and dateCaisse are read back from these positions in ZoomGrid.
    ''' </summary>
    Private Enum colDef
        idCaisse
        nomMag
        dateCaisse
        closed
        nbrVentes
        especes
        cheque
        carte
        chequeDiff
        avoir
        total
        idMag
    End Enum

    Public Sub New()
        Name = "frmCaisseStat"
        Text = "Recherche des caisses"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Date", cGridColDesc.gridColType.Date),
            New cGridColDesc("Clôturée", cGridColDesc.gridColType.BoolReadOnly),
            New cGridColDesc("Ventes", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Espèces", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Chèques", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Cartes", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Chèques diff.", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Avoirs / acomptes", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Total", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("idMag", cGridColDesc.gridColType.Hidden)}
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        Return FillFromQuery("SELECT idCaisse, nomMag, date, closed, nbrVentes, especes, cheque, carte, chequeDiff, avoir, total, idMag " &
                             "FROM CaisseTotaux WHERE " & PeriodFilter("date", "idMag", args) & " ORDER BY date, nomMag", args)
    End Function

    ''' <summary>
    ''' The date goes to frmCaisseEdit as a short date string, and frmCaisseEdit parses it back. The
    ''' search is run again afterwards so corrected amounts show up in the totals.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
        Using f As New frmCaisseEdit
            f.ShowDialog(CInt(gridRow(colDef.idMag)), CDate(gridRow(colDef.dateCaisse)).ToShortDateString)
        End Using
        ProcessStartSearch()
    End Sub
End Class
