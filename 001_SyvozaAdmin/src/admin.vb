' Builds osql command lines that run as sa against the server in gDBConfigMgr, either a single
' query on a named database or a script file on the configured database. A script is read from
' disk or extracted from db.zip in the script directory. It is then copied into a temp file
' re-encoded as UTF-16, and that copy is passed by its short path. After running the command, the
' caller calls CleanSqlScriptCommand with the same script name to delete the copy.
Imports Syvoza.slBase.Utils
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slSQL
Imports System.IO

Public Module Admin
    Public Structure adminOptions
        Dim scriptDirectory As String
        Dim importDirectory As String
        Dim showCmd As Boolean
        Dim confirmCommand As Boolean
        Dim imageDirectory As String
        Dim licenseString As String
        Dim visualStyle As Integer
    End Structure

    Public adminOpt As adminOptions
    Public licenseMgr As cLicMgr

    Public serverMgr As New cSQLServerMgr
    Public disconnectedMode As Boolean = False
    Public restoreMode As Boolean = False

    Private Const SA_PWD As String = "<SA_PASSWORD>"

    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()

    Public Function GetSQLCommand(ByVal sqlCommand As String, ByVal database As String) As String
        Dim s As String

        tr.TraceFunctionEntry(True)

        ' Only the server and the query are quoted, so the query must not contain a double quote,
        ' or it would end the -Q argument early.
        s = "osql -S " & Chr(34) & gDBConfigMgr.server & Chr(34) & " -d " & database
        s = s & " -U sa -P " & Chr(34) & SA_PWD & Chr(34)
        s = s & " -n -Q " & Chr(34) & sqlCommand & Chr(34)

        ' The password is masked in the trace output but kept in the returned string.
        tr.TraceFunctionExit(s.Replace(SA_PWD, "SA_PWD"))

        GetSQLCommand = s
    End Function

    Private Declare Auto Function GetShortPathName Lib "kernel32.dll" (ByVal lpszLongPath As String, _
      ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

    Private Function GetShortFullFileName(ByVal fileName As String) As String
        Dim p As Integer
        Dim shortName As String

        shortName = Space(255)

        ' The API returns 0 on failure, which makes the result empty. It only resolves files that
        ' exist. Without kernel32 (Mono on Linux) the long name is kept.
        Try
            ' p is the length the API wrote. Left(shortName, p) trims the space-filled
            ' 255-character buffer to that length.
            p = GetShortPathName(fileName, shortName, 255)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            Return fileName
        End Try

        GetShortFullFileName = Left(shortName, p)
    End Function


    Public Function GetSQLScriptCommand(ByVal sqlScript As String, ByVal extractFromZip As Boolean) As String
        Dim s As String
        Dim inputFile As String
        Dim outputFile As String

        ' The temp name depends only on the script's file name, so CleanSqlScriptCommand
        ' recomputes the same path.
        outputFile = BuildTmpUnicodeFileName(sqlScript)
        tr.TraceFunctionEntry(True)

        If extractFromZip Then
            Dim zipFile As C1.C1Zip.C1ZipFile

            ' The extracted entry goes to the temp directory under its own name. It is deleted
            ' once the Unicode copy has been written.
            inputFile = Path.GetTempPath() & "\" & sqlScript
            zipFile = New C1.C1Zip.C1ZipFile
            Dim zipName As String
            zipName = adminOpt.scriptDirectory & "db.zip"
            If Not File.Exists(zipName) Then
                Throw New SyvozaException("Fichier " & zipName & " introuvable!")
            End If
            zipFile.Open(zipName)


            zipFile.Password = "<ZIP_PASSWORD>"
            Try
                zipFile.Entries.Extract(sqlScript, inputFile)
            Catch ex As Exception
                Throw New SyvozaException("Impossible d'extraire le script " & sqlScript, ex)
            Finally
                zipFile.Close()
            End Try

        Else
            inputFile = sqlScript
        End If
        Dim input As StreamReader
        Dim output As StreamWriter
        ' Reads the script with the system ANSI code page and rewrites it as UTF-16, so the input
        ' is always handed to osql as Unicode.
        input = New StreamReader(inputFile, System.Text.Encoding.Default)
        output = New StreamWriter(outputFile, False, System.Text.Encoding.Unicode)
        output.Write(input.ReadToEnd())
        output.Close()
        input.Close()

        s = "osql -S " & Chr(34) & gDBConfigMgr.server & Chr(34) & " -d " & gDBConfigMgr.database
        s = s & " -U sa -P " & Chr(34) & SA_PWD & Chr(34)
        ' -b makes osql return an error exit code when a batch fails, and -p prints statistics.
        ' The short name is taken from the Unicode copy, which exists by this point.
        s = s & " -b -p -i " & Chr(34) & GetShortFullFileName(outputFile) & Chr(34)
        If extractFromZip Then
            ' Only the zip extraction is removed here. The Unicode copy stays until
            ' CleanSqlScriptCommand.
            File.Delete(inputFile)
        End If
        tr.TraceFunctionExit(s.Replace(SA_PWD, "SA_PWD"))

        GetSQLScriptCommand = s
    End Function

    Public Sub CleanSqlScriptCommand(ByVal sqlScript As String)
        Dim outputFile As String
        outputFile = BuildTmpUnicodeFileName(sqlScript)
        File.Delete(outputFile)
    End Sub

    ''' <summary>
    ''' Example: "c:\scripts\init.sql" gives the file "init.sqlu" in the temp directory, so two
    ''' scripts with the same file name share one temp copy.
    ''' </summary>
    Private Function BuildTmpUnicodeFileName(ByVal sqlScript As String) As String
        'utiliser un fichier tempo 
        BuildTmpUnicodeFileName = Path.GetTempPath() & "\" & Path.GetFileName(sqlScript) & "u"
    End Function

End Module
