Imports System.Security.Cryptography
Imports System.Text
Imports System.Net.NetworkInformation
Imports System.IO
''' <summary>
''' Holds one license's decrypted fields and the key material for a two-layer TripleDES scheme;
''' FilePath must be set before LICcheck, and AppVersion before CreateActFile or LICcheck, because
''' both feed the checks and the written files.
''' </summary>
Public Class cLicense

    ''' <summary>
    ''' A 14-digit yyyyMMddHHmmss string from TimeToString. It is loaded from the license, compared
    ''' in CheckTime so the clock cannot be set back before the last successful check, and reset to
    ''' the current time by LICsave.
    ''' </summary>
    Private LastTime As String
    ''' <summary>
    ''' The expiry in the same 14-digit form; CheckTime compares it numerically through Val, and
    ''' ExpTime shows only its first eight digits.
    ''' </summary>
    Private sLicTime As String
    Private sLICstring As String
    ''' <summary>
    ''' Only indices 1 to 24 are used; index 0 is never assigned, so LicFeature(0) returns False.
    ''' </summary>
    Private LICfeatures(24) As Boolean
    Private MACAd As String
    Private MBsn As String
    Private LicVersion As String
    Private MyAppVersion As String
    Private Comment As String
    Private MyGUID As String


    Private m_des As New TripleDESCryptoServiceProvider()
    Private m_utf8 As New UTF8Encoding()
    ''' <summary>
    ''' 24 bytes make three 8-byte DES keys, and the IV is one 8-byte block. KeyGen fills both with
    ''' random values and KeySet overwrites them per line, so whichever ran last decides what
    ''' Encrypt and Decrypt use.
    ''' </summary>
    Private m_key(23) As Byte
    Private m_iv(7) As Byte
    ''' <summary>
    ''' Starts as Failed so LicFeature returns False until LICcheck has succeeded.
    ''' </summary>
    Private LicRes As tLicResult
    Private LicMsg As String = ""
    Public Const DLLversion = "1.1"
    Private LicFilePath As String
    Private LicBackUpPath As String
    Private bTimeWarn As Boolean

    Public Sub New()
        LicRes = tLicResult.Failed
        For I As Int16 = 1 To 24
            LICfeatures(I) = False
        Next
        LicFilePath = ""
        LicBackUpPath = ""
        bTimeWarn = False
    End Sub

    Public ReadOnly Property GUID
        Get
            Return MyGUID
        End Get
    End Property
    Public Property AppVersion As String
        Get
            Return MyAppVersion
        End Get
        Set(value As String)
            MyAppVersion = value
        End Set
    End Property
    Public ReadOnly Property TimeWarn As Boolean
        Get
            Return bTimeWarn
        End Get
    End Property
    Public Property FilePath As String
        Get
            Return LicFilePath
        End Get
        Set(value As String)
            LicFilePath = value
            ' LICsave moves the current file to this path while it writes the new one.
            LicBackUpPath = value & ".licbk"
        End Set
    End Property
    Public ReadOnly Property FailMsg As String
        Get
            Return LicMsg
        End Get
    End Property

    Public ReadOnly Property LicString As String
        Get
            Return sLICstring
        End Get

    End Property
    Public ReadOnly Property ExpTime As String
        Get
            ' For sLicTime "yyyyMMddHHmmss" this yields "yyyy/MM/dd"; before any check sLicTime is
            ' Nothing and the result is "//".
            Return Left(sLicTime, 4) & "/" & Mid(sLicTime, 5, 2) & "/" & Mid(sLicTime, 7, 2)
        End Get
    End Property
    Public Function LICcheck() As Boolean
        ' LICcheckCode fills every field from the file; only a Valid result is then rewritten
        ' through LICsave, which refreshes LastTime and reshuffles the slot layout.
        LicRes = LICcheckCode()
        If LicRes = tLicResult.Valid Then
            ' A failed rewrite turns a valid license into Failed, which the Case Else below
            ' reports as "not found or not accessible".
            If Not LICsave() Then LicRes = tLicResult.Failed
        End If
        Select Case LicRes
            Case tLicResult.Valid
                LicMsg = ""
                Return True
            Case tLicResult.ChecksumFail
                LicMsg = "Checksum invalid"
            Case tLicResult.HardwareFail
                LicMsg = "Workstation is not registered"
            Case tLicResult.SysTimeFail
                LicMsg = "System time invalid"

            Case tLicResult.TimeFail
                LicMsg = "License expiring date (y/m/d):   " & Left(sLicTime, 4) & "/" & Mid(sLicTime, 5, 2) & "/" & Mid(sLicTime, 7, 2)
            Case tLicResult.VersionFail
                LicMsg = "Version mismatch"
            Case Else
                ' Reached for Failed, which covers a missing file, a corrupt slot-22 sequence and
                ' a failed save.
                LicMsg = "License File not found or not accessible"
        End Select

        Return False
    End Function
    ''' <summary>
    ''' Nr must be 0 to 24 or the array index throws; the flags are only returned after a Valid
    ''' check.
    ''' </summary>
    Public Function LicFeature(Nr As Int16) As Boolean
        If LicRes <> tLicResult.Valid Then Return False
        Return LICfeatures(Nr)
    End Function
    Public Function CreateActFile(Path As String) As Boolean
        Dim ACTFILE As StreamWriter
        Dim KeySeq(11) As Int16
        Dim MacAddr(32) As String
        Dim tmp As String
        Dim MACAddress(3) As String
        Dim MBSnr(3) As String
        Dim I As Int16
        Dim J As Int16
        Dim J2 As Int16

        ' Reseeds Rnd from the timer so each activation file gets a different slot layout, key and
        ' junk.
        Randomize()

        ' Picks 11 distinct slot numbers from 1 to 32, retrying any duplicate of an earlier pick
        ' and skipping 22.
        For I = 1 To UBound(KeySeq)
getrand:
            KeySeq(I) = Int(32 * Rnd() + 1)
            ' Slot 22 is reserved for the layout itself, so no data field may land there.
            If KeySeq(I) = 22 Then GoTo getrand
            For J = 1 To I
                If I <> J Then
                    If KeySeq(I) = KeySeq(J) Then GoTo getrand
                End If
            Next

        Next

        ' The random inner key and IV encrypt the data fields below and are then stored as plain
        ' digits in slots KeySeq(9) to KeySeq(11).
        KeyGen()

        For I = 1 To UBound(MACAddress)
            ' Defaults for machines with fewer than three adapters or boards, or when the queries
            ' throw; the random suffix makes each default unique.
            MACAddress(I) = "Nothing" & Str(Rnd())
            MBSnr(I) = "Nothing" & Str(Rnd())
        Next

        Try
            Dim nics() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces
            I = 1

            For Each adp As NetworkInterface In nics
                ' Only the first three interfaces, in the order GetAllNetworkInterfaces returns
                ' them, are recorded.
                If I <= UBound(MACAddress) Then MACAddress(I) = adp.GetPhysicalAddress.ToString
                I = I + 1


            Next
        Catch ex As Exception

        End Try

        Try
            ' Late-bound WMI query; the serial numbers of up to three baseboards replace the
            ' defaults.
            Dim oWMI As Object = GetObject("WinMgmts:")
            Dim colItems As Object = oWMI.InstancesOf("Win32_BaseBoard")
            Dim objItem As Object
            I = 1
            For Each objItem In colItems
                If I <= UBound(MBSnr) Then MBSnr(I) = objItem.SerialNumber
                I = I + 1
            Next
        Catch ex As Exception

        End Try


        For I = 1 To 32
            tmp = ""
            Select Case I

                ' The layout is written as two-digit numbers, for example 5, 17, 30 become
                ' "051730", 22 characters for 11 entries.
                Case 22
                    For J = 1 To UBound(KeySeq)
                        tmp = tmp & Right$("0" & Trim$(Str(KeySeq(J))), 2)
                    Next

                Case KeySeq(1)
                    ' original MAC adress
                    tmp = Encrypt(MACAddress(1))

                Case KeySeq(2)
                    tmp = Encrypt(MACAddress(2))
                Case KeySeq(3)
                    tmp = Encrypt(MACAddress(3))
                Case KeySeq(4)
                    '  Original MoBo SNr 
                    tmp = Encrypt(MBSnr(1))

                Case KeySeq(5)
                    tmp = Encrypt(MBSnr(2))
                Case KeySeq(6)
                    tmp = Encrypt(MBSnr(3))

                Case KeySeq(7)
                    ' Version !
                    tmp = Encrypt(MyAppVersion)

                Case KeySeq(8)
                    ' Left empty here and filled with the checksum after all 32 slots exist.
                    tmp = ""

                Case KeySeq(9)
                    ' KeyGen keeps every byte within 1 to 99, so two decimal digits per byte
                    ' always suffice: twelve bytes per slot, and eight for the IV.
                    For J = 1 To 12
                        tmp = tmp & Right$("0" & Trim$(Str(m_key(J - 1))), 2)
                    Next
                Case KeySeq(10)
                    For J = 1 To 12
                        tmp = tmp & Right$("0" & Trim$(Str(m_key(J + 11))), 2)
                    Next
                Case KeySeq(11)
                    For J = 1 To 8
                        tmp = tmp & Right$("0" & Trim$(Str(m_iv(J - 1))), 2)
                    Next

                Case Else
                    ' Filler for the unused slots: either 8 or 12 two-digit pairs (16 or 24 plain
                    ' characters) or 40 to 45 digits encrypted with the inner key, so the filler
                    ' resembles the real entries in length and form.
                    If Rnd() > 0.5 Then ' randomized length string
                        If Rnd() > 0.5 Then 'randomized length junk with different charsets
                            J = 8
                        Else
                            J = 12
                        End If
                        For J2 = 1 To J
                            tmp = tmp & Right$("0" & Trim$(Str(Int(99 * Rnd() + 1))), 2)
                        Next

                    Else
                        ' Int(6 * Rnd() + 1) is 1 to 6, giving a length of 40 to 45.
                        J = CSng(Int(6 * Rnd() + 1)) + 39
                        For J2 = 1 To J
                            tmp = tmp & Trim$(Str(Int(9 * Rnd() + 1)))
                        Next
                        tmp = Encrypt(tmp)
                    End If
            End Select

            MacAddr(I) = tmp

        Next

        tmp = ""

        For I = 1 To 32
            tmp = tmp & MacAddr(I)
        Next
        ' The hash covers all 32 slots while the checksum slot is still empty, which matches a
        ' reader that hashes every slot except that one.
        MacAddr(KeySeq(8)) = Encrypt(Checksum(tmp))
        For I = 1 To 32
            ' KeySet replaces the inner key, so every inner encryption above must happen first;
            ' each line then gets an outer layer keyed by its own line number.
            KeySet(I)
            MacAddr(I) = Encrypt(MacAddr(I))
        Next

        Try
            ' False overwrites any existing file at Path; only a failure to open returns False.
            ACTFILE = My.Computer.FileSystem.OpenTextFileWriter(Path, False)
        Catch ex As Exception
            Return False
        End Try

        For I = 1 To 32
            ACTFILE.WriteLine(MacAddr(I))
        Next
        ACTFILE.Close()
        ACTFILE = Nothing
        Return True


    End Function
    Private Function LICsave() As Boolean
        Dim ActKey As String = ""
        ' Thirteen fields this time, so slot 22 holds 26 digits and LICcheckCode reads exactly 13
        ' pairs from it.
        Dim KeySeq(13) As Int16
        Dim MacAddr(32) As String
        Dim nowT As DateTime = DateTime.Now
        Dim tAr(6) As Int16
        Dim I As Int16
        Dim J As Int16
        Dim J2 As Int16
        Dim Rr As Boolean = False
        Dim LicFile As StreamWriter

        Randomize()

        For I = 1 To UBound(KeySeq)
again:
            KeySeq(I) = Int(32 * Rnd() + 1)
            If KeySeq(I) = 22 Then GoTo again
            For J = 1 To I
                If I <> J Then
                    If KeySeq(I) = KeySeq(J) Then GoTo again
                End If
            Next

        Next
        tAr(1) = nowT.Year
        tAr(2) = nowT.Month
        tAr(3) = nowT.Day
        tAr(4) = nowT.Hour
        tAr(5) = nowT.Minute
        tAr(6) = nowT.Second
        ' Storing the save time lets the next CheckTime reject a clock set earlier than this
        ' moment.
        LastTime = TimeToString(tAr)

        KeyGen()
        For I = 1 To 32
            ActKey = ""

            Select Case I

                Case 22
                    For J = 1 To UBound(KeySeq)
                        ActKey = ActKey & Right$("0" & Trim$(Str(KeySeq(J))), 2)

                    Next

                ' Layout read back by LICcheckCode: 1 MAC, 2 expiry, 3 last time, 4 checksum, 5
                ' license version, 6 license string, 7 and 8 key halves, 9 IV, 10 features, 11
                ' board serial, 12 comment, 13 GUID.
                Case KeySeq(1)
                    ActKey = Encrypt(MACAd)
                Case KeySeq(2)
                    ActKey = Encrypt(sLicTime)
                Case KeySeq(3)
                    ActKey = Encrypt(LastTime)
                Case KeySeq(4)
                    ActKey = ""

                Case KeySeq(5)
                    ActKey = Encrypt(LicVersion)

                Case KeySeq(6)
                    ActKey = Encrypt(sLICstring)

                Case KeySeq(7)
                    For J = 1 To 12
                        ActKey = ActKey & Right$("0" & Trim$(Str(m_key(J - 1))), 2)
                    Next
                Case KeySeq(8)
                    For J = 1 To 12
                        ActKey = ActKey & Right$("0" & Trim$(Str(m_key(J + 11))), 2)
                    Next
                Case KeySeq(9)
                    For J = 1 To 8
                        ActKey = ActKey & Right$("0" & Trim$(Str(m_iv(J - 1))), 2)
                    Next

                Case KeySeq(10)
                    For J = 1 To 24
                        ' CInt(True) is -1, so Abs gives "1" for a set flag and "0" otherwise,
                        ' making a 24-character string.
                        ActKey = ActKey & Trim$(Str(Math.Abs(CInt(LICfeatures(J)))))

                    Next
                    ActKey = Encrypt(ActKey)

                Case KeySeq(11)
                    ActKey = Encrypt(MBsn)

                Case KeySeq(12)
                    ActKey = Encrypt(Comment)
                Case KeySeq(13)
                    ActKey = Encrypt(MyGUID)
                Case Else
                    If Rnd() > 0.5 Then ' randomized length string
                        If Rnd() > 0.5 Then 'randomized length junk with different charsets
                            J = 8
                        Else
                            J = 12
                        End If
                        For J2 = 1 To J
                            ActKey = ActKey & Right$("0" & Trim$(Str(Int(99 * Rnd() + 1))), 2)
                        Next

                    Else
                        J = CSng(Int(6 * Rnd() + 1)) + 39
                        For J2 = 1 To J
                            ActKey = ActKey & Trim$(Str(Int(9 * Rnd() + 1)))
                        Next
                        ActKey = Encrypt(ActKey)
                    End If
            End Select

            MacAddr(I) = ActKey
        Next
        ActKey = ""
        For I = 1 To 32
            ActKey = ActKey & MacAddr(I)
        Next
        ' Computed while slot KeySeq(4) is still empty, as LICcheckCode expects.
        MacAddr(KeySeq(4)) = Encrypt(Checksum(ActKey))
        For I = 1 To 32
            KeySet(I)
            MacAddr(I) = Encrypt(MacAddr(I))
        Next
        Try

            ' The old license is kept as the backup until the new file is fully written, so a
            ' failure part-way leaves the previous content at LicBackUpPath.
            If File.Exists(LicBackUpPath) Then Kill(LicBackUpPath)
            Rename(LicFilePath, LicBackUpPath)
            LicFile = My.Computer.FileSystem.OpenTextFileWriter(LicFilePath, False)


            For I = 1 To 32
                LicFile.WriteLine(MacAddr(I))

            Next
            LicFile.Close()
            LicFile = Nothing
            ' Reached only after a complete write; any exception before this leaves Rr False.
            Kill(LicBackUpPath)
            Rr = True
        Catch ex1 As Exception
        End Try
        Return Rr

    End Function
    Private Function LICcheckCode() As tLicResult
        Dim KeyString As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim ENCstring(32) As String
        Dim Dec As String
        Dim TmpResult As tLicResult = tLicResult.Failed
        Dim KeySeq(13) As Int16

        ' Cleared first so a failed check cannot leave flags or a license string from an earlier
        ' file.
        For I As Integer = 1 To 24
            LICfeatures(I) = False
        Next
        sLICstring = ""

        If Not File.Exists(LicFilePath) Then
            Return tLicResult.Failed
        End If


        KeyString = New Microsoft.VisualBasic.FileIO.TextFieldParser(LicFilePath)

        For I As Integer = 1 To 32
            ' TextFieldParser.ReadLine returns Nothing past the end of a short file; Decrypt then
            ' yields "<ERROR>" and the slot-22 parse below fails.
            ENCstring(I) = KeyString.ReadLine
        Next
        KeyString.Close()
        KeyString = Nothing
        ' Undoes the outer layer with each line's KeySet key; afterwards the inner key is still
        ' unknown.
        For I As Integer = 1 To 32
            KeySet(I)
            ENCstring(I) = Decrypt(ENCstring(I))
        Next
        For I As Integer = 0 To 12
            ' Val returns 0 for a missing or non-numeric pair, which ends the check as Failed.
            Dim TmpValue As Int16 = Val(Mid$(ENCstring(22), 1 + I * 2, 2))
            If TmpValue = 0 Then Return TmpResult
            KeySeq(I + 1) = TmpValue
        Next
        For I As Integer = 0 To 11
            ' Restores the random inner key and IV from their plain-digit slots, replacing the
            ' KeySet values left by the loop above; every Decrypt after this uses the inner key.
            m_key(I) = Val(Mid$(ENCstring(KeySeq(7)), 1 + I * 2, 2))

        Next
        For I As Integer = 0 To 11
            m_key(I + 12) = Val(Mid$(ENCstring(KeySeq(8)), 1 + I * 2, 2))

        Next
        For I As Integer = 0 To 7
            m_iv(I) = Val(Mid$(ENCstring(KeySeq(9)), 1 + I * 2, 2))

        Next
        Dec = ""
        For I As Integer = 1 To 32
            ' The checksum slot is left out, matching the empty slot that was hashed when the file
            ' was written.
            If I <> KeySeq(4) Then Dec = Dec & ENCstring(I)
        Next

        If Checksum(Dec) <> Decrypt(ENCstring(KeySeq(4))) Then
            Return tLicResult.ChecksumFail

        End If

        Dec = Decrypt(ENCstring(KeySeq(10)))
        ' Any other length, including "<ERROR>", leaves all flags False without failing the check.
        If Len(Dec) = 24 Then
            For I As Integer = 1 To 24
                ' Each "0" or "1" character converts to False or True.
                LICfeatures(I) = Mid$(Dec, I, 1)
            Next

        End If

        MACAd = Decrypt(ENCstring(KeySeq(1)))
        sLicTime = Decrypt(ENCstring(KeySeq(2)))
        LastTime = Decrypt(ENCstring(KeySeq(3)))


        LicVersion = Decrypt(ENCstring(KeySeq(5)))
        sLICstring = Decrypt(ENCstring(KeySeq(6)))
        MBsn = Decrypt(ENCstring(KeySeq(11)))
        Comment = Decrypt(ENCstring(KeySeq(12)))
        MyGUID = Decrypt(ENCstring(KeySeq(13)))

        'check MAC
        If Not checkMAC(MACAd) Then Return tLicResult.HardwareFail

        'check Motherboard Serial number

        If Not checkMB(MBsn) Then Return tLicResult.HardwareFail

        ' Hardware is checked before time, and version is checked last, so the first failing test
        ' decides the message.
        Dim Res As Integer = CheckTime()

        Select Case Res

            Case 1
                Return tLicResult.SysTimeFail
            Case 2
                Return tLicResult.TimeFail
            Case Else
                'check Version 
                If Not CheckVersion(MyAppVersion, LicVersion) Then Return tLicResult.VersionFail
                Return tLicResult.Valid
        End Select

    End Function

    ''' <summary>
    ''' SHA-256 over the UTF-16 bytes, returned as Base64; equal input always gives the same 44
    ''' characters.
    ''' </summary>
    Private Function Checksum(ByVal f As String) As String
        Dim ByteSourceText() As Byte
        Dim encoding As New UnicodeEncoding()
        Dim enc As New System.Security.Cryptography.SHA256Managed

        ByteSourceText = encoding.GetBytes(f)
        Checksum = Convert.ToBase64String(enc.ComputeHash(ByteSourceText))


    End Function

    ''' <summary>
    ''' Expects indices 1 to 6 as year, month, day, hour, minute, second. The year is padded to four
    ''' digits and each other field to two, so 987,1,2,3,4,5 gives "09870102030405", and numeric
    ''' order matches time order.
    ''' </summary>
    Private Function TimeToString(ByVal t() As Int16) As String
        TimeToString = Right$("000" & Trim$(Str(t(1))), 4)
        For I As Int16 = 2 To 6
            TimeToString = TimeToString & Right$("0" & Trim$(Str(t(I))), 2)

        Next

    End Function
    Private Function CheckTime() As Int16
        ' returns: 0 = OK, 1= invalid System time, 2= over license end date
        Dim rFile As FileInfo
        Dim ltime(6) As Int16
        Dim sltime As String
        Dim sLLRTime As String = "0"
        Dim fc As Int16 = 0
        Dim ttime(6) As Int16
        Dim SystemTime As DateTime = DateTime.Now

        ltime(1) = SystemTime.Year
        ltime(2) = SystemTime.Month
        ltime(3) = SystemTime.Day
        ltime(4) = SystemTime.Hour
        ltime(5) = SystemTime.Minute
        ltime(6) = SystemTime.Second

        sltime = TimeToString(ltime)


        Try
            Dim di As New DirectoryInfo(Path.GetTempPath())
            ' Creation times of up to 100 temp files give a lower bound for the real time; with
            ' none, or on an error, the bound stays "0".
            Dim aryFi() As FileInfo = di.GetFiles("*.*", SearchOption.TopDirectoryOnly)

            For Each rFile In aryFi
                fc += 1
                ttime(1) = Val(rFile.CreationTime.Year.ToString)
                ttime(2) = Val(rFile.CreationTime.Month.ToString)
                ttime(3) = Val(rFile.CreationTime.Day.ToString)
                ttime(4) = Val(rFile.CreationTime.Hour.ToString)
                ttime(5) = Val(rFile.CreationTime.Minute.ToString)
                ttime(6) = Val(rFile.CreationTime.Second.ToString)

                Dim tmp3 As String = TimeToString(ttime)
                If Val(tmp3) > Val(sLLRTime) Then sLLRTime = tmp3
                If fc = 100 Then Exit For
            Next

        Catch ex As Exception

        End Try
        CheckTime = 1
        ' A temp file created "in the future" means the system clock is behind.
        If Val(sLLRTime) > Val(sltime) Then
            Return 1 'return invalid system time 
        End If
        If Val(LastTime) > Val(sltime) Then
            Return 1 ' last used system time must not be higher than system time 
        End If
        CheckTime = 2
        ' Now later than the expiry; an expiry equal to now still passes.
        If Val(sltime) > Val(sLicTime) Then
            Return 2 ' return license time expired
        End If
        ' In the 14-digit form 100000000 is one step of the month field, so the warning is set
        ' when the numeric gap to expiry is below that.
        bTimeWarn = Val(sLicTime) - Val(sltime) < 100000000
        Return 0

    End Function
    ''' <summary>
    ''' Returns True when the application version is not newer than the license version. A license
    ''' version starting with "FIX" instead requires an exact match with the rest of it.
    ''' </summary>
    Private Function CheckVersion(ByVal AppV As String, ByVal LicV As String) As Boolean
        Dim ICID As Int16 = 1
        Dim ip1(5) As Int16?
        Dim ip2(5) As Int16?
        Dim [CStr] As String
        Dim J As Int16

        CheckVersion = False
        If Len(LicV) > 3 Then
            If Left(LicV, 3) = "FIX" Then
                LicV = Right(LicV, Len(LicV) - 3)
                If LicV = AppV Then Return True
                Return False
            End If
        End If
        ' Components start as null; only those the scans below reach become numbers, so the
        ' comparison stops at the shorter version.
        For I As Int16 = 1 To 5
            ip1(I) = New Int16?
            ip2(I) = New Int16?
        Next


        For I As Int16 = 1 To 5
            ip1(I) = 0
            J = ICID + 1
            ' Advances J to the next "." or one past the end; starting at ICID + 1 makes each
            ' component at least one character.
            Do While Not Mid$(AppV, J, 1) = "." And J <= Len(AppV)
                J = J + 1
            Loop

            [CStr] = Mid$(AppV, ICID, J - ICID)

            ' A non-numeric component is cut from the right until it parses, so "3b" becomes 3; if
            ' nothing parses it stays 0.
            If Not IsNumeric([CStr]) Then GoTo contInScan
            ip1(I) = [CStr]
            GoTo nextScan

