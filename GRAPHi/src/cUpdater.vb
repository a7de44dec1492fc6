''' <summary>
''' Checks a changelog for newer versions and, when the license allows it, loads a daily menu into
''' MAIN. CheckForUpdates limits normal checks to once a day through MAIN.Config.LastUpdateDay,
''' calls LoadMENSA, and reads the changelog from a location chosen by license feature. It leaves
''' UpdateResult, Msg, NewVersion and NewUpdateVersion for the caller. LoadMENSA reads a small
''' config file for an on flag and a page address, downloads the page and fills MAIN.MENSAlines,
''' MAIN.MENSAdate and MAIN.MENSAmenuOn.
''' </summary>
Public Class cUpdater
    Public Msg As String = ""
    Public NewGraphiDir As String = ""
    Public UpdateResult As tUpdaterResult = tUpdaterResult.NoUpdate
    Public Checked As Boolean = False
    Public NewVersion As String = ""
    Public NewUpdateVersion As Integer
    Public TestUpdate As Boolean = False

   

    ''' <summary>
    ''' Builds the year, a two-digit month and a two-digit day with no separators, which is the form
    ''' stored as the last check day.
    ''' </summary>
    Private Function NowToDateString() As String
        Return Now.Year.ToString() & Now.Month.ToString("00") & Now.Day.ToString("00")
    End Function

    ''' <summary>
    ''' Forced checks, full changelog requests and test updates skip the daily gate; every call that
    ''' gets past the gate records today as the last check day.
    ''' </summary>
    Public Sub CheckForUpdates(ByVal Force As Boolean, ByVal FullChangelog As Boolean)
        Dim SrcFile As New cFile_V3
        Dim i, k As Integer
        Dim LineCont() As String
        Dim NewGraphiDir As String
        Dim TmpStrConvAr() As String
        Dim sbVersion As System.Text.StringBuilder
        Dim j As Integer
        Dim NewChangelog As New List(Of String())
        Checked = True
        If (FullChangelog = False) And (Me.TestUpdate = False) Then
            'Normal Update Check
            If Force = False Then
                If MAIN.Config.LastUpdateDay = Me.NowToDateString Then UpdateResult = tUpdaterResult.NoUpdate : Exit Sub 'only check once a day
            End If
        End If
        MAIN.Config.LastUpdateDay = Me.NowToDateString

        If MAIN.lic.LicFeature(tLicFeat.feat_Mensa) Then
            ' A forced check reloads the menu only if it was not already loaded today, while a
            ' normal check always reloads it.
            If FullChangelog = False And (Force = False Or MAIN.MENSAdate <> Today.Date.ToString("dd.MM.yyyy")) Then
                LoadMENSA()
            End If
        End If

        If MAIN.lic.LicFeature(tLicFeat.feat_FullUpdate) Then
            If Me.TestUpdate = True Then
                NewGraphiDir = "M:\AUSTAUSCH\Raltebex\.GU\.gutest2"
            Else
                NewGraphiDir = "M:\AUSTAUSCH\Raltebex\.GU\.gu2"
            End If
        Else 'without the full update feature the local changelog is read
            NewGraphiDir = MAIN.MyPath & "config\Changelog.txt"
        End If

        If SrcFile.OpenRead(NewGraphiDir, "\\", True, False) = False Then
            UpdateResult = tUpdaterResult.FailedUpdating
            Exit Sub
        End If
        Try
            ' The full-update file starts with one line that is skipped. Each later line must have
            ' fields 1 and 2, version and text; a shorter line lands in the catch and reports
            ' FailedUpdating.
            If MAIN.lic.LicFeature(tLicFeat.feat_FullUpdate) Then SrcFile.ReadLine()
            Do Until SrcFile.EndOfFile
                LineCont = SrcFile.ReadLine()
                TmpStrConvAr = {LineCont(1), LineCont(2)}
                NewChangelog.Add(TmpStrConvAr)
            Loop
        Catch ex As Exception
            SrcFile.Close()
            UpdateResult = tUpdaterResult.FailedUpdating
            Exit Sub
        End Try

        SrcFile.Close()

        ' An update is found only with the full-update feature and at least 18 entries, because
        ' the highest index must be greater than 16.
        If MAIN.lic.LicFeature(tLicFeat.feat_FullUpdate) = False OrElse NewChangelog.Count = 0 OrElse NewChangelog.Count - 1 <= 16 Then
            'No update, 17 is the current version number from GRAPHi
            UpdateResult = tUpdaterResult.NoUpdate
            If FullChangelog = False Then Exit Sub
        Else
            UpdateResult = tUpdaterResult.UpdateFound
        End If

        sbVersion = New System.Text.StringBuilder
        ' Entries are listed newest first down to index j, so with 20 entries a normal check lists
        ' indexes 19, 18 and 17.
        If FullChangelog = True Then j = 0 Else j = 17 'from 17 to latest version, not ALL
        For i = NewChangelog.Count - 1 To j Step -1
            ' Each changelog text holds several items separated by §, and each item is printed on
            ' its own indented line.
            TmpStrConvAr = NewChangelog.Item(i)(1).Split("§"c)
            sbVersion.AppendLine("Version " & NewChangelog.Item(i)(0))
            For k = 0 To UBound(TmpStrConvAr)
                sbVersion.AppendLine("  " & TmpStrConvAr(k))
            Next
            sbVersion.AppendLine(" ")
            sbVersion.AppendLine(" ")
        Next
        Msg = sbVersion.ToString
        ' An empty changelog has no latest version.
        If NewChangelog.Count = 0 Then Exit Sub
        NewVersion = NewChangelog.Item(NewChangelog.Count - 1)(0)
        ' The update version is the index of the last entry, for example 19 for 20 entries.
        NewUpdateVersion = NewChangelog.Count - 1
    End Sub

    ''' <summary>
    ''' Turns the menu off first, so any early exit leaves it off.
    ''' </summary>
    Private Sub LoadMENSA()
        Dim SrcFile As New cFile_V3
        Dim TagLine As String
        Dim MENUfound As Boolean
        Dim LineContStr As String
        Dim LineCopy As String
        Dim ZeilenWie As String
        Dim Zeilennr, LastLineNr As Integer

        Dim MensaSoup As String = "LeSoup" 'Eine TagZeile die nicht EXTRA geprintet wird
        Dim stream As System.IO.Stream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing

        MAIN.MENSAmenuOn = False
        If SrcFile.OpenRead("M:\AUSTAUSCH\Raltebex\.GU\.mm2", "//?//", True, False) = False Then Exit Sub
        If SrcFile.EndOfFile = True Then GoTo CloseFile
        Try
            ' The first line's first field is an on flag, and 0 or a non-numeric value ends here;
            ' the second line's first field is the page address.
            If CInt(SrcFile.ReadLine()(0)) = 0 Then GoTo CloseFile
            If SrcFile.EndOfFile = True Then GoTo CloseFile
            TagLine = SrcFile.ReadLine()(0)
        Catch ex As Exception
            GoTo CloseFile
        End Try

        SrcFile.Close()

        ' A day block is found by a line that holds both today's day and month in this form and
        ' the <day> tag.
        ZeilenWie = Now.ToString("dd.MM.")
        MENUfound = False

        For Zeilennr = 0 To 3 'alle 4 Zeilen löschen
            MAIN.MENSAlines(Zeilennr) = ""
        Next


        Try
            Dim myWebRequest As System.Net.WebRequest
            Dim myWebResponse As System.Net.WebResponse

            myWebRequest = System.Net.WebRequest.Create(TagLine)
            myWebResponse = myWebRequest.GetResponse()
            stream = myWebResponse.GetResponseStream
            streamReader = New System.IO.StreamReader(stream)


            Zeilennr = -1
            While streamReader.EndOfStream = False
                LineContStr = streamReader.ReadLine
                If InStr(LineContStr, ZeilenWie, CompareMethod.Text) > 0 AndAlso InStr(LineContStr, "<day>", CompareMethod.Text) > 0 Then 'ZeilenWie = "12.11." da ist der tag direkt irgendwo drin
                    'Hier kommen die Zeilen mit Essen
                    LineCopy = ""
                    Zeilennr += 1
                    ' sollte da was im dayname stehen
                    If Zeilennr > 3 Then
                        ' MAIN.MENSAlines holds four blocks, so a fifth day line ends the reading.
                        streamReader.Close()
                        stream.Close()
                        Exit While
                    End If
                    ' The lines after a day line are stripped of the listed tags, HTML-decoded and
                    ' joined with ", " until a blank line; the first item of each block is kept as
                    ' the soup.
                    Do
                        LineContStr = Trim(streamReader.ReadLine)
                        LineContStr = LineContStr.Replace("<description>", "")
                        LineContStr = LineContStr.Replace("</description>", "")
                        LineContStr = LineContStr.Replace("<p>", "")
                        LineContStr = LineContStr.Replace("</p>", "")
                        LineContStr = LineContStr.Replace("</menu>", "")
                        If LineContStr = "" Then Exit Do 'hier ist die Mensa zuende
                        LineContStr = System.Net.WebUtility.HtmlDecode(LineContStr)
                        If LineCopy = "" Then MensaSoup = LineContStr 'es ist immer die Suppe die an Oberster Stelle gedruckt wird
                        LineCopy = LineCopy & LineContStr & ", "
                        MENUfound = True
                    Loop
                    ' Removes the trailing ", " from the joined items, and an empty block stays
                    ' "".
                    MAIN.MENSAlines(Zeilennr) = Left(LineCopy, Math.Max(Len(LineCopy) - 2, 0))
                    LastLineNr = Zeilennr
                End If
            End While

        Catch ex As Exception
            If streamReader IsNot Nothing Then streamReader.Close()
            If stream IsNot Nothing Then stream.Close()
        End Try

        If LastLineNr < 3 Then
            For Zeilennr = 0 To LastLineNr
                ' A block without the soup leaves all lines as they were read.
                If MAIN.MENSAlines(Zeilennr).Contains(MensaSoup) = False Then GoTo SoupDone
            Next
            ' Runs backwards so that each block is moved before its old slot is overwritten.
            For Zeilennr = (LastLineNr + 1) To 1 Step -1
                If MAIN.MENSAlines(Zeilennr - 1).Contains(MensaSoup & ", ") Then
                    LineCopy = Trim(MAIN.MENSAlines(Zeilennr - 1).Replace(MensaSoup & ", ", ""))
                Else
                    LineCopy = Trim(MAIN.MENSAlines(Zeilennr - 1).Replace(MensaSoup, ""))
                End If
                If LineCopy <> "" Then LineCopy = Zeilennr.ToString & ") " & LineCopy

                MAIN.MENSAlines(Zeilennr) = LineCopy
            Next
            MAIN.MENSAlines(0) = MensaSoup
        End If
SoupDone:
        ' The menu counts as loaded for today only if at least one item was read.
        If MENUfound = True Then
            MAIN.MENSAdate = Today.Date.ToString("dd.MM.yyyy")
            MAIN.MENSAmenuOn = True
        End If
        If streamReader IsNot Nothing Then streamReader.Close()
        If stream IsNot Nothing Then stream.Close()
CloseFile:
        SrcFile.Close()
    End Sub

End Class
