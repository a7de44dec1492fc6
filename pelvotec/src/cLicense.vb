Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports System.Net.NetworkInformation
Public Class cLicense

    'global declarations
    Private sAppCode As String                  'Application Code
    Private sAppVersion As String              'Version number
    Private LastTime As String                 'last action on that license file
    Private sLicTime As String                 'licence expires
    Private sLICstring As String             'customer name
    Private LICfeatures(24) As Boolean      'Features in license
    Private MACAd As String                 'MAC address
    Private MBsn As String                    'Motherboard serial number
    Private LicVersion As String            'Version of application for which the license is
    'Security
    Private m_des As New TripleDESCryptoServiceProvider
    Private m_utf8 As New UTF8Encoding
    Private m_key(23) As Byte
    Private m_iv(7) As Byte

    'local declarations
    Private LicRes As tLicResult
    Private LicMsg As String
    Private LicFilePath As String
    Private LicBackUpPath As String
    Private bTimeWarn As Boolean

    Public Sub New()
        Dim i As Int16

        'Initialize States

        LicMsg = ""
        LicRes = tLicResult.Failed

        For i = 1 To 24
            LICfeatures(i) = False
        Next i

        LicFilePath = ""
        LicBackUpPath = ""
        bTimeWarn = False

    End Sub

    'Properties

    Public ReadOnly Property TimeWarn() As Boolean
        Get
            Return bTimeWarn
        End Get
    End Property

    Public Property AppCode() As String
        Get
            Return sAppCode
        End Get
        Set(ByVal value As String)
            sAppCode = value

        End Set
    End Property

    Public Property AppVersion() As String
        Get
            Return sAppVersion
        End Get
        Set(ByVal value As String)
            sAppVersion = value
        End Set
    End Property

    Public Property FilePath() As String
        Get
            Return LicFilePath
        End Get
        Set(ByVal value As String)
            LicFilePath = value
            LicBackUpPath = value & ".licbk"
        End Set
    End Property

    Public ReadOnly Property FailMsg() As String
        Get
            Return LicMsg
        End Get
    End Property

    Public ReadOnly Property LicString() As String
        Get
            Return sLICstring
        End Get
    End Property

    Public ReadOnly Property ExpTime() As String
        Get
            Return Left(sLicTime, 4) & "/" & Mid(sLicTime, 5, 2) & "/" & Mid(sLicTime, 7, 2)
        End Get
    End Property

    'methods

    Public Function LICcheck() As Boolean

        LicRes = LICcheckCode()
        If LicRes = tLicResult.Valid Then
            If Not LICsave() Then
                LicRes = tLicResult.Failed
            End If
        End If

        Select Case LicRes
            Case tLicResult.Valid
                'license file is valid for the given application, version, license string and hardware
                LicMsg = ""
                Return True

            Case tLicResult.ChecksumFail
                'license file is corrupt
                LicMsg = "Checksum invalid"
                Return False

            Case tLicResult.HardwareFail
                'MAC address or motherboard serial number in the file is different than the actual hardware
                LicMsg = "Workstation is not registered"
                Return False

            Case tLicResult.SysTimeFail
                'systemtime is before the time of the last time any file of this type was created
                'which means that the time was set backwards
                LicMsg = "System time invalid"
                Return False

            Case tLicResult.TimeFail
                'the license expired
                LicMsg = "License expiring date (y/m/d):   " & Left(sLicTime, 4) & "/" & Mid(sLicTime, 5, 2) & "/" & Mid(sLicTime, 7, 2)
                Return False

            Case tLicResult.VersionFail
                'the version of the license doesn`t match the version of the EXE file
                LicMsg = "Version mismatch"
                Return False

            Case tLicResult.AppFail
                'the app code in the file doesn`t match the app code given by the EXE file
                LicMsg = "Application mismatch"
                Return False

            Case Else 'tLicResult.Failed
                'any other unforeseen reason that makes the file invalid
                LicMsg = "License File not found or not accessible"
                Return False

        End Select

    End Function

    Public Function LicFeature(ByVal Nr As Int16) As Boolean

        If LicRes = tLicResult.Valid Then
            Return LICfeatures(Nr)
        Else
            Return False
        End If

    End Function

    Public Function CreateActFile(ByVal Path As String) As Boolean
        'Creates the language independent activation file

        Const rnd_el_count As Int16 = 12
        Dim sLine As String
        Dim LicLine(32) As String
        Dim o As StreamWriter
        Dim el(rnd_el_count) As Int16
        Dim x As Int16
        Dim Macadd(3) As String
        Dim Mbsnr(3) As String
        Dim nics() As NetworkInterface
        Dim objNic As NetworkInterface

        Randomize()

        'Init rnd lines

        For i As Int16 = 1 To UBound(el)
            Do
                el(i) = Int(32 * Rnd() + 1)
                If el(i) = 16 Then GoTo MyNextTry
                For j As Int16 = 1 To i
                    If Not (i = j) And el(i) = el(j) Then GoTo MyNextTry
                Next
                Exit Do
