' Main ribbon window of a label editor: it checks the login, password and access level at startup,
' then lets the user create, open, copy, import, export and delete labels. Each label is edited in
' one child editor form at a time, shown inside this window. The fields frmEt and currentEtiq are
' set together when an editor opens and cleared together when it closes, and UpdateMenu enables
' the ribbon commands from that state. Any action that replaces the open label first calls
' ClosingEtiq, which lets the child editor accept or refuse, and stops if it refuses. Closing the
' window goes through the same check and saves the editor options when it succeeds.
Imports System.ComponentModel

Imports System.Threading
Imports C1.Win.C1Ribbon
Imports Syvoza.slEtiq

Imports Syvoza.slCommun
Imports Syvoza.slConfigMgr
Imports Syvoza.slConnect
Imports Syvoza.slBase


''' <summary>
''' Host form for the label editors; its fields hold the managers and the single open editor shared
''' by all ribbon commands.
''' </summary>
Public Class frmEtiqEditor

    ''' <summary>
    ''' Window title, applied once in the Load handler.
    ''' </summary>
    Private Const APP_TITLE As String = "Edition des étiquettes. "

    ''' <summary>
    ''' Holds the default code type and code given to new labels; it is loaded on Load, changed by
    ''' SelectPriceCoding and saved in ClosingForm.
    ''' </summary>
    Dim etiqOptMgr As New cEtiqOptionManager
    ''' <summary>
    ''' The one open child editor, or Nothing when no label is open; UpdateMenu, ClosingEtiq and the
    ''' ribbon handlers all test this field.
    ''' </summary>
    Dim frmEt As frmBaseEditor 'Utilisation d'une form sans type précis
    ''' <summary>
    ''' Assigned only after the editor's Initialize succeeds and cleared in CloseEtiq, so it is set
    ''' exactly when frmEt is set.
    ''' </summary>
    Dim currentEtiq As cEtiq
    ''' <summary>
    ''' Created in Load with typeEtiqEnum.All and replaced by a fresh instance after
    ''' CreateDefaultFormat.
    ''' </summary>
    Dim etiqMgr As cEtiqManager
    Dim tr As CBaseTrace = CBaseTrace.GetTracePtr()
    ''' <summary>
    ''' Shown in the constructor before InitializeComponent, so it acts as the splash screen while
    ''' Load runs and also asks for the password; HideSplashScreen closes it and sets it to Nothing.
    ''' </summary>
    Dim frmPass As New frmPassword
    '-----------------------------------------------------------------------------
    ' Constructeur de la form
    '
    '-----------------------------------------------------------------------------
    Public Sub New()
        ' Pour être compatible avec l'editeur de SS
        frmPass.Show()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Application.ThreadException, AddressOf OnThreadException
    End Sub

    ''' <summary>
    ''' Registered in the constructor for Application.ThreadException, so unhandled exceptions on
    ''' the UI thread go to the application-level handler.
    ''' </summary>
    Private Sub OnThreadException(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)

        My.Application.exceptionHandler.OnThreadException(t)
    End Sub
    '-----------------------------------------------------------------------------
    ' Contrôle d'accès, chargement de divers
    '
    '-----------------------------------------------------------------------------
    Private Sub frmEtiqEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Startup runs in a fixed order: connect and log in, load access rights, get a valid
        ' password, check the Config level, and only then build the global options and managers.
        tr.TraceFunctionEntry(False)
        Me.Text = APP_TITLE

        ' Contrôle d'accès
        frmPass.Connecting(True)
        gDBConfigMgr.LoadOptions()
        ' If login fails, the splash is hidden and the app exits before any manager is created.
        If gTxMgr.Login("Admin") = False Then
            HideSplashScreen()
            ' Application.Exit returns to the caller, so the Exit Sub that follows is needed to
            ' stop the rest of Load from running.
            Application.Exit()
            tr.TraceFunctionExit("Pas de DBConfig")
            Exit Sub
        End If

        frmPass.Connecting(False)

        LoadAccessRights()

        ' The loop ends only when ChangeLevel accepts a password; there is no retry limit.
        Dim password As String
        Dim ar As Boolean
        ar = False
        Do
            password = frmPass.EnterPassword()
            ' Nothing from EnterPassword means the user cancelled, which ends the application.
            If password Is Nothing Then
                tr.TraceFunctionExit("Annulation mot de passe")
                HideSplashScreen()
                Application.Exit()
                Exit Sub
            Else
                If gAccessRights.ChangeLevel(password) = True Then
                    ar = True
                Else
                    ' A refused password shows the error through frmPass, and the loop prompts
                    ' again.
                    frmPass.WrongPassword()
                End If
            End If
        Loop While ar <> True

        ' An accepted password can still give a level below Config, which also ends the
        ' application.
        If gAccessRights.HasLevel(AccessLevel.Config) <> True Then
            HideSplashScreen()
            SyvozaMessage.Show("Votre niveau d'accès ne vous permet pas de lancer cette application", "Erreur d'accès", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            tr.TraceFunctionExit("Pb de niveau d'accès")
            Application.Exit()
            Exit Sub
        End If

        ' The global objects are built only after access has been granted, so no exit path above
        ' leaves them half set up.
        gGlobalOptions = New cGlobalOptions()

        gEtiqPageMgr = New cEtiqPageManager
        gEtiqPageMgr.Load()

        etiqOptMgr.LoadOptions()

        ' typeEtiqEnum.All makes one manager cover both product and loyalty labels, which the
        ' open, copy and import dialogs rely on.
        etiqMgr = New cEtiqManager(typeEtiqEnum.All)
        '----------------------------------
        ' On enleve les élements inutiles
        C1Ribbon1.Qat.Visible = False
        ' A drop-down width of 0 hides the application menu panel, in the same way the quick
        ' access toolbar is hidden above.
        C1Ribbon1.ApplicationMenu.DropDownWidth = 0

        ' No label is open yet, so this call disables every label command.
        UpdateMenu()
        HideSplashScreen()
        tr.TraceFunctionExit("")

        Exit Sub
    End Sub
    Private Sub frmEtiqEditor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Runs again on dispose; calling it twice has no effect because HideSplashScreen sets
        ' frmPass to Nothing.
        HideSplashScreen()
    End Sub
    '-----------------------------------------------------------------------------
    ' Mets en etat le menu principal
    '
    '-----------------------------------------------------------------------------
    Private Sub UpdateMenu()

        ' Menu state depends only on frmEt, so this must be called after every change to it.
        If frmEt Is Nothing Then
            cmd_EtiqSave.Enabled = False

            cmd_EtiqPreview.Enabled = False
            cmd_EtiqDelete.Enabled = False
            cmd_EtiqCopy.Enabled = False
            cmd_EtiqSelectCode.Enabled = False
            cmd_Export.Enabled = False

            cmd_DeleteControl.Enabled = False
            cmd_EtiqSelectCode.Enabled = False
        Else
            cmd_EtiqSave.Enabled = True
            cmd_EtiqPreview.Enabled = True
            cmd_EtiqDelete.Enabled = True
            cmd_EtiqCopy.Enabled = True
            cmd_EtiqSelectCode.Enabled = True
            cmd_Export.Enabled = True

            cmd_DeleteControl.Enabled = True
            ' Code selection is offered only for Ticket labels; this reads currentEtiq, which
            ' EditEtiq sets at the same time as frmEt.
            cmd_EtiqSelectCode.Enabled = (currentEtiq.utilisation = typeEtiqEnum.Ticket)
        End If

    End Sub

    ''' <summary>
    ''' The editor options are saved only when closing is allowed; the Closing handler cancels the
    ''' close when this returns False.
    ''' </summary>
    Private Function ClosingForm() As Boolean

        If ClosingApp() = False Then
            tr.TraceMsg("Fermeture bloquée", TraceLevel.Verbose)
            Return False
        End If
        tr.TraceMsg("Fermeture OK", TraceLevel.Verbose)
        etiqOptMgr.SaveOptions()
        ClosingForm = True
    End Function
    '-----------------------------------------------------------------------------
    ' Change le style visuel
    '
    '-----------------------------------------------------------------------------
    Private Sub StyleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Office2007BlueStyleButton.Click, Office2007SilverStyleButton.Click, Office2007BlackStyleButton.Click

        ' DirectCast throws if the sender is not a RibbonToggleButton; only the three style
        ' buttons are wired to this handler.
        Dim btn As RibbonToggleButton = DirectCast(sender, RibbonToggleButton)
        ' Matches on the button ID string; an ID that matches none of the three leaves VisualStyle
        ' unchanged, but it is still stored and applied.
        If btn.ID = "Office2007BlueStyleButton" Then
            VisualStyle = VisualStyle.Office2007Blue
        ElseIf btn.ID = "Office2007SilverStyleButton" Then
            VisualStyle = VisualStyle.Office2007Silver
        ElseIf btn.ID = "Office2007BlackStyleButton" Then
            VisualStyle = VisualStyle.Office2007Black

        End If
        ' Copies the chosen style into the shared global before applying it.
        gVisualStyle = VisualStyle
        SetVisualStyle()

    End Sub

    Private Sub c1Ribbon1_VisualStyleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1Ribbon1.VisualStyleChanged
        UpdateRibbonStyleMenuCheckMark()
    End Sub


    ''' <summary>
    ''' Sets Pressed only on the button matching the current style; the other buttons are not
    ''' cleared here.
    ''' </summary>
    Private Sub UpdateRibbonStyleMenuCheckMark()

        Select Case VisualStyle

            Case VisualStyle.Office2007Blue
                Office2007BlueStyleButton.Pressed = True

            Case VisualStyle.Office2007Silver
                Office2007SilverStyleButton.Pressed = True

            Case VisualStyle.Office2007Black
                Office2007BlackStyleButton.Pressed = True

        End Select

    End Sub
    ''' <summary>
    ''' Extends the base style change to the open child editor, if any, so it matches the host.
    ''' </summary>
    Protected Overrides Sub SetVisualStyle()
        MyBase.SetVisualStyle()
        If frmEt Is Nothing = False Then
            frmEt.ChangeStyle()
        End If
    End Sub

    '-----------------------------------------------------------------------------
    ' Ouverture d'une étiquette existante
    '
    '-----------------------------------------------------------------------------
    Private Sub OpenEtiq()
        Dim etiq As cEtiq
        Using frmlst As New frmList
            ' The list dialog shows the manager's label list; Result is compared with a label name
            ' and ResultValue is used as the label id.
            If frmlst.ShowDialog("Sélection de l'étiquette à ouvrir", etiqMgr.etiqListArray) = Windows.Forms.DialogResult.OK Then
                ' Choosing the label that is already open does nothing, so its editor and any
                ' unsaved edits are left as they are.
                If Not currentEtiq Is Nothing AndAlso frmlst.Result = currentEtiq.name Then
                    Exit Sub
                End If
                ' The current label must close first; if its editor refuses, nothing is loaded.
                If ClosingEtiq() Then
                    etiq = etiqMgr.LoadEtiq(CInt(frmlst.ResultValue))
                    EditEtiq(etiq)
                End If
            End If
        End Using
    End Sub

    '-----------------------------------------------------------------------------
    ' Création d'une nouvelle étiquette
    '
    '-----------------------------------------------------------------------------
    Private Sub CreateNewEtiq(ByVal typeEtiquette As typeEtiqEnum)
        ' Steps run in this order: close the current label, choose a layout, enter a unique name,
        ' create, edit; cancelling a dialog aborts after the current label has already been
        ' closed.
        Dim etiq As cEtiq
        Dim EtiqName As String = Nothing, msg As String = Nothing
        Dim layout As Integer

        If ClosingEtiq() = False Then
            Exit Sub
        End If
        Using frmGetLayout As New frmPageProperties
            ' Only Cancel aborts; any other result goes on to read the chosen layout.
            Select Case frmGetLayout.ShowDialog(gEtiqPageMgr)
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
            layout = frmGetLayout.Result
        End Using
        Using frmName As New frmEnterName
            Dim errMsg As String = Nothing
            msg = ""
            ' For types other than Ticket and Fidel the prompt stays empty.
            Select Case typeEtiquette
                Case typeEtiqEnum.Ticket
                    msg = "Nom de l'étiquette produit"
                Case typeEtiqEnum.Fidel
                    msg = "Nom de l'étiquette fidélité"
            End Select

            ' Caps the name at 25 characters, the same limit used by CopyEtiq and ImportEtiq.
            frmName.MaxSize = 25
