' Edits a label's barcode element through combo boxes and a checkbox. The constructor fills fixed
' choice lists and binds each to its combo. ChangeControlData copies the barcode control's current
' settings into those inputs, and each change handler writes the chosen value back to the barcode
' wrapped by m_etiqCtrl, then calls SendChangeControlDisplay. Every handler returns at once while
' m_initializing is set. Choices travel as list item IDs: integers for symbology and angle,
' centimetre strings for height and width.
Imports IDAutomation.Windows.Forms.LinearBarCode
Imports Syvoza.slEtiq
Imports Syvoza.slBase

Partial Public Class ucBarCodeProp

    ''' <summary>
    ''' Backing lists for the symbology, bar height and bar width combos; each item's ID is the
    ''' value written to the barcode.
    ''' </summary>
    Private lstSymbology As New ArrayList
    Private lstBarHeight As New ArrayList
    Private lstBarWidth As New ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Symbology 7 is offered only when typeEtiq is PowerS; symbology 10 is always offered.
    ''' </summary>
    Public Sub New(ByVal etiqCtrl As cEtiqControl, ByVal typeEtiq As typeEtiqEnum)

        MyBase.New(etiqCtrl)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If typeEtiq = typeEtiqEnum.PowerS Then
            Me.lstSymbology.Add(New cListItem(CType(etiqCtrl.WindowsControl, Barcode).symbologyNamefromID(CType(7, Barcode.Symbologies)), 7))
        End If
        Me.lstSymbology.Add(New cListItem(CType(etiqCtrl.WindowsControl, Barcode).symbologyNamefromID(CType(10, Barcode.Symbologies)), 10))

        '0,5 cm ; 0,75 cm ; 1 cm ; 1,5 cm ; 2 cm
        Me.lstBarHeight.Add(New cListItemStr("0,5 cm", "0.500"))
        Me.lstBarHeight.Add(New cListItemStr("0,75 cm", "0.750"))
        Me.lstBarHeight.Add(New cListItemStr("1 cm", "1.000"))
        Me.lstBarHeight.Add(New cListItemStr("1,5 cm", "1.500"))
        Me.lstBarHeight.Add(New cListItemStr("2 cm", "2.000"))

        '0.3 mm, 0.6 mm
        Me.lstBarWidth.Add(New cListItemStr("0.3 mm", "0.0300"))
        Me.lstBarWidth.Add(New cListItemStr("0.6 mm", "0.0600"))

        Me.lstOrientation.Add(New cListItem("0°", 0))
        Me.lstOrientation.Add(New cListItem("90°", 90))
        Me.lstOrientation.Add(New cListItem("180°", 180))
        Me.lstOrientation.Add(New cListItem("270°", 270))

        ' DisplayMember and ValueMember are set before DataSource so that each combo binds once,
        ' already using Value as its text and ID as its SelectedValue.
        Me.cbOrientation.DisplayMember = "Value"
        Me.cbOrientation.ValueMember = "ID"
        Me.cbOrientation.DataSource = Me.lstOrientation

        Me.cbSymbology.DisplayMember = "Value"
        Me.cbSymbology.ValueMember = "ID"
        Me.cbSymbology.DataSource = Me.lstSymbology

        Me.cbBarHeight.DisplayMember = "Value"
        Me.cbBarHeight.ValueMember = "ID"
        Me.cbBarHeight.DataSource = Me.lstBarHeight

        Me.cbBarWidth.DisplayMember = "Value"
        Me.cbBarWidth.ValueMember = "ID"
        Me.cbBarWidth.DataSource = Me.lstBarWidth

    End Sub


    Public Overrides Sub ChangeControlData()
        ' RotationAngle is stored as a quarter-turn count, and multiplying by 90 gives the degree
        ' ID used in the list: a count of 3 selects 270°.
        Me.cbOrientation.SelectedValue = CInt(CType(m_etiqCtrl.WindowsControl, Barcode).RotationAngle) * 90
        Me.chkDisplayCode.Checked = CType(m_etiqCtrl.WindowsControl, Barcode).ShowText

        Me.cbBarWidth.SelectedValue = CType(m_etiqCtrl.WindowsControl, Barcode).XDimensionCM
        Me.cbBarHeight.SelectedValue = CType(m_etiqCtrl.WindowsControl, Barcode).BarHeightCM

        Me.cbSymbology.SelectedValue = CType(CType(m_etiqCtrl.WindowsControl, Barcode).SymbologyID, Integer)

        ' Resets the sample data on every refresh, so the preview always shows the default data
        ' for the current symbology.
        Me.DisplaySymbologyDefaultValue()

        MyBase.ChangeControlData()
    End Sub

    Private Sub DisplaySymbologyDefaultValue()
        ' Case Else sets only DataToEncode and leaves CheckCharacter as it was.
        Select Case CType(m_etiqCtrl.WindowsControl, Barcode).SymbologyID
            Case CType(7, Barcode.Symbologies)
                CType(m_etiqCtrl.WindowsControl, Barcode).DataToEncode = "555555500001"
                CType(m_etiqCtrl.WindowsControl, Barcode).CheckCharacter = True
            Case CType(10, Barcode.Symbologies)
                CType(m_etiqCtrl.WindowsControl, Barcode).DataToEncode = "123456"
                CType(m_etiqCtrl.WindowsControl, Barcode).CheckCharacter = False
            Case Else
                CType(m_etiqCtrl.WindowsControl, Barcode).DataToEncode = "0"
        End Select

    End Sub

    Private Sub cbSymbology_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSymbology.SelectedIndexChanged
        If m_initializing Then Exit Sub

        ' The same integer drives both CodeType and SymbologyID, so the two stay in step.
        ' SymbologyID must be set before DisplaySymbologyDefaultValue, which reads it.
        CType(m_etiqCtrl, cEtiqBarCode).CodeType = CType(CInt(cbSymbology.SelectedValue), barCodeTypeEnum)
        CType(m_etiqCtrl.WindowsControl, Barcode).SymbologyID = CType(CInt(cbSymbology.SelectedValue), Barcode.Symbologies)
        Me.DisplaySymbologyDefaultValue()

        Me.SendChangeControlDisplay()

    End Sub

    Private Sub chkDisplayCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisplayCode.CheckedChanged
        If m_initializing Then Exit Sub

        CType(m_etiqCtrl.WindowsControl, Barcode).ShowText = chkDisplayCode.Checked
        Me.SendChangeControlDisplay()
    End Sub

    Private Sub cbBarHeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBarHeight.SelectedIndexChanged
        If m_initializing Then Exit Sub

        ' The selected ID string is passed straight through, for example "1.500" for 1,5 cm.
        CType(m_etiqCtrl.WindowsControl, Barcode).BarHeightCM = CType(cbBarHeight.SelectedValue, String)
        Me.SendChangeControlDisplay()
    End Sub

    Private Sub cbBarWidth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBarWidth.SelectedIndexChanged
        If m_initializing Then Exit Sub

        CType(m_etiqCtrl.WindowsControl, Barcode).XDimensionCM = CType(cbBarWidth.SelectedValue, String)
        Me.SendChangeControlDisplay()
    End Sub

    Private Sub cbOrientationation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbOrientation.SelectedIndexChanged
        If m_initializing Then Exit Sub

        ' Integer division turns degrees into a quarter-turn count: 180 \ 90 gives 2.
        CType(m_etiqCtrl.WindowsControl, Barcode).RotationAngle = CType(CType(cbOrientation.SelectedValue, Integer) \ 90, Barcode.RotationAngles)
        Me.SendChangeControlDisplay()

    End Sub

End Class
