' Shows one inventory log in a read-only grid with a total row, listing each article, its
' description and its discrepancy, with header labels filled from the log. ShowDialog stores the
' log id before the base dialog opens. When the data set fills, the BeforeFill handler filters on
' that id. FillGrid then loads the rows. A custom menu entry exports the article and discrepancy
' columns to PHL.
Imports Syvoza.slCommun.Utils
Imports Syvoza.slCommun
Imports Syvoza.slStock
Imports Syvoza.slSQL
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Resources

Public Class frmInventDetail
    Inherits slBaseGrid.frmBaseGrid

    ''' <summary>
    ''' Column order must follow colDef, because colDef values are used as grid column indexes.
    ''' </summary>
    Private myColList() As cGridColDesc = { _
                        New cGridColDesc(My.Resources.Resources.ButtonArticle, cGridColDesc.gridColType.bouton), _
                        New cGridColDesc(My.Resources.Resources.ButtonDescription, cGridColDesc.gridColType.texte), _
                        New cGridColDesc(My.Resources.Resources.ButtonEcart, cGridColDesc.gridColType.entier, 2)}

    ''' <summary>
    ''' idArt, desc and ecart are 0, 1 and 2, matching myColList; lastCol is 3, the column count.
    ''' </summary>
    Public Enum colDef
        idArt
        desc
        ecart
        lastCol
    End Enum

    Dim idLog As Integer
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.szDialog.AutoSizeMode = CType(1, C1.Win.C1Sizer.AutoSizeEnum)

        Me.fgAllowEdit = False

        Me.hasTotalRow = True

        Me.AutoSearch = True
        '
        ' Ajoute la définition de colonne à la collection 
        '
        Me.colList = myColList


    End Sub


    Public Overloads Function ShowDialog(ByVal idLog As Integer) As System.Windows.Forms.DialogResult
        ' Must be set before the base ShowDialog, since the fill filter reads idLog.
        Me.idLog = idLog
        SetIcon(My.Resources.Resources.Invent_Prepare_16)
        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub PostInitializeDialog()
        MyBase.PostInitializeDialog()

        MyBase.AddCustomMenu(1, My.Resources.Resources.TxtExporterEnPHL)

    End Sub

    Protected Overrides Sub HandleCustomMenu1()
        ' Export runs only when the grid has data rows.
        If dataRows > 0 Then
            ExportToPHL(fgResult, firstDataRow, lastDataRow, colDef.idArt, colDef.ecart)
        End If

    End Sub

    Protected Overrides Function FillGrid() As Integer
        Me.BeginDatabaseSearch()

        Me.DSInventLog.Clear()
        Me.DSInventLog.Fill()

        ' With no matching log, the labels are cleared and 0 is returned as the row count.
        If dvInventLog.Count = 0 Then
            Me.lblDate.Text = ""
            Me.lblDesc.Text = ""
            Me.lblMag.Text = ""

            Me.EndDatabaseSearch()
            Return 0
        End If

        Me.EndDatabaseSearch()

        ' The header labels show the first row's values only.
        Me.lblMag.Text = CStr(dvInventLog(0).Item("raison_Sociale"))
        Me.lblDate.Text = CStr(dvInventLog(0).Item("dateOp"))
        Me.lblDesc.Text = CStr(dvInventLog(0).Item("description"))

        Dim i As Integer
        Dim drv As C1.Data.C1DataRow
        Dim r As Row

        With dvInventLog
            For i = 0 To .Count - 1
                ' VB "/" gives a Double, so with 4 rows the steps are 0, 0.25, 0.5, 0.75.
                StepProgressBar(i / .Count)
                drv = .Item(i)
                r = fgResult.Rows.Add()
                r(colDef.idArt) = drv.Item("idArt")
                r(colDef.desc) = cArtInfo.GetArtInfo(CStr(drv.Item("idArt")))
                r(colDef.ecart) = drv.Item("ecart")
            Next
        End With

        Return dvInventLog.Count()

    End Function

    Private Sub DSInventLog_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSInventLog.BeforeFill
        ' This limits the fill to rows whose id equals idLog.
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSInventLog, dvInventLog.TableViewName, _
            String.Format("id = {0}", idLog)))
    End Sub
End Class
