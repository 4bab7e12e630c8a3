' Child window that edits one label model. Initialize takes the model, loads it into the scaled
' drawing surface UcEtiq1 and sizes the window within limits that come from the parent
' frmEtiqEditor. MyParentForm must therefore be set before Initialize runs, and saving also goes
' through the parent. The toolbar adds objects to the surface and edits the text size and bold
' style of the selected object, while a barcode object gets a ucBarCodeProp panel instead. Any
' change sets m_modified, which CloseEtiq uses to ask whether to save. Subclasses choose which
' field a new barcode encodes.
Imports Syvoza.slBase
Imports Syvoza.slEtiq

''' <summary>
''' Fenêtre fille d'édition d'un modèle : barre d'outils (texte, champ, code à barres, taille et
''' gras du texte), surface UcEtiq1, panneau de propriétés de l'objet choisi.
''' </summary>
Public Class frmBaseEditor
    Inherits Form

    Public MyParentForm As frmEtiqEditor
    Public WithEvents UcEtiq1 As New ucEtiq With {.Dock = DockStyle.Fill}
    Protected Friend tsTools As New ToolStrip
    Protected Friend WithEvents btAddText As New ToolStripButton("Texte")
    Protected Friend cbFields As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Protected Friend WithEvents btAddField As New ToolStripButton("Ajouter le champ")
    Protected Friend WithEvents btAddBarCode As New ToolStripButton("Code à barres")
    Protected Friend WithEvents cbFontSize As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 50}
    Protected Friend WithEvents btBold As New ToolStripButton("Gras") With {.CheckOnClick = True}
    Protected Friend pnlProp As New Panel With {.Dock = DockStyle.Right, .Width = 250}
    Private WithEvents m_prop As ucCtrlProp
    Private m_etiq As cEtiq
    Private m_modified As Boolean
    ''' <summary>
    ''' Raised while UcEtiq1_SelectionChanged loads the size and bold controls, so that
    ''' TextFormat_Changed does not write those values back onto the object.
    ''' </summary>
    Private m_filling As Boolean

    Public Sub New()
        tsTools.Items.AddRange(New ToolStripItem() {btAddText, New ToolStripSeparator, cbFields, btAddField, New ToolStripSeparator, btAddBarCode, New ToolStripSeparator,
                                                    New ToolStripLabel("Taille"), cbFontSize, btBold})
        cbFontSize.Items.AddRange(New Object() {6, 8, 10, 12, 14, 18, 24, 36})
        Controls.AddRange(New Control() {UcEtiq1, pnlProp, tsTools})
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ControlBox = False
    End Sub

    ''' <summary>Champ que le bouton code à barres encode (code article ou numéro de carte).</summary>
    Protected Overridable ReadOnly Property BarCodeField As String
        Get
            Return cEtiq.FieldCodeArticle
        End Get
    End Property

    Public Function Initialize(ByVal e As cEtiq) As Boolean
        ' A model with no page (page id 0) is refused and nothing is loaded.
        If e Is Nothing OrElse e.Page.id = 0 Then Return False
        m_etiq = e
        Text = e.name
        cbFields.Items.AddRange(e.Fields)
        ' Selecting index 0 requires the model to list at least one field.
        cbFields.SelectedIndex = 0
        UcEtiq1.LoadEtiq(e)
        Dim p As cEtiqPage = e.Page
        ' The surface is 4 pixels per mm, plus room for the property panel and the toolbar. A 70 x
        ' 37 mm label gives 280 + 250 + 60 = 590 wide and 148 + toolbar + 80 high.
        Dim w As Integer = CInt(p.etiqWidth * ucEtiq.PixelsPerMm) + pnlProp.Width + 60, h As Integer = CInt(p.etiqHeight * ucEtiq.PixelsPerMm) + tsTools.Height + 80
        ' Width is at least 640 and height at least 300, both capped by the parent's limits, with
        ' 8 taken off the height. The 590 above becomes 640.
        Size = New Size(Math.Min(Math.Max(w, 640), MyParentForm.GetMaxEtiqFrmWidth), Math.Min(Math.Max(h, 300), MyParentForm.GetMaxEtiqFrmHeight - 8))
        ChangeStyle()
        ' Loading the model does not count as a change.
        m_modified = False
        Return True
    End Function

    Public ReadOnly Property EtiqName As String
        Get
            Return m_etiq.name
        End Get
    End Property

    Public Sub Save()
        MyParentForm.SaveEtiq()
        m_modified = False
    End Sub

    ''' <summary>Vrai quand la fenêtre peut être fermée ; propose d'enregistrer un modèle modifié.</summary>
    Public Function CloseEtiq() As Boolean
        If Not m_modified Then Return True
        ' Yes saves before closing, No closes without saving, and Cancel keeps the window open.
        Select Case SyvozaMessage.Show("Voulez-vous enregistrer les modifications de l'étiquette " & m_etiq.name & " ?", "Fermeture de l'étiquette", SyvozaMessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes : Save()
            Case DialogResult.Cancel : Return False
        End Select
        Return True
    End Function

    Public Sub ChangeStyle()
        ' Colours follow the global gVisualStyle. Call this again after the style changes, because
        ' the colours are only read here.
        Select Case gVisualStyle
            Case C1.Win.C1Ribbon.VisualStyle.Office2007Black : tsTools.BackColor = Color.DimGray : pnlProp.BackColor = Color.Gray
            Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver : tsTools.BackColor = Color.Gainsboro : pnlProp.BackColor = Color.WhiteSmoke
            Case Else : tsTools.BackColor = Color.LightSteelBlue : pnlProp.BackColor = Color.AliceBlue
        End Select
    End Sub

    Private Sub SetModified()
        m_modified = True
    End Sub

    Private Sub UcEtiq1_Modified() Handles UcEtiq1.Modified
        SetModified()
    End Sub

    Private Sub btAddText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAddText.Click
        Using f As New frmEnterName
            If f.ShowDialog("Texte de l'étiquette") = DialogResult.OK AndAlso f.Result <> "" Then UcEtiq1.AddControl(ctrlTypeEnum.Texte, f.Result)
        End Using
    End Sub

    Private Sub btAddField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAddField.Click
        UcEtiq1.AddControl(ctrlTypeEnum.Champ, CStr(cbFields.SelectedItem))
    End Sub

    Private Sub btAddBarCode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAddBarCode.Click
        UcEtiq1.AddControl(ctrlTypeEnum.CodeBarre, BarCodeField)
    End Sub

    ''' <summary>Montre les propriétés de l'objet choisi : le panneau code à barres, ou la taille et le gras d'un texte.</summary>
    Private Sub UcEtiq1_SelectionChanged(ByVal c As cEtiqControl) Handles UcEtiq1.SelectionChanged
        pnlProp.Controls.Clear()
        ' The previous property panel is removed and disposed before a new one is built.
        If m_prop IsNot Nothing Then m_prop.Dispose()
        m_prop = Nothing
        m_filling = True
        ' Size and bold apply only to text and field objects. They are disabled when nothing is
        ' selected or when a barcode is selected.
        cbFontSize.Enabled = c IsNot Nothing AndAlso c.ctrlType <> ctrlTypeEnum.CodeBarre
        btBold.Enabled = cbFontSize.Enabled
        If cbFontSize.Enabled Then
            cbFontSize.SelectedItem = CInt(c.fontSize)
            btBold.Checked = c.bold
        ElseIf c IsNot Nothing Then
            m_prop = New ucBarCodeProp(c, m_etiq.utilisation) With {.Dock = DockStyle.Fill}
            pnlProp.Controls.Add(m_prop)
            ' Fills the new panel from the object; its ControlDisplayChanged event then comes back
            ' through m_prop_ControlDisplayChanged.
            m_prop.ChangeControlData()
        End If
        m_filling = False
    End Sub

    Private Sub m_prop_ControlDisplayChanged(ByVal c As cEtiqControl) Handles m_prop.ControlDisplayChanged
        UcEtiq1.RefreshControl(c)
        SetModified()
    End Sub

    Private Sub TextFormat_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cbFontSize.SelectedIndexChanged, btBold.CheckedChanged
        Dim c As cEtiqControl = UcEtiq1.CurrentControl
        ' Changes made while loading, with no selection, or with no size chosen are ignored.
        If m_filling OrElse c Is Nothing OrElse cbFontSize.SelectedItem Is Nothing Then Return
        ' The size and the bold flag are written together, whichever of the two raised the event.
        c.fontSize = CInt(cbFontSize.SelectedItem)
        c.bold = btBold.Checked
        UcEtiq1.RefreshControl(c)
        SetModified()
    End Sub
End Class

Public Class frmProductEditor
    Inherits frmBaseEditor
End Class

Public Class frmFidelEditor
    Inherits frmBaseEditor

    Protected Overrides ReadOnly Property BarCodeField As String
        Get
            ' Loyalty card labels encode the card number instead of the article code.
            Return cEtiq.FieldNumCarte
        End Get
    End Property
End Class
