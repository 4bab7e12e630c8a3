' Previews and imports supplier orders from "SP*.DAT" files whose records follow the fixed-width
' CComFourn layout. Display sets up a five-column tree grid and adds a count from GetBeforeDisplay
' to currentCountDisplay. It then lets ProcessDisplay add one node per file and per record,
' cutting each field to the LONG_ constants. Import first deletes all supplier order lines and
' headers. It then reads each file at explicit record positions, alternating a header record and a
' line record, and creates each header through AddCommandeFourni. Both paths end a file's inner
' loop on the IOException raised when reading past its end.
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1List
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Syvoza.slTools.cTools
Imports Syvoza.slConnect.cDBAccess

Public Class cImportSplCom
    Inherits Syvoza.Import.ImpObj.cBaseImport

    'Structure de la commande fournisseur
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
    Structure CComFourn
        ''' <summary>
        ''' VBFixedString sets the width FileGet reads for each field: 11 + 10 + 8 + 8 + 16 + 5 = 58
        ''' characters per record, which is the recordLength set in the constructor.
        ''' </summary>
        <VBFixedString(11), MarshalAs(UnmanagedType.ByValArray, sizeconst:=11)> _
        Dim obs As String
        <VBFixedString(10), MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> _
        Dim num As String
        <VBFixedString(8), MarshalAs(UnmanagedType.ByValArray, sizeconst:=8)> _
        Dim comDate As String
        <VBFixedString(8), MarshalAs(UnmanagedType.ByValArray, sizeconst:=8)> _
        Dim livdate As String
        <VBFixedString(16), MarshalAs(UnmanagedType.ByValArray, sizeconst:=16)> _
        Dim agent As String
        <VBFixedString(5), MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> _
        Dim det As String
    End Structure

    'Structure de ligne de commande
    <Serializable()> _
    Structure CLigneComFourn
        ''' <summary>
        ''' One order line holds the ordered quantity, and the purchase price and article number as
        ''' text.
        ''' </summary>
        Dim qtecom As Integer   'Quantité commandée
        Dim pa As String        'Prix d'achat fournisseur
        Dim num As String       'Numéro d'article
    End Structure

    'Constantes
    Const LONG_NUMERO = 10
    ''' <summary>
    ''' These widths cut the fixed-length fields for display; with LONG_OBS at 8, only the first 8
    ''' of the 11 obs characters reach the grid.
    ''' </summary>
    Const LONG_OBS = 8
    Const LONG_COMDATE = 8
    Const LONG_LIVDATE = 8
    Const LONG_NOMAGENT = 16
    Const LONG_DET = 15

    Public Sub New()

        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Com.Spl." 'Texte affiché dans la listbox de sélection
        longDesc = "Commandes fournisseur" 'Texte affiché dans la barre d'état
        deleteDesc = "Commandes fournisseur" 'Texte affiché dans les messages de suppression
        fileMask = "SP*.DAT"
        recordLength = Len(New CComFourn()) 'Longueur de l'enregistrement physique
        importMgr.stopOnFatalError = False 'Ne pas arrêter sur erreur fatale

    End Sub


    Public Overloads Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim com As New CComFourn

        lsvResult.Visible = False
        'Appel de la méthode du parent
        MyBase.Display(fgResult)
        With fgResult
            .Cols.Count = 5
            .Cols(0).Caption = "Fichier"
            .Cols(0).TextAlign = TextAlignEnum.CenterCenter
            .Cols(1).Caption = "Numéro"
            .Cols(1).Format = "g"
            .Cols(2).Caption = "Obs"
            .Cols(3).Caption = "Date Com"
            .Cols(3).Format = "d"
            .Cols(4).Caption = "Date Liv"
            .Cols(4).Format = "d"
            .BeginUpdate()
            fileMask = "SP*.dat"
            Dim sngVal As Single
            ' GetBeforeDisplay returns a value for the Spfo_Commande table through sngVal, and
            ' that value is added to currentCountDisplay before the files are read.
            GetBeforeDisplay(Syvoza.slConnect.cDBAccess.eSDTableId.Spfo_Commande, sngVal)
            currentCountDisplay += sngVal
            ProcessDisplay(fgResult)
            .EndUpdate()
            .Refresh()
        End With

    End Sub

    'Affichage du contenu du ou des fichier(s) Tarif
    Private Sub ProcessDisplay(ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim com As New CComFourn
        Dim crow As Integer
        Dim fn As Integer
        Dim currentDate As Date = Now

        If InitMultipleFiles(rootDir) Then
            Try
                crow = 0
                Do While OpenNextFile
                    crow += 1
                    ' Each file becomes a level-0 node and each record a level-1 node under it;
                    ' crow tracks the last inserted row.
                    fgResult.Rows.InsertNode(crow, 0)
                    fgResult.Item(crow, 0) = IO.Path.GetFileName(currentFileName)
                    currentRecordNumber = 1
                    Try
                        Do
                            FileGet(currentFileNum, com)
                            DoStepProgress()
                            crow += 1
                            fgResult.Rows.InsertNode(crow, 1)
                            fgResult.Item(crow, 0) = "Ligne " & currentRecordNumber
                            ' Fields are cut to the LONG_ widths rather than to a stored length,
                            ' so any padding inside that width is kept.
                            fgResult.Item(crow, 1) = com.num.Substring(0, LONG_NUMERO)
                            fgResult.Item(crow, 2) = com.obs.Substring(0, LONG_OBS)
                            fgResult.Item(crow, 3) = com.comDate.Substring(0, LONG_COMDATE)
                            fgResult.Item(crow, 4) = com.livdate.Substring(0, LONG_LIVDATE)
                            currentRecordNumber += 1
                            If importMgr.stopNow Then Exit Do
                            ' A requested refresh paints the rows loaded so far, resumes batching
                            ' and clears the flag.
                            If importMgr.refreshDisplay Then
                                fgResult.EndUpdate()
                                fgResult.Refresh()
                                fgResult.BeginUpdate()
                                importMgr.refreshDisplay = False
                            End If
                            Threading.Thread.Sleep(0)
                        Loop
                    Catch eIo As IO.IOException
                        ' Fin du fichier : passer au fichier suivant
                    Catch ex As Exception
                        ' Any other error is reported, and unless stopOnFatalError is set, the
                        ' display moves on to the next file.
                        DoRaiseException(ex)
                        If importMgr.stopOnFatalError Then
                            Exit Do
                        End If
                    End Try
                    If importMgr.stopNow Then Exit Do
                Loop
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            TerminateMultipleFile()
        End If
    End Sub

    Public Overloads Overrides Sub Import()

        Dim com As New CComFourn
        Dim li As New CLigneComFourn
        Dim nombre As Integer
        Dim strDet As String
        Dim numComDeb As String
        Dim strObs As String
        Dim position As Integer

        'Exécution de la méthode du parent
        MyBase.Import()

        ' Delete runs first, so each import replaces every supplier order.
        Delete()

        If InitMultipleFiles(rootDir) Then
            Try
                Do While OpenNextFile
                    ' Progress advances once per file here, not once per record as in
                    ' ProcessDisplay.
                    DoStepProgress()
                    position = 1
                    Try
                        Do
                            ' Records are read by explicit position: a header at position and its
                            ' line record at position + 1, then position moves on by 2. Headers
                            ' therefore sit at 1, 3, 5 and lines at 2, 4, 6.
                            FileGet(currentFileNum, com, position)
                            'Récupérer une valeur numérique (numéro de commade) 
                            'pour lier les lignes de commande avec la com
                            numComDeb = commonFunc.GetRecord(com.obs, 1, 9)
                            strObs = commonFunc.GetRecord(com.obs, 2, 20) & " " & commonFunc.GetRecord(com.obs, 3, 21)
                            ' Only the number, order date, delivery date (cut to LONG_LIVDATE) and
                            ' observation are passed; every other argument is Nothing.
                            AddCommandeFourni(numComDeb, Nothing, com.comDate, com.livdate.Substring(0, LONG_LIVDATE), Nothing, Nothing, strObs, Nothing, Nothing)
                            'Traitement des lignes de commande fournisseur
                            strDet = com.det
                            FileGet(currentFileNum, li, position + 1)
                            position += 2
                        Loop
                    Catch eIo As IO.IOException
                        ' Fin du fichier : passer au fichier suivant
                    Catch ex As Exception
                        DoRaiseException(ex)
                        If importMgr.stopOnFatalError Then
                            Exit Do
                        End If
                    End Try
                    ' stopNow is tested only between files, so a stop request takes effect once
                    ' the current file has been read.
                    If importMgr.stopNow Then
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            TerminateMultipleFile()
        End If

    End Sub

    Public Overloads Overrides Sub Delete()

        DoAddWarning("Effacement des commandes fournisseur ...", warningLevelEnum.Information)
        'Supprimer Lignes
        Dim cmd As New Syvoza.slConnect.cProcExec("Import_DeleteLigneCom")
        cmd.Exec()
        cmd.Dispose()
        'Supprimer entetes
        Dim cmd1 As New Syvoza.slConnect.cProcExec("Import_DeleteCom")
        cmd1.AddParam("bonClient", False)
        cmd1.Exec()
        cmd1.Dispose()
    End Sub


End Class
