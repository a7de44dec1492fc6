' Implements the graph window's source handling, mouse input and context menus. Sources live in
' numbered slots 1 to 26 plus a custom source at slot 0, and each slot appears in SourceBox at the
' same index. Load, reload, remove and drop paths end in SrcUpdateAll and DrawAllAll, and DrawLock
' is held while a batch of sources changes. A right-click on PictureBox1 records the clicked area
' and position in xArea, MPx and MPy, which the CMax menu handlers later act on. ChSrcPreConf
' spreads the loaded sources over the six channels; ChPreConf applies a saved per-channel layout.
Option Strict On

Partial Public Class F_Graph
    Inherits System.Windows.Forms.Form

#Region "Panelshowhide"
    ''' <summary>
    ''' Toggles the source panel. After the collapse state changes the graph is resized and redrawn,
    ''' and focus goes back to PictureBox1 so it keeps receiving keyboard and wheel input.
    ''' </summary>
    Private Sub PanelShowHide()
        If SplitContainer1.Panel2Collapsed Then
            If Not SplitContainer1.Panel2Collapsed Then Exit Sub
            SplitContainer1.Panel2Collapsed = False
            MyGRAPH.ReSized()
            MyGRAPH.DrawAll()
            PictureBox1.Focus()
        Else
            If SplitContainer1.Panel2Collapsed Then Exit Sub
            SplitContainer1.Panel2Collapsed = True
            MyGRAPH.ReSized()
            MyGRAPH.DrawAll()
            PictureBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Sets the panel to a given state and does nothing if it is already in that state, so no
    ''' redraw is done in that case.
    ''' </summary>
    Private Sub PanelShowHide(ByVal Show As Boolean)
        If SplitContainer1.Panel2Collapsed And Show Then
            SplitContainer1.Panel2Collapsed = False
            MyGRAPH.ReSized()
            MyGRAPH.DrawAll()
            PictureBox1.Focus()
        ElseIf Not SplitContainer1.Panel2Collapsed And Not Show Then
            SplitContainer1.Panel2Collapsed = True
            MyGRAPH.ReSized()
            MyGRAPH.DrawAll()
            PictureBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Hiding the menu also hides the source panel, and SrcPanelWasOn remembers whether the panel
    ''' was open at that moment. Showing the menu again reopens the panel only if it was open
    ''' before, so the toggle is symmetric.
    ''' </summary>
    Public Sub PanelMenuShowHide()
        If PnMenuVisible Then
            SrcPanelWasOn = Not SplitContainer1.Panel2Collapsed
            PanelShowHide(False)
            PnMenuVisible = False
        Else
            PnMenuVisible = True
            If SrcPanelWasOn Then PanelShowHide(True)
        End If
        MyGRAPH.ReSized()
        MyGRAPH.DrawAll()
    End Sub
#End Region

    Private Sub F_Graph_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Skips the minimized state so its tiny size is never stored as the window size, and skips
        ' events that arrive before the form is initialized.
        If Me.WindowState = FormWindowState.Minimized Or Not Initialized Then Exit Sub
        MAIN.Config.LastHeight = Me.Height
        MAIN.Config.LastWidth = Me.Width
        MyGRAPH.ReSized()
        If MainMenuOn Then MainMenuResize()
        ' Any running Sk session is ended, since it was set up for the old window size.
        If bSkRunning Then SkExit()
        MyGRAPH.DrawAllDelayed()
        MyGRAPH.DrawAll()
    End Sub

    ''' <summary>
    ''' With the right button, a pending WinSet operation is cancelled first. In log mode the click
    ''' only advances PathID; otherwise the axis context menu is prepared for the area under the
    ''' pointer. Other buttons are passed to the graph according to the modifier key held.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If MyGRAPH.WinSet Then
                MyGRAPH.WinSet = False
                MyGRAPH.DrawAll()
            Else
                If LogOn Then
                    MyGRAPH.PathID += 1
                    TsTbPathID.Text = CStr(MyGRAPH.PathID)
                Else
                    ' xArea is kept after the menu opens because the CMax click handlers read it
                    ' to decide which axis to act on.
                    xArea = MyGRAPH.GetArea(e.X, e.Y)

                    ' Axis editing is offered for every area except the plot area itself.
                    CMaxEdit.Enabled = Not xArea = tArea.GraphArea

                    Select Case xArea
                        Case tArea.xAxis
                            CMaxSplitFit.Enabled = False
                            CMaxLock.Enabled = True
                            CMaxLock.Checked = MyGRAPH.xLocked
                        Case tArea.ylAxis
                            CMaxSplitFit.Enabled = True
                            CMaxLock.Enabled = True
                            CMaxLock.Checked = MyGRAPH.yLeft.Locked
                        Case tArea.yrAxis
                            CMaxSplitFit.Enabled = True
                            CMaxLock.Enabled = True
                            CMaxLock.Checked = MyGRAPH.yRight.Locked
                        Case tArea.GraphArea
                            CMaxSplitFit.Enabled = True
                            CMaxLock.Enabled = False
                            CMaxLock.Checked = False
                        Case Else
                            CMaxSplitFit.Enabled = False
                            CMaxLock.Enabled = False
                            CMaxLock.Checked = False
                    End Select

                    Dim HasGuides As Boolean = MyGRAPH.HasGuides

                    CMaxEditGuide.Enabled = HasGuides
                    CMaxClrAllGuides.Enabled = HasGuides

                    CMaxSngXaxis.Checked = MyGRAPH.SingleXaxis

                    ' The click position is saved for CMaxEditGuide and CMaxAddGuide, which run
                    ' after the menu has closed.
                    MPx = e.X
                    MPy = e.Y
                    CMenuAxis.Show(Cursor.Position)
                End If
            End If
        Else
            ' ModifierKeys must equal exactly Control or Shift; Ctrl+Shift, Alt or any other
            ' combination falls through to an ordinary PicClick.
            Select Case ModifierKeys
                Case Keys.Control
                    MyGRAPH.CtrlClick(e.X, e.Y, e.Button)
                Case Keys.Shift
                    MyGRAPH.ShiftClick(e.X, e.Y)
                Case Else
                    MyGRAPH.PicClick(e.X, e.Y, e.Button)
            End Select
        End If
    End Sub
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        MyGRAPH.PicUp()
    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MyGRAPH.PicMove(e.X, e.Y, e.Button)
    End Sub
    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        MyGRAPH.PicLeave()
        ' The leave is handled locally first and then passed to SyncPicLeaveSend.
        MyGRAPH.SyncPicLeaveSend()
    End Sub
    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel
        MyGRAPH.PicWheel(e.X, e.Y, e.Delta)
    End Sub
    Private Sub PictureBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter
        ' Focus is taken only when the form itself is active and Sk is not running, so hovering
        ' never pulls focus away from another window. Holding focus is what lets PictureBox1
        ' receive MouseWheel events.
        If Not PictureBox1.Focused And Not bSkRunning And MeFocused Then PictureBox1.Focus()
    End Sub
    Private Sub PictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then MyGRAPH.DblClick(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Sets the window title. Channel sources are scanned unless legend mode is on and a session is
    ''' loaded. The first active channel gives FoundSID, and any active channel with a different SID
    ''' marks MultiSrc. For example, channels 1 and 3 active on sources 2 and 5 set MultiSrc.
    ''' </summary>
    Private Sub FormTitleCheck()
        Dim Unknown As Boolean
        Dim MultiSrc As Boolean
        Dim FoundSID As Integer
        If Not LegMod Or LastSession = "" Then
            Unknown = True
            MultiSrc = False
            For i As Short = 1 To 6
                If MyGRAPH.Channels(i).Active Then
                    If Unknown Then
                        FoundSID = MyGRAPH.Channels(i).fYS.SID
                        Unknown = False
                    ElseIf MyGRAPH.Channels(i).fYS.SID <> FoundSID Then
                        MultiSrc = True
                        Exit For
                    End If
                End If
            Next
        End If
        ' With several sources on screen, legend mode is switched on to show source names instead
        ' of labels; an existing legend mode is left as it is.
        If MultiSrc And Not LegMod Then
            LegMod = True
            bLegSource = True
            bLegLabels = False
        End If
        ' Title priority: a loaded session's file name, then the bare program name when no channel
        ' is active or the sources are mixed, then the single source's short name followed by the
        ' program name.
        If LastSession <> "" Then
            Me.Text = fFILE(LastSession, True)
        ElseIf Unknown Or MultiSrc Then
            Me.Text = "GRAPHi 5.1.4"
        Else
            Me.Text = fFILE(Source(FoundSID).ShortName, True) & " - GRAPHi 5.1.4"
        End If
    End Sub