MyNextTry:
            Loop
        Next

        KeyGen()    'generate random crypto key stack

        For i As Int16 = 1 To UBound(Macadd)
            Macadd(i) = "Nothing" & Str(Rnd())
            Mbsnr(i) = "Nothing" & Str(Rnd())
        Next

        'get the MAC addresses of the network interfaces
        Try
            nics = NetworkInterface.GetAllNetworkInterfaces()
            x = 1
            For Each objNic In nics
                If (x <= UBound(Macadd)) Then Macadd(x) = objNic.GetPhysicalAddress().ToString()
                x += 1
            Next
        Catch ex As Exception
        End Try

        'get the motherboard serial numbers
        Dim wmi As Object
        Dim colDevices As Object
        Dim objDevice As Object
        Try
            wmi = GetObject("WinMgmts:")
            colDevices = wmi.InstancesOf("Win32_BaseBoard")
            x = 1
            For Each objDevice In colDevices
                If x <= (UBound(Mbsnr)) Then Mbsnr(x) = objDevice.SerialNumber
                x += 1
            Next
        Catch ex As Exception

        End Try

        'create the lines

        For i As Int16 = 1 To 32
            sLine = ""
            Select Case i
                Case 16   'delimiter
                    For j As Int16 = 1 To UBound(el)
                        sLine = sLine & Right("0" & Trim(Str(el(j))), 2)
                    Next
                Case el(1)
                    For j As Int16 = 1 To 12
                        sLine = sLine & Right("0" & Trim(Str(m_key(j - 1))), 2)
                    Next
                Case el(2)
                    For j As Int16 = 1 To 12
                        sLine = sLine & Right("0" & Trim(Str(m_key(j + 11))), 2)
                    Next
                Case el(3)  'Init Vector
                    For j As Int16 = 1 To 8
                        sLine = sLine & Right("0" & Trim(Str(m_iv(j - 1))), 2)
                    Next
                Case el(4)  'MAC addresses
                    sLine = Encrypt(Macadd(1))
                Case el(5)
                    sLine = Encrypt(Macadd(2))
                Case el(6)
                    sLine = Encrypt(Macadd(3))
                Case el(7)  '.. Mainboard Serial Numbers
                    sLine = Encrypt(Mbsnr(1))
                Case el(8)
                    sLine = Encrypt(Mbsnr(2))
                Case el(9)
                    sLine = Encrypt(Mbsnr(3))
                Case el(10)  'Application Version
                    sLine = Encrypt(sAppVersion)
                Case el(11)  'Application Code
                    sLine = Encrypt(sAppCode)
                Case el(12)  'checksum placeholder
                    sLine = ""
                Case Else
                    'create random lines
                    If Rnd() > 0.5 Then
                        If Rnd() > 0.5 Then
                            x = 8
                        Else
                            x = 12
                        End If
                        For j As Int16 = 1 To x
                            sLine = sLine & Right("0" & Trim(Str(Int(99 * Rnd() + 1))), 2)
                        Next
                    Else
                        x = Int(6 * Rnd() + 1) + 39
                        For j As Int16 = 1 To x
                            sLine = sLine & Trim(Str(Int(9 * Rnd() + 1)))
                        Next
                        sLine = Encrypt(sLine)
                    End If
            End Select
            LicLine(i) = sLine
        Next

        'concatenate lines and determine the checksum
        sLine = ""
        For i As Int16 = 1 To 32
            sLine = sLine & LicLine(i)
        Next

        LicLine(el(12)) = Encrypt(Checksum(sLine))

        'encrypt the lines

        For i As Int16 = 1 To 32
            KeySet(i)
            LicLine(i) = Encrypt(LicLine(i))
        Next i

        'write file

        Try
            o = My.Computer.FileSystem.OpenTextFileWriter(Path, False)
        Catch ex As Exception
            Return False
        End Try

        For i As Int16 = 1 To 32
            o.WriteLine(LicLine(i))
        Next

        o.Close()
        o = Nothing
        Return True

    End Function


    Private Function LICsave() As Boolean

        Dim sLine As String
        Dim keylines(12) As Int16
        Dim LicLine(32) As String
        Dim time_act As DateTime = DateTime.Now    'current time
        Dim time_posnow(6) As Int16        'time now in posnow yyyymmdd format
        Dim i As Int16
        Dim o As StreamWriter
        Dim b As Boolean

        sLine = ""

        b = False

        Randomize()

        'Init rnd lines

        For i = 1 To UBound(keylines)
            Do
                keylines(i) = Int(32 * Rnd() + 1)
                If keylines(i) = 16 Then GoTo MyNextTry
                For j As Int16 = 1 To i
                    If Not (i = j) And keylines(i) = keylines(j) Then GoTo MyNextTry
                Next
                Exit Do
