' Shows the stock-order lines of one idMod in a colour/length/size grid built on ucCTLBon. SetData
' stores the id and the delivery flag. SetModeBon then picks a table view from the order type and
' that flag, clears the dataset and refills it, and the BeforeFill handler limits the fill to that
' idMod. RefreshCtrl builds the colour and destination lists, chooses the layout, loads each line
' into gridData and redraws. RefreshGrid and CellSelectionInfo share gridData and a two-cell
' offset into fgDetail, so a clicked cell leads back to its source row through idLigne.
Imports Syvoza.slBase.Utils
Imports Syvoza.slStVt
Imports C1.Data
Imports Syvoza.slCommun.defs


Public Class ucCTLStockCom
    Inherits ucCTLBon

    ''' <summary>
    ''' Selects the Liv variant of the table view in SetModeBon, so it must be set through SetData
    ''' before SetModeBon runs; otherwise the default False is used.
    ''' </summary>
    Private filterLiv As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Both values are stored before the base SetData runs; idMod is read again as the filter value
    ''' whenever the dataset fills.
    ''' </summary>
    Public Sub SetData(ByVal idMod As Integer, ByVal filterLiv As Boolean)
        Me.idMod = idMod
        Me.filterLiv = filterLiv
        MyBase.SetData()
    End Sub

    Public Overrides Sub SetModeBon(ByVal typeBon As slBase.TypeBon, ByVal modeVisualisation As slBase.ModeVisualisation)
        ' Single-slot array that receives the chosen view name and is passed to Fill as the list
        ' of tables to load.
        Dim tbnames As String() = {""}
        typeDeBon = typeBon
        modeVisu = modeVisualisation
        AllowEdit(False)
        dvDetailLigneBon.Sort = "idArt"
        ' eVTE_COM uses the ZoomLigneStockCom views, while ePVC and eCVDir use the GC variants.
        ' Any other type throws before Clear, so the previously loaded rows stay in place.
        Select Case typeDeBon
            Case slBase.TypeBon.eVTE_COM
                If filterLiv Then
                    dvDetailLigneBon.TableViewName = "ZoomLigneStockComLiv"
                Else
                    dvDetailLigneBon.TableViewName = "ZoomLigneStockCom"
                End If

            Case slBase.TypeBon.ePVC, slBase.TypeBon.eCVDir
                If filterLiv Then
                    dvDetailLigneBon.TableViewName = "ZoomLigneStockComLivGC"
                Else
                    dvDetailLigneBon.TableViewName = "ZoomLigneStockComGC"
                End If
            Case Else
                Throw New SyvozaException(String.Format("Type de bon {0} ({1}) non traité", _
                            typeDeBon, CInt(typeDeBon)))
        End Select
        tbnames(0) = dvDetailLigneBon.TableViewName
        ' Clearing first makes the fill replace, rather than add to, the rows of a previous mode.
        ' Fill raises BeforeFill, where the idMod condition is added.
        DSDetailLigneBon.Clear()
        DSDetailLigneBon.Fill(tbnames)
    End Sub

    ''' <summary>
    ''' isCTL comes back True only when the layout with the SZ_LONGUEUR axis is chosen.
    ''' </summary>
    Public Sub RefreshCtrl(ByRef isCTL As Boolean)
        RefreshControl(dvDetailLigneBon, isCTL)
    End Sub

    Private Overloads Sub RefreshControl(ByVal dv As C1.Data.C1DataView, ByRef isCTL As Boolean)
        '--- dimensionnement du tableau ---
        DefineStyles()
        PrepareTailLong()
        '--- filling info list ---
        nbElemCTL(1) = FillCTLList(dv, slCoul, _
                                                "idCoul", "couleur")

        ' A new list on each refresh drops destinations from the previous one. Sale orders take
        ' them from gMagSelector and other types from gCliMagSelector.
        slMag = New cInfoListDestBon
        If typeDeBon = slBase.TypeBon.eVTE_COM Then
            nbElemCTL(4) = FillCTLList( _
                 gMagSelector.SelectedElemList, _
                 slMag, _
                 "id", "raison_sociale")
        Else
            nbElemCTL(4) = FillCTLList( _
                         gCliMagSelector.SelectedElemList, _
                         slMag, _
                         "id", "raison_sociale")
        End If
        ' A count of 0 or 1 drops that axis. For example, nbElemCTL(3) = 1 and nbElemCTL(4) = 3
        ' gives colour, size and SZ_CLIMAG with isCTL False.
        If nbElemCTL(3) <= 1 Then
            If nbElemCTL(4) <= 1 Then
                RefreshControlLayout( _
                               CTLDataType.AUCUN, CTLDataType.SZ_COULEUR, _
                               CTLDataType.SZ_TAILLE, CTLDataType.AUCUN)
            Else
                RefreshControlLayout( _
                               CTLDataType.AUCUN, CTLDataType.SZ_COULEUR, _
                               CTLDataType.SZ_TAILLE, CTLDataType.SZ_CLIMAG)

            End If
            isCTL = False
        Else
            If nbElemCTL(4) <= 1 Then
                RefreshControlLayout( _
                              CTLDataType.SZ_COULEUR, CTLDataType.SZ_LONGUEUR, _
                              CTLDataType.SZ_TAILLE, CTLDataType.AUCUN)
            Else
                RefreshControlLayout( _
                              CTLDataType.SZ_COULEUR, CTLDataType.SZ_LONGUEUR, _
                              CTLDataType.SZ_TAILLE, CTLDataType.SZ_CLIMAG)

            End If
            isCTL = True
        End If

        FillGridData(dv)
        RefreshGrid()

    End Sub

    Public Sub FillGridData(ByVal dvBon As C1.Data.C1DataView)
        Dim i, col, row, sz As Integer
        ' Lines that GetTableIndexesFromId cannot place are skipped. A line landing on an occupied
        ' cell replaces it, so the later one in idArt order wins.
        For i = 0 To dvBon.Count - 1
            If (GetTableIndexesFromId(dvBon.Item(i), row, col, sz)) Then
                gridData(row, col, sz) = New gridElemStockCom(dvBon.Item(i))
            End If
        Next
    End Sub

    Protected Overrides Sub RefreshGrid()
        Dim row, col As Integer
        ' The custom drawing applies only when the type shares a bit with the three order types
        ' and the mode is one of the two remaining-quantity modes; every other case uses the base
        ' grid.
        If (typeDeBon And (slBase.TypeBon.eVTE_COM Or slBase.TypeBon.ePVC _
                Or slBase.TypeBon.eCVDir)) <> 0 _
            And (currentDisplayMode = CTLDisplayMode.RESTERECEPALL _
            Or currentDisplayMode = CTLDisplayMode.RESTELIV) Then
            If currentDisplayMode = CTLDisplayMode.aucun Then Exit Sub
            ' ListIndex picks the slice of gridData that is shown, and gridData(l, row, col) is
            ' written to fgDetail(row + 2, col + 2).
            Dim l = Me.ListIndex
            SetColFormat()
            Select Case currentDisplayMode
                Case CTLDisplayMode.RESTERECEPALL
                    For row = 0 To gridData.GetUpperBound(1)
                        For col = 0 To gridData.GetUpperBound(2)
                            If gridData(l, row, col) Is Nothing Then
                                ' Empty cells are set to Nothing so that values from a previously
                                ' shown slice do not linger.
                                fgDetail.Item(row + 2, col + 2) = Nothing
                            Else
                                fgDetail.Item(row + 2, col + 2) = _
                                 CType(gridData(l, row, col), _
                                 gridElemStockCom).qttRest
                            End If
                        Next
                    Next

                Case CTLDisplayMode.RESTELIV
                    For row = 0 To gridData.GetUpperBound(1)
                        For col = 0 To gridData.GetUpperBound(2)
                            If gridData(l, row, col) Is Nothing Then
                                fgDetail.Item(row + 2, col + 2) = Nothing
                            Else
                                ' Shows the quantity already delivered: qtt 10 with qttRest 4
                                ' displays 6.
                                fgDetail.Item(row + 2, col + 2) = _
                                    CType(gridData(l, row, col), gridElemStockCom).qtt _
                                    - CType(gridData(l, row, col), _
                                    gridElemStockCom).qttRest
                            End If
                        Next
                    Next
                Case Else
                    Dim e As New SyvozaException("valeur invalide")
                    e.AddParam("currentDisplay", CInt(currentDisplayMode))
                    Throw e
            End Select
            ' Totals are recomputed only after every cell has been written.
            RecalculateTotal()
        Else
            MyBase.RefreshGrid()
        End If

    End Sub

    Private Sub DSDetailLigneBon_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) _
             Handles DSDetailLigneBon.BeforeFill
        ' Every fill of the chosen view is limited to the current idMod.
        e.Filter.Add(New C1.Data.FilterCondition( _
                    Me.DSDetailLigneBon, Me.dvDetailLigneBon.TableViewName, _
                    "[idMod] = " & idMod))
        If typeDeBon = slBase.TypeBon.ePVC OrElse typeDeBon = slBase.TypeBon.ePVC Then
            e.Filter.Add(New C1.Data.FilterCondition( _
                        Me.DSDetailLigneBon, Me.dvDetailLigneBon.TableViewName, _
                        "idExp = " & gGlobalOptions.IdDepot))
        End If
    End Sub

    Protected Overrides Function CellSelectionInfo(ByVal row As Integer, ByVal col As Integer) As C1.Data.C1DataRow
        Dim sz = Me.ListIndex
        ' Reverses the offset used in RefreshGrid, so cell (3, 4) reads gridData(ListIndex, 1, 2).
        ' An empty cell, or an idLigne that Find does not locate, gives Nothing.
        If gridData(sz, row - 2, col - 2) Is Nothing Then Return Nothing
        Dim l = CType(gridData(sz, row - 2, col - 2), gridElemStockCom)
        Dim i = dvDetailLigneBon.Find(l.idLigne)

        If i < 0 Then Return Nothing
        Return dvDetailLigneBon.Item(i)
    End Function

End Class
