Imports System.Reflection
Imports GRAPHi

''' <summary>
''' Data sources end to end: the source dialog, text and Excel files, several files, drops, the
''' command line, the source menu and the start screen's recent files.
''' </summary>
Public Class SourceTests

    ''' <summary>
    ''' Folder in the system temp directory for the text files and sessions these tests create.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "GRAPHiSourceTests")
    ''' <summary>
    ''' xUnit builds a new instance for every test, so the constructor below runs before each one.
    ''' </summary>
    Private ReadOnly F As F_Graph

    ' Every test starts with all slots free and decimals following the system.
    Public Sub New()
        F = GRAPHiApp.Start()
        ' Each slot is removed and every window is told through SrcUpdateAll, so the source box
        ' labels are empty too.
        For i As Short = 1 To 26
            MAIN.Source(i).Remove()
            MAIN.SrcUpdateAll(i, tSrcLoad.Removed)
        Next
        MAIN.Config.DefDec = -1
    End Sub

    ' A small text file in the test folder.
    Private Shared Function MakeFile(ByVal Name As String, ParamArray Lines() As String) As String
        Directory.CreateDirectory(Dir)
        Dim P As String = Path.Combine(Dir, Name)
        File.WriteAllLines(P, Lines)
        Return P
    End Function

    Private Shared Sub Raise(ByVal C As Control, ByVal Name As String, ByVal E As EventArgs)
        ' The overload is chosen by E's runtime type, for example MouseEventArgs for OnMouseUp,
        ' and the protected method is called on the control's own type.
        C.GetType.GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {E.GetType}, Nothing).Invoke(C, {E})
    End Sub

    ' Answers the next open-file dialog (cFileBrowser's OpenFileDialog) with the given files.
    Private Shared Sub PickFiles(ParamArray Files() As String)
        ' Reaches the file browser's private OpenDlg and then the private fileNameComboBox and
        ' openSaveButton fields of FileDialog, which these tests rely on being present.
        GRAPHiApp.OnDialog(Of Form)(Sub(D)
                                        Dim Dlg As FileDialog = GetType(cFileBrowser).GetField("OpenDlg", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(MAIN.FileBrowser)
                                        Dim Fld = Function(N As String) GetType(FileDialog).GetField(N, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dlg)
                                        ' Each name is quoted and the names are joined by spaces,
                                        ' for example "a.csv" "b.csv", so several files are picked
                                        ' at once.
                                        CType(Fld("fileNameComboBox"), ComboBox).Text = String.Join(" ", Files.Select(Function(x) """" & x & """"))
                                        CType(Fld("openSaveButton"), Button).PerformClick()
                                    End Sub, Function(D) D.GetType.Name = "DialogForm")
    End Sub

    ' Runs Action on the source dialog once it is idle and auto config has filled the columns.
    Private Shared Sub OnSrcDialog(ByVal Action As Action(Of F_SrcDialog), Optional ByVal Ready As Func(Of F_SrcDialog, Boolean) = Nothing)
        ' The handler waits until the OK button reads "Load" and TBcol is filled, plus the
        ' caller's own Ready check if one is given.
        GRAPHiApp.OnDialog(Of F_SrcDialog)(Action, Function(D) D.OK_Button.Text = "Load" AndAlso D.TBcol.Text <> "" AndAlso (Ready Is Nothing OrElse Ready(D)))
    End Sub

    Private Function Item(ByVal SID As Integer) As String
        ' Index SID is the slot number, so Item(1) is the " A | name" row.
        Return F.SourceBox.Items(SID).ToString
    End Function

    <Fact>
    Public Sub AddFile_LoadsCsvWithHeaderAndUnits_AndPlotsAColumn()
        Dim P As String = MakeFile("hdr.csv", "Time,Volt,Curr", "[s],[V],[A]", "0,1.5,0.1", "1,2.5,0.2", "2,3.5,0.3")
        ' The answer is set up first, so it is ready when Add File shows the browser.
        PickFiles(P)
        F.TsButAddFile.PerformClick()
        Assert.Equal(" A | hdr.csv", Item(1))
        Assert.Equal("Volt", MAIN.Source(1).GetHeader(2))
        Assert.Equal("[V]", MAIN.Source(1).GetUnit(2))
        Assert.Equal(New Single?() {1.5, 2.5, 3.5}, MAIN.Source(1).GetCol(2))
        Assert.Equal(P, MAIN.FileBrowser.FileHistory(0))
        ' Channel 2 was given column 2; ticking it plots the data instead of the start screen.
        Assert.Equal("[A]Volt", F.ChButtons(2).Text)
        F.ChCheckBox(2).Checked = True
        Assert.True(F.MyGRAPH.Channels(2).Active)
        ' Once a channel is active the start screen image is hidden.
        Assert.False(F.PictureBox2.Visible)
        F.ChCheckBox(2).Checked = False
    End Sub

    <Fact>
    Public Sub ShiftF2_DialogFindsSemicolonAndCommaDecimals_PreviewMenuSetsLastLine()
        Dim P As String = MakeFile("semi.txt", "Zeit;Druck", "0;1,25", "1;2,5", "2;3,75")
        MAIN.Config.DefDec = 0
        Dim Sepp As Integer = -1
        Dim Prev As String = ""
        PickFiles(P)
        OnSrcDialog(Sub(D)
                        ' Separator index 1 is what the several-files test also stores as Sepp for
                        ' its semicolon file.
                        Sepp = D.ComboBSepp.SelectedIndex
                        Prev = D.RtbPrev.Text
                        ' Right-click on preview line 3, then "Last Line".
                        Dim Pt As Point = D.RtbPrev.GetPositionFromCharIndex(D.RtbPrev.GetFirstCharIndexFromLine(2))
                        Raise(D.RtbPrev, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, Pt.X + 3, Pt.Y + 3, 0))
                        D.LastLineToolStripMenuItem.PerformClick()
                        ' The context menu is closed by hand before OK is pressed.
                        D.CmenPrev.Close()
                        D.OK_Button.PerformClick()
                    End Sub)
        ' Shift+F2 opens the source dialog for slot B.
        Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F2 Or Keys.Shift))
        Assert.Equal(1, Sepp)
        ' Each preview line starts with a two-digit number and " | ".
        Assert.StartsWith("01 | Zeit;Druck", Prev)
        Assert.Equal(" B | semi.txt", Item(2))
        Assert.False(MAIN.Source(2).ReadToEnd)
        Assert.Equal(New Single?() {1.25, 2.5}, MAIN.Source(2).GetCol(2))
    End Sub

    <Fact>
    Public Sub ExcelFiles_SheetListAutoConfigAndLoad()
        ' The same expectations must hold for both the .xlsx and the .xls workbook.
        For Each Name As String In {"test.xlsx", "test.xls"}
            Dim Sheets As New List(Of String)
            Dim Cfg As String = "", Prev As String = ""
            ' Two sheets with data: auto-load waits for the user's choice of sheet.
            OnSrcDialog(Sub(D)
                            Sheets.AddRange(D.CbSheets.Items.Cast(Of String))
                            D.CbSheets.SelectedItem = "Offset"
                            OnSrcDialog(Sub(D2)
                                            ' Order: header row, units row, first row, last row,
                                            ' column count.
                                            Cfg = String.Join(",", D2.TBrowHead.Text, D2.TBrowUnits.Text, D2.TBrowFirst.Text, D2.TBrowLast.Text, D2.TBcol.Text)
                                            D2.ButPrev.PerformClick()
                                            Prev = D2.RtbPrev.Text
                                            D2.OK_Button.PerformClick()
                                        End Sub, Function(D2) D2.TBrowHead.Text = "3")
                        End Sub)
            PickFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", Name))
            F.TsButAddFile.PerformClick()
            Assert.Equal({"Data", "Offset"}, Sheets)
            ' The table starts at C3: header 3, units 4, data 5 to 8, columns A to D.
            Assert.Equal("3,4,5,8,4", Cfg)
            ' Pressing Preview on a workbook shows this fixed text instead of data.
            Assert.Equal("No Preview available for EXCEL files!", Prev)
            Assert.Equal(" A | " & Name & " (Offset)", Item(1))
            Assert.Equal("[N]", MAIN.Source(1).GetUnit(4))
            Assert.Equal(New Single?() {10.5, 20, 0, 40.25}, MAIN.Source(1).GetCol(4))
            ' Slot A is freed for the next workbook format.
            MAIN.Source(1).Remove()
        Next
        ' A text file named .xlsx is no workbook: the dialog stays open and says that it failed.
        Dim Stat As String = ""
        ' This handler waits for the status to end in "failed!" rather than for a filled column
        ' box.
        GRAPHiApp.OnDialog(Of F_SrcDialog)(Sub(D)
                                               Stat = D.StatusLabel.Text
                                               D.Cancel_Button.PerformClick()
                                           End Sub, Function(D) D.OK_Button.Text = "Load" AndAlso D.StatusLabel.Text.EndsWith("failed!"))
        PickFiles(MakeFile("fake.xlsx", "x,y", "1,2"))
        F.TsButAddFile.PerformClick()
        Assert.Equal("Auto Config failed!", Stat)
        ' The refused file leaves slot A unconfigured.
        Assert.False(MAIN.Source(1).Init)
    End Sub

    <Fact>
    Public Sub AddSeveralFiles_LoadsEachSeparatorIntoConsecutiveSlots()
        MAIN.Config.DefDec = 1
        ' One file per separator: tab, space and semicolon.
        Dim Files() As String = {MakeFile("tab.txt", "a" & vbTab & "b", "1" & vbTab & "2.5", "2" & vbTab & "3.5"),
                                 MakeFile("space.dat", "1 10.5", "2 20.5", "3 30.5"),
                                 MakeFile("semi.csv", "a;b", "1;4.5", "2;5.5")}
        PickFiles(Files)
        F.TsButAddFile.PerformClick()
        Assert.Equal({" A | tab.txt", " B | space.dat", " C | semi.csv"}, {Item(1), Item(2), Item(3)})
        Assert.Equal({2S, 3S, 1S}, {MAIN.Source(1).Sepp, MAIN.Source(2).Sepp, MAIN.Source(3).Sepp})
        Assert.Equal(New Single?() {2.5, 3.5}, MAIN.Source(1).GetCol(2))
        Assert.Equal(New Single?() {10.5, 20.5, 30.5}, MAIN.Source(2).GetCol(2))
        ' The space file has no header line, so column 1 gets the generated name Col_1.
        Assert.Equal("Col_1", MAIN.Source(2).GetHeader(1))
        Assert.Equal(New Single?() {4.5, 5.5}, MAIN.Source(3).GetCol(2))
    End Sub

    <Fact>
    Public Sub DropFiles_LoadsThem_AndADroppedSessionOpens()
        ' Raises OnDragDrop with a file-drop payload, then pumps messages twenty times so the work
        ' queued by the drop can run.
        Dim Drop = Sub(Files() As String)
                       Raise(F, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, Files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                       For i = 1 To 20
                           GRAPHiApp.Pump()
                       Next
                   End Sub
        Drop({MakeFile("d1.csv", "x,y", "1,2", "2,3"), MakeFile("d2.csv", "x,y", "1,5", "2,6")})
        Assert.Equal({" A | d1.csv", " B | d2.csv"}, {Item(1), Item(2)})
        Dim Ses As String = Path.Combine(Dir, "drop.GRAPHi")
        ' The session is saved while both sources are loaded.
        Assert.True(New cSession().SaveInFile(Ses, False))
        ' Slot B is emptied so only the dropped session can bring it back.
        MAIN.Source(2).Remove()
        Drop({Ses})
        Assert.True(MAIN.Source(2).Loaded)
        Assert.Equal(New Single?() {5, 6}, MAIN.Source(2).GetCol(2))
    End Sub

    <Fact>
    Public Sub CommandLine_LoadsExistingFilesWithoutWaiting()
        MakeFile("cl.csv", "x,y", "1,7", "2,8")
        ' The command line uses relative names, so the current directory is set to the folder
        ' holding cl.csv.
        Environment.CurrentDirectory = Dir
        ' The My.Application object is reached through reflection so its command line can be
        ' replaced with these three arguments.
        Dim App As Object = GetType(F_Graph).Assembly.GetType("GRAPHi.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        App.GetType.GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(App, New ObjectModel.ReadOnlyCollection(Of String)({"cl.csv", "-LOAD", "missing.csv"}))
        ' Clearing this flag makes the command line run again for the next window.
        MAIN.CmLnArDone = False
        ' A new window runs the command line once, as the first window does at start.
        F.ToolStripButton5.PerformClick()
        Dim F2 As F_Graph = MAIN.GFORMS(MAIN.FormID)
        Assert.Equal(" A | cl.csv", F.SourceBox.Items(1).ToString)
        ' Slot B stays empty because missing.csv does not exist.
        Assert.Equal(" B | ", F.SourceBox.Items(2).ToString)
        Assert.Equal(New Single?() {7, 8}, MAIN.Source(1).GetCol(2))
        F2.Close()
        GRAPHiApp.Pump()
    End Sub

    <Fact>
    Public Sub SourceMenu_ReloadRenameShowRemove()
        Dim P As String = MakeFile("m.csv", "x,y", "1,1", "2,2")
        PickFiles(P)
        F.TsButAddFile.PerformClick()
        ' Index 1 selects slot A, which the source menu actions work on.
        F.SourceBox.SelectedIndex = 1
        ' The file grows to three rows, so Reload must pick up the new values.
        File.WriteAllLines(P, {"x,y", "1,10", "2,20", "3,30"})
        F.ReloadToolStripMenuItem.PerformClick()
        Assert.Equal(New Single?() {10, 20, 30}, MAIN.Source(1).GetCol(2))
        ' Rename relabels every window.
        F.ToolStripButton5.PerformClick()
        Dim F2 As F_Graph = MAIN.GFORMS(MAIN.FormID)
        ' The rename dialog is found by its text box; setting DialogResult to OK closes it with
        ' the new name.
        GRAPHiApp.OnDialog(Of Form)(Sub(D)
                                        D.Controls.OfType(Of TextBox).First().Text = "Run 1"
                                        D.DialogResult = DialogResult.OK
                                    End Sub, Function(D) D.Controls.OfType(Of TextBox).Any())
        F.SourceBox.SelectedIndex = 1
        F.CMsrcRename.PerformClick()
        Assert.Equal(" A | Run 1", Item(1))
        Assert.Equal(" A | Run 1", F2.SourceBox.Items(1).ToString)
        F2.Close()
        F.SourceBox.SelectedIndex = 1
        ' Show in Folder and Open with Excel start the explorer and excel stand-ins.
        Dim Log As String = GRAPHiApp.UseStubs()
        F.ShowInFolderToolStripMenuItem.PerformClick()
        ' The explorer is started with "/select," followed by the file path.
        Assert.Equal("explorer: /select," & P, GRAPHiApp.StubLines(Log, 1).Single())
        F.OpenWithExcelToolStripMenuItem.PerformClick()
        ' The log now holds two lines, and the last one is the Excel start.
        Assert.Equal("excel: """ & P & """", GRAPHiApp.StubLines(Log, 2).Last())
        ' A file gone since loading shows as failed after Reload All Files.
        File.Delete(P)
        F.TsBtReload.PerformClick()
        ' "(!)" marks a source whose file is gone after Reload All Files.
        Assert.Equal(" A | (!) Run 1", Item(1))
        ' The status message is held in the private MsgTmrMsg field of cGraph.
        Assert.Equal("Files reloaded.", GetType(cGraph).GetField("MsgTmrMsg", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F.MyGRAPH))
        F.SourceBox.SelectedIndex = 1
        F.RemoveToolStripMenuItem.PerformClick()
        Assert.Equal(" A | ", Item(1))
        Assert.False(MAIN.Source(1).Init)
    End Sub

    <Fact>
    Public Sub RecentSourceFile_ClickReloadsIt()
        Dim P As String = MakeFile("recent.csv", "x,y", "1,3", "2,4")
        ' UpdateHistory puts the file at the top of the recent source files.
        MAIN.FileBrowser.UpdateHistory(P)
        ' First entry of "Recent Source Files" (right half of the start screen).
        Raise(F.PictureBox2, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, F.PictureBox2.Width * 3 \ 4, 85, 0))
        Assert.Equal(" A | recent.csv", Item(1))
        Assert.Equal(New Single?() {3, 4}, MAIN.Source(1).GetCol(2))
    End Sub

    <Fact>
    Public Sub BadSettingsAreRefused_AndTheSourceShowsFailed()
        Dim P As String = MakeFile("bad.csv", "x,y", "1,1", "2,2", "3,3")
        PickFiles(P)
        F.TsButAddFile.PerformClick()
        ' Each case changes the loaded settings, then Load; the dialog stays open with a status.
        ' Path, columns, first line, last line ("" = read to EOF).
        Dim Cases()() As String = {({"", "2", "2", ""}), ({P & ".missing", "2", "2", ""}), ({P, "0", "2", ""}),
                                   ({P, "2", "4", "3"})}
        Dim Status As New List(Of String)
        ' RunCase is declared first so the lambda can call itself.
        Dim RunCase As Action(Of Integer) = Nothing
        ' Round i records the error left by round i - 1, fills in case i and sets up round i + 1
        ' before pressing OK, since the dialog stays open; the round after the last case cancels,
        ' so four cases give four statuses.
        RunCase = Sub(i)
                      OnSrcDialog(Sub(D)
                                      If i > 0 Then Status.Add(D.StatusLabel.Text)
                                      If i = Cases.Length Then D.Cancel_Button.PerformClick() : Return
                                      D.TBfile.Text = Cases(i)(0)
                                      D.TBcol.Text = Cases(i)(1)
                                      D.TBrowFirst.Text = Cases(i)(2)
                                      D.ChboxReadToEnd.Checked = Cases(i)(3) = ""
                                      D.TBrowLast.Text = Cases(i)(3)
                                      D.StatusLabel.Text = ""
                                      RunCase(i + 1)
                                      D.OK_Button.PerformClick()
                                  End Sub, Function(D) i = 0 OrElse D.StatusLabel.Text.StartsWith("Error"))
                  End Sub
        RunCase(0)
        ' Edit reopens the source dialog that the rounds above work through.
        F.SourceBox.SelectedIndex = 1
        F.CMsrcEdit.PerformClick()
        Assert.Equal(Enumerable.Repeat("Error loading file! Check Config and Filepath.", 4), Status)
        Assert.Equal(" A | (!) bad.csv", Item(1))

        ' Lines 2 to 4 loaded, then the file loses a field and a line: Reload gives gaps for what is
        ' missing, with the fixed last line and read to the end alike.
        OnSrcDialog(Sub(D)
                        D.TBfile.Text = P : D.TBcol.Text = "2" : D.TBrowFirst.Text = "2"
                        D.ChboxReadToEnd.Checked = False : D.TBrowLast.Text = "4"
                        D.OK_Button.PerformClick()
                    End Sub)
        F.SourceBox.SelectedIndex = 1
        F.CMsrcEdit.PerformClick()
        File.WriteAllLines(P, {"x,y", "1", "2,2"})
        F.SourceBox.SelectedIndex = 1
        F.ReloadToolStripMenuItem.PerformClick()
        ' Rows 2, 3 and 4 give a gap for the missing field, 2, and a gap for the missing line.
        Assert.Equal(New Single?() {Nothing, 2, Nothing}, MAIN.Source(1).GetCol(2))
        MAIN.Source(1).ReadToEnd = True
        F.SourceBox.SelectedIndex = 1
        F.ReloadToolStripMenuItem.PerformClick()
        ' Read to the end stops at the file's last line, 3, so only two values remain.
        Assert.Equal(New Single?() {Nothing, 2}, MAIN.Source(1).GetCol(2))
    End Sub

End Class
