' A dialog that loads the alarm1 to alarm3 threshold values of one model, per store, shows them in
' a grid control and lets the user edit and save them. Callers call SetModelData and then
' ShowDialog: SetModelData picks the kind of consultation and the title, and ShowDialog fills the
' data set, whose BeforeFill handler builds its filters from fields set by both calls. Grid
' selection events are passed on to a detail control. The display-mode combo, the level radio
' buttons and the function keys change what the grid shows. OK or F8 sends each modified row to a
' stored procedure.
Imports System.Windows.Forms
Imports Syvoza.slBase.defs
Imports Syvoza.slBase.defsStruct
Imports Syvoza.slBase.frmBase
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slStVt
Imports Syvoza.slDataLibrary
Imports Syvoza.slDataLibrary.Utils
Imports Syvoza.slConnect
Imports C1.Win.C1FlexGrid
Imports C1.Data
Imports slCommun.Utils
Imports slConnect.defs

Public Class frmSeuilConsult
    Inherits slBase.frmBaseDlg

#Region "Private Fields"

    Private tr As CBaseTrace = CBaseTrace.GetTracePtr
    Private idMod As Integer
    Private idCoul As Integer
    Private idTail As Integer
    Private idLong As Integer
    Private windowsTitle As String
    ''' <summary>
    ''' Set only when the grid reports a single selected row.
    ''' </summary>
    Private currentArtRow As C1.Data.C1DataRow
    ''' <summary>
    ''' Updated by OnDisplayModeChange and reused by the level radio handlers, so a level change
    ''' redraws the grid in the current mode.
    ''' </summary>
    Private currentDisplayMode As slStVt.CTLDisplayMode
    ''' <summary>
    ''' Set only in the non-model branch of ShowDialog: True when the first loaded row has a
    ''' non-zero idLong.
    ''' </summary>
    Private isCTL As Boolean = False

    ''' <summary>
    ''' Chosen by SetModelData from idArt: 0 gives MODELE, -1 gives COULEUR, and any other value
    ''' gives ARTICLE, which hides OK and makes the dialog read-only.
    ''' </summary>
    Private Enum SeuilConsultType
        MODELE
        ARTICLE
        COULEUR
    End Enum


    Private typeConsult As SeuilConsultType
    ''' <summary>
    ''' Must be set before DSZoomSeuil.Fill, because BeforeFill reads it to choose the store filter.
    ''' </summary>
    Private displayAllMag As Boolean

    ''' <summary>
    ''' The mode preselected in the combo when ShowDialog binds it; the default is DifSeuil.
    ''' </summary>
    Private _startDisplay As CTLDisplayMode = CTLDisplayMode.DifSeuil
#End Region

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#Region "Public Properties"

    Public Property StartDisplay() As slStVt.CTLDisplayMode
        Get
            Return Me._startDisplay
        End Get
        Set(ByVal value As slStVt.CTLDisplayMode)
            Me._startDisplay = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the grid control, but the setter only checks a radio button; its
    ''' CheckedChanged handler pushes the level to the control. Values other than 1 to 3 are
    ''' ignored.
    ''' </summary>
    Public Property Level() As Integer
        Get
            Return UcCTLSeuil1.Level
        End Get
        Set(ByVal value As Integer)
            Select Case value
                Case 1
                    rbLevel1.Checked = True
                Case 2
                    rbLevel2.Checked = True
                Case 3
                    rbLevel3.Checked = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Kept in step on both controls; ShowDialog reads it to choose which list of display modes the
    ''' combo offers.
    ''' </summary>
    Public Property UseQteCom() As Boolean
        Get
            Return UcCTLSeuil1.UseQteCom
        End Get
        Set(ByVal value As Boolean)
            UcCTLSeuil1.UseQteCom = value
            UcDetSeuilArt1.UseQteCom = value
        End Set
    End Property

    Public WriteOnly Property ModeVisu() As slBase.ModeVisualisation
        Set(ByVal Value As slBase.ModeVisualisation)
            UcCTLSeuil1.SetMode(Value)
        End Set
    End Property

#End Region

#Region "Event Handlers"

    Private Sub frmSeuilConsult_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The print button is disabled only when this workstation does not use print preview and
        ' no printer is installed.
        If Not MyPoste.DispPrintPrev Then
            If Not Syvoza.slCommun.Utils.HasPrinterInstalled Then
                btPrint.Enabled = False
            End If
        End If
        SetIcon(My.Resources.StockSeuil_16)
    End Sub

#End Region

#Region "Private Methods & Functions"

