' Provides a user control for editing a label page layout: label size, horizontal and vertical
' pitch, top and left margins, the number of columns and rows, an optional printer and the
' separate-pages option. LoadEtiq copies a cEtiqPage into the editors and clears the change flag.
' SaveEtiq runs CheckLayout and copies the editors back only if every check passes. Each editor's
' change event sets the shared m_valueChanged flag, which HasChanged reports. Ticking the printer
' box fills the printer list on first use and enables it only while the control is editable.
Option Strict Off
Option Explicit On
Imports C1.Win.C1Input
Imports Syvoza.slBase
Imports System.Drawing.Printing

Public Class ucPageLayout

    ''' <summary>
    ''' Stored inverted from CanChange, so a new control starts editable.
    ''' </summary>
    Private m_readOnly As Boolean = False
    Private m_displayName As Boolean = True
    Private m_displayPrinter As Boolean = True
    ''' <summary>
    ''' Set by every editor's change handler and cleared only at the end of LoadEtiq.
    ''' </summary>
    Private m_valueChanged As Boolean = False

    '''<summary>
    ''' Autorisation de modification des valeurs
    '''</summary>
    <System.ComponentModel.Description("Autorisation de modification des valeurs"), _
     System.ComponentModel.Category("Syvoza"), _
     System.ComponentModel.Browsable(True)> _
    Public Overridable Property CanChange() As Boolean
        Get
            Return Not m_readOnly
        End Get
        Set(ByVal value As Boolean)
            ' Disabling the panel blocks editing of every field inside it. HandleUsePrinterChanged
            ' also reads this value so that it does not re-enable the printer list.
            m_readOnly = Not value
            pnlLayout.Enabled = value
        End Set
    End Property

    '''<summary>
    ''' Mode d'affichage. Affiche ou cache l'éditeur de nom du layout
    '''</summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.Category("Syvoza"), _
    System.ComponentModel.Description("Mode d'affichage. Affiche ou cache l'éditeur de nom du layout")> _
    Public Overridable Property DisplayName() As Boolean
        Get
            Return m_displayName
        End Get
        Set(ByVal value As Boolean)
            m_displayName = value
            ' The editor and its caption are shown or hidden together, so no caption is left
            ' without a field.
            tbLayoutName.Visible = value
            lblLayoutName.Visible = value
        End Set
    End Property

    '''<summary>
    ''' Imprimante. Affiche ou cache l'imprimante
    '''</summary>
    <System.ComponentModel.Category("Syvoza"), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("Imprimante. Affiche ou cache l'imprimante")> _
    Public Overridable Property DisplayPrinter() As Boolean
        Get
            Return m_displayPrinter
        End Get
        Set(ByVal value As Boolean)
            m_displayPrinter = value
            chkUsePrinter.Visible = value
            cbPrinterList.Visible = value
        End Set
    End Property

    '''<summary>
    ''' Constructeur
    '''</summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    '''<summary>
    ''' Rempli la combolist des imprimante disponibles
    '''</summary>
    Public Sub FillPrinterList()
        ' Fill the combobox with printer list
        For Each PrinterName As String In PrinterSettings.InstalledPrinters
            ' Names are appended without clearing the list, so a second call would add duplicates.
            ' HandleUsePrinterChanged calls this only when the list is empty.
            cbPrinterList.Items.Add(PrinterName)
        Next
    End Sub

    '''<summary>
    ''' load etiq
    '''</summary>
    Public Sub LoadEtiq(ByVal etiqPage As slEtiq.cEtiqPage)

        ' Load values
        tbLayoutName.Text = etiqPage.pageName
        tbEtiqWidth.Value = etiqPage.etiqWidth
        tbEtiqHeight.Value = etiqPage.etiqHeight
        tbSpaceWidth.Value = etiqPage.etiqSpaceWidth
        tbSpaceHeight.Value = etiqPage.etiqSpaceHeight
        tbTopSpace.Value = etiqPage.topSpace
        tbLeftSpace.Value = etiqPage.leftSpace
        tbNbEtiqCols.Value = etiqPage.nbEtiqCol
        tbNbEtiqRows.Value = etiqPage.nbEtiqRow
        ' When this assignment changes the state, CheckedChanged runs HandleUsePrinterChanged,
        ' which fills an empty printer list before the lookup below.
        chkUsePrinter.Checked = etiqPage.usePrinter
        ' With Option Strict Off, a non-zero Length converts to True, so a name is looked up only
        ' when the box is ticked and the name is non-empty.
        If chkUsePrinter.Checked AndAlso etiqPage.printerName.Length Then
            ' select an item in the list if possible
            cbPrinterList.SelectedIndex = cbPrinterList.Items.IndexOf(etiqPage.printerName)
        Else
            cbPrinterList.SelectedItem = Nothing
        End If
        chkPrintSeparatePages.Checked = etiqPage.printSeparatePages

        tbTopSpace.Select()

        ' The assignments above fire the change handlers, so the flag is cleared afterwards to
        ' mean that the values are unchanged since loading.
        m_valueChanged = False

    End Sub

    '''<summary>
    ''' Activation de la liste des imprimantes suivant le choix de l'utilisateur
    '''</summary>
    Private Sub HandleUsePrinterChanged()
        ' The list is enabled only while the box is ticked and the control is editable.
        cbPrinterList.Enabled = chkUsePrinter.Checked And Me.CanChange
        If chkUsePrinter.Checked AndAlso cbPrinterList.Items.Count = 0 Then
            FillPrinterList()
        End If
    End Sub

    '''<summary>
    ''' Enregistre les données de l'etiquette
    '''</summary>
    Public Function SaveEtiq(ByRef etiqPage As slEtiq.cEtiqPage) As Boolean
        ' If a check fails, CheckLayout has already shown the message and etiqPage is left
        ' untouched.
        If CheckLayout() Then
            ' Save values
            etiqPage.pageName = tbLayoutName.Text
            etiqPage.etiqWidth = tbEtiqWidth.Value
            etiqPage.etiqHeight = tbEtiqHeight.Value
            etiqPage.etiqSpaceWidth = tbSpaceWidth.Value
            etiqPage.etiqSpaceHeight = tbSpaceHeight.Value
            etiqPage.topSpace = tbTopSpace.Value
            etiqPage.leftSpace = tbLeftSpace.Value
            etiqPage.nbEtiqCol = tbNbEtiqCols.Value
            etiqPage.nbEtiqRow = tbNbEtiqRows.Value
            etiqPage.usePrinter = chkUsePrinter.Checked
            If chkUsePrinter.Checked Then
                ' CheckLayout has rejected a ticked box with no selection, so a printer is
                ' selected at this point.
                etiqPage.printerName = CType(cbPrinterList.SelectedItem, String)
            Else
                etiqPage.printerName = ""
            End If

            etiqPage.printSeparatePages = chkPrintSeparatePages.Checked

            ' HasChanged is not reset here, so it stays True after a successful save.
            Return True
        End If

        Return False

    End Function

    '''<summary>
    ''' Vérifie la cohérence des données
    '''</summary>
    Private Function CheckLayout() As Boolean
        ' The checks run in this order and stop at the first failure, so the user sees one message
        ' per attempt. Only values of exactly zero are caught here.
        If (CDbl(tbEtiqWidth.Value) = 0 OrElse CDbl(tbEtiqHeight.Value) = 0) Then
            SyvozaMessage.Show("La largeur et la hauteur d'une etiquette ne peuvent pas être à 0. Vérifiez les valeurs.", _
                               "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If
        If (CInt(tbNbEtiqRows.Value) = 0 OrElse CInt(tbNbEtiqCols.Value) = 0) Then
            SyvozaMessage.Show("Le nombre d'étiquettes horizontal ou vertical ne peuvent pas être à 0. Vérifiez les valeurs.", _
                               "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        ' The pitch times the column count plus the left margin must fit within the 210 mm width
        ' of an A4 page. For example, a 70 pitch with 3 columns and a 5 margin gives 215, which is
        ' rejected. With a 4 margin the total is 214, which is still rejected.
        If (CDbl(tbSpaceWidth.Value) * CInt(tbNbEtiqCols.Value) + CDbl(tbLeftSpace.Value)) > 210 Then
            SyvozaMessage.Show("La largeur totale ne correspond pas à une largeur de page A4. Vérifiez les valeurs.", _
                               "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        ' The same rule applies vertically against the 297 mm A4 height. For example, a 37 pitch
        ' with 8 rows and a 0 margin gives 296, which passes.
        If (CDbl(tbSpaceHeight.Value) * CInt(tbNbEtiqRows.Value) + CDbl(tbTopSpace.Value)) > 297 Then
            SyvozaMessage.Show("La hauteur totale ne correspond pas à une hauteur de page A4. Vérifiez les valeurs.", _
                               "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        ' A label equal to its pitch is allowed. For example, a width of 70 with a pitch of 70
        ' passes, but a width of 71 with a pitch of 70 fails.
        If (CDbl(tbSpaceWidth.Value) < CDbl(tbEtiqWidth.Value)) Then
            SyvozaMessage.Show("La largeur d'une etiquette doit être inférieure au pas horizontal. Vérifiez les valeurs.", _
                               "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        If (CDbl(tbSpaceHeight.Value) < CDbl(tbEtiqHeight.Value)) Then
            SyvozaMessage.Show("La hauteur d'une etiquette doit être inférieure au pas vertical. Vérifiez les valeurs.", _
                               "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        ' A ticked printer box requires a selection, which SaveEtiq relies on when it reads
        ' SelectedItem.
        If chkUsePrinter.Checked AndAlso cbPrinterList.SelectedItem Is Nothing Then
            SyvozaMessage.Show("Vous devez sélectionner une imprimante.", _
                               "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reports whether any editor changed since the last LoadEtiq. It is False on a new control.
    ''' </summary>
    Public ReadOnly Property HasChanged() As Boolean
        Get
            Return m_valueChanged
        End Get
    End Property

    ''' <summary>
    ''' This handler flags a change in the top space editor, despite its name.
    ''' </summary>
    Private Sub tbEtiqWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbTopSpace.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub tbLeftSpace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLeftSpace.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub tbSpaceHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSpaceHeight.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub tbSpaceWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSpaceWidth.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub tbEtiqHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbEtiqHeight.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub tbEtiqWidth_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbEtiqWidth.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub tbNbEtiqCols_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbNbEtiqCols.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub tbNbEtiqRows_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbNbEtiqRows.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub tbLayoutName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLayoutName.TextChanged
        m_valueChanged = True
    End Sub

    Private Sub chkUsePrinter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUsePrinter.CheckedChanged
        m_valueChanged = True
        ' The handler also enables or disables the printer list and fills it on first use.
        HandleUsePrinterChanged()
    End Sub

    Private Sub cbPrinterList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPrinterList.SelectedIndexChanged
        m_valueChanged = True
    End Sub

    Private Sub chkPrintSeparatePages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintSeparatePages.CheckedChanged
        ' Like every handler above, this one only sets the flag and does not validate the new
        ' value.
        m_valueChanged = True
    End Sub
End Class