scroll1:
            [CStr] = Left([CStr], Len([CStr]) - 1)
contInScan:
            If (Len([CStr]) > 1) And Not IsNumeric([CStr]) Then GoTo scroll1
            If IsNumeric([CStr]) Then ip1(I) = [CStr]
nextScan:
            ICID = J + 1
            If ICID > Len(AppV) Then Exit For
        Next

        ICID = 1
        For I As Int16 = 1 To 5
            ip2(I) = 0

            J = ICID + 1
            Do While Not Mid$(LicV, J, 1) = "." And J <= Len(LicV)
                J = J + 1
            Loop


            [CStr] = Mid$(LicV, ICID, J - ICID)

            If Not IsNumeric([CStr]) Then GoTo contInScan2
            ip2(I) = [CStr]
            GoTo nextScan2

scroll2:
            [CStr] = Left([CStr], Len([CStr]) - 1)
contInScan2:
            If (Len([CStr]) > 1) And Not IsNumeric([CStr]) Then GoTo scroll2
            If IsNumeric([CStr]) Then ip2(I) = [CStr]
nextScan2:
            ICID = J + 1
            If ICID > Len(LicV) Then Exit For
        Next


        ' Compares component by component: app "2.1" against license "2.3" stops at 1 < 3 and
        ' returns True; app "2.4" reaches 4 > 3 and falls to Three, returning the False set at the
        ' start.
        For I As Int16 = 1 To 5
            If Not ip2(I).HasValue Then Exit For
            If Not ip1(I).HasValue Then Exit For
            If ip1(I) < ip2(I) Then Exit For
            If ip1(I) > ip2(I) Then GoTo Three
        Next
        Return True