#Region "Method : CSeuilArt.SetModelData"

    ''' <summary>
    ''' idArt is not stored; it only picks the consultation type and the title. For example, idArt =
    ''' 1234 gives ARTICLE with the title "Consultation des seuils / article 1234", and idArt = 0
    ''' gives MODELE with the model name that the detail control returns.
    ''' </summary>
    Public Sub SetModelData(ByVal idMod As Integer, Optional ByVal idArt As Long = 0, Optional ByVal idCoul As Integer = 0, Optional ByVal _
                            idTail As Integer = 0, Optional ByVal idLong As Integer = 0)
        Dim strModName As String

        Me.idMod = idMod
        Me.idCoul = idCoul
        Me.idLong = idLong
        Me.idTail = idTail

        If idArt <> 0 Then
            If idArt = -1 Then
                windowsTitle = "Détail des seuils"
                typeConsult = SeuilConsultType.COULEUR
            Else
                windowsTitle = "Consultation des seuils / article " & idArt
                typeConsult = SeuilConsultType.ARTICLE
            End If
            UcDetSeuilArt1.SetModelData(idMod)
        Else
            typeConsult = SeuilConsultType.MODELE
            UcDetSeuilArt1.FixeCoulLong(False)
            strModName = UcDetSeuilArt1.SetModelData(Me.idMod)
            windowsTitle = "Saisie des seuils / modèle " & strModName
        End If
        ' The title is rebuilt by OnDisplayModeChange each time the combo selection changes, so
        ' this first text can be replaced.
        Me.Text = Me.windowsTitle & " - " & cbDisplayType.Text
    End Sub

#End Region

#Region "Method : CSeuilArt.ShowDialog"

    ''' <summary>
    ''' displayAllMag is stored before Fill because the BeforeFill filters depend on it. For models,
    ''' the third SetData argument is always True; otherwise it is True only when a single store set
    ''' is shown. Non-model views also preselect the cell of idTail.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal displayAllMag As Boolean) As DialogResult

        Me.displayAllMag = displayAllMag
        DSZoomSeuil.Fill()

        If typeConsult = SeuilConsultType.MODELE Then
            UcCTLSeuil1.SetData(dvZoomSeuil, Me.idMod, True)
            UcCTLSeuil1.RefreshControlModel(isCTL)
            UcCTLSeuil1.SelectFirstCell()
        Else
            UcCTLSeuil1.SetData(dvZoomSeuil, Me.idMod, Not displayAllMag)
            UcCTLSeuil1.RefreshControlArticle()
            UcCTLSeuil1.SelectCell(idTail)
            If typeConsult = SeuilConsultType.ARTICLE Then
                btOK.Visible = False
                btCancel.Text = "Fermer"
            End If

            ' test si modele CTL
            If dvZoomSeuil.Count > 0 AndAlso CType(dvZoomSeuil(0)("idLong"), Integer) <> 0 Then
                isCTL = True
                UcDetSeuilArt1.FixeCoul()
            Else
                isCTL = False
                UcDetSeuilArt1.FixeCoulLong(True)
            End If
        End If

        cbDisplayType.DisplayMember = "Value"
        cbDisplayType.ValueMember = "ID"

        If Me.UseQteCom Then
            cbDisplayType.DataSource = displayModesSeuilCom
        Else
            cbDisplayType.DataSource = displayModesSeuil
        End If

        ' The cast matches the integer ID member. When this changes the selection,
        ' SelectedIndexChanged applies the mode to the grid.
        cbDisplayType.SelectedValue = CType(StartDisplay, Integer)


        If displayAllMag Then
            lblMag.Text = "Tous magasins"
        Else
            ' The selector title can be long, so the full text is repeated in a tooltip.
            lblMag.Text = gMagSelector.Title
            Me.tTip.SetToolTip(lblMag, lblMag.Text)
        End If
        Return MyBase.ShowDialog
    End Function

#End Region

    ''' <summary>
    ''' A multiple selection refreshes the detail from its colour, size and length. A single
    ''' selection refreshes it from the row and remembers that row.
    ''' </summary>
    Private Sub UcCTLSeuil1_SelectionInfo(ByVal sender As Object, ByVal e As slStVt.SelectionInfoEventArgs) Handles UcCTLSeuil1.SelectionInfo
        If e.MultipleSel Then
            UcDetSeuilArt1.RefreshInfo(e.Couleur, e.Taille, e.Longueur)
        Else
            UcDetSeuilArt1.RefreshInfo(e.Row)
            Me.currentArtRow = e.Row
        End If
    End Sub

    Private Sub UcCTLSeuil1_CleanSelectionInfo(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcCTLSeuil1.CleanSelectionInfo
        UcDetSeuilArt1.CleanInfo()
    End Sub

    Private Sub UcCTLSeuil1_SelectionData(ByVal sender As System.Object, ByVal e As slStVt.SelectionDataEventArgs) Handles UcCTLSeuil1.SelectionData
        UcDetSeuilArt1.RefreshData(CType(e.Elem, gridElemSeuil))
    End Sub

    Private Sub UcCTLSeuil1_CleanSelectionData(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcCTLSeuil1.CleanSelectionData
        UcDetSeuilArt1.CleanData()
    End Sub

    ''' <summary>
    ''' Cycles through the modes and wraps at the end. With 3 items, index 2 goes back to 0. The
    ''' index change raises SelectedIndexChanged, which applies the new mode.
    ''' </summary>
    Private Sub ChangeDisplayMode()
        If cbDisplayType.SelectedIndex = cbDisplayType.Items.Count - 1 Then
            cbDisplayType.SelectedIndex = 0
        Else
            cbDisplayType.SelectedIndex += 1
        End If
    End Sub

    Private Sub OnDisplayModeChange()
        currentDisplayMode = CType(cbDisplayType.SelectedValue, CTLDisplayMode)
        UcCTLSeuil1.ChangeDisplayMode(currentDisplayMode, True)
        ' The level is added to the title in every mode except AllData, for example "<title> -
        ' <mode> 2".
        If currentDisplayMode = CTLDisplayMode.AllData Then
            Me.Text = Me.windowsTitle & " - " & cbDisplayType.Text
        Else
            Me.Text = Me.windowsTitle & " - " & cbDisplayType.Text & " " & UcCTLSeuil1.Level
        End If
    End Sub

    Private Sub SaveData()
        Dim i As Integer
        Dim row As C1DataRow
        Dim cmd As cProcExec

        ' Grid edits are pushed into the view first, so HasChanges and RowState reflect them.
        UcCTLSeuil1.UpdateDataView()
        If DSZoomSeuil.HasChanges Then
            ' save changing records
            cmd = New cProcExec("UpdateSeuilArt")
            Try
                cmd.AddParam("idArt", 0L)
                cmd.AddParam("idMag", 0)
                cmd.AddParam("alarm1", 0)
                cmd.AddParam("alarm2", 0)
                cmd.AddParam("alarm3", 0)

                For i = 0 To dvZoomSeuil.Count - 1
                    ' Only rows in the Modified state are sent; added or deleted rows are not.
                    If dvZoomSeuil(i).RowState = C1.Data.DataRowStateEnum.Modified Then
                        row = dvZoomSeuil(i)

                        cmd.ChangeParamValue("idArt", row("idArt"))
                        cmd.ChangeParamValue("idMag", row("idMag"))
                        cmd.ChangeParamValue("alarm1", row("alarm1"))
                        cmd.ChangeParamValue("alarm2", row("alarm2"))
                        cmd.ChangeParamValue("alarm3", row("alarm3"))
                        cmd.Exec()
                    End If
                Next
            Finally
                ' The command is disposed even when Exec throws. The exception then propagates and
                ' DialogResult is not set.
                If cmd IsNot Nothing Then cmd.Dispose()
            End Try
        End If
        ' OK is set even when nothing changed, which closes the modal dialog.
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' forcePreview comes from the Shift key. The print session is started, printed and ended in
    ''' that order on the grid control, and the header text comes from the PrintingCTLHeader
    ''' handler.
    ''' </summary>
    Private Sub ProcessPrint(ByVal forcePreview As Boolean)
        Dim po As CPrintOpt = New CPrintOpt

        po.docTitle = "Impression des seuils"
        po.orientation = EPrintMode.Horizontal_LMR

        UcCTLSeuil1.StartPrintDoc(po)
        UcCTLSeuil1.PrintControl(forcePreview)
        UcCTLSeuil1.EndPrintMode()
    End Sub

    Private Sub UcCTLSeuil1_PrintingCTLHeader(ByVal sender As Object, ByVal e As slStVt.PrintCTLHeaderEventArgs) Handles UcCTLSeuil1.PrintingCTLHeader
        tr.TraceFunctionEntry(False)
        Try
            ' The store label goes into the footer only for model printing.
            If typeConsult = SeuilConsultType.MODELE Then
                e.GridPrinter.AddText("Edition des seuils. Détail modèle", cGridPrinter.PrintStyleEnum.DocTitle)
                e.GridPrinter.AddText(lblMag.Text, cGridPrinter.PrintStyleEnum.DocFooter)
            Else
                e.GridPrinter.AddText("Edition des seuils par numéro", cGridPrinter.PrintStyleEnum.DocTitle)
            End If
            If UcCTLSeuil1 Is Nothing Then
                tr.TraceMsg("UcCTLSeuil1 is nothing !", TraceLevel.Verbose)
            Else
                tr.TraceMsg("UcCTLSeuil1 is ok", TraceLevel.Verbose)
            End If
            UcCTLSeuil1.PrintModeleHeader(Me.idMod)
        Catch ex As Exception
            ' Any failure is wrapped with a print-error message. Because of the throw, the trace
            ' exit below is skipped.
            Throw New slBase.Utils.SyvozaException("Erreur d'impression:", ex)
        End Try
        tr.TraceFunctionExit()
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        SaveData()
    End Sub

    Private Sub btPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btPrint.Click
        ' Holding Shift while clicking forces a preview.
        ProcessPrint((System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift)
    End Sub

    ''' <summary>
    ''' F5 is marked handled even when printing is disabled. F8 saves only while OK is visible and
    ''' enabled, so it does nothing in ARTICLE mode. Escape closes the dialog only when no cell is
    ''' being edited, which leaves Escape free to cancel an edit.
    ''' </summary>
    Private Sub frmStockConsult_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.F5
                If btPrint.Enabled Then
                    ProcessPrint(e.Shift)
                End If
                e.Handled = True
            Case Windows.Forms.Keys.F4
                ChangeDisplayMode()
                e.Handled = True
            Case Windows.Forms.Keys.F8
                If btOK.Visible And btOK.Enabled Then
                    SaveData()
                    e.Handled = True
                End If
            Case Windows.Forms.Keys.Escape
                If Not UcCTLSeuil1.isEditing Then
                    DialogResult = System.Windows.Forms.DialogResult.Cancel
                    e.Handled = True
                End If
        End Select

    End Sub

    Private Sub cbDisplayType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDisplayType.SelectedIndexChanged
        OnDisplayModeChange()
    End Sub

    Private Sub rbLevel1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLevel1.CheckedChanged
        UcCTLSeuil1.Level = 1
        ' Before the form is visible, for example when the Level property is set ahead of
        ' ShowDialog, only the level is stored and the grid is not redrawn.
        If Me.Visible Then
            UcCTLSeuil1.ChangeDisplayMode(currentDisplayMode, True)
        End If
    End Sub

    Private Sub rbLevel2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLevel2.CheckedChanged
        UcCTLSeuil1.Level = 2
        If Me.Visible Then
            UcCTLSeuil1.ChangeDisplayMode(currentDisplayMode, True)
        End If
    End Sub

    Private Sub rbLevel3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLevel3.CheckedChanged
        UcCTLSeuil1.Level = 3
        If Me.Visible Then
            UcCTLSeuil1.ChangeDisplayMode(currentDisplayMode, True)
        End If
    End Sub

    ''' <summary>
    ''' Every fill is limited to idMod. Stores are limited either to the workstation's stores
    ''' (all-store mode) or to the user's store filter. Non-model views also filter on colour, and
    ''' on length only when it is non-zero. For example, idMod = 12, idCoul = 3 and idLong = 0 give
    ''' "idMod=12", the store clause and "idCoul = 3".
    ''' </summary>
    Private Sub DSZoomSeuil_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSZoomSeuil.BeforeFill
        e.Filter.Add(New FilterCondition(DSZoomSeuil, dvZoomSeuil.TableViewName, "idMod=" & idMod))
        If displayAllMag Then
            e.Filter.Add(New FilterCondition(DSZoomSeuil, dvZoomSeuil.TableViewName, "idMag in (select idMag from magView where idPoste=" & MyPoste.PosteId & ")"))
        Else
            e.Filter.Add(New FilterCondition(DSZoomSeuil, dvZoomSeuil.TableViewName, "idMag in (select id from filterMag where uid=" & gDBConfigMgr.userId & ")"))
        End If

        If typeConsult <> SeuilConsultType.MODELE Then
            e.Filter.Add(New FilterCondition(DSZoomSeuil, dvZoomSeuil.TableViewName, "idCoul = " & idCoul))

            If idLong <> 0 Then
                e.Filter.Add(New FilterCondition(DSZoomSeuil, dvZoomSeuil.TableViewName, "idLong = " & idLong))
            End If
        End If

    End Sub

#End Region

End Class
