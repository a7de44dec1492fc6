' Prepares the application-wide shared state before any form opens. It sets up paths, the culture
' decimal separator, the license object, the file browsers, text formats, separators, source
' slots, themes, the graph dictionaries and the color scale. Config is loaded before the source
' slots are built and before LastSessID is read. An autosave file is then chosen and a five-minute
' autosave timer started, and shutdown saves Config and closes the three file browsers.
Imports System.IO
Namespace My
	Partial Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            GemBox.Spreadsheet.SpreadsheetInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")

            '------- Base config -------'
            MyPath = Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory) & "\"
            ' BaseDirectory ends in a separator, so GetDirectoryName yields its folder without
            ' one; MyPath adds it back, letting every path below be built by plain concatenation.
            FB_FilHisDir = MyPath & "config\"
            ' Taken from the application culture, so a German setting gives "," and an English one
            ' ".".
            DecString = Application.Culture.NumberFormat.NumberDecimalSeparator

            '------- Additional application data -------'
            lic = New pelvotec.cLicense
            lic.AppCode = "GRAPHi"
            lic.AppVersion = "5.1.4"
            lic.FilePath = MyPath & "license.dat"
            LicChecked = False
            Themes = New List(Of String)
            Config = New cConfig
            LastHasUnits = False
            FirstSrc = ""
            CmLnArDone = False
            PrevLines = 99
            LastGuideShowValues = True
            LastGuideShowCoords = True

            '------- Updates -------'
            Updater = New cUpdater

            '------- FileBrowsers -------'
            FileBrowser = New cFileBrowser("FileBrowser", False, False)
            SaveImageBrowser = New cFileBrowser("SaveImageBrowser", False, False)
            ' Extensions are listed without leading dots.
            SaveImageBrowser.Extensions = {"png", "jpg", "gif", "bmp"}
            SessionBrowser = New cFileBrowser("SessionBrowser", False, False)
            SessionBrowser.Extensions = {"GRAPHi"}

            '------- Static formating -------'
            StrFmtC = New StringFormat
            StrFmtL = New StringFormat
            StrFmtR = New StringFormat
            StrFmtVertC = New StringFormat

            StrFmtC.Alignment = StringAlignment.Center
            StrFmtL.Alignment = StringAlignment.Near
            StrFmtR.Alignment = StringAlignment.Far
            StrFmtVertC.Alignment = StringAlignment.Center
            StrFmtVertC.FormatFlags = StringFormatFlags.DirectionVertical

            ' The index order fixes which separator each Sepps index selects.
            Sepps(0) = ","
            Sepps(1) = ";"
            Sepps(2) = vbTab
            Sepps(3) = " "

            '------- MENSA -------'
            MENSAdate = ""
            For iii As Int16 = 0 To 3
                MENSAlines(iii) = ""
            Next
            MENSAmenuOn = False

            '------- Source Filse -------'
            Config.ConfigLD()
            ' Slots 1 to 26 hold file sources.
            For iii As Int16 = 1 To 26
                Source(iii) = New cSourceFile(iii, False)
            Next
            CustomSrc = New cCustomSource
            CustomSrc.Arrays.Add(New cCustomArray(CustomSrc))
            ' Slot 0 is built only after CustomSrc holds its first array, and is then switched to
            ' custom mode.
            Source(0) = New cSourceFile(0, True)
            Source(0).SetCustom()

            '------- THemes -------'
            Try
                ' A missing themes folder or an unreadable file is swallowed, leaving Themes empty
                ' or partly filled.
                Dim oDir As New DirectoryInfo(MyPath & "themes")
                Dim oFiles() As FileInfo = oDir.GetFiles("*.txt", SearchOption.TopDirectoryOnly)
                For Each F As FileInfo In oFiles
                    Themes.Add(fFILE(F.FullName, False))
                Next
            Catch ex As Exception
            End Try

            '------- Form lists -------'
            GFORMS = New Dictionary(Of Integer, F_Graph)()
            SyncGraphsX = New Dictionary(Of Integer, cGraph)()
            SyncGraphsYL = New Dictionary(Of Integer, cGraph)()
            SyncGraphsYR = New Dictionary(Of Integer, cGraph)()
            PreConfig = New Dictionary(Of String, cPreConfig)()


            ColScale = New cColScale
            ' A failed load only shows a message; startup carries on.
            If ColScale.Load(MyPath & "config\ColorScale.csv") = False Then
                MsgBox("Failed to load ColorScale.csv!")
            End If

            '------- Form init. values -------'
            FormID = -1
            GuideID = -1

            LoadPreConf()

            NothingLoaded = True

            AutoSaveCloseLock = False
            ' LastSessID alternates between runs: with 0 stored, this run autosaves to
            ' LastSession0 and stores 1, so the next run writes LastSession1 and leaves this run's
            ' file intact.
            If Config.LastSessID = 0 Then
                AutoSavePath = MyPath & "config\LastSession0.GRAPHi"
                Config.LastSessID = 1
            Else
                AutoSavePath = MyPath & "config\LastSession1.GRAPHi"
                Config.LastSessID = 0
            End If

            TimerAutoSave = New Windows.Forms.Timer
            ' 5 × 60 × 1000 = 300000 ms, one tick every five minutes.
            TimerAutoSave.Interval = 5 * 60 * 1000
            AddHandler TimerAutoSave.Tick, AddressOf AutoSaveSession
            TimerAutoSave.Start()


        End Sub


        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown

            ' Saving here persists the LastSessID flipped at startup.
            Config.ConfigSV()

            FileBrowser.Close()
            SaveImageBrowser.Close()
            SessionBrowser.Close()

        End Sub

	End Class
End Namespace