Entr:
            ' GoTo Entr shows the same dialog again with errMsg set, for example after typing a
            ' name that already exists, until a new name is entered or the dialog is cancelled.
            Select Case frmName.ShowDialog(msg, errMsg)
                Case Windows.Forms.DialogResult.OK
                    If etiqMgr.EtiqNameExists(frmName.Result) Then
                        errMsg = "Ce nom d'étiquette existe déjà!"
                        GoTo Entr
                    Else
                        EtiqName = frmName.Result
                    End If

                Case Else : Exit Sub
            End Select
        End Using
        ' A new label takes the default code type and code from the options manager, which
        ' SelectPriceCoding can change.
        etiq = etiqMgr.CreateEtiq(EtiqName, layout, etiqOptMgr.CurrentCodeType, etiqOptMgr.CurrentCode, typeEtiquette)
        EditEtiq(etiq)
        Exit Sub
    End Sub
    '-----------------------------------------------------------------------------
    ' Copie de l'étiquette en cours
    '
    '-----------------------------------------------------------------------------
    Private Sub CopyEtiq()


        Dim etiqName As String = Nothing
        Dim id As Integer, currentName As String
        ' The name is read before ClosingEtiq, because a successful close sets frmEt to Nothing.
        currentName = frmEt.EtiqName
        If ClosingEtiq() = False Then
            Exit Sub
        End If

        Using frmName As New frmEnterName
            Dim msg As String = Nothing
            frmName.MaxSize = 25