#Region " /// Sources /// ================================================================"
    ''' <summary>
    ''' Refreshes the channels that depend on slot SID after it changes. A cancelled load changes
    ''' nothing.
    ''' </summary>
    Public Sub SrcUpdate(ByVal SID As Short, ByVal Result As tSrcLoad)
        If Result = tSrcLoad.Cancelled Then Exit Sub
        Dim ChList As New List(Of Integer)
        ' For a real source, custom arrays that refer to SID reload their values. Channels that
        ' show the custom source 0 are also refreshed, because their data may come from the
        ' changed source.
        If SID > 0 Then
            For Each v As cCustomArray In CustomSrc.Arrays
                If v(SID) Then v.LoadVals()
            Next
            For i = 1 To 6
                If MyGRAPH.Channels(i).ContainsSID(0) Then ChList.Add(i)
            Next
        End If
        For i As Integer = 1 To 6
            If MyGRAPH.Channels(i).ContainsSID(SID) Then
                ' A channel that uses both source 0 and SID is refreshed only once.
                If Not ChList.Contains(i) Then ChList.Add(i)
            End If
        Next
        For Each i As Integer In ChList
            ' Only checked channels rebuild their data, but every listed channel gets its button
            ' caption refreshed.
            If ChCheckBox(i).Checked Then ChInit(CShort(i))
            ChButtons(i).Text = CStr(MyGRAPH.Channels(i).ButName)
        Next
        ' Slot 0 has no list entry to relabel here.
        If SID = 0 Then Exit Sub
        If Result = tSrcLoad.Ruined Then
            ' A failed load keeps the slot but marks its list entry with "(!)".
            SetSrcItem(SID, "(!) " & Source(SID).ShortName)
        Else
            SetSrcItem(SID, Source(SID).ShortName)
        End If
    End Sub
    ''' <summary>
    ''' Opens the load dialog for a slot; slot 0 returns False without a dialog. The dialog may load
    ''' into a different slot, so its SID replaces the requested one before the update. The return
    ''' value reflects only whether the dialog closed with OK, not the load result.
    ''' </summary>
    Private Function LoadSrc(ByVal SID As Short, Optional ByVal sFile As String = "", Optional ByVal AutoLoad As Boolean = False) As Boolean
        If SID = 0 Then Exit Function ' <-------------------- Exit !!!!!
        Dim SrcDlog As New F_SrcDialog(SID, sFile, AutoLoad)
        SrcDlog.StartPosition = FormStartPosition.CenterParent
        SrcDlog.ShowDialog()
        If SrcDlog.Result <> tSrcLoad.Cancelled Then
            SID = SrcDlog.SID
            SrcUpdateAll(SID, SrcDlog.Result)
            ChSrcPreConf(False)
            DrawAllAll()
        End If
        ' When Sk is ready it is initialised again after the dialog, as the sources and menus may
        ' have changed.
        If bSkReady Then
            MainMenuCheck()
            SkInit(Me)
        End If
        LoadSrc = SrcDlog.DialogResult = Windows.Forms.DialogResult.OK
        SrcDlog.Dispose()
    End Function
    ''' <summary>
    ''' The update is sent with Loaded so the list entry is rewritten without the "(!)" mark.
    ''' </summary>
    Private Sub RemoveSource(ByVal SID As Short)
        If SID = 0 Then Exit Sub ' <-------------------- Exit !!!!!
        Source(SID).Remove()
        SrcUpdateAll(SID, tSrcLoad.Loaded)
        DrawAllAll()
    End Sub


    ''' <summary>
    ''' Loads a list of files into consecutive slots, starting at the selected slot or slot 1 when
    ''' nothing or the custom entry is selected. After slot 26 it wraps to 1, so 3 files starting at
    ''' slot 25 go to 25, 26 and 1. DrawLock suppresses drawing while the batch loads.
    ''' </summary>
    Public Sub LoadFiles(ByVal Files() As String, ByVal AutoLoad As Boolean, ByVal PreConf As Boolean)
        Dim MaxId As Short = CShort(UBound(Files))
        Dim SrcDlog As F_SrcDialog
        Dim SrcId, CurId As Short
        SrcId = CShort(Math.Max(1, SourceBox.SelectedIndex))
        Dim LoadState As Boolean = True
        DrawLock = True
        Dim Result As tSrcLoad
        For CurId = 0 To MaxId
            SrcDlog = New F_SrcDialog(SrcId, Files(CurId), AutoLoad)
            SrcDlog.StartPosition = FormStartPosition.CenterParent
            SrcDlog.ShowDialog()
            Result = SrcDlog.Result
            ' As in LoadSrc, the slot the dialog loaded into replaces the requested one.
            SrcId = SrcDlog.SID
            SrcDlog.Dispose()
            ' The first file that is not fully loaded, whether cancelled or ruined, stops the
            ' batch. The channel preconfiguration and full redraw then happen only when every file
            ' loaded, although DrawLock is released on both paths.
            If Result <> tSrcLoad.Loaded Then
                LoadState = False
                Exit For
            Else
                SrcUpdateAll(SrcId, tSrcLoad.Loaded)
                SrcId += CShort(1)
                If SrcId > 26 Then SrcId = 1
            End If
        Next
        If LoadState Then
            DrawLock = False
            ChSrcPreConf(PreConf)
            DrawAllAll()
        Else
            DrawLock = False
        End If
    End Sub
    ''' <summary>
    ''' After the custom source dialog closes, arrays flagged as changed and not yet loaded get
    ''' their values loaded; loaded ones just have their flag cleared. Channels are refreshed only
    ''' if at least one array changed, but the graph is always redrawn.
    ''' </summary>
    Private Sub EditCustomSrc()
        CustomSrcDlog.ShowDialog()
        Dim Changed As Boolean
        For Each CArray As cCustomArray In CustomSrc.Arrays
            If CArray.Changed Then
                If Not CArray.Loaded Then
                    CArray.LoadVals()
                Else
                    CArray.Changed = False
                End If
                Changed = True
            End If
        Next
        Source(0).SetCustom()
        If Changed Then SrcUpdateAll(0, tSrcLoad.Loaded)
        DrawAllAll()
    End Sub
    ''' <summary>
    ''' Gives each unused channel a source and column from the loaded sources. ActSrcs is read
    ''' before any change, so the axes are refit only when no channel was active to begin with.
    ''' </summary>
    Private Sub ChSrcPreConf(ByVal PreConf As Boolean)
        Dim ActiveSources(0 To 26) As Short
        Dim NewSources(6) As Short
        Dim ActSrcs As Boolean = MyGRAPH.ActChs = 0
        Dim ActIds As Short = 0
        For i As Short = 1 To 26
            If Source(i).Loaded Then
                ActIds += CShort(1)
                ActiveSources(ActIds) = i
            End If
        Next
        Dim MaxIDs As Short
        ' One source spreads over all six channels as columns 1 to 6. Two sources get three
        ' channels each with columns 1 to 3. Three sources get two channels each with columns 1
        ' and 2.
        Select Case ActIds
            Case 1
                For i As Short = 1 To 6
                    NewSources(i) = ActiveSources(1)
                Next
                MaxIDs = 6
            Case 2
                NewSources(1) = ActiveSources(1)
                NewSources(2) = ActiveSources(1)
                NewSources(3) = ActiveSources(1)
                NewSources(4) = ActiveSources(2)
                NewSources(5) = ActiveSources(2)
                NewSources(6) = ActiveSources(2)
                MaxIDs = 3
            Case 3
                NewSources(1) = ActiveSources(1)
                NewSources(2) = ActiveSources(1)
                NewSources(3) = ActiveSources(2)
                NewSources(4) = ActiveSources(2)
                NewSources(5) = ActiveSources(3)
                NewSources(6) = ActiveSources(3)
                MaxIDs = 2
            ' With none or four or more sources, channel i takes the i-th loaded source and column
            ' 1. Empty places hold 0 and fall back to slot 1; for example, with four sources,
            ' channels 5 and 6 use slot 1.
            Case Else
                For i As Short = 1 To 6
                    NewSources(i) = CShort(Math.Max(ActiveSources(i), 1))
                Next
                MaxIDs = 1
        End Select
        Dim CurID As Short = 0
        ' CurID counts 1 to MaxIDs and restarts, giving the column within each source's group of
        ' channels.
        For i As Short = 1 To 6
            CurID += CShort(1)
            If CurID > MaxIDs Then CurID = 1
            If Not MyGRAPH.Channels(i).Used Then
                MyGRAPH.Channels(i).fYS.SID = NewSources(i)
                ' A source's saved layout entry CurID is applied when it has one. Otherwise the
                ' column is CurID if the source has that many columns, else 1.
                If PreConf AndAlso Source(NewSources(i)).PreConfigured Then
                    If Source(NewSources(i)).PreConfig.ChConfig.Count >= CurID Then
                        ChPreConf(NewSources(i), i, Source(NewSources(i)).PreConfig.ChConfig(CurID - 1))
                    ElseIf CurID <= Source(MyGRAPH.Channels(i).fYS.SID).Col Then
                        MyGRAPH.Channels(i).fYS.ColNr = CurID
                    Else
                        MyGRAPH.Channels(i).fYS.ColNr = 1
                    End If
                ElseIf CurID <= Source(MyGRAPH.Channels(i).fYS.SID).Col Then
                    MyGRAPH.Channels(i).fYS.ColNr = CurID
                Else
                    MyGRAPH.Channels(i).fYS.ColNr = 1
                End If
                YSupdate(i, False)
            End If
        Next
        If ActSrcs Then
            MyGRAPH.Zfit(0)
            MyGRAPH.Xfit(0)
            MyGRAPH.Yfit(0, True, False)
            MyGRAPH.Yfit(0, False, False)
        End If
        Erase NewSources, ActiveSources
    End Sub
    ''' <summary>
    ''' Applies one saved channel layout. The channel is unchecked while it changes and is checked
    ''' again if it was checked before or the layout asks for activation. Column numbers in ChConf
    ''' that exceed the source's column count are clamped to the last column.
    ''' </summary>
    Private Sub ChPreConf(ByVal SID As Int32, ByVal ChID As Int32, ByRef ChConf As cChConfig)
        Dim MaxCol As Integer = Source(SID).Col
        Dim Activate As Boolean = ChCheckBox(ChID).Checked
        ChCheckBox(ChID).Checked = False
        If ChConf.Xcol > MaxCol Then ChConf.Xcol = MaxCol
        MyGRAPH.Channels(ChID).SetXaxis(SID, CShort(ChConf.Xcol), False)

        If ChConf.Ycol > MaxCol Then ChConf.Ycol = MaxCol
        MyGRAPH.Channels(ChID).fYS.SID = SID
        MyGRAPH.Channels(ChID).fYS.ColNr = ChConf.Ycol
        MyGRAPH.Channels(ChID).StyleLines = ChConf.Lines
        MyGRAPH.Channels(ChID).StylePts = ChConf.Points
        ' A stored width of zero or less means the configured default width.
        If ChConf.LineWidth > 0 Then
            MyGRAPH.Channels(ChID).LineWidth = ChConf.LineWidth
        Else
            MyGRAPH.Channels(ChID).LineWidth = Config.DefLineW
        End If
        If ChConf.PointsWidth > 0 Then
            MyGRAPH.Channels(ChID).PtsWidth = ChConf.PointsWidth
        Else
            MyGRAPH.Channels(ChID).PtsWidth = Config.DefPtsW
        End If
        If ChConf.WidthByValCol > MaxCol Then ChConf.WidthByValCol = CShort(MaxCol)
        MyGRAPH.Channels(ChID).SetWidthByVal(SID, ChConf.WidthByValCol, False)

        If ChConf.ColByValCol > MaxCol Then ChConf.ColByValCol = CShort(MaxCol)
        MyGRAPH.Channels(ChID).SetColByVal(SID, ChConf.ColByValCol, False)
        ' A colour-by-value column above -1 needs the colour picture box to be updated.
        If ChConf.ColByValCol > -1 Then SetChPicBox()

        ' ChAxisChange is called only when the channel is on the other Y axis than the layout asks
        ' for.
        If MyGRAPH.Channels(ChID).AxisLeft <> ChConf.AxisLeft Then ChAxisChange(CShort(ChID))

        ' XY channels take segment end columns from the same source; other channels have segments
        ' turned off with slot 0 and columns -1.
        If MyGRAPH.Channels(ChID).XYmode Then
            If ChConf.XendCol > MaxCol Then ChConf.XendCol = MaxCol
            If ChConf.YendCol > MaxCol Then ChConf.YendCol = MaxCol
            MyGRAPH.Channels(ChID).SetSegMode(CShort(SID), CShort(SID), CShort(ChConf.XendCol), CShort(ChConf.YendCol), False)
        Else
            MyGRAPH.Channels(ChID).SetSegMode(0, 0, -1, -1, False)
        End If
        If Activate Or ChConf.Activate Then ChCheckBox(ChID).Checked = True
    End Sub
    ''' <summary>
    ''' Reloads every initialised slot from its file and marks the rest as removed, drawing once at
    ''' the end.
    ''' </summary>
    Public Sub SrcReload()
        DrawLock = True
        Dim SR As tSrcLoad
        For i As Short = 1 To 26
            If Source(i).Init Then
                If Source(i).Load(False) Then
                    SR = tSrcLoad.Loaded
                Else
                    SR = tSrcLoad.Ruined
                End If
                SrcUpdateAll(i, SR)
            Else
                SrcUpdateAll(i, tSrcLoad.Removed)
            End If
        Next
        DrawLock = False
        DrawAllAll()
    End Sub
    ''' <summary>
    ''' Replaces the entry at index SID so the list position keeps matching the slot number. The
    ''' prefix letter is the character at position SID+1 of the string, so slot 1 shows " A | " and
    ''' slot 3 shows " C | ".
    ''' </summary>
    Public Sub SetSrcItem(ByVal SID As Short, ByVal Txt As String)
        SourceBox.Items.RemoveAt(SID)
        SourceBox.Items.Insert(SID, " " & Mid("fABCDEFGHIJKLMNOPQRSTUVWXYZ", SID + 1, 1) & " | " & Txt)
    End Sub
