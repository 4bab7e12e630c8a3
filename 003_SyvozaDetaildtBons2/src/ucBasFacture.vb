' Shows an invoice footer as a grid: row 0 holds column titles, row 1 rates, row 2 amounts and row
' 3 running totals, with one column per step from the pre-tax total to the all-taxes total. The
' properties read and write single cells so callers can load the pre-tax total, rates, tax amount
' and transport figures. Initialize styles the rows and merges the titles of the two big total
' columns. RecalculateTotal walks the columns left to right, filling rows 2 and 3 from those
' inputs.
Imports Syvoza.slCommun

Public Class ucBasFacture

#Region " Propriétés pour accès direct aux coordonnées minimum "
    ''' <summary>
    ''' Column indexes in the grid, in calculation order; totalHT is column 0 and totalTTC column 6,
    ''' and the values are passed directly as cell column arguments.
    ''' </summary>
    Private Enum colDef
        totalHT
        remise
        escompte
        tp
        tva
        transport
        totalTTC
        lastCol
    End Enum

    ''' <summary>
    ''' Rates live in row 1 as fractions (0.1 shows as 10% under the percent format set in
    ''' Initialize); an empty cell reads as zero.
    ''' </summary>
    Public Property Remise() As Double
        Get
            Return fgFacture.Item(1, colDef.remise)
        End Get
        Set(ByVal Value As Double)
            fgFacture.Item(1, colDef.remise) = Value
        End Set
    End Property

    Public Property Escompte() As Double
        Get
            Return fgFacture.Item(1, colDef.escompte)
        End Get
        Set(ByVal Value As Double)
            fgFacture.Item(1, colDef.escompte) = Value
        End Set
    End Property

    Public Property TP() As Double
        Get
            Return fgFacture.Item(1, colDef.tp)
        End Get
        Set(ByVal Value As Double)
            fgFacture.Item(1, colDef.tp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads row 1 of the transport column, which holds the rate that RecalculateTotal applies to
    ''' the transport amount, not an amount itself.
    ''' </summary>
    Public Property TransportTVA() As Double
        Get
            Return fgFacture.Item(1, colDef.transport)
        End Get
        Set(ByVal Value As Double)
            fgFacture.Item(1, colDef.transport) = Value
        End Set
    End Property

    ''' <summary>
    ''' The pre-tax total is the starting value of RecalculateTotal and sits in row 3, because the
    ''' merged title takes rows 0 to 2 of column 0.
    ''' </summary>
    Public Property TotalHT() As Double
        Get
            Return fgFacture.Item(3, colDef.totalHT)
        End Get
        Set(ByVal Value As Double)
            fgFacture.Item(3, colDef.totalHT) = Value
        End Set
    End Property

    ''' <summary>
    ''' TVA is an amount, not a rate: RecalculateTotal adds row 2 as it stands and never computes
    ''' it.
    ''' </summary>
    Public Property TVA() As Double
        Get
            Return fgFacture.Item(2, colDef.tva)
        End Get
        Set(ByVal Value As Double)
            fgFacture.Item(2, colDef.tva) = Value
        End Set
    End Property

    Public Property TransportHT() As Double
        Get
            Return fgFacture.Item(2, colDef.transport)
        End Get
        Set(ByVal Value As Double)
            fgFacture.Item(2, colDef.transport) = Value
        End Set
    End Property

    ''' <summary>
    ''' No setter, since RecalculateTotal writes this cell from the other columns.
    ''' </summary>
    Public ReadOnly Property TotalTTC() As Double
        Get
            Return fgFacture.Item(3, colDef.totalTTC)
        End Get
    End Property

    Public ReadOnly Property Grid() As C1.Win.C1FlexGrid.C1FlexGrid
        Get
            Return fgFacture
        End Get
    End Property

#End Region

    Public Sub Initialize()
        Dim c As C1.Win.C1FlexGrid.CellRange
        Dim s As C1.Win.C1FlexGrid.CellStyle

        ' styles
        Dim colTitleStyle As C1.Win.C1FlexGrid.CellStyle
        Dim colTexteStyle As C1.Win.C1FlexGrid.CellStyle
        Dim resultatCalculStyle As C1.Win.C1FlexGrid.CellStyle
        Dim resultatStyle As C1.Win.C1FlexGrid.CellStyle

        ' style pour les titres des colonnes
        colTitleStyle = fgFacture.Styles.Add("Title")
        colTitleStyle.Font = New Font(fgFacture.Font, FontStyle.Bold)
        colTitleStyle.ForeColor = Color.Black
        colTitleStyle.BackColor = Color.LightGray
        colTitleStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        fgFacture.Item(0, colDef.remise) = "Remise"
        fgFacture.Item(0, colDef.escompte) = "Escompte"
        fgFacture.Item(0, colDef.tp) = "T.P."
        fgFacture.Item(0, colDef.tva) = "T.V.A."
        fgFacture.Item(0, colDef.transport) = "Transport"
        fgFacture.Rows(0).Style = colTitleStyle

        colTexteStyle = fgFacture.Styles.Add("DataPercent")
        colTexteStyle.Format = "p"
        fgFacture.Rows(1).Style = colTexteStyle

        resultatCalculStyle = fgFacture.Styles.Add("Calcul")
        resultatCalculStyle.ForeColor = Color.Black
        resultatCalculStyle.BackColor = Color.LightGray
        resultatCalculStyle.Format = "c"
        fgFacture.Rows(2).Style = resultatCalculStyle

        resultatStyle = fgFacture.Styles.Add("Result")
        resultatStyle.Font = New Font(fgFacture.Font, FontStyle.Bold)
        resultatStyle.ForeColor = Color.Black
        resultatStyle.BackColor = Color.Violet
        resultatStyle.Format = "c"
        fgFacture.Rows(3).Style = resultatStyle

        ' style bigResultTitle
        s = fgFacture.Styles.Add("BigResultTitle")
        s.MergeWith(colTitleStyle)
        s.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
        s.Font = New Font(fgFacture.Font.Name, 10.0, FontStyle.Bold)

        ' Merging is enabled only on column 0 and the totalTTC column, so the same title text set
        ' over rows 0 to 2 joins into one tall header cell.
        fgFacture.Cols(0).AllowMerging = True
        c = fgFacture.GetCellRange(0, 0, 2, 0)
        c.Data = "Total H.T"
        c.Style = s

        fgFacture.Cols(colDef.totalTTC).AllowMerging = True
        c = fgFacture.GetCellRange(0, colDef.totalTTC, 2, colDef.totalTTC)
        c.Data = "Total T.T.C"
        c.Style = s

        ' style bigResult
        s = fgFacture.Styles.Add("BigResult")
        s.MergeWith(resultatStyle)
        s.Font = New Font(fgFacture.Font.Name, 10.0, FontStyle.Bold)
        ' Only the two row-3 total cells get the larger font; the other row-3 cells keep the
        ' Result style.
        c = fgFacture.GetCellRange(3, colDef.totalHT)
        c.Style = s
        c = fgFacture.GetCellRange(3, colDef.totalTTC)
        c.Style = s

    End Sub

    ''' <summary>
    ''' Each step works on the running total left by the previous column, so the order remise,
    ''' escompte, T.P. matters. Example ignoring CMoney: total HT 1000, remise 0.10 gives 100 and
    ''' 900, escompte 0.02 gives 18 and 882, T.P. 0.01 gives 8.82 and 890.82, TVA 150 gives 1040.82,
    ''' and transport 20 at 0.2 gives 24, so total TTC is 1064.82.
    ''' </summary>
    Public Sub RecalculateTotal()
        Dim currTotal As Double

        currTotal = fgFacture.Item(3, colDef.totalHT)

        fgFacture.Item(2, colDef.remise) = CMoney(CDbl(fgFacture.Item(1, colDef.remise)) * currTotal)
        currTotal -= CDbl(fgFacture.Item(2, colDef.remise))
        fgFacture.Item(3, colDef.remise) = currTotal

        fgFacture.Item(2, colDef.escompte) = CMoney(CDbl(fgFacture.Item(1, colDef.escompte)) * currTotal)
        currTotal -= CDbl(fgFacture.Item(2, colDef.escompte))
        fgFacture.Item(3, colDef.escompte) = currTotal

        fgFacture.Item(2, colDef.tp) = CMoney(CDbl(fgFacture.Item(1, colDef.tp)) * currTotal)
        ' T.P. is added to the running total, unlike the two reductions above.
        currTotal += CDbl(fgFacture.Item(2, colDef.tp))
        fgFacture.Item(3, colDef.tp) = currTotal

        currTotal += CDbl(fgFacture.Item(2, colDef.tva))
        fgFacture.Item(3, colDef.tva) = CMoney(currTotal)
        ' Transport stays out of the running total: its row-2 amount grows by its own row-1 rate
        ' and only joins the total in the last column.
        fgFacture.Item(3, colDef.transport) = CMoney(CDbl(fgFacture.Item(2, colDef.transport)) * (1 + CDbl(fgFacture.Item(1, colDef.transport))))

        fgFacture.Item(3, colDef.totalTTC) = CMoney(currTotal + CDbl(fgFacture.Item(3, colDef.transport)))

    End Sub

End Class
