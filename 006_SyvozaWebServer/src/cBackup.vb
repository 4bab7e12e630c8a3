' Schedules and runs SQL Server backups for one database, with settings read from the registry
' through GetSetting. Initialize must run first: it loads the configuration, moving a legacy
' "Detail2" section if one exists, and sets two due times, nextBackup for full backups and
' nextBackupLog for log backups. The caller then calls CheckBackup repeatedly. CheckBackup
' compares those times with Now and starts at most one worker thread, which runs stored procedures
' through ExecProc and ExecBackupProc and then moves its due time forward. Progress is reported
' only through the BackupStatus and BackupTrace events, and backupThread is the state that keeps
' two backups from overlapping.
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Public Class cBackup
    ''' <summary>
    ''' nextBackup carries the next due time as text, or an empty string when the status has no
    ''' schedule attached (busy, nothing to do, or directory failure).
    ''' </summary>
    Public Event BackupStatus(ByVal backupType As BackupTypeEnum, _
                               ByVal status As BackupStatusEnum, _
                               ByVal nextBackup As String)
    ''' <summary>
    ''' WriteLog forwards its addDate argument unchanged as the timestamp flag.
    ''' </summary>
    Public Event BackupTrace(ByVal log As String, ByVal timestamp As Boolean)

    Public serverName As String
    Public dbName As String
    Public backupDirectory As String
    ''' <summary>
    ''' Only the time of day is used; Initialize turns it into the first full-backup moment.
    ''' </summary>
    Public heureSauvegarde As Date
    Public backupRetension As Integer
    Public backupLog As Boolean

    ''' <summary>
    ''' Minutes between log backups, used with AddMinutes.
    ''' </summary>
    Public backupLogDelay As Integer
    ''' <summary>
    ''' Read from the registry and written back by MoveConfig and SaveConfig as text; a missing
    ''' value reads as a single comma.
    ''' </summary>
    Public LastFullBackupResult As String
    Public LastIncBackupResult As String

    Public imageDirectory As String

    ''' <summary>
    ''' Next full-backup moment; BackupDBThread moves it forward only in whole days.
    ''' </summary>
    Private nextBackup As Date
    ''' <summary>
    ''' Next log-backup moment; BackupLogThread moves it forward in steps of backupLogDelay minutes.
    ''' </summary>
    Private nextBackupLog As Date

    ''' <summary>
    ''' Holds the most recently started worker, whether it ran a full or a log backup.
    ''' </summary>
    Private WithEvents backupThread As Thread = Nothing
    Public ReadOnly Property IsBackingUp() As Boolean
        Get
            ' No backup has been started yet.
            If Me.backupThread Is Nothing Then
                Return False
            End If
            Return Me.backupThread.IsAlive
        End Get
    End Property
