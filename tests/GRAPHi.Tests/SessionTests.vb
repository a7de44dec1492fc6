Imports System.IO
Imports System.Reflection
Imports Xunit
Imports GRAPHi

''' <summary>
''' Sessions, windows, settings, About, Help and the snake game, each started the way the user
''' starts it (toolbar, menu, key, start screen).
''' </summary>
Public Class SessionTests

    ''' <summary>
    ''' Folder in the system temp directory that holds every data and session file these tests
    ''' write; SetSource creates it on first use, so nothing else needs to prepare it.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "GRAPHi_SessionTests")

    ' Setup only: slot SID holds a semicolon file with Cols columns, as the source dialog leaves it.
    Private Shared Sub SetSource(ByVal SID As Short, ByVal Name As String, ByVal Cols As Integer)
        ' CreateDirectory returns without error when the folder already exists, so SetSource can
        ' be called once per slot.
        Directory.CreateDirectory(Dir)
        Dim P As String = Path.Combine(Dir, Name & ".csv")
        Dim L As New List(Of String) From {String.Join(";", Enumerable.Range(1, Cols).Select(Function(c) "c" & c)),
                                           String.Join(";", Enumerable.Range(1, Cols).Select(Function(c) "[-]"))}
        For i = 0 To 19
            ' Row is a copy of i for this pass that the lambda below reads; String.Join runs the
            ' lambda at once, before i changes.
            Dim Row As Integer = i
            ' Each data cell is row index times column number, so for Cols = 3 row 0 is "0;0;0"
            ' and row 2 is "2;4;6", giving 20 rows in all.
            L.Add(String.Join(";", Enumerable.Range(1, Cols).Select(Function(c) (Row * c).ToString())))
        Next
        File.WriteAllLines(P, L)
        ' Only the slot's settings are filled in here, with Sepp = 1 for the semicolon separator
        ' as the several-files test in SourceTests also expects; reading the file is left to
        ' Attach.
        With MAIN.Source(SID)
            .Path = P : .ShortName = Name : .Sepp = 1 : .HasHeader = True : .HeaderRow = 1 : .HasUnits = True
            .UnitsRow = 2 : .FirstRow = 3 : .ReadToEnd = True : .Col = Cols : .Init = True
        End With
    End Sub

    ' Setup only: reloads the sources and assigns them to the unused channels, as a load does.
    Private Shared Sub Attach(ByVal F As F_Graph)
        ' Sources are reloaded first, so ChSrcPreConf, which is not public and is reached through
        ' reflection, works on freshly read columns.
        F.SrcReload()
        GetType(F_Graph).GetMethod("ChSrcPreConf", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {False})
    End Sub

    ''' <summary>
    ''' Clicks the new-window toolbar button and pumps messages so the form exists, then takes the
    ''' window that MAIN.FormID names after the click as the new one.
    ''' </summary>
    Private Shared Function NewWindow(ByVal F As F_Graph) As F_Graph
        F.ToolStripButton5.PerformClick()
        GRAPHiApp.Pump()
        Return MAIN.GFORMS(MAIN.FormID)
    End Function

    ' Closes every window but the first, and clears sources and channels.
    Private Shared Sub Reset(ByVal F As F_Graph)
        ' ToList copies the other windows first, because closing a window removes it from GFORMS,
        ' as the Single and Count asserts show, and the dictionary must not change while it is
        ' being enumerated.
        For Each G In MAIN.GFORMS.Values.Where(Function(x) x IsNot F).ToList()
            G.Close()
        Next
        ' Channels 1 to 6 are the ones the checkboxes cover; unticking them lets the start screen
        ' show again.
        For i = 1 To 6
            F.ChCheckBox(i).Checked = False
        Next
        F.SyncXChecked = False
        F.MyGRAPH.ClearAllGuides()
        ' Slots 1 to 26 are labelled A onward in the source box; each one is removed whether or
        ' not it was used.
        For i As Short = 1 To 26
            MAIN.Source(i).Remove()
        Next
        ' The window reloads its view of the now empty slots, and Pump lets the closes and redraws
        ' queued above finish before the next step.
        F.SrcReload()
        GRAPHiApp.Pump()
    End Sub

    ' A key pressed on a window or control, as its KeyDown handling sees it.
    Private Shared Sub Key(ByVal C As Control, ByVal K As Keys)
        ' OnKeyDown is protected, so it is called through reflection on the control's own type;
        ' the KeyDown handling then runs without focus or a real keyboard.
        C.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {New KeyEventArgs(K)})
    End Sub

    ''' <summary>
    ''' Depth-first walk: each child is followed by all of its descendants, so controls nested in
    ''' panels of a dialog are found too.
    ''' </summary>
    Private Shared Function AllControls(ByVal C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ' Types a path into Mono's file dialog and presses its Open/Save button.
    Private Shared Sub AnswerFileDialog(ByVal FilePath As String)
        ' The handler is matched by the form's type name, is set up before the click that shows
        ' the dialog, fills the first editable combo box with the path and presses the first
        ' button that reads Open or Save once "&" is removed, so it serves both directions.
        GRAPHiApp.OnDialog(Of Form)(Sub(D)
                                        AllControls(D).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = FilePath
                                        AllControls(D).OfType(Of Button)().First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                                    End Sub, Function(D) D.GetType().Name = "DialogForm")
    End Sub

    <Fact>
    Public Sub SaveAsThenOpen_BringsBackWindowsSourcesChannelsSyncAndGuides()
        ' Start hands back the first window; every test ends in Reset so the next one finds a
        ' single window and empty slots.
        Dim F As F_Graph = GRAPHiApp.Start()
        Dim Sess As String = Path.Combine(Dir, "two.GRAPHi")
        Try
            SetSource(1, "sa", 3)
            SetSource(2, "sb", 2)
            Attach(F)
            Dim F2 As F_Graph = NewWindow(F)
            ' The new window counts as a second GFORMS entry right after NewWindow returns.
            Assert.Equal(2, MAIN.GFORMS.Count)
            F.ChCheckBox(1).Checked = True
            F2.ChCheckBox(2).Checked = True
            F.ToolStripBtX.PerformClick()
            Assert.True(F2.SyncXChecked) ' with two windows the partner syncs too
            ' The guide text contains the semicolon separator, to show that it survives a save and
            ' an open intact.
            F.MyGRAPH.Guides.Add(New cGuide(F.MyGRAPH, F, 0) With {.xSet = True, .xVal = 5, .Text = "a;b"})
            ' The old session file is deleted so the File.Exists assert can only pass if Save As
            ' wrote it.
            File.Delete(Sess)

            ' The dialog answer is set up first, so it is ready when Save As shows the file
            ' dialog.
            AnswerFileDialog(Sess)
            F.ToolStripMenuItem1.PerformClick() ' Save As...
            Assert.True(File.Exists(Sess))
            Assert.Equal(Sess, MAIN.LastSession)

            ' Back to one window and no sources, so everything asserted after the open comes from
            ' the session file.
            Reset(F)
            Assert.Single(MAIN.GFORMS)
            AnswerFileDialog(Sess)
            F.ToolStripButton2.PerformClick() ' Open Session...
            GRAPHiApp.Pump()

            Assert.Equal(2, MAIN.GFORMS.Count)
            ' The earlier F2 was closed by Reset, so the partner window that the open recreated is
            ' looked up again.
            F2 = MAIN.GFORMS.Values.First(Function(x) x IsNot F)
            Assert.Equal("sb", MAIN.Source(2).ShortName)
            Assert.True(MAIN.Source(2).Loaded)
            Assert.True(F.ChCheckBox(1).Checked)
            ' Checkbox state is kept per window: channel 2 is ticked only in the second window.
            Assert.False(F.ChCheckBox(2).Checked)
            Assert.True(F2.ChCheckBox(2).Checked)
            Assert.True(F.SyncXChecked And F2.SyncXChecked)
            Assert.Equal("a;b", F.MyGRAPH.Guides.Single().Text)
            ' The session file history lists the newest entry first.
            Assert.Equal(Sess, MAIN.SessionBrowser.FileHistory(0))
        Finally
            Reset(F)
        End Try
    End Sub

    <Fact>
    Public Sub Open_MissingDataFileIsAskedFor_CancelKeepsSession()
        Dim F As F_Graph = GRAPHiApp.Start()
        Dim Sess As String = Path.Combine(Dir, "gone.GRAPHi")
        Try
            SetSource(1, "gone", 2)
            Attach(F)
            ' With LastSession set, Ctrl+S writes straight to that path; no file dialog answer is
            ' set up for it.
            MAIN.LastSession = Sess
            Key(F, Keys.Control Or Keys.S)
            Assert.True(File.Exists(Sess))
            ' The data file goes after the session was written, so the open finds the session but
            ' not its source.
            File.Delete(Path.Combine(Dir, "gone.csv"))
            Reset(F)

            ' Each AnswerMessageBox call is made before the message box appears and collects the
            ' texts of one box; the two calls line up with the two boxes in the order they show.
            Dim Texts = GRAPHiApp.AnswerMessageBox() ' "File not found..." (default: Cancel)
            Dim Failed = GRAPHiApp.AnswerMessageBox() ' "Failed to load session!"
            AnswerFileDialog(Sess)
            F.ToolStripButton2.PerformClick()
            Assert.StartsWith("File not found: gone.csv", Texts.Single())
            Assert.Equal("Failed to load session!", Failed.Single())
            ' Slot 1 was emptied by Reset and stays unloaded once the missing file is refused.
            Assert.False(MAIN.Source(1).Loaded)

            ' A data file opened as a session fails and does not become the file Ctrl+S writes to.
            Dim Csv As String = Path.Combine(Dir, "data.csv")
            File.WriteAllLines(Csv, {"t;u", "1;2"})
            ' LastSession is cleared, so the next Ctrl+S has to ask for a file name through the
            ' dialog answered below.
            MAIN.LastSession = ""
            Failed = GRAPHiApp.AnswerMessageBox()
            AnswerFileDialog(Csv)
            F.ToolStripButton2.PerformClick()
            Assert.Equal("Failed to load session!", Failed.Single())
            Dim Named As String = Path.Combine(Dir, "named.GRAPHi")
            File.Delete(Named)
            AnswerFileDialog(Named)
            Key(F, Keys.Control Or Keys.S)
            ' The data file keeps its two lines, and the name from the dialog becomes the new
            ' LastSession.
            Assert.Equal({"t;u", "1;2"}, File.ReadAllLines(Csv))
            Assert.Equal(Named, MAIN.LastSession)
        Finally
            Reset(F)
        End Try
    End Sub

    <Fact>
    Public Sub AutosaveTimer_ThenRestoreLastSessionOnStartScreen()
        Dim F As F_Graph = GRAPHiApp.Start()
        ' Path of the file that the start screen's restore row reads, built from the install path,
        ' the config folder and LastSessID.
        Dim Prev As String = MAIN.MyPath & "config\LastSession" & MAIN.Config.LastSessID & ".GRAPHi"
        ' "** Restore Last Session **" is the first row of the start screen.
        Dim Restore = Sub()
                          ' OnMouseClick is declared on Control, so it is looked up there; a
                          ' single left click at (50, 85) on the start screen image.
                          GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.PictureBox2, {New MouseEventArgs(MouseButtons.Left, 1, 50, 85, 0)})
                          GRAPHiApp.Pump()
                      End Sub
        Try
            ' Without a previous run's autosave, Restore says that it failed.
            File.Delete(Prev)
            Dim Failed = GRAPHiApp.AnswerMessageBox()
            Restore()
            Assert.Equal("Failed to load session!", Failed.Single())
            ' Backslashes are turned into slashes so GetFullPath compares the same paths on a
            ' Unix-like system; this run's autosave is a different file from Prev, which is why
            ' the copy below is needed.
            Assert.NotEqual(Path.GetFullPath(MAIN.AutoSavePath.Replace("\", "/")), Path.GetFullPath(Prev.Replace("\", "/")))
            SetSource(3, "auto", 2)
            Attach(F)
            F.ChCheckBox(1).Checked = True
            ' The five-minute tick writes this run's autosave; it stands in for the previous run's.
            GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MAIN.TimerAutoSave, {EventArgs.Empty})
            ' Overwrite is on, since Prev may be left over from an earlier run.
            File.Copy(MAIN.AutoSavePath, Prev, True)
            Reset(F)
            ' With no channel active after Reset, the start screen is showing again and its rows
            ' can be clicked.
            Assert.True(F.PictureBox2.Visible)

            Restore()
            Assert.Equal("auto", MAIN.Source(3).ShortName)
            Assert.True(MAIN.Source(3).Loaded)
            Assert.True(F.ChCheckBox(1).Checked)
        Finally
            Reset(F)
        End Try
    End Sub

    <Fact>
    Public Sub Windows_NewAlignSideBySideSyncLocksAndCtrlW()
        Dim F As F_Graph = GRAPHiApp.Start()
        Try
            Dim F2 As F_Graph = NewWindow(F)
            ' Width 80 and height 50 are the percentages typed into the align dialog before
            ' But2Left is pressed.
            GRAPHiApp.OnDialog(Of F_WinAlign)(Sub(D)
                                                  D.NumWscale.Value = 80
                                                  D.NumHscale.Value = 50
                                                  D.But2Left.PerformClick()
                                              End Sub)
            F.ToolStripButton4.PerformClick() ' Align Windows
            Dim WA As Rectangle = Screen.FromControl(F).WorkingArea
            ' The 80 percent is shared by the two windows side by side: on a 1920-pixel-wide
            ' working area each one gets CInt(1920 * 0.4) = 768 pixels.
            Assert.Equal(CInt(WA.Width * 0.4), F.Width)
            Assert.Equal(F.Width, F2.Width) ' the partner takes the right half
            Assert.Equal(F.Left + F.Width, F2.Left)
            Assert.Equal(F.Top, F2.Top)

            ' Left Y sync turned on in one window shows as on in the other.
            F2.ToolStripBtYL.PerformClick()
            Assert.True(F.SyncYLChecked)
            ' Locking the left Y axis in F reaches the partner's left axis while sync is on.
            F.lockYL(True)
            Assert.True(F2.MyGRAPH.yLeft.Locked)
            F.lockYL(False)
            ' A second click turns the sync off in both windows again.
            F2.ToolStripBtYL.PerformClick()
            Assert.False(F.SyncYLChecked)
            ' Switching X sync on hands this window's X lock to the partner.
            F.MyGRAPH.xLocked = True
            F.ToolStripBtX.PerformClick()
            Assert.True(F.MyGRAPH.xLocked And F2.MyGRAPH.xLocked)
            F.ToolStripBtX.PerformClick()
            F.MyGRAPH.xLocked = False

            ' Ctrl+W closes only the window it is pressed in; the first one stays.
            Key(F2, Keys.Control Or Keys.W)
            GRAPHiApp.Pump()
            Assert.Single(MAIN.GFORMS)

            ' Ctrl+Q autosaves both windows first, then closes every window.
            NewWindow(F)
            ' The old autosave is deleted so the lines counted below can only come from this
            ' Ctrl+Q.
            File.Delete(MAIN.AutoSavePath)
            Key(F, Keys.Control Or Keys.Q)
            GRAPHiApp.Pump()
            Assert.Empty(MAIN.GFORMS)
            ' "! Next Window" appears twice in the file, once for each of the two windows that
            ' were open.
            Assert.Equal(2, File.ReadAllLines(MAIN.AutoSavePath).Count(Function(L) L = "! Next Window"))
        Finally
            ' The autosave lock and timer are put back for later tests in the same process.
            MAIN.AutoSaveCloseLock = False
            MAIN.TimerAutoSave.Start()
            ' Reset is needed only when the test stopped before Ctrl+Q closed every window.
            If MAIN.GFORMS.Count > 0 Then Reset(F)
        End Try
    End Sub

    <Fact>
    Public Sub Settings_ThemeAndFontSize_SidebarWithSpace()
        Dim F As F_Graph = GRAPHiApp.Start()
        Dim F2 As F_Graph = NewWindow(F)
        ' The font size is kept so the Finally block can put it back.
        Dim OldFont As Short = MAIN.Config.FontSize
        Try
            Assert.Contains("Dark", MAIN.Themes)
            GRAPHiApp.OnDialog(Of F_Settings)(Sub(D)
                                                  D.CbTheme.SelectedItem = "Dark"
                                                  D.NumFontS.Value = 11
                                                  D.OK_Button.PerformClick()
                                              End Sub)
            F.SettingsToolStripMenuItem.PerformClick()
            ' Exact ARGB values are compared, so the theme must reach both the window background
            ' and channel 1's colour.
            Assert.Equal(Color.FromArgb(30, 30, 30).ToArgb(), F.colBG.ToArgb())
            Assert.Equal(Color.FromArgb(80, 160, 255).ToArgb(), F.MyGRAPH.Channels(1).Color.ToArgb())
            ' The font was set from the first window but is checked in the second.
            Assert.Equal(11.0!, F2.MyGRAPH.drawFont.Size) ' the font goes to every window

            ' Space toggles the side menu, and toolbar button 1 toggles it back, whatever the
            ' starting state.
            Dim Shown As Boolean = F.PnMenuVisible
            Key(F, Keys.Space)
            Assert.NotEqual(Shown, F.PnMenuVisible)
            F.ToolStripButton1.PerformClick()
            Assert.Equal(Shown, F.PnMenuVisible)
        Finally
            ' The settings dialog is run again with no theme and the old font size, and the theme
            ' is then applied in F directly so later tests see the starting look.
            GRAPHiApp.OnDialog(Of F_Settings)(Sub(D)
                                                  D.CbTheme.SelectedItem = Nothing
                                                  D.NumFontS.Value = OldFont
                                                  D.OK_Button.PerformClick()
                                              End Sub)
            F.SettingsToolStripMenuItem.PerformClick()
            F.ColTheme = "" : F.SetTheme()
            Reset(F)
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsVersionChangelogAndNoNetworkUpdate()
        Dim F As F_Graph = GRAPHiApp.Start()
        ' These are filled in by the dialog handler, which runs while About is open.
        Dim Seen As String = "", Latest As String = "", Title As String = ""
        GRAPHiApp.OnDialog(Of F_Update)(Sub(D)
                                            Seen = D.RichTextBox1.Text
                                            Latest = D.Label2.Text
                                            Title = D.Text
                                            D.BtClose.PerformClick()
                                        End Sub)
        F.AboutGRAPHiToolStripMenuItem.PerformClick()
        Assert.StartsWith("Version 5.1.4", Seen)
        Assert.Contains("  Autosave every five minutes", Seen)
        ' No network is used, so the latest-version label shows this fixed text.
        Assert.Equal("N/A (Network-Update is disabled)", Latest)
        Assert.Equal("GRAPHi 5.1.4", Title)
        ' Help opens the shipped manual and functions PDF with the desktop's opener (stand-in).
        Dim Log As String = GRAPHiApp.UseStubs()
        F.UserManualToolStripMenuItem.PerformClick()
        F.FunctionSourceHelpToolStripMenuItem.PerformClick()
        ' Sorting fixes the order whatever order the clicks logged in: "HTML Manual" sorts before
        ' "Ncalc", so the manual comes first.
        Dim Opened() As String = GRAPHiApp.StubLines(Log, 2).OrderBy(Function(x) x).ToArray()
        Assert.EndsWith("/Documentation/HTML Manual/mainwindow.html", Opened(0))
        Assert.EndsWith("/Documentation/Ncalc functions.pdf", Opened(1))
        ' Removing the "xdg-open: " prefix leaves the path, and the manual must really exist
        ' there.
        Assert.True(File.Exists(Opened(0).Substring("xdg-open: ".Length)))
        ' With an empty changelog About still opens, with no versions listed.
        Dim Changelog As String = MAIN.MyPath & "config\Changelog.txt"
        ' The changelog bytes are kept so Finally can restore the file exactly.
        Dim Kept() As Byte = File.ReadAllBytes(Changelog)
        Try
            File.WriteAllText(Changelog, "")
            ' Seen is reset to Nothing, so the empty-string assert only passes if the handler ran
            ' and read an empty box.
            Seen = Nothing
            GRAPHiApp.OnDialog(Of F_Update)(Sub(D)
                                                Seen = D.RichTextBox1.Text
                                                D.BtClose.PerformClick()
                                            End Sub)
            F.AboutGRAPHiToolStripMenuItem.PerformClick()
            Assert.Equal("", Seen)
        Finally
            File.WriteAllBytes(Changelog, Kept)
        End Try
    End Sub

    <Fact>
    Public Sub Snake_StartsFromSourceDialog_EscEnds()
        Dim F As F_Graph = GRAPHiApp.Start()
        ' Without a path the source dialog first offers the file browser: cancel it, then type.
        GRAPHiApp.OnDialog(Of Form)(Sub(B)
                                        AllControls(B).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = "Cancel").PerformClick()
                                        GRAPHiApp.OnDialog(Of F_SrcDialog)(Sub(D)
                                                                               D.TBfile.Text = "i like snakes"
                                                                               D.OK_Button.PerformClick()
                                                                           End Sub)
                                    End Sub, Function(B) B.GetType().Name = "DialogForm")
        ' Shift+F1 opens the source dialog for slot A; the typed text starts the game instead of
        ' loading a file.
        Key(F, Keys.Shift Or Keys.F1) ' source dialog for A
        Assert.True(Mtest.bSkRunning)
        ' Two steps right, then a round of ten steps back onto the tail's last point: game over.
        F.TimerFileLoad.Stop()
        ' SkCrash is private and shared, so it is read through reflection with no instance.
        Dim Crashed As FieldInfo = GetType(Mtest).GetField("SkCrash", BindingFlags.NonPublic Or BindingFlags.Static)
        ' Key is the tick number before which the turn is pressed: right for ticks 1 and 2, down
        ' from 3, right from 5, up from 8, left from 10.
        Dim Turns As New Dictionary(Of Integer, Keys) From {{3, Keys.Down}, {5, Keys.Right}, {8, Keys.Up}, {10, Keys.Left}}
        For T = 1 To 12
            ' The check before every tick shows that the crash comes only at the end of the route.
            Assert.False(CBool(Crashed.GetValue(Nothing)))
            If Turns.ContainsKey(T) Then Key(F.SourceBox, Turns(T))
            Mtest.SkTick()
        Next
        Assert.True(CBool(Crashed.GetValue(Nothing)))
        ' Escape on the source box ends the game and leaves slot A without a loaded file.
        Key(F.SourceBox, Keys.Escape)
        Assert.False(Mtest.bSkRunning)
        Assert.False(MAIN.Source(1).Loaded)
    End Sub

End Class