MyNextTry:
            Loop
        Next

        'assign current and setup time

        time_posnow(1) = time_act.Year    'current time assignment
        time_posnow(2) = time_act.Month
        time_posnow(3) = time_act.Day
        time_posnow(4) = time_act.Hour
        time_posnow(5) = time_act.Minute
        time_posnow(6) = time_act.Second

        LastTime = TimeToString(time_posnow)   '"last access time"

        KeyGen()   ' generate random crypto key stack

        For j As Int16 = 1 To 32

            sLine = ""

            Select Case j
                Case 16   'Delimiter
                    For i = 1 To UBound(keylines)
                        sLine = sLine & Right("0" & Trim(Str(keylines(i))), 2)
                    Next
                Case keylines(1)
                    For i = 1 To 12
                        sLine = sLine & Right("0" & Trim(Str(m_key(i - 1))), 2)
                    Next
                Case keylines(2)
                    For i = 1 To 12
                        sLine = sLine & Right("0" & Trim(Str(m_key(i + 11))), 2)
                    Next
                Case keylines(3)  'Init Vector
                    For i = 1 To 8
                        sLine = sLine & Right("0" & Trim(Str(m_iv(i - 1))), 2)
                    Next
                Case keylines(4)  'MAC addresses
                    sLine = Encrypt(MACAd)
                Case keylines(5)  'Expiry Date
                    sLine = Encrypt(sLicTime)
                Case keylines(6)  'Last lic Check
                    sLine = Encrypt(LastTime)
                Case keylines(7)  'checksum placeholder
                    sLine = ""
                Case keylines(8)  'Version
                    sLine = Encrypt(LicVersion)
                Case keylines(9)  'Application code
                    sLine = Encrypt(sAppCode)
                Case keylines(11)  'customer name
                    sLine = Encrypt(sLICstring)
                Case keylines(10)  'Features
                    For i = 1 To 24
                        sLine = sLine & Trim(Str(Math.Abs(CInt(LICfeatures(i)))))
                    Next
                    sLine = Encrypt(sLine)
                Case keylines(12)  'Mainboard Serial Number
                    sLine = Encrypt(MBsn)
                Case Else
                    'create random lines
                    If Rnd() > 0.5 Then
                        If Rnd() > 0.5 Then
                            i = 8
                        Else
                            i = 12
                        End If

                        For k As Int16 = 1 To i
                            sLine = sLine & Right("0" & Trim(Str(Int(99 * Rnd() + 1))), 2)
                        Next
                    Else
                        i = Int(6 * Rnd() + 1) + 39
                        For k As Int16 = 1 To i
                            sLine = sLine & Trim(Str(Int(9 * Rnd() + 1)))
                        Next

                        sLine = Encrypt(sLine)

                    End If

            End Select
            LicLine(j) = sLine

        Next j

        'concatenate lines and determine the checksum

        sLine = ""
        For j As Int16 = 1 To 32
            sLine = sLine & LicLine(j)
        Next

        LicLine(keylines(7)) = Encrypt(Checksum(sLine))

        For j As Int16 = 1 To 32
            KeySet(j)
            LicLine(j) = Encrypt(LicLine(j))
        Next

        'write file
        Try
            If File.Exists(LicBackUpPath) Then
                Kill(LicBackUpPath)
            End If

            Rename(LicFilePath, LicBackUpPath)

            o = My.Computer.FileSystem.OpenTextFileWriter(LicFilePath, False)
            For j As Int16 = 1 To 32
                o.WriteLine(LicLine(j))
            Next
            o.Close()
            o = Nothing

            Kill(LicBackUpPath)
            b = True

        Catch ex As Exception

        End Try

        Return b

    End Function

    Private Function LICcheckCode() As tLicResult
        'Loads the License file
        'determines if the file is is still valid
        'parses the codes for their meaning and checks the key

        Dim sLine As String
        Dim LicLine(32) As String
        Dim t As TextFieldParser
        Dim rc As tLicResult
        Dim x As Integer
        Dim licChk As String
        Dim keylines(12) As Int16

        rc = tLicResult.Failed

        For x = 1 To 24
            LICfeatures(x) = False
        Next
        sLICstring = ""

        If Not File.Exists(LicFilePath) Then
            Return tLicResult.Failed
        End If

        t = New TextFieldParser(LicFilePath)

        For x = 1 To 32
            LicLine(x) = t.ReadLine
        Next
        t.Close()
        t = Nothing

        For x = 1 To 32
            'License lines are load without encryption and decrypted separately
            'This prevents users from reverse persing their own lines.
            'in the runtime we use everything encrypted except for the file sections.
            'We want to avoid rainbow table attacks and exchanging parts of the file, therefore we decode every line with a different key
            KeySet(x)
            LicLine(x) = Decrypt(LicLine(x))
        Next

        'read the positions of the key lines

        For x = 0 To 11
            Dim r As Int16
            r = Val(Mid(LicLine(16), 1 + x * 2, 2))
            If r = 0 Then GoTo LICcheckError Else keylines(x + 1) = r
        Next

        'Init keys
        For x = 0 To 11
            m_key(x) = Val(Mid(LicLine(keylines(1)), 1 + x * 2, 2))
        Next
        For x = 0 To 11
            m_key(x + 12) = Val(Mid(LicLine(keylines(2)), 1 + x * 2, 2))
        Next
        For x = 0 To 7
            m_iv(x) = Val(Mid(LicLine(keylines(3)), 1 + x * 2, 2))
        Next

        ' actual parsing
        ' sorting out the content

        sLine = ""    'checksum initiation
        For x = 1 To 32
            If x <> keylines(7) Then
                sLine = sLine & LicLine(x)
            End If
        Next

        licChk = Checksum(sLine)
        If Not licChk = Decrypt(LicLine(keylines(7))) Then Return tLicResult.ChecksumFail

        'checksum ok, license file not manipulated
        'determine if time or other features not valid

        sLICstring = Decrypt(LicLine(keylines(11)))
        sLine = Decrypt(LicLine(keylines(10)))

        If Len(sLine) = 24 Then
            For x = 1 To 24
                LICfeatures(x) = CBool(Mid(sLine, x, 1))
            Next
        End If

        MACAd = Decrypt(LicLine(keylines(4)))
        MBsn = Decrypt(LicLine(keylines(12)))
        sLicTime = Decrypt(LicLine(keylines(5)))
        LastTime = Decrypt(LicLine(keylines(6)))
        LicVersion = Decrypt(LicLine(keylines(8)))

        'now check, if the generated kicfile is valid for this application, on this hardware, at this time

        '1st) Check hardware
        If Not checkMAC(MACAd) Then Return tLicResult.HardwareFail
        If Not checkMB(MBsn) Then Return tLicResult.HardwareFail

        '2nd) check time

        Select Case CheckTime()
            Case 1
                Return tLicResult.SysTimeFail
            Case 2
                Return tLicResult.TimeFail
        End Select

        '3rd) check version

        If Not CheckVersion(sAppVersion, LicVersion) Then Return tLicResult.VersionFail

        '4th) Product ID

        If Not sAppCode = Decrypt(LicLine(keylines(9))) Then Return tLicResult.AppFail

        'cool, all checks successful, you are good to go

        Return tLicResult.Valid

