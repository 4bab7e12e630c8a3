' Shared helpers for the import. OpenFile and InitializeDirectories locate and open random-access
' files under rootDir and the per-station directories. GetRecord, RealToDouble, ConvertString and
' ConvertDate decode length-prefixed strings, six-byte reals, code-page text and YYMMDD integers
' from those records. GetStrFromMag and GetMagFromStr convert store numbers to and from file-name
' codes. The id lookups reuse cProcExec objects that InitMagPosStoredProc must create first, and
' rootDir stays unset until InitializeDirectories runs.
Imports System.IO
Imports Syvoza.slConnect
Imports Syvoza.slTools

Public Module commonFunc
    Private prMagId As cProcExec
    Private prFournMag As cProcExec
    ''' <summary>
    ''' Indexed by a digit: 0 stays 0 and 1 to 9 become A to I, so GetStrFromMag turns 123 into BC.
    ''' </summary>
    Private MagConversionTable As String = "0ABCDEFGHIJ"

    ''' <summary>
    ''' One record of dir&lt;poste&gt;.prm: a length byte, then a 30-character field of which only
    ''' the first sNom characters are used.
    ''' </summary>
    Structure CDirDefinition
        Dim sNom As Byte
        <VBFixedString(30)> Public nom As String
    End Structure

    ''' <summary>
    ''' Returns the file length and leaves an open, read-only, shared random-access handle in
    ''' aFileNum for the caller to close. A missing file gives -1 with no message, other I/O errors
    ''' show a message and also give -1, and anything else is rethrown wrapped with the file name.
    ''' </summary>
    Public Function OpenFile(ByVal aFileName As String, ByVal aRecLength As Integer, ByRef aFileNum As Integer) As Long
        Dim FileSize As Long
        Dim fName As String
        If aFileName.IndexOf("\"c) = -1 AndAlso Not IO.Path.IsPathRooted(aFileName) Then
            fName = IO.Path.Combine(rootDir, aFileName)
        Else
            fName = aFileName
        End If
        ' The French culture stays set on the calling thread after this function returns,
        ' affecting later culture-sensitive calls on that thread.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("fr-FR")
        Try
            FileSize = FileLen(fName)
            aFileNum = FreeFile()
            FileOpen(aFileNum, fName, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, aRecLength)
        Catch ex As FileNotFoundException
            aFileNum = 0
            Return -1
        Catch ex As IOException
            SyvozaMessage.Show(String.Format("Erreur d'ouverture de '{0}'", fName), "Exception")
            aFileNum = 0
            Return -1
        Catch ex As Exception
            Dim openEx As New slBase.Utils.SyvozaException("Ouverture de fichier impossible", ex)
            openEx.AddParam("theFile", fName)
            Throw openEx
        End Try
        Return FileSize
    End Function

    ''' <summary>
    ''' Slots are maxSize characters wide, each starting with a length character: for pos 2 and
    ''' maxSize 21 the length is at index 21 and the text starts at 22. A zero length gives an empty
    ''' string or EMPTY_REPLACE.
    ''' </summary>
    Public Function GetRecord(ByVal str As String, ByVal pos As Integer, ByVal maxSize As Integer, Optional ByVal allowEmpty As Boolean = False) As String
        Dim idx As Integer = (pos - 1) * maxSize
        Dim lgth As Integer = Convert.ToByte(str.Substring(idx, 1)(0))
        If lgth = 0 Then
            If allowEmpty Then
                Return ""
            Else
                Return EMPTY_REPLACE
            End If
        Else
            Return str.Substring(idx + 1, lgth)
        End If
    End Function

    ''' <summary>
    ''' The first byte is an exponent biased by 129, the top bit of byte 6 is the sign, and the
    ''' other 39 bits form a fraction after an implied 1; any other length returns 0.
    ''' </summary>
    Public Function RealToDouble(ByVal Data As String) As Double
        Dim V As Double
        Dim I As Integer
        Dim J As Long
        Dim Val As Long
        If Len(Data) = 6 Then
            V = 1
            ' Byte 6 bits 6 to 0, then bytes 5 to 2 bits 7 to 0, add 2^-1, 2^-2 and so on; an
            ' exponent byte of 129 with every other bit clear yields exactly 1.
            For I = 6 To 2 Step -1
                For J = IIf(I = 6, 6, 7) To 0 Step -1
                    Val = Val + 1
                    If (Asc(Mid(Data, I, 1)) And (2 ^ J)) Then
                        V = V + 2 ^ -Val
                    End If
                Next
            Next
            If (Asc(Mid(Data, 6, 1)) And &H80) = &H80 Then
                RealToDouble = -V * (2 ^ (Asc(Mid(Data, 1, 1)) - 129))
            Else
                RealToDouble = V * (2 ^ (Asc(Mid(Data, 1, 1)) - 129))
            End If
            Try
                RealToDouble = Math.Round(RealToDouble, 2)
            Catch ex As Exception
                RealToDouble = 0
            End Try
        End If
    End Function

    ''' <summary>
    ''' A string shorter than cnt throws; a cnt of 0 or less gives True.
    ''' </summary>
    Public Function IsDigits(ByVal str As String, ByVal cnt As Integer) As Boolean
        Dim idx As Integer
        For idx = 0 To cnt - 1
            If Char.IsDigit(str, idx) = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Encodes as 1252, treats those bytes as code page 850 and converts them to 1252, so each
    ''' character is remapped one to one and the length is kept.
    ''' </summary>
    Public Function ConvertString(ByVal str As String) As String
        Dim bytes() As Byte
        Dim encSrc, encDst As System.Text.Encoding
        Dim buffer() As Char
        encSrc = System.Text.Encoding.GetEncoding(850)
        encDst = System.Text.Encoding.GetEncoding(1252)
        bytes = encDst.GetBytes(str)
        bytes = System.Text.Encoding.Convert(encSrc, encDst, bytes)
        ReDim buffer(str.Length - 1)
        encDst.GetChars(bytes, 0, bytes.Length, buffer, 0)
        Return New String(buffer)
    End Function

    ''' <summary>
    ''' 250315 gives day 15, month 3 and year 25, hence 2025; years above 80 go to the 1900s, so
    ''' 991231 is 1999. An impossible date makes the DateTime constructor throw.
    ''' </summary>
    Public Function ConvertDate(ByVal dd As Integer) As System.DateTime
        Dim jj, mm, aa As Integer
        jj = dd Mod (100)
        mm = CInt((dd - jj) / 100) Mod 100
        aa = (dd - mm * 100 - jj) / 10000
        If aa > 80 Then aa = aa + 1900 Else aa = aa + 2000
        Return New System.DateTime(aa, mm, jj)
    End Function

    ''' <summary>
    ''' With gIsFileNameFormatable set, ab0325AB.dat drops its first two characters and extension to
    ''' become 0325AB, shown as Mag AB, the short name of month 03, and 25. Any failure returns
    ''' Nothing.
    ''' </summary>
    Public Function GetDisplayableFileName(ByVal fileName As String) As String
        Dim prefix As String
        Try
            If gIsFileNameFormatable Then
                prefix = IO.Path.GetFileName(fileName).Substring(2)
                prefix = cTools.SubstringBefore(prefix, ".")
                Return "Mag " & prefix.Substring(4) & " - " & MonthName(CInt(prefix.Substring(0, 2)), True) & " " & prefix.Substring(2, 2)
            End If
            Return fileName
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetStrFromMag(ByVal magNbr As Integer) As String
        Dim magStr As String
        Dim i1, i2 As Integer
        ' From 100 only the tens and units digits are encoded, so 100 gives 00 and 105 gives 0E.
        If magNbr < 100 Then
            Return CStr(magNbr)
        Else
            magStr = CStr(magNbr).Substring(1, 2)
            i1 = CInt(Char.GetNumericValue(magStr(0)))
            i2 = CInt(Char.GetNumericValue(magStr(1)))
            Return CStr(MagConversionTable(i1)) & CStr(MagConversionTable(i2))
        End If
    End Function

    ''' <summary>
    ''' 00 means 100, a single character or two digits is read as decimal, and letters count from A
    ''' as 1, so BC gives 100 + 20 + 3 = 123.
    ''' </summary>
    Public Function GetMagFromStr(ByVal magStr As String) As Integer
        Dim num1, num2 As Integer
        If magStr.Length = 1 Then
            Return CInt(magStr)
        ElseIf magStr = "00" Then
            Return 100
        ElseIf Char.IsDigit(magStr(0)) And Char.IsDigit(magStr(1)) Then
            Return CInt(magStr)
        Else
            If magStr(0) = "0" Then
                num1 = 0
            Else
                num1 = Asc(Char.ToUpper(magStr(0))) - 64
            End If
            If magStr(1) = "0" Then
                num2 = 0
            Else
                num2 = Asc(Char.ToUpper(magStr(1))) - 64
            End If
            Return 100 + 10 * num1 + num2
        End If
    End Function

    ''' <summary>
    ''' MagIdFromPos and FournMagIdFromName reuse these objects and only change the input value
    ''' before each Exec.
    ''' </summary>
    Public Sub InitMagPosStoredProc()
        prMagId = New cProcExec("Import_GetMagIdFromPos")
        prFournMag = New cProcExec("Import_GetFournMagFromName")
        prMagId.AddParam("pos", 1, ParameterDirection.Input)
        prMagId.AddParam("id", 1, ParameterDirection.InputOutput)
        prFournMag.AddParam("name", "", ParameterDirection.Input)
        prFournMag.AddParam("id", -1, ParameterDirection.InputOutput)
        prFournMag.AddParam("type", -1, ParameterDirection.InputOutput)
    End Sub

    ''' <summary>
    ''' Skips sizeBefore characters after the last separator and reads up to the last dot:
    ''' C:\data\ab0325AB.dat with 6 gives AB, decoded to 112. No dot, or nothing left before it,
    ''' gives -1.
    ''' </summary>
    Private Function ExtractMagPos(ByVal fileName As String, ByVal sizeBefore As Integer) As Integer
        Dim lastDot, beginNo As Integer
        lastDot = fileName.LastIndexOf("."c)
        beginNo = fileName.LastIndexOfAny({"\"c, IO.Path.DirectorySeparatorChar}) + sizeBefore + 1
        If beginNo >= lastDot Then Return -1
        Return GetMagFromStr(fileName.Substring(beginNo, lastDot - beginNo))
    End Function

    Public Function MagIdFromFileName(ByVal fileName As String, Optional ByVal sizeBefore As Integer = 6) As Integer
        Dim posMag As Integer = ExtractMagPos(fileName, sizeBefore)
        If posMag = -1 Then Return -1
        Return MagIdFromPos(posMag)
    End Function

    Public Function MagIdFromPos(ByVal posMag As Integer) As Integer
        prMagId.ChangeParamValue("pos", posMag)
        prMagId.Exec()
        Return prMagId.IntParamValue("id")
    End Function

    Public Function FournMagIdFromName(ByVal name As String, Optional ByRef type As Integer = 0) As Integer
        prFournMag.ChangeParamValue("name", name)
        prFournMag.Exec()
        ' type is overwritten from the output parameter on every call.
        type = prFournMag.IntParamValue("type")
        Return prFournMag.IntParamValue("id")
    End Function

    ''' <summary>
    ''' DIVERS in any case gives 0 without a call. A trailing dot marks an initial: MARIE D. yields
    ''' initial D and name MARIE, with the space before the initial dropped as well.
    ''' </summary>
    Public Function GetOrAddVendeur(ByVal nomVendeur As String, ByVal idMag As Integer) As Integer
        Dim initial As String
        Dim lastIdx As Integer
        If nomVendeur.ToUpper = "DIVERS" Then Return 0
        lastIdx = nomVendeur.Length - 1
        If nomVendeur(lastIdx) = "." Then
            initial = nomVendeur(lastIdx - 1)
            nomVendeur = nomVendeur.Substring(0, lastIdx - 2)
        Else
            initial = ""
        End If
        Using exProc As New cProcExec("Import_AddVendeur")
            exProc.AddParam("initiale", initial)
            exProc.AddParam("prenom", nomVendeur)
            exProc.AddParam("idMag", idMag)
            exProc.AddParam("id", 0, ParameterDirection.InputOutput)
            exProc.Exec()
            Return exProc.IntParamValue("id")
        End Using
    End Function

    Public Sub RemoveStockCtl()
        System.IO.File.Delete(IO.Path.Combine(rootDir, importStockFile))
    End Sub

    Public Function StockCtlExists() As Boolean
        Return System.IO.File.Exists(IO.Path.Combine(rootDir, importStockFile))
    End Function

    ''' <summary>
    ''' Without the poste variable all four directories equal rootDir. Returns False after a message
    ''' when the directory file cannot be read, or when it is absent and rootDir lacks stockref.dat.
    ''' </summary>
    Public Function InitializeDirectories() As Boolean
        Dim records As CDirDefinition
        ' FileGet fills the structure through this ValueType variable, so each read is copied back
        ' into records.
        Dim theVal As ValueType = records
        Dim directoryFile As String
        Dim sourceFile As Integer
        rootDir = importOptMgr.pathDB
        If System.Environment.GetEnvironmentVariable("poste") Is Nothing Then
            caisseDir = rootDir
            stockDir = rootDir
            pieceDir = rootDir
            statDir = rootDir
        Else
            directoryFile = IO.Path.Combine(rootDir, "dir" & CInt(System.Environment.GetEnvironmentVariable("poste")) & ".prm")
            If File.Exists(directoryFile) Then
                Try
                    sourceFile = FreeFile()
                    FileOpen(sourceFile, directoryFile, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(records))
                    ' Record number -1 reads the next record, so the four reads take records 1 to
                    ' 4 in order.
                    FileGet(sourceFile, theVal, -1)
                    records = theVal
                    caisseDir = records.nom.Substring(0, records.sNom)
                    FileGet(sourceFile, theVal, -1)
                    records = theVal
                    stockDir = records.nom.Substring(0, records.sNom)
                    FileGet(sourceFile, theVal, -1)
                    records = theVal
                    pieceDir = records.nom.Substring(0, records.sNom)
                    FileGet(sourceFile, theVal, -1)
                    records = theVal
                    statDir = records.nom.Substring(0, records.sNom)
                    FileClose(sourceFile)
                Catch ex As Exception
                    If sourceFile <> 0 Then FileClose(sourceFile)
                    SyvozaMessage.Show("Erreur lors de la lecture de " & directoryFile, "Erreur d'environnement", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try
            Else
                caisseDir = rootDir
                stockDir = rootDir
                pieceDir = rootDir
                statDir = rootDir
                If Not File.Exists(IO.Path.Combine(stockDir, "stockref.dat")) Then
                    SyvozaMessage.Show(String.Format("Erreur lors de la lecture de {0}\stockref.dat.", stockDir), "Verifiez que la variable d'environement poste est definie si vous avez configuré les partitions dans l'application detail", "Erreur d'environnement", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        End If
        If Not My.Computer.FileSystem.DirectoryExists(IO.Path.Combine(Application.StartupPath, "Traces")) Then
            My.Computer.FileSystem.CreateDirectory(IO.Path.Combine(Application.StartupPath, "Traces"))
        End If
        Return True
    End Function

End Module
