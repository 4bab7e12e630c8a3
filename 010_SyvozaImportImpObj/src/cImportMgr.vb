' Runs the import, display and delete passes over import classes that are named by strings and
' created by reflection from the Syvoza.Import.ImpObj namespace. The cImportCategorie and
' cImportCaisse entries are the exception: they reuse the shared instances held in defs. The Fill
' methods put cImportListItem entries into list boxes, and the user's picks land in
' importClassSelection. RunImportThread and RunDelete then walk that selection in order. Each pass
' wires the class's events to the current form, so SetImportForm or SetDisplayForm must be called
' before the matching run.
Option Explicit On
Imports Syvoza.slTools

Public Class cImportMgr

#Region "Variables"
    ''' <summary>
    ''' Import entries in the order FillClassList shows them. Each name must be a cBaseImport type
    ''' in Syvoza.Import.ImpObj, or Type.GetType returns Nothing and creating the instance fails.
    ''' </summary>
    Public importClassList As String() = {"cImportCategorie", "cImportFournisseur", "cImportMagasin", _
            "cImportModele", "cImportArticle", "cImportStock", "cImportAlarm", "cImportBC", "cImportBL", _
            "cImportBLInterne", "cImportFacture", "cImportFactureInterne", "cImportStatAchat", "cImportStatVente", _
            "cImportStatVendeur", "cImportStatMag", "cImportObjectif", "cImportTrace", "cImportMsgRemise", _
            "cImportCaisse", "cImportDepense", "cImportAvAc", "cImportEtiq", "cImportFidel", "cImportClient", _
            "cImportPrixGros", "cImportBCClient", "cImportBLClient", "cImportFactureClient"}
    ''' <summary>
    ''' Entries for FillDeleteClassList, mostly the reverse of importClassList and ending with
    ''' cImportCategorie. RunDelete follows the order of importClassSelection, not this array.
    ''' </summary>
    Public deleteClassList As String() = {"cImportPrixGros", "cImportFidel", "cImportEtiq", _
                "cImportAvAc", "cImportDepense", "cImportCaisse", "cImportMsgRemise", "cImportTrace", _
                "cImportObjectif", "cImportStatMag", "cImportStatVendeur", "cImportStatAchat", _
                "cImportStatVente", "cBaseImportBL", "cImportBC", "cImportBLClient", "cImportBCClient", _
                "cImportStock", "cImportArticle", "cImportModele", "cImportFournisseur", "cImportCategorie"}
    ''' <summary>
    ''' Holds cImportListItem objects. The For Each loops cast every element to that type, so any
    ''' other object put here throws InvalidCastException when a run starts.
    ''' </summary>
    Public importClassSelection As New ArrayList
    ''' <summary>
    ''' Name of the single class that RunDisplayThread shows. It follows the same naming rule as the
    ''' lists above.
    ''' </summary>
    Public displayClassStr As String

    Public checkDataOnDisplay As Boolean = False
    Public refreshDisplay As Boolean = False
    Public isPartial As Boolean = False
    ''' <summary>
    ''' Set by StopImport and read only after a class has finished. RunDelete clears it on entry,
    ''' while RunImportThread only reads it.
    ''' </summary>
    Public stopNow As Boolean = False
    Public stopOnFatalError As Boolean = True
    Public fatalError As Boolean = False

    Private importForm As frmImporting
    Private displayForm As frmDisplaying

    'display options
    Public filterDate As Boolean = False
    Public dateStart As Date
    Public dateStop As Date
#End Region