LICcheckError:  'generic error

        Return rc

    End Function

    Private Function Checksum(ByVal f As String) As String
        'calculates the checksum on license lines

        Dim sha As New SHA256Managed
        Dim chk As String
        Dim b() As Byte
        Dim ue As UnicodeEncoding

        ue = New UnicodeEncoding
        b = ue.GetBytes(f)

        chk = Convert.ToBase64String(sha.ComputeHash(b))

        Return chk

    End Function

    Private Function TimeToString(ByVal t() As Int16) As String
        'takes .net Time array and returns YYYYMMDDHHMMSS string

        Dim s As String

        s = Right("000" & Trim(Str(t(1))), 4)
        For i As Int16 = 2 To 6
            s = s & Right("0" & Trim(Str(t(i))), 2)
        Next i

        Return s

    End Function

    Private Function CheckTime() As Int16

        'returns the status of the license file expiration-date
        'Return 1 means, system time invalid
        'Return 2 means, License expired
        'Return 0 means, license not expired

        'find the "last access time" of all license files
        'runs through the license files in the windows temp directory
        'with its creation times
        '------------------------------------------------------------
        'now the current time
        Dim t As DateTime = DateTime.Now
        Dim TimeNow(6) As Int16

        Dim TimeThen(6) As Int16
        Dim s As String
        Dim di As DirectoryInfo
        Dim files() As FileInfo
        Dim fi As FileInfo
        Dim TimeLastAccess As String = "0"
        Dim z As String
        Dim FileCount As Int16 = 0

        TimeNow(1) = CInt(t.Year)
        TimeNow(2) = CInt(t.Month)
        TimeNow(3) = CInt(t.Day)
        TimeNow(4) = CInt(t.Hour)
        TimeNow(5) = CInt(t.Minute)
        TimeNow(6) = CInt(t.Second)

        s = TimeToString(TimeNow)

        Try
            di = New DirectoryInfo(System.IO.Path.GetTempPath())
            files = di.GetFiles("*.*", System.IO.SearchOption.TopDirectoryOnly)

            For Each fi In files
                FileCount = FileCount + 1
                TimeThen(1) = CInt(Val(fi.CreationTime.Year.ToString))
                TimeThen(2) = CInt(Val(fi.CreationTime.Month.ToString))
                TimeThen(3) = CInt(Val(fi.CreationTime.Day.ToString))
                TimeThen(4) = CInt(Val(fi.CreationTime.Hour.ToString))
                TimeThen(5) = CInt(Val(fi.CreationTime.Minute.ToString))
                TimeThen(6) = CInt(Val(fi.CreationTime.Second.ToString))

                z = TimeToString(TimeThen)

                If Val(z) > Val(TimeLastAccess) Then TimeLastAccess = z

                If FileCount = 100 Then
                    GoTo LastAccessFound
                End If
            Next
        Catch ex As Exception
            'an error was thrown. Anyways, there might be no files in this directory
        End Try

