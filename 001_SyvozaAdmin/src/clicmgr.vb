' Holds licence limits read from adminOpt.licenseString: the constructor decodes the stored
' string, and ChangeLicense decodes a new one and saves it only if it validates. DecodeLicense
' accepts the literal "DEMO" or an encrypted record split on separator, whose first field must
' unscramble to all or a leading part of the drive serial from GetMachineID. The read-only
' properties then expose the decoded counts and flags.
Imports Syvoza.slBase

Public Class cLicMgr
    Dim _maxDetail As Integer = 0
    Dim _maxCaisse As Integer = 0
    Dim _canUsePR As Boolean = False
    Dim _isDemo As Boolean = False
    ''' <summary>
    ''' Delimiter of the decrypted record: field 0 scrambled machine ID, 1 detail post count, 2 cash
    ''' post count, 3 resale price flag.
    ''' </summary>
    Dim separator As Char = "¤"c
    Dim tr As CBaseTrace = CBaseTrace.GetTracePtr()

    ReadOnly Property MachineID() As String
        Get
            Return GetMachineID()
        End Get
    End Property

    ReadOnly Property MaxDetail() As Integer
        Get
            Return _maxDetail
        End Get
    End Property
    ReadOnly Property MaxCaisse() As Integer
        Get
            Return _maxCaisse
        End Get
    End Property

    ReadOnly Property CanUsePR() As Boolean
        Get
            Return _canUsePR
        End Get
    End Property
    ReadOnly Property IsDemo() As Boolean
        Get
            Return _isDemo
        End Get
    End Property

    ReadOnly Property GetLicenseDesc() As String
        Get
            Dim str As String
            str = String.Format(My.Resources.TxtFormatVousAvezUneLicenceValidePour0PosteSDetailEt1PosteSCaisse, MaxDetail, MaxCaisse)
            If CanUsePR Then
                str &= vbCrLf & My.Resources.TxtVotreLicenseVousDonneDroitALaGestionDesPrixDeRevente
            End If
            Return str
        End Get
    End Property

    'ctor
    Public Sub New()
        DecodeLicense(ReadLicense())
    End Sub

    Public Function ChangeLicense(ByVal cryptedLicStr As String) As Boolean

        ' Decoding first keeps a string that fails validation from being stored; a failure after
        ' decryption still zeroes this instance's counts.
        If DecodeLicense(cryptedLicStr) Then
            StoreLicense(cryptedLicStr)
            Return True
        End If
        Return False

    End Function

    Public Function GetiPhoneCode() As String
        Dim rc4 As New slC.RC4
        Return rc4.Scramble(GetMachineID, 5)
    End Function

    Private Function DecodeLicense(ByVal cryptedLicStr As String) As Boolean
        Dim str As String

        If cryptedLicStr Is Nothing OrElse cryptedLicStr.Length = 0 Then Return False
        ' "DEMO" skips decryption and grants one post of each kind without resale prices.
        If cryptedLicStr = "DEMO" Then
            _maxDetail = 1
            _maxCaisse = 1
            _canUsePR = False
            _isDemo = True
            Return True
        End If
        Dim rc4 As New slC.RC4
        str = rc4.Decrypt(rc4.Unclarify(cryptedLicStr))
        Dim licArray As String() = str.Split(separator)

        Try
            ' The unscramble key is the product of the two counts, e.g. 3 detail and 2 cash posts
            ' give key 6; a missing or non-numeric field throws and falls through to the reset
            ' below.
            Dim id As String = rc4.UnScramble(licArray(0), CInt(licArray(1)) * CInt(licArray(2)))
            If CheckMachineID(id) Then
                _maxDetail = CInt(licArray(1))
                _maxCaisse = CInt(licArray(2))
                _canUsePR = CBool(licArray(3))
                _isDemo = False
                Return True
            End If
        Catch ex As Exception

        End Try

        ' Only the counts are cleared; _canUsePR and _isDemo keep their earlier values.
        _maxDetail = 0
        _maxCaisse = 0
        rc4 = Nothing
        Return False

    End Function

    Private Function CheckMachineID(ByVal id As String) As Boolean
        Dim mID As String = GetMachineID()

        ' Accepts equality or an id that is a prefix of the serial, e.g. id "AB12" matches serial
        ' "AB1234".
        If mID <> id Then
            tr.TraceMsg(String.Format("id=<{0}> MachineId=<{1}>", id, mID), TraceLevel.Verbose)
            If String.IsNullOrEmpty(id) Then Return False
            If mID.Substring(0, id.Length) <> id Then
                tr.TraceMsg(String.Format("id=<{0}> extrait=<{1}>", id, mID.Substring(0, id.Length)), TraceLevel.Verbose)
                Return False
            End If
            Return True
        End If
        Return True
    End Function

    Private Function GetMachineID() As String
        Dim reader As New slC.cDriveInfo(0)
        ' Serial of drive index 0, trimmed; GetiPhoneCode scrambles this same value with key 5.
        Dim str As String = reader.SerialNumber.Trim
        reader = Nothing

        Return str

    End Function

    Private Sub StoreLicense(ByVal cryptedLicStr As String)
        adminOpt.licenseString = cryptedLicStr
    End Sub

    Private Function ReadLicense() As String
        Return adminOpt.licenseString
    End Function
End Class