Three:

    End Function

    ''' <summary>
    ''' True if any current adapter's physical address string equals t, or if t is the "NoMACattach"
    ''' value; enumeration errors just leave the result False.
    ''' </summary>
    Private Function checkMAC(ByVal t As String) As Boolean
        Dim nics() As NetworkInterface
        Dim Tmp1 As String
        checkMAC = False
        Try
            nics = NetworkInterface.GetAllNetworkInterfaces

            For Each adp As NetworkInterface In nics
                Tmp1 = adp.GetPhysicalAddress.ToString
                If t = Tmp1 Then checkMAC = True
            Next
        Catch ex As Exception

        End Try

        If t = "NoMACattach" Then Return True

    End Function
    ''' <summary>
    ''' Same matching against baseboard serials from WMI, with "NoMBattach" accepted on any machine.
    ''' </summary>
    Private Function checkMB(ByVal t As String) As Boolean
        Dim Tmp1 As String
        checkMB = False
        Try
            Dim oWMI As Object = GetObject("WinMgmts:")
            Dim colItems As Object = oWMI.InstancesOf("Win32_BaseBoard")
            Dim objItem As Object
            For Each objItem In colItems
                Tmp1 = objItem.SerialNumber
                If Tmp1 = t Then checkMB = True
            Next
        Catch ex As Exception

        End Try
        If t = "NoMBattach" Then Return True
    End Function

    ''' <summary>
    ''' Each byte is 1 to 99, so it fits the two-digit form written into the files.
    ''' </summary>
    Private Sub KeyGen()

        For KeyCount As Int16 = 0 To 23
            m_key(KeyCount) = Int(99 * Rnd()) + 1
            If KeyCount < 8 Then
                m_iv(KeyCount) = Int(99 * Rnd()) + 1
            End If
        Next

    End Sub
    Private Sub KeySet(ByVal Key As Int16)
        Dim KeyCount As Int16

        For KeyCount = 0 To 23
            ' Depends only on the line number. For Key 1 the key bytes run from 2 at index 0 to 7
            ' at index 23; for Key 32 the largest key byte is 162 and the largest IV byte is 7 *
            ' 32 + 3 = 227, all within a Byte.
            m_key(KeyCount) = Math.Round(KeyCount / 23 * 5 * Key + 2, 0, MidpointRounding.AwayFromZero)
            If KeyCount < 8 Then
                m_iv(KeyCount) = Int(KeyCount * Key + 3)
            End If
        Next


    End Sub
    ''' <summary>
    ''' UTF-8 bytes are encrypted with the current m_key and m_iv and returned as Base64, so each
    ''' file line is one text line.
    ''' </summary>
    Private Function Encrypt(ByVal text As String) As String
        Dim input As Byte() = m_utf8.GetBytes(text)
        Dim output As Byte() = Transform(input, m_des.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(output)

    End Function


    Private Function Decrypt(ByVal text As String) As String
        Try
            Dim input As Byte() = Convert.FromBase64String(text)
            Dim output As Byte() = Transform(input, m_des.CreateDecryptor(m_key, m_iv))
            Return m_utf8.GetString(output)

        Catch ex As Exception
            ' Catches Base64 and decryptor errors; a failure inside Transform instead returns a
            ' single zero byte, which decodes to one NUL character.
            Return "<ERROR>"

        End Try

    End Function
    Private Function Transform(ByVal input As Byte(), ByVal CryptoTransform As ICryptoTransform) As Byte()
        Try
            Dim memStream As MemoryStream = New MemoryStream()
            Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)

            cryptStream.Write(input, 0, input.Length)
            ' FlushFinalBlock emits the last padded block; without it the output would be missing
            ' its final bytes.
            cryptStream.FlushFinalBlock()

            memStream.Position = 0
            Dim result(memStream.Length - 1) As Byte
            memStream.Read(result, 0, result.Length)
            memStream.Close()
            cryptStream.Close()

            Return result

        Catch ex As Exception
            ' Any encryption or decryption error becomes a one-byte array holding 0 rather than an
            ' exception.
            Dim result(0 To 0) As Byte
            result(0) = 0
            Return result

        End Try
    End Function


End Class