LastAccessFound:

        CheckTime = 1

        'now, that we know what the last file access time is, and that server time is now and previous time then,
        'it is time to check, that server time is not after the time elapsed

        'check against "server now"
        If Val(TimeLastAccess) > Val(s) Then Exit Function   'Time must go forwards

        'check against "last program start"
        If Val(LastTime) > Val(s) Then Exit Function

        'check against elapsed:
        CheckTime = 2
        If Val(s) > Val(sLicTime) Then Exit Function


        'warn if the license expires within about a month
        bTimeWarn = Val(sLicTime) - Val(s) < 100000000

        CheckTime = 0

    End Function

    Private Function CheckVersion(ByVal AppV As String, ByVal LicV As String) As Boolean
        'checks the string given as version in both parameters, if AppV <= LicV

        'alloc
        Dim ap_version_parse(5) As Int16
        Dim lic_version_parse(5) As Int16
        Dim x As Int16
        Dim y As Int16
        Dim z As String

        'Initiations
        Dim r As Int16

        x = 1
        CheckVersion = False

        'FIX prefix: app version must be equal in x.x.x.x.x format

        If Len(LicV) > 3 AndAlso Left(LicV, 3) = "FIX" Then
            LicV = Right(LicV, Len(LicV) - 3)
            If LicV = AppV Then CheckVersion = True
        Else

            'app version must not be bigger than license version

            'init Version arrays
            For r = 1 To 5
                ap_version_parse(r) = 0

                'find next "."
                y = x + 1
                While Not Mid(AppV, y, 1) = "." And y <= Len(AppV)
                    y = y + 1
                End While

                z = Mid(AppV, x, y - x)      'cutout Version number part

                If Not IsNumeric(z) Then
                    GoTo app_check
                Else
                    ap_version_parse(r) = CShort(z)
                    GoTo app_parsed
                End If

app_check:

                While Len(z) > 1 And Not IsNumeric(z)
                    z = Left(z, Len(z) - 1)
                End While

                If IsNumeric(z) Then ap_version_parse(r) = CShort(z)

app_parsed:

                x = y + 1
                If x > Len(AppV) Then Exit For
            Next

            x = 1
            For r = 1 To 5
                lic_version_parse(r) = 0

                'find next "."
                y = x + 1
                While Not Mid(LicV, y, 1) = "." And y <= Len(LicV)
                    y = y + 1
                End While

                z = Mid(LicV, x, y - x)     'cutout version number part

                If Not IsNumeric(z) Then
                    GoTo lic_check
                Else
                    lic_version_parse(r) = CShort(z)
                    GoTo lic_parsed
                End If

