''' <summary>
''' Classe de base pour créer des boites de dialogue.
''' Implémente la gestion de l'aide contextuelle, des droits
''' d'accès à la boite de dialogue, et le processing clavier.
''' </summary>
Public Class frmBaseDlg
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Niveau d'accès nécessaire pour accéder à la boite de dialogue
    ''' </summary>
    <System.ComponentModel.Description("Niveau d'accés requis pour l'accès à la boite de dialogue"), _
        System.ComponentModel.Browsable(True), _
        System.ComponentModel.Category("Syvoza")> _
    Protected Property RequiredLevel() As AccessLevel = AccessLevel.None

    ''' <summary>
    ''' Type d'accès nécessaire pour accéder à la boite de dialogue
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
        System.ComponentModel.Description("Type d'access requis pour l'accès à la boite de dialogue"), _
        System.ComponentModel.Category("Syvoza")> _
    Protected Property RequiredAccess() As UserAccess = UserAccess.Aucun

    ''' <summary>
    ''' Retour au niveau précédent à la sortie
    ''' </summary>
    <System.ComponentModel.Description("Retour au niveau utilisateur précédent à la sortie"), _
         System.ComponentModel.Category("Syvoza"), _
         System.ComponentModel.Browsable(True)> _
    Protected Property RevertToOldLevel() As Boolean

    ''' <summary>
    ''' Doit on sauvegarder la position de la fenêtre ?
    ''' </summary>
    <System.ComponentModel.Category("Syvoza"), _
    System.ComponentModel.Description("Conservation de la position de la fenêtre"), _
    System.ComponentModel.Browsable(True)> _
        Public Overridable Property KeepDialogPosition() As Boolean = True

    ''' <summary>
    ''' Index de la page d'aide...
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
        System.ComponentModel.Category("Syvoza"), _
        System.ComponentModel.Description("Index dans le fichier d'aide")> _
    Public Overridable Property HelpIndex() As HelpPage = HelpPage.Aucun

 
    ''' <summary>
    ''' Control.CheckForIllegalCrossThreadCalls is a Shared setting, so building any dialog turns
    ''' off cross-thread call checks for every control in the process, not just this form.
    ''' </summary>
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Dialogs built in code keep their own name, under which their position is saved.
        Me.Name = Me.GetType().Name

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Control.CheckForIllegalCrossThreadCalls = False

    End Sub

    ''' <summary>
    ''' Set only by SetIcon, so that ShowDialog keeps an icon the caller chose instead of putting
    ''' the default one in its place.
    ''' </summary>
    Private hasIcon As Boolean

    ''' <summary>
    ''' Positionne l'icône associée à la fenêtre
    ''' </summary>
    Protected Sub SetIcon(ByVal img As System.Drawing.Bitmap)
        Me.hasIcon = True
        ApplyIcon(img)
    End Sub

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Icon created by ApplyIcon and currently held by the form.
    ''' </summary>
    Private ownedIcon As System.Drawing.Icon

    ''' <summary>
    ''' Builds an icon from the bitmap, sets it on the form and releases the native handle.
    ''' </summary>
    Private Sub ApplyIcon(ByVal img As System.Drawing.Bitmap)
        Dim hIcon As IntPtr = img.GetHicon
        Try
            Using tmp As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
                Dim newIcon As System.Drawing.Icon = CType(tmp.Clone(), System.Drawing.Icon)
                Me.Icon = newIcon
                If ownedIcon IsNot Nothing Then ownedIcon.Dispose()
                ownedIcon = newIcon
            End Using
        Finally
            ' Under Mono the handle is not a Windows icon and user32 is not there.
            If Environment.OSVersion.Platform <> PlatformID.Unix Then DestroyIcon(hIcon)
        End Try
    End Sub

    ''' <summary>
    ''' Surcharge de la boite Me.showDialog().
    ''' Ajoute un contrôle des droits et positionne une icone par défaut
    ''' </summary>
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        ' Rights are checked only when an access type or a level is required. If the caller
        ' already ran CheckRights, the check is not repeated. A refusal returns Abort and the
        ' dialog is never shown.
        If RequiredAccess <> UserAccess.Aucun OrElse RequiredLevel <> AccessLevel.None Then
            If Not rightsChecked Then
                If Not Me.CheckRights() Then Return Windows.Forms.DialogResult.Abort
            End If
        End If

        If Not hasIcon Then ApplyIcon(My.Resources.Syvoza_corners_16)
        ' Replaces the designer's tooltip title with the form text at show time.
        tTip.ToolTipTitle = MyBase.Text
        Return MyBase.ShowDialog
    End Function

    ''' <summary>
    ''' Chargement de la dialog box
    ''' </summary>
    Private Sub frmBaseDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Skipped in the designer, where the global managers are not set up.
        If DesignMode Then Exit Sub

        ' Position and options are loaded only when an options manager exists. CloseForm uses the
        ' same guard, so load and save stay paired.
        If gDialogOptMgr IsNot Nothing Then
            LoadDialogState()
            LoadDialogOptions()
        End If

        Me.SetVisualStyle()
    End Sub

    ''' <summary>
    ''' Mono closes a modal dialog on a button's DialogResult before the button's Click handlers
    ''' run, so a handler that refuses the input with DialogResult = None came too late. There the
    ''' close is held until the handlers have run, and given then unless one of them set a result.
    ''' </summary>
    Private heldResult As DialogResult, resultSet As Boolean, noHold As Boolean
    Private ReadOnly hooked As New HashSet(Of Button)

    Public Shadows Property DialogResult() As DialogResult
        Get
            Return MyBase.DialogResult
        End Get
        Set(ByVal value As DialogResult)
            resultSet = True : noHold = True
            MyBase.DialogResult = value
            noHold = False
        End Set
    End Property

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If Not noHold AndAlso heldResult = Windows.Forms.DialogResult.None AndAlso MyBase.DialogResult <> Windows.Forms.DialogResult.None _
          AndAlso Modal AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
            ' Only a click on this dialog's button: one nearer on the stack than the last ShowDialog.
            Dim last = New StackTrace().GetFrames().Select(Function(f) f.GetMethod()).FirstOrDefault(Function(m) _
                (m.DeclaringType Is GetType(Button) AndAlso m.Name = "OnClick") OrElse (m.DeclaringType Is GetType(Form) AndAlso m.Name = "ShowDialog"))
            If last IsNot Nothing AndAlso last.Name = "OnClick" Then
                heldResult = MyBase.DialogResult : resultSet = False : e.Cancel = True
                HookButtons(Me)
                Return
            End If
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub HookButtons(ByVal parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso hooked.Add(CType(c, Button)) Then AddHandler c.Click, AddressOf GiveHeldResult
            HookButtons(c)
        Next
    End Sub

    ''' <summary>Last Click handler of every button, once a close has been held.</summary>
    Private Sub GiveHeldResult(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As DialogResult = heldResult
        heldResult = Windows.Forms.DialogResult.None
        If result <> Windows.Forms.DialogResult.None AndAlso Not resultSet Then Me.DialogResult = result
    End Sub

    ''' <summary>
    ''' Positionne le visual style
    ''' </summary>
    Protected Overridable Sub SetVisualStyle()
        Me.VisualStyle = gVisualStyle
        Me.BackColor = Utils.GetBackColor()
    End Sub

    ''' <summary>
    ''' Charge la position, et la sauvegarde la position de la fenêtre.
    ''' Valide le focus.
    ''' </summary>
    Protected Sub LoadDialogState()
        ' On restaure l'état du dialog box
        If Me._KeepDialogPosition Then
            gDialogOptMgr.LoadDlgState(Me)
        Else
            ' When the position is not kept, the window state is forced back to Normal.
            Me.WindowState = Windows.Forms.FormWindowState.Normal
        End If

        ' Gestion du focus avec sélection du premier controle
        If Me.ActiveControl Is Nothing Then
            ' Steps forward from Controls(0), then back one, with wrap off. If the form has no
            ' controls, Controls(0) throws, and the empty Catch leaves focus unset.
            Try
                Me.SelectNextControl(Controls(0), True, True, True, False)
                Me.SelectNextControl(Me.ActiveControl, False, True, True, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sauvegarde la position de la fenêtre.
    ''' à appeler avant un Unload...
    ''' </summary>
    Protected Sub SaveDialogState()
        ' Needs gDialogOptMgr to be set. CloseForm checks this, but direct callers must check it
        ' themselves.
        gDialogOptMgr.SaveDlgState(Me)
    End Sub

    ''' <summary>
    ''' Set by CheckRights. Restored when a check is refused, and again on Disposed, but only if
    ''' RevertToOldLevel is set.
    ''' </summary>
    Private oldLevel As AccessLevel  ' To save & restore oldLevel when closing...

    ''' <summary>
    ''' With noMessage True, this only tests the rights: it never shows a message or changes the
    ''' level. It returns True only when both the level and the access type are met.
    ''' </summary>
    Protected Function CheckRights(Optional ByVal noMessage As Boolean = False) As Boolean
        ' Captured before any ChangeLevel call, so a revert goes back to the level held on entry.
        oldLevel = gAccessRights.GetLevel
        ' Set to the outcome at the end: only a passed check spares a later ShowDialog the check.
        rightsChecked = False
        CheckRights = True
        If Not gAccessRights.HasLevel(Me.RequiredLevel) Then
            If noMessage Then
                CheckRights = False
            Else
                ' Tries to raise the level to RequiredLevel. On failure it returns at once,
                ' without testing the access type.
                If Not gAccessRights.ChangeLevel(Me.RequiredLevel) Then
                    SyvozaMessage.Show("Droits d'accès insuffisants!", "Erreur d'accès", _
                                    SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                    If Me.RevertToOldLevel Then gAccessRights.ChangeLevel(oldLevel)
                    Return False
                End If
            End If
        End If
        ' The access type is tested after the level, so the level may already have been changed
        ' above by this point.
        If Me.RequiredAccess <> UserAccess.Aucun AndAlso _
          Not gAccessRights.HasAccess(Me.RequiredAccess) Then
            If noMessage Then
                CheckRights = False
            Else
                ' Calls ChangeLevel with no argument, then tests the access again.
                gAccessRights.ChangeLevel()
                If Not gAccessRights.HasAccess(Me.RequiredAccess) Then
                    SyvozaMessage.Show("Droits d'accès insuffisants!", "Erreur d'accès", _
                                    SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                    If Me.RevertToOldLevel Then gAccessRights.ChangeLevel(oldLevel)
                    CheckRights = False
                Else
                    CheckRights = True
                End If
            End If
        End If

        rightsChecked = CheckRights
    End Function

    ''' <summary>
    ''' Set only in CheckRights; True only when the last check passed.
    ''' </summary>
    Private rightsChecked As Boolean

    ' To disable controls
    Private disabledCtrlList As New ArrayList   ' Memorizes disabled controls

    ''' <summary>
    ''' Désactive tous les controles d'une boite de dialogue sauf les contrôles d'exclusion passés en argument
    ''' </summary>
    ''' <param name="excluded">Liste des contrôles à exclure de la désactivation</param>
    Protected Sub DisableControls(ByVal ParamArray excluded() As Object)
        ' Covers only the form's direct children. Controls already disabled are not recorded, so
        ' EnableControls leaves them disabled.
        For Each ctrl As Control In Me.Controls
            ' Called with no arguments, excluded is an empty array and every enabled child is
            ' disabled.
            If Array.IndexOf(excluded, ctrl) < 0 Then
                If ctrl.Enabled Then
                    ctrl.Enabled = False
                    disabledCtrlList.Add(ctrl)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Réactive tous les controles préalablement désactivés par la fonction DisableControls.
    ''' </summary>
    Protected Sub EnableControls()
        ' Ré-enable all the control previously disabled
        For Each ctrl As Control In disabledCtrlList
            ctrl.Enabled = True
        Next
        ' Cleared so that a second call does nothing until DisableControls runs again.
        disabledCtrlList.Clear()
    End Sub

    ''' <summary>
    ''' Fonction appellée dès que le chargement de la boite de dialogue a été effectuée
    ''' pour charger les préférences utilisateur
    ''' </summary>
    Protected Overridable Sub LoadDialogOptions()
    End Sub

    ''' <summary>
    ''' Fonction appellée dès que la boite de dialogue a été fermée
    ''' pour sauvegarder les préférences utilisateur
    ''' </summary>
    Protected Overridable Sub SaveDialogOptions()
    End Sub

    ''' <summary>
    ''' Sauvegarde du dialog state et des préférences utilisateur.
    ''' A appeler dès que le form est fermé
    ''' </summary>
    Protected Overridable Sub CloseForm()
        If gDialogOptMgr IsNot Nothing Then
            ' Reads the backing field of KeepDialogPosition, skipping any override of the
            ' property.
            If Me._KeepDialogPosition Then SaveDialogState()
            SaveDialogOptions()
        End If
    End Sub

    ''' <summary>
    ''' Evenement de sortie du form. Appelle la fonction de fermeture.
    ''' </summary>
    Private Sub frmBaseDlg_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Runs after the form has closed, which is when the SaveDialogOptions overrides get
        ' called.
        CloseForm()
    End Sub

    ''' <summary>
    ''' A surcharger pour les applications. Permet de traiter les touches
    ''' de fonction vers la fenêtre centrale.
    ''' </summary>
    Public Overridable Function HandleApplicationKey(ByVal key As System.Windows.Forms.Keys, ByVal modifier As System.Windows.Forms.Keys) As Boolean
        ' False means the key was not handled.
        Return False
    End Function

    ''' <summary>
    ''' Evènement de gestion du clavier
    ''' </summary>
    Private Sub frmBaseDlg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F1 is caught only when a help file name is set. Otherwise it goes to the main form like
        ' any other key. KeyPreview lets the form see keys before its controls do.
        If e.KeyCode = Windows.Forms.Keys.F1 AndAlso gHelpFileName IsNot Nothing Then
            ' If a help file is found, displays it
            Me.DisplayHelp()
            e.Handled = True
        Else
            Try
                ' DirectCast throws if mainForm is not a frmBaseDlg. The Catch swallows this along
                ' with any other error.
                If mainForm IsNot Nothing AndAlso DirectCast(mainForm, frmBaseDlg).HandleApplicationKey(e.KeyCode, e.Modifiers) Then
                    e.Handled = True
                End If
            Catch ex As Exception
                ' Catch the exception if the main form is not initialized...
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Affichage de l'aide.
    ''' </summary>
    Protected Overridable Sub DisplayHelp()
        ' HelpPage.Aucun falls back to the table of contents.
        If Me._HelpIndex <> HelpPage.Aucun Then
            LaunchHelp(Me._HelpIndex)
        Else
            Help.ShowHelp(Me, gHelpFileName, HelpNavigator.TableOfContents)

        End If
    End Sub

    ''' <summary>
    ''' Lancement de l'aide
    ''' </summary>
    Protected Overridable Sub LaunchHelp(ByVal index As HelpPage)
        ' The topic id is the enum's numeric value as text; for example, a value of 12 is sent as
        ' "12".
        Help.ShowHelp(Me, gHelpFileName, HelpNavigator.TopicId, CStr(CInt(index)))

    End Sub

    ''' <summary>
    ''' Evènement de sortie du form
    ''' </summary>
    Private Sub frmBaseDlg_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The level is reverted on Disposed, not on Close, so a closed dialog that is kept alive
        ' holds the raised level until it is disposed.
        If RequiredAccess <> UserAccess.Aucun OrElse RequiredLevel <> AccessLevel.None Then
            If Me.RevertToOldLevel Then gAccessRights.ChangeLevel(oldLevel)
        End If
    End Sub

End Class
