' Lists the workstations with their current and required versions, pre-checks those whose recorded
' version is behind the running application's short version, and on OK or F8 records that version
' as required for every checked row through the SetPosteReqVersion procedure. ShowDialog sorts and
' fills dvPoste, and FillGrid copies its rows into fgResult. PostInitializeDialog builds the image
' map that draws the type column as an icon, and CloseForm clears it.
Imports C1.Win.C1FlexGrid

Imports Syvoza.slCommun
Imports Syvoza.slCommun.Utils
Imports Syvoza.slConnect
Imports Syvoza.slBaseGrid.frmBaseGrid

Imports Syvoza.Admin.My.Resources

Public Class frmVersion

    ''' <summary>
    ''' Values index fgResult columns and must follow the order of myColList; lastCol equals 6, the
    ''' number of entries.
    ''' </summary>
    Public Enum coldef
        id
        sel
        type
        nom
        version
        reqVersion

        lastCol
    End Enum

    Private Enum TypePosteEnum
        Detail
        Caisse
    End Enum

    ''' <summary>
    ''' The type column has a blank header and holds a TypePosteEnum value, drawn as an icon rather
    ''' than text.
    ''' </summary>
    Private myColList() As Syvoza.slCommun.cGridColDesc = { _
        New Syvoza.slCommun.cGridColDesc("id", cGridColDesc.gridColType.Invisible, 1), _
        New Syvoza.slCommun.cGridColDesc(ButtonSel, cGridColDesc.gridColType.CheckBox, 4), _
        New Syvoza.slCommun.cGridColDesc("  ", GetType(Object)), _
        New Syvoza.slCommun.cGridColDesc(ButtonNom, cGridColDesc.gridColType.Text), _
        New Syvoza.slCommun.cGridColDesc(ButtonVersionActuelle, cGridColDesc.gridColType.Text), _
        New Syvoza.slCommun.cGridColDesc(ButtonVersionRequise, cGridColDesc.gridColType.Text)}

    Private imageMapTypePoste As New Hashtable
    Private aInfo As New AssemblyInfo

    Public Sub New()
        InitializeComponent()

        fgAllowEdit = True
        hasTotalRow = False

        colList = myColList
        fgAllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        firstSortCol = coldef.sel + 1
        lastSortCol = coldef.nom

        handleRowColChange = False
        allowGridExport = False
    End Sub

    Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult

        Me.SetIcon(Refresh_16)
        ' The sort is set before Fill, so rows reach FillGrid ordered by description.
        Me.dvPoste.Sort = "description"
        Me.DSPoste.Fill()

        Me.lblLatestVersion.Text = String.Format(TxtFormatLaVersionCouranteEstLa01SelectionnezLesPostesQuiDoivent, aInfo.ShortVersion, vbCrLf)

        Return MyBase.ShowDialog()

    End Function

    Protected Overrides Sub PostInitializeDialog()
        Me.btPrint.Visible = False

        Me.imageMapTypePoste.Add(TypePosteEnum.Detail, Detail_16)
        Me.imageMapTypePoste.Add(TypePosteEnum.Caisse, Caisse_16)

        Me.fgResult.Cols(coldef.type).ImageMap = Me.imageMapTypePoste
        Me.fgResult.Cols(coldef.type).ImageAndText = False
        Me.fgResult.Cols(coldef.type).ImageAlign = ImageAlignEnum.CenterCenter

    End Sub

    Protected Overrides Sub CloseForm()

        Me.imageMapTypePoste.Clear()
        Me.imageMapTypePoste = Nothing

        MyBase.CloseForm()

    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim f As C1.Win.C1FlexGrid.Row

        Dim i As Integer
        Dim p As C1.Data.C1DataRow

        For i = 0 To Me.dvPoste.Count - 1
            p = Me.dvPoste.Item(i)

            f = Me.fgResult.Rows.Add()

            f.Item(coldef.id) = p("id")

            ' A station with no idMag is shown as Detail, any other as Caisse.
            If p("idMag") Is DBNull.Value Then
                f.Item(coldef.type) = TypePosteEnum.Detail
            Else
                f.Item(coldef.type) = TypePosteEnum.Caisse
            End If

            f.Item(coldef.nom) = p("description")
            f.Item(coldef.version) = p("version")
            f.Item(coldef.reqVersion) = p("reqVersion")

            ' A null version leaves the row unchecked; a positive CompareVersion result for the
            ' running version against the stored one pre-checks it.
            If p("version") IsNot DBNull.Value Then
                If CompareVersion(aInfo.ShortVersion, CStr(p("version"))) > 0 Then
                    f.Item(coldef.sel) = True
                End If
            End If
        Next

        Me.fgResult.AutoSizeCols()

        ' Equals the number of rows added, one per dvPoste entry.
        Return Me.dvPoste.Count
    End Function

    Protected Overrides Function PostProcessSearch() As Boolean
        ' Moves the selection to the first data row, or calls ChangeRowPosition directly when it
        ' is already there.
        If Me.fgResult.RowSel <> Me.firstDataRow Then
            Me.fgResult.Select(Me.firstDataRow, 0)
        Else
            Me.ChangeRowPosition()
        End If
        Return True
    End Function

    Private Sub ProcessNotification()

        Dim p As cProcExec
        Dim i As Integer

        p = New cProcExec("SetPosteReqVersion")
        Try
            ' One command is reused: idPoste starts at 0 and is replaced for each checked row
            ' before Exec, while version, at most 10 characters, stays fixed.
            p.AddParam("idPoste", 0)
            p.AddParam("version", aInfo.ShortVersion, 10, ParameterDirection.Input)

            For i = Me.firstDataRow To Me.lastDataRow
                If CBool(Me.fgResult(i, coldef.sel)) Then
                    p.ChangeParamValue("idPoste", Me.fgResult(i, coldef.id))
                    p.Exec()
                End If
            Next
        Finally
            If p IsNot Nothing Then DirectCast(p, IDisposable).Dispose()
        End Try

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        Me.ProcessNotification()
    End Sub

    Private Sub frmMag_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F8 behaves like OK only while the button is both enabled and visible.
        If e.KeyCode = Keys.F8 AndAlso Me.btOK.Enabled AndAlso Me.btOK.Visible Then Me.ProcessNotification()
    End Sub

End Class