lic_check:

                While Len(z) > 1 And Not IsNumeric(z)
                    z = Left(z, Len(z) - 1)
                End While

                If IsNumeric(z) Then lic_version_parse(r) = CShort(z)

lic_parsed:

                x = y + 1
                If x > Len(LicV) Then Exit For
            Next

            For r = 1 To 5
                If ap_version_parse(r) < lic_version_parse(r) Then Exit For
                If ap_version_parse(r) > lic_version_parse(r) Then GoTo yes1
            Next

            CheckVersion = True
        End If

yes1:

    End Function

    Private Function checkMAC(ByVal t As String) As Boolean

        Dim address As String
        Dim objNic As NetworkInterface

        checkMAC = False

        'put macs in array macadd
        Try
            For Each adapter In NetworkInterface.GetAllNetworkInterfaces()
                objNic = adapter
                address = CType(objNic.GetPhysicalAddress().ToString(), String)

                If t = address Then
                    checkMAC = True
                End If

            Next
        Catch ex As Exception
        End Try

        If t = "NoMACattach" Then
            checkMAC = True
        End If

    End Function

    Private Function checkMB(ByVal t As String) As Boolean

        Dim y As Boolean
        Dim wmi As Object
        Dim colDevices As Object
        Dim objDevice As Object
        Dim address As String

        y = False

        Try
            wmi = GetObject("WinMgmts:")
            colDevices = wmi.InstancesOf("Win32_BaseBoard")
            For Each objDevice In colDevices
                address = objDevice.SerialNumber
                If address = t Then y = True
            Next
        Catch ex As Exception

        End Try

        If t = "NoMBattach" Then y = True

        Return y

    End Function

    'crypto functions and procs

    Private Sub KeyGen()

        Dim i As Int16

        For i = 0 To 23
            m_key(i) = Int(99 * Rnd()) + 1
            If i < 8 Then m_iv(i) = Int(99 * Rnd()) + 1

        Next

    End Sub

    Private Sub KeySet(ByVal Key As Int16)

        Dim i As Int16

        For i = 0 To 23  'generate key
            m_key(i) = Math.Round(i / 23 * 7 * Key + 1, 0, MidpointRounding.AwayFromZero)
            If i < 8 Then m_iv(i) = Int(i * Key + 1)
        Next

    End Sub


    Private Function Encrypt(ByVal text As String) As String
        'Encrypts a string with the current key and init vector
        '    Uses Transform to do the work

        Dim encrypted() As Byte

        'First convert the string to byte() which Transform uses
        encrypted = Transform(m_utf8.GetBytes(text), m_des.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(encrypted)

    End Function

    Private Function Decrypt(ByVal text As String) As String
        'Decrypts a string with the current key and init vector
        '    Uses Transform to do the work
        Dim encrypted() As Byte

        Try
            'finally, convert the decrypted byte() back to a string
            encrypted = Convert.FromBase64String(text)
            Decrypt = m_utf8.GetString(Transform(encrypted, m_des.CreateDecryptor(m_key, m_iv)))

        Catch ex As Exception
            Decrypt = "<Fehler>"
        End Try

    End Function


    Private Function Transform(ByVal input() As Byte, _
                   ByVal CryptoTransform As ICryptoTransform) As Byte()
        ' Transform the data passed into an array of bytes
        ' using given crypto transform.

        ' First create an emtpy stream that will hold the results
        Dim stream As MemoryStream

        ' Create a stream that will do the Transform()
        Dim cryptStream As CryptoStream

        Try
            'init structures
            stream = New MemoryStream
            cryptStream = New CryptoStream(stream, _
                CryptoTransform, CryptoStreamMode.Write)

            ' Give the input byte() to the cryptStream that will
            ' place the encrypted/decrypted data into stream
            cryptStream.Write(input, 0, input.Length)

            ' Signal that we are completely done
            cryptStream.FlushFinalBlock()

            ' Now return the array of bytes in the stream
            stream.Position = 0

            Dim returnArray(stream.Length - 1) As Byte
            stream.Read(returnArray, 0, returnArray.Length)
            stream.Close()
            cryptStream.Close()
            Transform = returnArray

        Catch ex As Exception
            Transform = New Byte() {0}
        End Try


    End Function


End Class