#End Region


    Private Sub SourceBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SourceBox.DoubleClick
        If SourceBox.SelectedIndex = 0 Then
            EditCustomSrc()
        Else
            LoadSrc(CShort(SourceBox.SelectedIndex))
        End If
    End Sub
    ''' <summary>
    ''' Selects the item under the pointer on any button, so a right-click menu acts on that item.
    ''' Clicking below the items yields -1, which clears the selection.
    ''' </summary>
    Private Sub SourceBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SourceBox.MouseDown
        SourceBox.SelectedIndex = SourceBox.IndexFromPoint(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' The timer is shared with Sk; while Sk runs, ticks go to it and a pending drop waits.
    ''' Otherwise the timer stops so the drop is handled once.
    ''' </summary>
    Private Sub TimerFileLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFileLoad.Tick
        If bSkRunning Then
            SkTick()
        Else
            TimerFileLoad.Stop()
            ' Several files always go through LoadFiles, even session files. A single file with
            ' the session extension (any case) opens as a session; any other single file opens in
            ' the load dialog.
            If UBound(DropFiles) > 0 Then
                SelectFreeSource()
                LoadFiles(DropFiles, DropAutoLoad, False)
            ElseIf UCase(fEXT(DropFiles(0))) = "GRAPHI" Then
                Dim gSession As New cSession
                gSession.LoadFromFile(Me, DropFiles(0), False)
            Else
                SelectFreeSource()
                LoadSrc(CShort(Math.Max(1, SourceBox.SelectedIndex)), DropFiles(0), DropAutoLoad)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores up to 26 dropped paths, indices 0 to 25, matching the slot count. Holding Ctrl at the
    ''' drop turns auto-load off. Loading waits for the 100 ms timer, so the modal dialogs open
    ''' after the drop event has returned.
    ''' </summary>
    Private Sub F_Graph_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim MaxID As Short = CShort(Math.Min(25, UBound(CType(e.Data.GetData(DataFormats.FileDrop), Array))))
        ReDim DropFiles(MaxID)
        For i As Short = 0 To MaxID
            DropFiles(i) = CType(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(i).ToString
        Next
        DropAutoLoad = ModifierKeys <> Keys.Control
        TimerFileLoad.Interval = 100
        TimerFileLoad.Start()
    End Sub
    Private Sub F_Graph_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
        Me.Focus()
    End Sub

    ''' <summary>
    ''' xArea comes from the right-click that opened the menu. The plot area refits X and both Y
    ''' axes, while each axis area refits only its own axis.
    ''' </summary>
    Private Sub FitAxisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMaxFit.Click
        Select Case xArea
            Case tArea.GraphArea
                MyGRAPH.Xfit(0)
                MyGRAPH.Yfit(0, True, False)
                MyGRAPH.Yfit(0, False, False)
            Case tArea.xAxis
                MyGRAPH.Xfit(0)
            Case tArea.ylAxis
                MyGRAPH.Yfit(0, True, False)
            Case tArea.yrAxis
                MyGRAPH.Yfit(0, False, False)
            Case tArea.zLeg
                MyGRAPH.Zfit(0)
        End Select
        MyGRAPH.DrawAll()
    End Sub
    ''' <summary>
    ''' Same as the fit above with the third Yfit argument set to True; on the X axis it only
    ''' redraws.
    ''' </summary>
    Private Sub CMaxSplitFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMaxSplitFit.Click
        Select Case xArea
            Case tArea.GraphArea
                MyGRAPH.Yfit(0, True, True)
                MyGRAPH.Yfit(0, False, True)
            Case tArea.ylAxis
                MyGRAPH.Yfit(0, True, True)
            Case tArea.yrAxis
                MyGRAPH.Yfit(0, False, True)
        End Select
        MyGRAPH.DrawAll()
    End Sub
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMaxEdit.Click
        MyGRAPH.EditAxis(xArea)
    End Sub
    Private Sub CMaxLock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMaxLock.Click
        Dim LockStatus As Boolean = CMaxLock.Checked
        Select Case xArea
            Case tArea.xAxis
                lockX(LockStatus)
            Case tArea.ylAxis
                lockYL(LockStatus)
            Case tArea.yrAxis
                lockYR(LockStatus)
        End Select
    End Sub
    ''' <summary>
    ''' Once single X axis mode is on and both Y axes hold channels, the right Y axis is refit and
    ''' the graph redrawn; otherwise no redraw happens.
    ''' </summary>
    Private Sub SingleXAxisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMaxSngXaxis.Click
        MyGRAPH.SingleXaxis = CMaxSngXaxis.Checked
        If MyGRAPH.SingleXaxis AndAlso (MyGRAPH.yLeft.Count > 0 And MyGRAPH.yRight.Count > 0) Then
            MyGRAPH.Yfit(0, False, False)
            MyGRAPH.DrawAll()
        End If
    End Sub
    Private Sub CMaxEditGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMaxEditGuide.Click
        MyGRAPH.EditGuide(MPx, MPy)
        MyGRAPH.DrawAll()
    End Sub
    ''' <summary>
    ''' Adding a guide is done by replaying a middle click at the saved right-click position.
    ''' </summary>
    Private Sub CMaxAddGuide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMaxAddGuide.Click
        MyGRAPH.PicClick(MPx, MPy, Windows.Forms.MouseButtons.Middle)
    End Sub
    Private Sub ClearAllGuidesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMaxClrAllGuides.Click
        MyGRAPH.ClearAllGuides()
        MyGRAPH.DrawAll()
    End Sub

    Private Sub CopyToClipboardCTRLCToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToClipboardCTRLCToolStripMenuItem1.Click
        GraphToClipboard()
    End Sub
    Private Sub SaveToCTRLSToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToCTRLSToolStripMenuItem.Click
        GraphToFile()
    End Sub

    Private Sub ToAllChannelsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMsrcToAll.Click
        ' Every channel gets the selected source, including the custom source at index 0. Column
        ' numbers are left unchanged; checked channels reload their data from it.
        Dim SrcID As Integer = SourceBox.SelectedIndex
        For i As Integer = 1 To 6
            MyGRAPH.Channels(i).fYS.SID = SrcID
            YSupdate(CShort(i), False)
        Next
        DrawAllAll()
    End Sub
    Private Sub CMsrcEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMsrcEdit.Click
        If SourceBox.SelectedIndex = 0 Then
            EditCustomSrc()
        Else
            LoadSrc(CShort(SourceBox.SelectedIndex))
        End If
    End Sub
    Private Sub RemoveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveToolStripMenuItem.Click
        RemoveSource(CShort(SourceBox.SelectedIndex))
    End Sub
    Private Sub ReloadToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReloadToolStripMenuItem.Click
        Dim CurSrcID As Integer = SourceBox.SelectedIndex
        ' The custom source at index 0 and uninitialised slots are ignored.
        If CurSrcID <> 0 AndAlso Source(CurSrcID).Init Then
            Dim LoadSuccess As tSrcLoad
            If Source(CurSrcID).Load(False) Then
                LoadSuccess = tSrcLoad.Loaded
            Else
                LoadSuccess = tSrcLoad.Ruined
            End If
            SrcUpdateAll(CShort(CurSrcID), LoadSuccess)
            DrawAllAll()
            If LoadSuccess = tSrcLoad.Loaded Then
                GraphMessage(Source(CurSrcID).ShortName & " reloaded.")
            Else
                GraphMessage("Failed to load " & Source(CurSrcID).ShortName & "!")
            End If
        End If
    End Sub
    ''' <summary>
    ''' An empty, blank or cancelled input keeps the old name. The new name is pushed to every open
    ''' graph form, since all forms list the same sources.
    ''' </summary>
    Private Sub CMsrcRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMsrcRename.Click
        Dim CSrc As Integer = SourceBox.SelectedIndex
        If CSrc = 0 Then Exit Sub
        Dim Newname As String = InputBox("Rename Source", , Source(CSrc).ShortName)
        If Trim(Newname) <> "" Then
            Source(CSrc).ShortName = Newname
            For Each GFORM As F_Graph In GFORMS.Values
                GFORM.SetSrcItem(CShort(CSrc), Source(CSrc).ShortName)
                GFORM.MyGRAPH.DrawAll()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Passes the quoted source path to excel; any failure to start it is ignored.
    ''' </summary>
    Private Sub OpenWithExcelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenWithExcelToolStripMenuItem.Click
        Dim PSInfo As New ProcessStartInfo
        Dim CurSRC As Integer = SourceBox.SelectedIndex
        PSInfo.FileName = "excel"
        PSInfo.Arguments = """" & Source(CurSRC).Path & """"
        Try
            Process.Start(PSInfo)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub ShowInFolderToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowInFolderToolStripMenuItem.Click
        Dim CurSRC As Integer = SourceBox.SelectedIndex
        Try
            ' The /select switch opens the folder with the file selected.
            Process.Start("explorer", "/select,""" & Source(CurSRC).Path & """")
        Catch ex As Exception
            MsgBox("Error opening explorer!")
        End Try
    End Sub

    ''' <summary>
    ''' PictureBox1's background image holds the drawn graph, and that is what gets copied.
    ''' </summary>
    Private Sub GraphToClipboard()
        Clipboard.SetImage(PictureBox1.BackgroundImage)
        GraphMessage("Graph copied to clipboard.")
    End Sub
    ''' <summary>
    ''' The format comes from the chosen file's extension. Only png, gif, jpg and bmp are written,
    ''' matched case-insensitively; any other extension saves nothing and shows an error.
    ''' </summary>
    Private Sub GraphToFile()
        Dim ImgOk As Boolean = True
        If SaveImageBrowser.SaveDialog("", False, "") Then
            Dim GrImg As Image = PictureBox1.BackgroundImage
            Select Case UCase(fEXT(SaveImageBrowser.Files(0)))
                Case "PNG"
                    GrImg.Save(SaveImageBrowser.Files(0), System.Drawing.Imaging.ImageFormat.Png)
                Case "GIF"
                    GrImg.Save(SaveImageBrowser.Files(0), System.Drawing.Imaging.ImageFormat.Gif)
                Case "JPG"
                    GrImg.Save(SaveImageBrowser.Files(0), System.Drawing.Imaging.ImageFormat.Jpeg)
                Case "BMP"
                    GrImg.Save(SaveImageBrowser.Files(0), System.Drawing.Imaging.ImageFormat.Bmp)
                Case Else
                    ImgOk = False
                    MsgBox("Unknown Image Format '" & fEXT(SaveImageBrowser.Files(0)) & "'!", MsgBoxStyle.Critical)
            End Select
            If ImgOk Then GraphMessage("Graph saved to file.")
        End If
    End Sub

    ''' <summary>
    ''' Compares the screen cursor position with the form's outer rectangle from Location, Width and
    ''' Height. Points on the right or bottom edge count as inside.
    ''' </summary>
    Public Function CursInPic() As Boolean
        Dim FormX As Int32 = Me.Location.X
        Dim FormY As Int32 = Me.Location.Y
        Dim MouseX As Int32 = MousePosition.X
        Dim MouseY As Int32 = MousePosition.Y
        If MouseX >= FormX And MouseY >= FormY Then
            If MouseX <= FormX + Me.Width And MouseY <= FormY + Me.Height Then
                Return True
            End If
        End If
        Return False
    End Function

End Class