#Region "Import"
    Public Sub SetImportForm(ByVal theImportForm As frmImporting)
        importForm = theImportForm
    End Sub

    ''' <summary>
    ''' Runs each selected class in turn: it gets an instance, wires its events to importForm, runs
    ''' Import, then saves that class's warnings. An exception thrown by Import is reported and ends
    ''' the application. Any other exception goes to the outer handler, and ImportFinished is then
    ''' never called.
    ''' </summary>
    Public Sub RunImportThread()
        Dim currentClassName As String
        Dim currentImportClass As cBaseImport

        Try
            'get import class to execute
            For Each importItem As cImportListItem In defs.importMgr.importClassSelection
                currentClassName = importItem.Classe
                Select Case currentClassName
                    ' The shared instance outlives one run. The flag keeps its events from being
                    ' wired again on a later run, which would deliver every progress and warning
                    ' event to the form twice.
                    Case "cImportCategorie" 'cas particulier
                        currentImportClass = defs.categClass
                        If defs.categClass.hasImportHandler = False Then
                            defs.categClass.hasImportHandler = True
                            AddImportHandlers(currentImportClass)
                        End If

                    Case "cImportCaisse" 'cas particulier
                        currentImportClass = defs.caisseClass
                        If defs.caisseClass.hasImportHandler = False Then
                            defs.caisseClass.hasImportHandler = True
                            AddImportHandlers(currentImportClass)
                        End If
                    Case Else
                        ' Each other class gets a new instance with its own wiring. If the name
                        ' does not resolve, GetType returns Nothing and CreateInstance throws,
                        ' which the outer Catch handles.
                        currentImportClass = CType(Activator.CreateInstance(System.Type.GetType("Syvoza.Import.ImpObj." + currentClassName)), Global.Syvoza.Import.ImpObj.cBaseImport)
                        AddImportHandlers(currentImportClass)
                End Select
                ' This global flag is set before Import, so it matches the class that is currently
                ' running.
                defs.gIsFileNameFormatable = currentImportClass.isFileNameFormatable
                importForm.SetImportText(currentImportClass.longDesc)

                importForm.SelectImport(currentImportClass.shortDesc)

                'execute import
                Try
                    currentImportClass.Import()
                Catch ex As Exception
                    Global.Syvoza.Import.ImpObj.import.ExceptionHandler.OnThreadException(New System.Threading.ThreadExceptionEventArgs(ex))
                    SyvozaMessage.Show("Une erreur fatale est survenue dans le module " & currentClassName, _
                                        "Contactez Syvoza pour plus d'information.", "Importation des données")
                    Application.Exit()
                End Try
                importForm.SaveWarning(currentImportClass.shortDesc)
                ' This clears only the local reference; the shared instances in defs are
                ' untouched.
                If currentClassName <> "cImportCategorie" Then currentImportClass = Nothing
                ' A stop or fatal error takes effect only between classes. The class already
                ' running completes its Import first.
                If fatalError Or stopNow Then Exit For
            Next
            importForm.ImportFinished()
        Catch ex As Exception
            ' Handle the exception.
            Dim handler As New slBase.Utils.GlobalExceptionHandler()
            handler.OnThreadException(New System.Threading.ThreadExceptionEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' VB events call their handlers on the raising thread, so these form methods run on the import
    ''' thread, not the window's.
    ''' </summary>
    Private Sub AddImportHandlers(ByVal impClass As cBaseImport)
        AddHandler impClass.InitFileProgress, AddressOf importForm.InitFileProgress
        AddHandler impClass.InitGeneralProgress, AddressOf importForm.InitGeneralProgress
        AddHandler impClass.StepProgress, AddressOf importForm.StepProgress
        AddHandler impClass.AddWarningLine, AddressOf importForm.AddWarningLine
        AddHandler impClass.SetImportText, AddressOf importForm.SetImportText
        AddHandler impClass.SelectImport, AddressOf importForm.SelectImport
        AddHandler impClass.SelectFile, AddressOf importForm.SelectFile
        AddHandler impClass.SetImportFileList, AddressOf importForm.SetImportFileList
    End Sub

    ''' <summary>
    ''' This only raises the flag. RunImportThread and RunDelete check it after each class.
    ''' </summary>
    Public Sub StopImport()
        stopNow = True
    End Sub

#End Region


#Region "Display"
    Public Sub SetDisplayForm(ByVal theDisplayForm As frmDisplaying)
        displayForm = theDisplayForm
    End Sub

    ''' <summary>
    ''' Shows one class, the one named by displayClassStr. It follows the same instance rules as
    ''' RunImportThread, with the flag hasDisplayHandler guarding the shared instances.
    ''' </summary>
    Public Sub RunDisplayThread()
        Dim strClassName As String
        Dim currentDisplayClass As cBaseImport

        Try
            strClassName = displayClassStr
            Select Case strClassName
                Case "cImportCategorie" 'cas particulier
                    currentDisplayClass = defs.categClass
                    If defs.categClass.hasDisplayHandler = False Then
                        defs.categClass.hasDisplayHandler = True
                        AddDisplayHandlers(currentDisplayClass)
                    End If
                Case "cImportCaisse" 'cas particulier
                    currentDisplayClass = defs.caisseClass
                    If defs.caisseClass.hasDisplayHandler = False Then
                        defs.caisseClass.hasDisplayHandler = True
                        AddDisplayHandlers(currentDisplayClass)
                    End If
                Case Else
                    currentDisplayClass = CType(Activator.CreateInstance(System.Type.GetType("Syvoza.Import.ImpObj." & strClassName)), Global.Syvoza.Import.ImpObj.cBaseImport)
                    AddDisplayHandlers(currentDisplayClass)
            End Select
            defs.gIsFileNameFormatable = currentDisplayClass.isFileNameFormatable
            displayForm.SetImportText(currentDisplayClass.longDesc)
            ' The list and the grid are filled on the window's thread: under Mono, X calls from the display
            ' thread block or end the program.
            displayForm.Invoke(New MethodInvoker(Sub() currentDisplayClass.Display(displayForm.lvResult, displayForm.fgDisplay)))
            displayForm.SaveWarning(currentDisplayClass.shortDesc)
            currentDisplayClass = Nothing
            displayForm.DisplayFinished()
        Catch ex As Exception
            ' Handle the exception.
            Dim handler As New slBase.Utils.GlobalExceptionHandler()
            handler.OnThreadException(New System.Threading.ThreadExceptionEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' This is the same wiring as AddImportHandlers, without SelectImport.
    ''' </summary>
    Private Sub AddDisplayHandlers(ByVal dispClass As cBaseImport)
        AddHandler dispClass.InitFileProgress, AddressOf displayForm.InitFileProgress
        AddHandler dispClass.InitGeneralProgress, AddressOf displayForm.InitGeneralProgress
        AddHandler dispClass.StepProgress, AddressOf displayForm.StepProgress
        AddHandler dispClass.AddWarningLine, AddressOf displayForm.AddWarningLine
        AddHandler dispClass.SetImportText, AddressOf displayForm.SetImportText
        AddHandler dispClass.SelectFile, AddressOf displayForm.SelectFile
        AddHandler dispClass.SetImportFileList, AddressOf displayForm.SetImportFileList
    End Sub
#End Region

#Region "Delete"
    ''' <summary>
    ''' Runs on the caller's thread, and only warning lines reach deleteForm. An exception from
    ''' Delete is wrapped with the module name and logged, and the loop continues. An exception
    ''' while creating the instance is not caught here, so DeleteFinished is skipped.
    ''' </summary>
    Public Sub RunDelete(ByVal deleteForm As frmDelete)
        Dim currentImportClass As cBaseImport
        Dim strCurrentClass As String
        fatalError = False
        stopNow = False
        For Each importItem As cImportListItem In defs.importMgr.importClassSelection
            strCurrentClass = importItem.Classe
            Select Case strCurrentClass
                Case "cImportCategorie" 'cas particulier
                    currentImportClass = defs.categClass
                    ' The flag keeps repeated delete runs from wiring the same shared instance to
                    ' the form more than once.
                    If defs.categClass.hasDeleteHandler = False Then
                        AddHandler currentImportClass.AddWarningLine, AddressOf deleteForm.AddWarningLine
                        defs.categClass.hasDeleteHandler = True
                    End If
                Case "cImportCaisse" 'cas particulier
                    currentImportClass = defs.caisseClass
                    If defs.caisseClass.hasDeleteHandler = False Then
                        AddHandler defs.caisseClass.AddWarningLine, AddressOf deleteForm.AddWarningLine
                        defs.caisseClass.hasDeleteHandler = True
                    End If
                Case Else
                    currentImportClass = CType(Activator.CreateInstance(System.Type.GetType("Syvoza.Import.ImpObj." + strCurrentClass)), Global.Syvoza.Import.ImpObj.cBaseImport)
                    AddHandler currentImportClass.AddWarningLine, AddressOf deleteForm.AddWarningLine
            End Select
            Try
                currentImportClass.Delete()
            Catch ex As Exception
                ' The Module parameter records which class failed, because this same handler
                ' receives the errors of every class.
                Dim syvozaEx As New slBase.Utils.SyvozaException("Erreur d'execution ...", ex)
                syvozaEx.AddParam("Module", strCurrentClass)
                deleteForm.AddWarningLine("Arrêt suite à une exception.", defs.warningLevelEnum.Exception)
                Global.Syvoza.Import.ImpObj.import.ExceptionHandler.OnThreadException(New System.Threading.ThreadExceptionEventArgs(syvozaEx))
            End Try

            If strCurrentClass <> "cImportCategorie" Then currentImportClass = Nothing
            ' As in the import loop, a stop request is honoured only between classes.
            If fatalError Or stopNow Then Exit For
        Next
        deleteForm.DeleteFinished()
    End Sub
#End Region

#Region "FillZones"
    ''' <summary>
    ''' Builds one item per entry of importClassList, in that order. Every non-shared class is
    ''' instantiated just to read shortDesc, so its constructor runs each time the list is filled.
    ''' </summary>
    Public Sub FillClassList(ByVal lstBox As ListBox)
        lstBox.Items.Clear()
        ' These member names must match the properties of cImportListItem.
        lstBox.DisplayMember = "Description"
        lstBox.ValueMember = "Classe"
        Dim currentImportClass As cBaseImport
        Dim importStr As String
        Dim importItem As cImportListItem
        For Each importStr In defs.importMgr.importClassList
            Select Case importStr
                Case "cImportCategorie"
                    currentImportClass = defs.categClass
                Case "cImportCaisse"
                    currentImportClass = defs.caisseClass
                Case Else
                    currentImportClass = CType(Activator.CreateInstance(System.Type.GetType("Syvoza.Import.ImpObj." + importStr)), Global.Syvoza.Import.ImpObj.cBaseImport)
            End Select
            importItem = New cImportListItem(importStr, currentImportClass.shortDesc)
            lstBox.Items.Add(importItem)
            currentImportClass = Nothing
        Next
    End Sub

    Public Sub FillDeleteClassList(ByVal lstBox As ListBox)
        lstBox.Items.Clear()
        lstBox.DisplayMember = "Description"
        lstBox.ValueMember = "Classe"
        Dim currentImportClass As cBaseImport
        Dim importStr As String
        Dim importItem As cImportListItem
        For Each importStr In defs.importMgr.deleteClassList
            Select Case importStr
                Case "cImportCategorie"
                    currentImportClass = defs.categClass
                Case "cImportCaisse"
                    currentImportClass = defs.caisseClass
                Case Else
                    currentImportClass = CType(Activator.CreateInstance(System.Type.GetType("Syvoza.Import.ImpObj." + importStr)), Global.Syvoza.Import.ImpObj.cBaseImport)
            End Select
            ' The delete list shows deleteDesc, while the import list shows shortDesc.
            importItem = New cImportListItem(importStr, currentImportClass.deleteDesc)
            lstBox.Items.Add(importItem)
            currentImportClass = Nothing
        Next
    End Sub

    Public Sub FillSelectedClassList(ByVal lstBox As ListBox)
        lstBox.Items.Clear()
        lstBox.DisplayMember = "Description"
        lstBox.ValueMember = "Classe"
        ' ToArray copies only references, so this box holds the same item objects as
        ' importClassSelection.
        lstBox.Items.AddRange(importClassSelection.ToArray)
    End Sub
#End Region

End Class