#Region "Backup Management"
    Public Enum BackupTypeEnum
        none = 0
        full = 1
        incremental = 2
    End Enum
    Public Enum BackupStatusEnum
        Initialize
        NoBackup
        BackupInProgress
        BackupSuccess
        BackupFailed
    End Enum

    ''' <summary>
    ''' Returns False only when no configuration section is found; a backup directory that can't be
    ''' reached is logged but does not stop initialisation.
    ''' </summary>
    Public Function Initialize(ByVal commandLineDBName As String) As Boolean
        If Not InitConfig(commandLineDBName) Then
            Return False
        End If

        If Not CheckBackupDirectory() Then
            WriteLog(My.Resources.ErrorATTENTIONLeRepertoireDesSauvegardesEstInaccessible & Me.backupDirectory, False)
        End If

        ' Parsing the short time string gives today's date at that hour. For example, with 20:00
        ' configured and Now at 21:30, today 20:00 has already passed, so the first full backup
        ' becomes tomorrow at 20:00.
        Me.nextBackup = Date.Parse(Me.heureSauvegarde.ToShortTimeString)
        If Now.CompareTo(Me.nextBackup) >= 0 Then
            Me.nextBackup = Me.nextBackup.AddDays(1)
        End If

        ' With the default delay of 60, the first log backup falls one hour after start-up.
        Me.nextBackupLog = Now.AddMinutes(Me.backupLogDelay)

        WriteLog(My.Resources.TxtRepertoireDesSauvegardes & Me.backupDirectory, False)
        WriteLog(String.Format(My.Resources.TxtFormatSauvegardeDeLaBase0Sur1, Me.dbName, Me.serverName), False)
        RaiseEvent BackupStatus(BackupTypeEnum.full, BackupStatusEnum.Initialize, Me.nextBackup.ToString)
        If Me.backupLog Then RaiseEvent BackupStatus(BackupTypeEnum.incremental, BackupStatusEnum.Initialize, Me.nextBackupLog.ToString)

        Return True
    End Function
    ''' <summary>
    ''' Creates the directory when it is missing. A creation failure shows a blocking message box
    ''' and returns False.
    ''' </summary>
    Public Function CheckBackupDirectory() As Boolean
        If My.Computer.FileSystem.DirectoryExists(Me.backupDirectory) Then
            Return True
        End If
        Try
            My.Computer.FileSystem.CreateDirectory(Me.backupDirectory)
            Return True
        Catch ex As Exception
            MessageBox.Show(My.Resources.ErrorLeSupportDeSauvegardeNEstPasAccessibleBranchezLeDisque, My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Without a command-line name, the legacy "Detail2" section takes priority and is migrated,
    ''' and the default database section is used only after that. A named database needs a
    ''' "DB&lt;name&gt;" section with a DBName value. GetSetting returns an empty string for missing
    ''' keys here, which is why Length is tested.
    ''' </summary>
    Private Function InitConfig(ByVal commandLineDBName As String) As Boolean
        If (commandLineDBName.Length = 0) Then
            If (GetSetting("Syvoza", "Detail2", "DBName").Length <> 0) Then
                ReadConfig("Detail2")
                MoveConfig()
            ElseIf (GetSetting("Syvoza", "Default", "DefaultDBName").Length <> 0) Then
                ReadConfig("DB" & GetSetting("Syvoza", "Default", "DefaultDBName"))
            Else
                Return False
            End If
        Else
            If (GetSetting("Syvoza", "DB" & commandLineDBName, "DBName").Length <> 0) Then
                ReadConfig("DB" & commandLineDBName)
            Else
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' The date, integer and boolean fields get implicit conversions from the stored strings, so a
    ''' stored value that doesn't convert throws here.
    ''' </summary>
    Private Sub ReadConfig(ByVal configName As String)
        Me.dbName = GetSetting("Syvoza", configName, "DBName", "Detail")
        Me.serverName = GetSetting("Syvoza", configName, "ServerName", "(local)")
        Me.backupDirectory = GetSetting("Syvoza", configName, "BackupDirectory", Application.StartupPath & "\Backup") & "\"
        Me.heureSauvegarde = GetSetting("Syvoza", configName, "HeureSauvegarde", "20:00")
        Me.backupRetension = GetSetting("Syvoza", configName, "NbrSauvegarde", "5")
        Me.backupLog = GetSetting("Syvoza", configName, "BackupLog", "True")
        Me.backupLogDelay = GetSetting("Syvoza", configName, "DelayBackupLog", "60")
        Me.LastFullBackupResult = GetSetting("Syvoza", configName, "LastFullBackup", ",")
        Me.LastIncBackupResult = GetSetting("Syvoza", configName, "LastIncBackup", ",")

        Me.imageDirectory = GetSetting("Syvoza", configName, "ImageDirectory", Application.StartupPath & "\Images")
    End Sub
    ''' <summary>
    ''' Must run after ReadConfig("Detail2"), because it copies the fields just loaded into
    ''' "DB&lt;dbName&gt;", makes that database the default, and then removes the legacy keys.
    ''' </summary>
    Private Sub MoveConfig()
        Dim configName As String = "DB" & Me.dbName

        SaveSetting("Syvoza", configName, "DBName", Me.dbName)
        SaveSetting("Syvoza", configName, "ServerName", Me.serverName)
        SaveSetting("Syvoza", configName, "BackupDirectory", Me.backupDirectory)
        SaveSetting("Syvoza", configName, "HeureSauvegarde", Me.heureSauvegarde.ToShortTimeString)
        SaveSetting("Syvoza", configName, "NbrSauvegarde", CType(Me.backupRetension, String))
        SaveSetting("Syvoza", configName, "BackupLog", CType(Me.backupLog, String))
        SaveSetting("Syvoza", configName, "DelayBackupLog", CType(Me.backupLogDelay, String))
        SaveSetting("Syvoza", configName, "LastFullBackup", Me.LastFullBackupResult)
        SaveSetting("Syvoza", configName, "LastIncBackup", Me.LastIncBackupResult)

        SaveSetting("Syvoza", configName, "ImageDirectory", Me.imageDirectory)
        ' Later InitConfig calls with no name then find DefaultDBName once "Detail2" is gone.
        SaveSetting("Syvoza", "Default", "DefaultDBName", Me.dbName)

        ' Errors from deleting the legacy keys are swallowed, so a partly present "Detail2"
        ' section does not abort the migration.
        Try
            DeleteSetting("Syvoza", "Detail2", "DBName")
            DeleteSetting("Syvoza", "Detail2", "ServerName")
            DeleteSetting("Syvoza", "Detail2", "BackupDirectory")
            DeleteSetting("Syvoza", "Detail2", "HeureSauvegarde")
            DeleteSetting("Syvoza", "Detail2", "NbrSauvegarde")
            DeleteSetting("Syvoza", "Detail2", "BackupLog")
            DeleteSetting("Syvoza", "Detail2", "DelayBackupLog")
            DeleteSetting("Syvoza", "Detail2", "LastFullBackup")
            DeleteSetting("Syvoza", "Detail2", "LastIncBackup")
            DeleteSetting("Syvoza", "Detail2", "ImageDirectory")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Persists only the two last-result strings, in the section for the current dbName.
    ''' </summary>
    Sub SaveConfig()
        Dim configName As String = "DB" & Me.dbName

        SaveSetting("Syvoza", configName, "LastFullBackup", Me.LastFullBackupResult)
        SaveSetting("Syvoza", configName, "LastIncBackup", Me.LastIncBackupResult)
    End Sub

    ''' <summary>
    ''' Checks in this order: a running worker gives BackupInProgress; a missing directory gives
    ''' BackupFailed; a local server with no .bak files gets an immediate full backup; an overdue
    ''' full backup comes next; then a due log backup, if enabled; otherwise NoBackup. A full backup
    ''' due at the same time as a log backup wins.
    ''' </summary>
    Public Sub CheckBackup()
        If Me.IsBackingUp Then
            RaiseEvent BackupStatus(BackupTypeEnum.none, BackupStatusEnum.BackupInProgress, "")
            Exit Sub
        End If

        If My.Computer.FileSystem.DirectoryExists(Me.backupDirectory) Then
            ' The empty-directory test applies only when serverName is exactly "(local)".
            If Me.serverName = "(local)" AndAlso My.Computer.FileSystem.GetDirectoryInfo(Me.backupDirectory).GetFiles("*.bak").Length = 0 Then
                WriteLog(String.Format(My.Resources.TxtFormatRepertoireDeSauvegardeVide0LancementDeLaPremiereSauvegarde, Me.backupDirectory), True)
                DoBackupDB()
            ElseIf Me.nextBackup.CompareTo(Now) < 0 Then
                DoBackupDB()
            ElseIf Me.backupLog AndAlso Me.nextBackupLog.CompareTo(Now) <= 0 Then
                DoBackupLog()
            Else
                RaiseEvent BackupStatus(BackupTypeEnum.none, BackupStatusEnum.NoBackup, "")
            End If
        Else
            RaiseEvent BackupStatus(BackupTypeEnum.none, BackupStatusEnum.BackupFailed, "")
        End If
    End Sub
    ''' <summary>
    ''' Returns as soon as the worker starts. The final result arrives later through the
    ''' BackupStatus event raised by BackupDBThread.
    ''' </summary>
    Public Sub DoBackupDB()
        If Not CheckBackupDirectory() Then
            RaiseEvent BackupStatus(BackupTypeEnum.full, BackupStatusEnum.BackupFailed, "")
            WriteLog(My.Resources.ErrorErreurDAccesAuRepertoireDeSauvegarde & Me.backupDirectory, True)
            Exit Sub
        End If
        Try
            RaiseEvent BackupStatus(BackupTypeEnum.full, BackupStatusEnum.BackupInProgress, "")
            ' Events raised by the worker reach handlers on that worker thread, not on the
            ' caller's thread.
            Me.backupThread = New Thread(AddressOf Me.BackupDBThread)
            Me.backupThread.Start()
        Catch ex As Exception
            WriteLog(My.Resources.ErrorErreurFataleDurantLaSauvegarde & vbCr & ex.Message, True)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the optimisation procedure, error-log cycling, then the full backup of dbName. The
    ''' system databases are backed up only if that backup succeeded. Any later failure marks the
    ''' run as failed but does not stop the remaining steps.
    ''' </summary>
    Private Sub BackupDBThread()
        WriteLog("", True)
        WriteLog(My.Resources.TxtDemarrageDeLaSauvegarde, True)

        ' ExecProc returns Nothing on success and an error message otherwise.
        Dim retMsg As String = (Me.ExecProc("OptimizeDatabase", Me.dbName))
        If retMsg Is Nothing Then
            WriteLog(My.Resources.TxtOptimisationAvantSauvegardeEffectueeAvecSucces, True)
        Else
            WriteLog(My.Resources.ErrorErreurDOptimisationDeLaBase & retMsg, True)
        End If

        ' A failure here is only logged and does not affect the final status.
        retMsg = (Me.ExecProc("sp_cycle_errorlog", Me.dbName))
        If retMsg IsNot Nothing Then
            WriteLog(My.Resources.ErrorErreurDeRecyclageDesJournaux & retMsg, True)
        End If

        WriteLog(My.Resources.TxtSauvegardeDeLaBase, True)
        retMsg = (Me.ExecBackupProc("SyvozaBackupFull", Me.dbName, Me.backupRetension))
        Dim status As BackupStatusEnum

        If retMsg Is Nothing Then
            WriteLog(My.Resources.TxtSauvegardeEffectueeAvecSucces, True)
            status = BackupStatusEnum.BackupSuccess
            '─────────────────────────────────────────────────────────────────────────
            '  backup master, msdb, model
            retMsg = Me.ExecBackupProc("SyvozaBackupFull", "master", Me.backupRetension)
            ' A failed system-database backup turns the status to BackupFailed, but the next
            ' database is still attempted.
            If retMsg IsNot Nothing Then
                WriteLog(String.Format(My.Resources.FormatingErreurDeSauvegardeDeLaBase01, "master", retMsg), True)
                status = BackupStatusEnum.BackupFailed
            End If
            retMsg = Me.ExecBackupProc("SyvozaBackupFull", "model", Me.backupRetension)
            If retMsg IsNot Nothing Then
                WriteLog(String.Format(My.Resources.FormatingErreurDeSauvegardeDeLaBase01, "model", retMsg), True)
                status = BackupStatusEnum.BackupFailed
            End If
            retMsg = Me.ExecBackupProc("SyvozaBackupFull", "msdb", Me.backupRetension)
            If retMsg IsNot Nothing Then
                WriteLog(String.Format(My.Resources.FormatingErreurDeSauvegardeDeLaBase01, "msdb", retMsg), True)
                status = BackupStatusEnum.BackupFailed
            End If
            '─────────────────────────────────────────────────────────────────────────
        Else
            WriteLog(String.Format(My.Resources.FormatingErreurDeSauvegardeDeLaBase01, Me.dbName, retMsg), True)
            status = BackupStatusEnum.BackupFailed
            ' The message box blocks the worker until it is dismissed, so IsBackingUp stays True
            ' and CheckBackup keeps reporting BackupInProgress.
            MessageBox.Show(String.Format(My.Resources.FormatingDdMMYyHHMmSLaSauvegardeDeLaBaseAEchoue12, Date.Now, vbNewLine, retMsg), _
            My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' Adds whole days until the time is in the future. For example, a due time of yesterday
        ' 20:00 with Now at 21:00 today steps to today 20:00, which is still past, then to
        ' tomorrow 20:00.
        Do While Me.nextBackup.CompareTo(Now) < 0
            Me.nextBackup = Me.nextBackup.AddDays(1)
        Loop

        WriteLog(My.Resources.TxtProchaineSauvegarde & Me.nextBackup.ToString, True)
        WriteLog("", True)

        RaiseEvent BackupStatus(BackupTypeEnum.full, status, Me.nextBackup.ToString)
    End Sub
    ''' <summary>
    ''' Same pattern as DoBackupDB, but it starts BackupLogThread.
    ''' </summary>
    Private Sub DoBackupLog()
        If Not CheckBackupDirectory() Then
            RaiseEvent BackupStatus(BackupTypeEnum.incremental, BackupStatusEnum.BackupFailed, "")
            WriteLog(My.Resources.ErrorErreurDAccesAuRepertoireDeSauvegarde & Me.backupDirectory, True)
            Exit Sub
        End If

        Try
            RaiseEvent BackupStatus(BackupTypeEnum.incremental, BackupStatusEnum.BackupInProgress, "")
            Me.backupThread = New Thread(AddressOf Me.BackupLogThread)
            Me.backupThread.Start()
        Catch ex As Exception
            WriteLog(My.Resources.ErrorErreurFataleDurantLaSauvegarde & vbCr & ex.Message, True)
        End Try
    End Sub
    ''' <summary>
    ''' Runs only the log-backup procedure on dbName, with no optimisation step before it.
    ''' </summary>
    Private Sub BackupLogThread()
        Dim retMsg As String
        Dim status As BackupStatusEnum

        WriteLog("", True)
        WriteLog(My.Resources.TxtDemarrageDeLaSauvegardeReguliere, True)
        retMsg = (Me.ExecBackupProc("SyvozaBackupLog", Me.dbName, Me.backupRetension))
        If retMsg Is Nothing Then
            WriteLog(My.Resources.TxtSauvegardeEffectueeAvecSucces, True)
            status = BackupStatusEnum.BackupSuccess
        Else
            WriteLog(My.Resources.ErrorErreurDeSauvegardeReguliere & retMsg, True)
            status = BackupStatusEnum.BackupFailed
            MessageBox.Show(String.Format(My.Resources.TxtFormatDdMMYyHHMmSLaSauvegardeReguliereDeLaBaseAEchoue12, Date.Now, vbNewLine, retMsg), _
            My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' Steps forward in whole delays, so log backups keep their original phase. For example, a
        ' due time of 10:00, a delay of 60 and Now at 12:30 give 11:00, 12:00, then 13:00.
        Do While Me.nextBackupLog.CompareTo(Now) < 0
            Me.nextBackupLog = Me.nextBackupLog.AddMinutes(Me.backupLogDelay)
        Loop

        WriteLog(My.Resources.TxtProchaineSauvegardeReguliere & Me.nextBackupLog.ToString, True)
        WriteLog("", True)
        RaiseEvent BackupStatus(BackupTypeEnum.incremental, status, Me.nextBackupLog.ToString)
    End Sub
    Private Function ExecBackupProc(ByVal procName As String, ByVal database As String, ByVal retention As Integer) As String
        Dim connStr As String = "Server=" & Me.serverName & ";Database=" & Me.dbName & ";User id=sa;Password=<password>"

        Dim cmd As SqlCommand = Nothing
        Dim dbCon As SqlConnection
        Try
            dbCon = New SqlConnection(connStr)
            dbCon.Open()
        Catch ex As SqlException
            ' Returns before any command exists, so the Finally below is never reached in this
            ' case.
            Return My.Resources.ErrorConnexionALaBaseDeDonneesImpossible & vbCrLf & ex.Message
        End Try

        cmd = New SqlCommand
        cmd.CommandType = System.Data.CommandType.StoredProcedure
        cmd.CommandText = procName
        cmd.Connection = dbCon
        ' A timeout of 0 lets the backup run with no time limit.
        cmd.CommandTimeout = 0

        cmd.Parameters.Add(New SqlParameter("@DBName", database))
        cmd.Parameters.Add(New SqlParameter("@BackupDir", Me.backupDirectory))
        cmd.Parameters.Add(New SqlParameter("@Retention", retention))

        Try
            cmd.ExecuteNonQuery()
        Catch ex As SqlException
            Return My.Resources.ErrorErreurDExecutionDeLaProcedure & vbCrLf & ex.Message
        Finally
            ' Runs after both a successful call and the error return above, so the connection is
            ' closed either way.
            cmd.Dispose()
            cmd = Nothing
            dbCon.Close()
            dbCon.Dispose()
            dbCon = Nothing
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Runs a parameterless procedure on the dbName connection and reports errors the same way as
    ''' ExecBackupProc.
    ''' </summary>
    Private Function ExecProc(ByVal procName As String, ByVal database As String) As String
        Dim connStr As String = "Server=" & Me.serverName & ";Database=" & Me.dbName & ";User id=sa;Password=<password>"

        Dim cmd As SqlCommand = Nothing
        Dim dbCon As SqlConnection

        Try
            dbCon = New SqlConnection(connStr)
            dbCon.Open()
        Catch ex As SqlException
            Return My.Resources.ErrorConnexionALaBaseDeDonneesImpossible & vbCrLf & ex.Message
        End Try

        cmd = New SqlCommand
        cmd.CommandType = System.Data.CommandType.StoredProcedure
        cmd.CommandText = procName
        cmd.Connection = dbCon
        cmd.CommandTimeout = 0

        Try
            cmd.ExecuteNonQuery()
        Catch ex As SqlException
            Return My.Resources.ErrorErreurDExecutionDeLaProcedure & vbCrLf & ex.Message
        Finally
            cmd.Dispose()
            cmd = Nothing
            dbCon.Close()
            dbCon.Dispose()
            dbCon = Nothing
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Every log line leaves this class only through the BackupTrace event.
    ''' </summary>
    Private Sub WriteLog(ByVal str As String, Optional ByVal addDate As Boolean = True)
        RaiseEvent BackupTrace(str, addDate)
    End Sub
#End Region

End Class