entr:
            Select Case frmName.ShowDialog("Entrez le nom de la nouvelle étiquette", msg)
                Case Windows.Forms.DialogResult.OK
                    If etiqMgr.EtiqNameExists(frmName.Result) Then
                        msg = "Ce nom d'étiquette existe déjà!"
                        GoTo entr
                    Else
                        etiqName = frmName.Result
                    End If

                Case Else : Exit Sub
            End Select
        End Using
        ' The manager copies by the old name and returns the new label's id, which is then loaded
        ' and opened in an editor.
        id = etiqMgr.CopyEtiq(currentName, etiqName)
        EditEtiq(etiqMgr.LoadEtiq(id))
        Exit Sub
    End Sub
    '-----------------------------------------------------------------------------
    ' Edition d'une etiquette
    '
    '-----------------------------------------------------------------------------
    Private Sub EditEtiq(ByVal etiq As cEtiq)
        ' Picks the editor class from the label's use: Ticket gets the product editor, Fidel the
        ' loyalty editor.
        Select Case etiq.utilisation
            Case typeEtiqEnum.Ticket
                frmEt = New frmProductEditor
            Case typeEtiqEnum.Fidel
                frmEt = New frmFidelEditor
        End Select


        ' Given before Initialize runs, so the child editor has this host as its parent form.
        frmEt.MyParentForm = Me

        ' When Initialize fails, the editor is disposed and frmEt reset, so the menus stay
        ' disabled and currentEtiq keeps its previous value.
        If frmEt.Initialize(etiq) Then
            frmEt.MdiParent = Me
            frmEt.Show()
            currentEtiq = etiq
            UpdateMenu()
        Else
            frmEt.Dispose()
            frmEt = Nothing
        End If
    End Sub
    '-----------------------------------------------------------------------------
    ' Destruction de l'étiquette en cours 
    '
    '-----------------------------------------------------------------------------
    Private Sub DeleteCurrentEtiq()
        ' Only an explicit No answer keeps the label.
        If SyvozaMessage.Show("Voulez vous réellement effacer l'étiquette en cours ?", "Confirmation d'effacement", SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' CloseEtiq closes the editor without asking, so unsaved edits are dropped; DeleteEtiq
        ' takes no argument, so the manager decides which label it removes.
        CloseEtiq()
        etiqMgr.DeleteEtiq()
    End Sub
    '-----------------------------------------------------------------------------
    ' Tente de fermer l'étiquette en cours
    '
    '-----------------------------------------------------------------------------
    Private Function ClosingEtiq() As Boolean
        '-----------------------------------------------------------------------------
        ' Pas d'etiquette, pas le choix, on poursuit"
        '
        '-----------------------------------------------------------------------------
        tr.TraceFunctionEntry(False)
        ' With no label open there is nothing to refuse, so closing always succeeds.
        If frmEt Is Nothing Then
            tr.TraceFunctionExit("true")
            Return True
        End If

        '-----------------------------------------------------------------------------
        ' Gestion de la fermeture déléguée à la form d'édition 
        '
        '-----------------------------------------------------------------------------
        If frmEt.CloseEtiq() = True Then
            ' The editor has accepted the close, handling any prompt itself, so the host now
            ' closes it for real.
            CloseEtiq()
            tr.TraceFunctionExit(True)
            Return True
        End If
        tr.TraceFunctionExit(False)
        Return False
    End Function
    '-----------------------------------------------------------------------------
    ' Ferme effectivement l'étiquette en cours (sans demande d'utilisateur)
    '
    '-----------------------------------------------------------------------------
    Friend Sub CloseEtiq()
        ' Expects frmEt to be set; it is closed, disposed and cleared, and UpdateMenu runs last so
        ' the menus reflect the cleared state. It is Friend, so other forms in the program can
        ' call it.
        frmEt.Close()
        frmEt.Dispose()
        frmEt = Nothing
        currentEtiq = Nothing
        UpdateMenu()
    End Sub
    '-----------------------------------------------------------------------------
    ' Sauvegarde l'étiquette en cours (En fait délégué à manager)
    '
    '-----------------------------------------------------------------------------
    Friend Sub SaveEtiq()
        Dim res As String
        ' Saving is left to the manager.
        res = etiqMgr.SaveEtiq()
    End Sub

    '-----------------------------------------------------------------------------
    ' Retourne la hauteur maximale de la form étiquette.
    '-----------------------------------------------------------------------------
    Public Function GetMaxEtiqFrmHeight() As Integer
        ' Space left under the ribbon: a client height of 800 with a 150-high ribbon gives 650.
        Return Me.ClientSize.Height - C1Ribbon1.Height
    End Function
    '-----------------------------------------------------------------------------
    ' Retourne la largeur maximale de la form étiquette.
    '-----------------------------------------------------------------------------
    Public Function GetMaxEtiqFrmWidth() As Integer
        ' The ribbon takes only height, so the full client width is available.
        Return Me.ClientSize.Width
    End Function

    Private Sub CreateDefaultFormat()
        ' The open label is closed first; creating the defaults is skipped if its editor refuses.
        If ClosingEtiq() = False Then
            Exit Sub
        End If
        etiqMgr.CreateDefault()
        etiqMgr.Dispose()
        ' The old manager is disposed and replaced with one built as in Load, so later dialogs
        ' read from a fresh instance.
        etiqMgr = New cEtiqManager(typeEtiqEnum.All)
        SyvozaMessage.Show("Les formats par défaut ont été créés", "Opération effectuée", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    '-----------------------------------------------------------------------------
    ' Tente de fermer l'Application
    '
    '-----------------------------------------------------------------------------
    Private Function ClosingApp() As Boolean
        tr.TraceFunctionEntry(False)
        ' With no open label the app can close; otherwise the result of ClosingEtiq is used, and
        ' on success the editor has also been closed.
        If frmEt Is Nothing Then
            tr.TraceFunctionExit(True) : Return True
        '-----------------------------------------------------------------------------
        ' Gestion de la fermeture déléguée à la form d'édition 
        '
        '-----------------------------------------------------------------------------
        ElseIf ClosingEtiq() = False Then
            tr.TraceFunctionExit(False) : Return False
        Else
            tr.TraceFunctionExit(True) : Return True
        End If
    End Function


    '-----------------------------------------------------------------------------
    ' Ferme la splash screen
    '
    '-----------------------------------------------------------------------------
    Private Sub HideSplashScreen()
        Try
            ' Closes the splash only once, since frmPass is then set to Nothing; any exception
            ' from Close is ignored so startup or shutdown can continue.
            If frmPass Is Nothing = False Then
                frmPass.Close()
                frmPass = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    '-----------------------------------------------------------------------------
    ' Enregistre le taux de marque minimum
    '
    '-----------------------------------------------------------------------------
    Private Sub DefineTauxMarqueMin()
        Using myForm As New frmEnterNumber
            ' The number dialog uses the general number format; on OK its result is converted with
            ' CDbl into the shared global options.
            If myForm.ShowDialog("Taux de marque minimum", C1.Win.C1Input.FormatTypeEnum.GeneralNumber, 1) = Windows.Forms.DialogResult.OK Then
                gGlobalOptions.TauxMarqueMin = CDbl(myForm.Result)
            End If
        End Using
    End Sub
    '-----------------------------------------------------------------------------
    ' Sélectionne le codage de l'étiquette en cours
    '
    '-----------------------------------------------------------------------------
    Private Sub SelectPriceCoding()
        Using myForm As New frmEtiqCode
            ' The dialog opens with the current label's code; on OK the new code is applied to
            ' that label.
            If myForm.ShowDialog(currentEtiq.codeType, currentEtiq.code) = Windows.Forms.DialogResult.OK Then
                currentEtiq.ChangeCode(myForm.CodeType, myForm.CodeStr)
                ' When the default box is ticked, the code also becomes the default for new labels
                ' and is saved with the options on close.
                If myForm.IsDefaultCode Then
                    etiqOptMgr.CurrentCodeType = myForm.CodeType
                    etiqOptMgr.CurrentCode = myForm.CodeStr
                End If
            End If
        End Using

    End Sub


    Private Sub DisplayLayouts()
        Using PrForm As New frmPageProperties
            ' The dialog result is not used; here the layout dialog is only shown, not used to
            ' pick a layout.
            PrForm.ShowDialog(gEtiqPageMgr)
        End Using
    End Sub
    '------------------------------------------------------------------------------------------------------
    'Import ajouté pour importer uine étiquette prédéfinie
    '
    '------------------------------------------------------------------------------------------------------
    Private Sub ImportEtiq()
        Dim etiq As cEtiq
        Dim etiqName As String = ""
        Dim FichierNorme As String
        ' Steps run in this order: close the current label, enter a unique name, pick a file;
        ' cancelling either dialog aborts after the current label has already been closed.
        If ClosingEtiq() = False Then
            Exit Sub
        End If
        Using frmName As New frmEnterName
            Dim msg As String = Nothing
            frmName.MaxSize = 25
entr:
            ' The same retry loop as in CreateNewEtiq: an existing name shows the error and
            ' prompts again.
            Select Case frmName.ShowDialog("Nom de la nouvelle étiquette", msg)
                Case Windows.Forms.DialogResult.OK
                    If etiqMgr.EtiqNameExists(frmName.Result) Then
                        msg = "Ce nom d'étiquette existe déjà!"
                        GoTo entr
                    Else
                        etiqName = frmName.Result
                    End If

                Case Else : Exit Sub
            End Select
        End Using

        Using dlgSetup As OpenFileDialog = New OpenFileDialog
            dlgSetup.InitialDirectory = Application.StartupPath
            dlgSetup.Title = "Sélection du fichier"
            ' RestoreDirectory puts the process's current directory back after the dialog closes.
            dlgSetup.RestoreDirectory = True
            dlgSetup.DefaultExt = "etiq"
            dlgSetup.Filter = "Masque prédéfini (*.etiq)|*.etiq|Tous les fichiers|*.*"
            If dlgSetup.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' FichierNorme is set only on OK; every other path leaves the method before the
                ' import.
                FichierNorme = dlgSetup.FileName
            Else
                Exit Sub
            End If
        End Using
        ' The manager builds the label from the chosen file under the new name, and it opens in an
        ' editor like a newly created label.
        etiq = etiqMgr.ImportEtiq(etiqName, FichierNorme)
        EditEtiq(etiq)
    End Sub
    '------------------------------------------------------------------------------------------------------
    'Export ajouté pour exporter uine étiquette prédéfinie
    '
    '------------------------------------------------------------------------------------------------------

    Private Sub ExportEtiq()

        Using dlgSetup As SaveFileDialog = New SaveFileDialog
            dlgSetup.InitialDirectory = Application.StartupPath
            dlgSetup.Filter = "Masque prédéfini (*.etiq)|*.etiq|Tous les fichiers|*.*"
            dlgSetup.Title = "Sélection du fichier d'exportation"

            If dlgSetup.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Writes the open label to the chosen file; the Export command is enabled only
                ' while a label is open.
                currentEtiq.Export(dlgSetup.FileName)
            Else
                Exit Sub
            End If
        End Using
    End Sub

    Private Sub frmEtiqEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If ClosingForm() = False Then
            ' Cancelling here keeps the window open when the open editor refuses to close.
            e.Cancel = True
        End If

    End Sub
    '-----------------------------------------------------------------------------
    ' Menu Layout
    '
    '-----------------------------------------------------------------------------
    Private Sub cmd_FileLayouts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FileLayouts.Click
        DisplayLayouts()
    End Sub
    '-----------------------------------------------------------------------------
    ' Nouvelle étiquette produit
    '
    '-----------------------------------------------------------------------------
    Private Sub cmd_EtiqNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqNew.Click
        CreateNewEtiq(typeEtiqEnum.Ticket)
    End Sub
    '-----------------------------------------------------------------------------
    ' Sauvegarde de l'étiquette en cours
    '
    '-----------------------------------------------------------------------------
    Private Sub cmd1_EtiqSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqSave.Click
        ' Saving goes through the child editor; the command is enabled only while one is open.
        frmEt.Save()
    End Sub

    '-----------------------------------------------------------------------------
    ' Copie de l'étiquette en cours
    '
    '-----------------------------------------------------------------------------
    Private Sub cmd_EtiqCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqCopy.Click
        CopyEtiq()

    End Sub
    '-----------------------------------------------------------------------------
    ' Destruction de l'étiquette en cours
    '
    '-----------------------------------------------------------------------------
    Private Sub cmd_EtiqDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqDelete.Click
        DeleteCurrentEtiq()

    End Sub
    '-----------------------------------------------------------------------------
    ' Aperçu avant impression
    '
    '-----------------------------------------------------------------------------
    Private Sub cmd_EtiqPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqPreview.Click
        ' The preview runs on the editor's label control; the command is disabled when no editor
        ' is open.
        frmEt.UcEtiq1.PrintPreview()
    End Sub
    '-----------------------------------------------------------------------------
    ' Destruction du control en cours
    '
    '-----------------------------------------------------------------------------
    Private Sub cmdDeleteControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_DeleteControl.Click
        ' This handler checks for an open editor itself, unlike the save and preview handlers.
        If frmEt Is Nothing = False Then
            frmEt.UcEtiq1.DeleteCurrentControl()
        End If
    End Sub
    '-----------------------------------------------------------------------------
    ' Sélection codage
    '
    '-----------------------------------------------------------------------------
    Private Sub cmd_EtiqSelectCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqSelectCode.Click
        ' Enabled only for Ticket labels, as set in UpdateMenu.
        SelectPriceCoding()

    End Sub


    Private Sub cmd_FidelNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelNew.Click
        ' Same flow as a new product label, but with the loyalty type and prompt.
        CreateNewEtiq(typeEtiqEnum.Fidel)

    End Sub

    Private Sub cmd_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Export.Click
        ExportEtiq()
    End Sub

    Private Sub cmd_EtiqOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqOpen.Click
        ' Goes through OpenEtiq, which closes the current label before loading the selected one.
        OpenEtiq()
    End Sub
    '------------------------------------------------------------------------------------------------------
    'Import ajouté pour importer uine étiquette prédéfinie
    '
    '------------------------------------------------------------------------------------------------------
    Private Sub cmd_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Import.Click
        ' Import closes the current label before asking for a name and file.
        ImportEtiq()
    End Sub
    '------------------------------------------------------------------------------------------------------
    'Choix du taux de marque minimum
    '
    '------------------------------------------------------------------------------------------------------
    Private Sub cmd_TauxMarqueMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_TauxMarqueMin.Click
        ' Changes only the shared minimum margin value; no open label is needed.
        DefineTauxMarqueMin()
    End Sub

    Private Sub cmd_DefaultEtiq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_DefaultEtiq.Click
        ' Closes the open label first, then rebuilds the manager after creating the default
        ' formats.
        CreateDefaultFormat()
    End Sub


End Class
