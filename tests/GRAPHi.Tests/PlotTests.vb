Imports System.Reflection
Imports GRAPHi

''' <summary>
''' Plotting in the main window: channels, channel dialog, navigation, axis dialog, cursor
''' information, path log, guides and export, each driven the way the user does it.
''' </summary>
Public Class PlotTests

    ''' <summary>
    ''' The main window and its graph, both taken in the constructor that xUnit runs before each
    ''' test.
    ''' </summary>
    Private F As F_Graph
    Private G As cGraph

    ' Source A: t = 0..20, a = 2t, b = 100 - t, c = t² (c empty in row 0), n = 1.
    Public Sub New()
        ' Everything below puts the window into one known state whatever earlier tests left: slot
        ' A reloaded, channels 1 to 6 off and on the left axis, path log off, no guides and no
        ' axis locks.
        F = GRAPHiApp.Start()
        G = F.MyGRAPH
        Dim P As String = Path.Combine(Path.GetTempPath(), "plot_a.csv")
        Dim L As New List(Of String) From {"t,a,b,c,n"}
        For i = 0 To 20
            ' Over 21 rows a reaches 2 * 20 = 40, b falls from 100 to 80, and c runs from 1 to 400
            ' once the blank first cell is left out.
            L.Add(i & "," & (2 * i) & "," & (100 - i) & "," & If(i = 0, "", CStr(i * i)) & ",1")
        Next
        File.WriteAllLines(P, L)
        ' Index 1 of SourceBox is slot A, whose SID is 1; index 2 is slot B.
        F.SourceBox.SelectedIndex = 1
        F.RemoveToolStripMenuItem.PerformClick() ' a fresh slot A, whatever was there
        F.LoadFiles({P}, True, False)
        For i = 1 To 6
            F.ChCheckBox(i).Checked = False
            ' ChAxisChange is called only for a channel not on the left, so channels that earlier
            ' tests moved to the right come back.
            If Not G.Channels(i).AxisLeft Then F.ChAxisChange(i)
        Next
        ' TsBtLog toggles the log, so it is clicked only while the log is on.
        If F.LogOn Then F.TsBtLog.PerformClick()
        G.ClearAllGuides()
        G.xLocked = False : G.yLeft.Locked = False : G.yRight.Locked = False
    End Sub

    Private Sub Raise(ByVal C As Object, ByVal Name As String, ByVal e As EventArgs)
        Dim M As MethodInfo = Nothing
        Dim T As Type = C.GetType
        ' The loop climbs base types until a non-public instance method of that name turns up,
        ' asking first for the overload that fits the argument's type and then for the name alone;
        ' a name found nowhere leaves T as Nothing and the next GetMethod throws a
        ' NullReferenceException.
        While M Is Nothing
            M = T.GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing)
            If M Is Nothing Then M = T.GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance)
            T = T.BaseType
        End While
        ' GRAPHiApp.Pump follows each raised event, so the tests read results only after it.
        M.Invoke(C, {e})
        GRAPHiApp.Pump()
    End Sub

    ' A mouse event on the plot at fractions of the plot area (0,0 = top left of the plot).
    Private Sub Mouse(ByVal Name As String, ByVal B As MouseButtons, ByVal fx As Single, ByVal fy As Single, Optional ByVal Clicks As Integer = 1, Optional ByVal Delta As Integer = 0)
        ' Fractions map linearly to pixels, x between xMIN and xMAX and y between 10 and yMAX;
        ' with xMIN = 60 and xMAX = 560, fx = 0.25 gives 60 + 0.25 * 500 = 185. Values below 0 or
        ' above 1 land in the axis margins, which the axis tests rely on.
        Dim x As Integer = CInt(G.xMIN + fx * (G.xMAX - G.xMIN))
        Dim y As Integer = CInt(10 + fy * (G.yMAX - 10))
        Raise(F.PictureBox1, Name, New MouseEventArgs(B, Clicks, x, y, Delta))
    End Sub

    ' Holds Shift/Ctrl as Control.ModifierKeys sees them (Mono keeps the key state in its X11 keyboard).
    Private Sub Hold(ByVal K As Keys)
        ' Three private fields are read in turn: the static driver of XplatUI, its Keyboard and
        ' that keyboard's key_state_table.
        Dim Drv As Object = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetField("driver", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim Kb As Object = Drv.GetType.GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance).GetValue(Drv)
        Dim St As Byte() = Kb.GetType.GetField("key_state_table", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Kb)
        ' Indices &H10 and &H11 are the values of Keys.ShiftKey and Keys.ControlKey; &H80 marks a
        ' key as down and 0 as up, so Hold(Keys.None) releases both.
        St(&H10) = If((K And Keys.Shift) = Keys.Shift, &H80, 0)
        St(&H11) = If((K And Keys.Control) = Keys.Control, &H80, 0)
    End Sub

    ' Picks fields in the X/Y field picker (column numbers of source A) and presses OK.
    Private Sub PickXY(ByVal X As Integer, ByVal Y As Integer)
        ' The handler is set up before the click that opens the picker; index 1 in both source
        ' lists is slot A, and item N of each field list is column N, so t is 1, a 2, b 3 and c 4.
        GRAPHiApp.OnDialog(Of F_FieldPickerDual)(Sub(D)
                                                     D.lbSrcX.SelectedIndex = 1 : D.lbSrcY.SelectedIndex = 1
                                                     D.lvFieldX.Items(X).Selected = True
                                                     D.lvFieldY.Items(Y).Selected = True
                                                     D.OK_Button.PerformClick()
                                                 End Sub)
    End Sub

    Private Sub Pick(ByVal Col As Integer)
        ' Works like PickXY, for the picker with one field list.
        GRAPHiApp.OnDialog(Of F_FieldPicker)(Sub(D)
                                                 D.lbSrc.SelectedIndex = 1
                                                 D.lvField.Items(Col).Selected = True
                                                 D.OK_Button.PerformClick()
                                             End Sub)
    End Sub

    ' Channel ID plots column Y over column X through its channel button.
    Private Sub Plot(ByVal ID As Integer, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Left As Boolean = True)
        ' The axis button switches sides, so for Left = False it is pressed before the channel is
        ' plotted.
        If Not Left Then AxBut(ID).PerformClick()
        PickXY(X, Y)
        ' The channel button opens the picker answered above and also ticks the channel's box.
        F.ChButtons(ID).PerformClick()
    End Sub

    Private Function AxBut(ByVal ID As Integer) As Button
        ' Channel ID's axis button is named "ButAxCh" & ID & "U"; its text reads "R" while the
        ' channel is on the right.
        Return F.Controls.Find("ButAxCh" & ID & "U", True)(0)
    End Function

    Private Sub Key(ByVal K As Keys)
        ' Keys go through the form's own OnKeyDown: a digit opens that channel's dialog, and Shift
        ' with a digit switches the channel on or off.
        Raise(F, "OnKeyDown", New KeyEventArgs(K))
    End Sub

    <Fact>
    Public Sub Channels_PickFieldsSwitchSidesAndToAll()
        Plot(1, 1, 2)
        Assert.True(F.ChCheckBox(1).Checked)
        Assert.True(G.Channels(1).Active)
        Assert.Equal(2, G.Channels(1).fYS.ColNr)
        Assert.Equal(1, G.Channels(1).fXS.ColNr)
        ' The button names source, Y field and X field: slot A, a over t.
        Assert.Equal("[A]a(t)", F.ChButtons(1).Text.Trim())

        Key(Keys.Shift Or Keys.D2) ' Shift+2 switches channel 2 on
        Assert.True(G.Channels(2).Active)
        AxBut(2).PerformClick()
        Assert.Equal("R", AxBut(2).Text)
        ' Each axis counts the active channels on it.
        Assert.Equal(1, G.yLeft.Count)
        Assert.Equal(1, G.yRight.Count)
        Key(Keys.Shift Or Keys.D2)
        Assert.False(G.Channels(2).Active)
        Assert.Equal(0, G.yRight.Count)

        ' "To All Channels" on source B sets every channel's Y source, and the active channel
        ' draws B's data (a = 100..500) until A is chosen again.
        Dim PB As String = Path.Combine(Path.GetTempPath(), "plot_b.csv")
        File.WriteAllLines(PB, {"t,a", "1,100", "2,300", "3,500"})
        ' Slot B is selected first so that the file loads there and gets SID 2.
        F.SourceBox.SelectedIndex = 2
        F.LoadFiles({PB}, True, False)
        F.SourceBox.SelectedIndex = 2 ' the loaded item is put back in the list unselected
        F.CMsrcToAll.PerformClick()
        Assert.All(Enumerable.Range(1, 6), Sub(i) Assert.Equal(2, G.Channels(i).fYS.SID))
        ' Channel 1 now draws B, whose a peaks at 500; going back to A brings the top down to 40.
        Assert.Equal(500, G.Channels(1).yVmax)
        F.SourceBox.SelectedIndex = 1
        F.CMsrcToAll.PerformClick()
        Assert.Equal(40, G.Channels(1).yVmax)

        ' The colour strip: a click at channel 2's height opens the colour dialog for it.
        GRAPHiApp.OnDialog(Of Form)(Sub(D)
                                        ' The colour dialog is told apart by its host's type name
                                        ' DialogForm; its ColorDialog is the first field typed as
                                        ' a CommonDialog, whose private panel is set and whose
                                        ' private OK button is pressed.
                                        Dim Dlg As Object = D.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).First(Function(fi) GetType(CommonDialog).IsAssignableFrom(fi.FieldType)).GetValue(D)
                                        Dim Fld = Function(N As String) GetType(ColorDialog).GetField(N, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dlg)
                                        CType(Fld("selectedColorPanel"), Panel).BackColor = Color.Magenta
                                        CType(Fld("okButton"), Button).PerformClick()
                                    End Sub, Function(D) D.GetType.Name = "DialogForm")
        ' The strip is split into six bands over its height less 14; for Height 134 a band is 20
        ' pixels and y = (20 + 2) * 1.6 = 35.2, rounded to 35, between one and two band heights.
        Raise(F.PicBoxChCol, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, CInt(((F.PicBoxChCol.Height - 14) / 6 + 2) * 1.6), 0))
        Assert.Equal(Color.Magenta.ToArgb, G.Channels(2).Color.ToArgb)
        ' Channel 2 is set back to red for the tests that follow.
        F.SetChCol(2, Color.Red)
    End Sub

    <Fact>
    Public Sub CtrlTick_AppliesLastChannelAndStopsWhenItCannot()
        ' With the last channel a start leaves (none switched on yet), Ctrl+tick draws like a plain tick.
        MAIN.LastChXaxis = GRAPHiApp.StartLastCh(0) : MAIN.LastChZaxis = GRAPHiApp.StartLastCh(1)
        ' The stored last channel lives in shared MAIN fields, so they get the values a start
        ' gives before Ctrl+tick reads them.
        MAIN.LastChStyleLines = GRAPHiApp.StartLastCh(2) : MAIN.LastChStylePts = GRAPHiApp.StartLastCh(3) : MAIN.LastChLeft = GRAPHiApp.StartLastCh(4)
        Hold(Keys.Control)
        ' Try/Finally releases Ctrl even when a check fails, so no later test runs with it held.
        Try
            F.ChCheckBox(2).Checked = True
        Finally
            Hold(Keys.None)
        End Try
        ' Lines on, points off, fixed colour and the left axis: the same as a plain tick.
        Assert.Equal({True, True, False, False}, {G.Channels(2).Active, G.Channels(2).StyleLines, G.Channels(2).StylePts, G.Channels(2).ColByVal})
        Assert.True(G.Channels(2).AxisLeft)
        F.ChCheckBox(2).Checked = False
        ' Channel 1 plots c over t with points turned on in its dialog, and closing that dialog
        ' makes it the last channel.
        Plot(1, 1, 3)
        GRAPHiApp.OnDialog(Of F_ChConfig)(Sub(D)
                                              D.ChPoints.Checked = True
                                              D.Close()
                                          End Sub)
        Key(Keys.D1) ' closing the dialog stores the last channel
        Hold(Keys.Control)
        Try
            F.ChCheckBox(3).Checked = True
            Assert.True(G.Channels(3).Active)
            ' Ctrl+tick copies the last channel: the X column t and the point style.
            Assert.Equal(1, G.Channels(3).fXS.ColNr)
            Assert.True(G.Channels(3).StylePts)
            ' On a source that is not loaded the channel cannot start: the box ends unchecked.
            G.Channels(4).fYS.SID = 5
            ' SID 5 names a slot with no file, so the channel cannot start and its box is cleared
            ' again.
            F.ChCheckBox(4).Checked = True
            Assert.False(F.ChCheckBox(4).Checked)
        Finally
            Hold(Keys.None)
            ' The SID is put back so channel 4 works in later tests.
            G.Channels(4).fYS.SID = 1
        End Try
    End Sub

    <Fact>
    Public Sub ChannelDialog_StylesColourByValueDelaunayAndFits()
        Plot(1, 1, 2)
        GRAPHiApp.OnDialog(Of F_ChConfig)(Sub(D)
                                              D.ChPoints.Checked = True
                                              D.NumLineWidth.Value = 3
                                              ' The channel moves to the right axis; this is
                                              ' checked after the dialog closes.
                                              D.ButLeftRight.PerformClick()
                                              ' Spoiling the right minimum first shows that Fit Y
                                              ' really sets the range.
                                              G.yRight.yScaleMIN(True) = 500
                                              ' The asserted -0.8 and 44 are 0 - 0.02 * 40 and 40
                                              ' + 0.1 * 40, a's range widened by 2 % below and 10
                                              ' % above.
                                              D.ButFitY.PerformClick()
                                              ' Pick is set up first; clicking the colour-by-value
                                              ' option opens the single field picker, which takes
                                              ' column c.
                                              Pick(4) ' colour by value on c
                                              Raise(D.RbColByVal, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
                                              D.ChDelaunay.Checked = True
                                              ' A spoiled minimum again shows that the fit acts. c
                                              ' spans 399, and 5 % of that is 19.95, so the fit
                                              ' gives 1 - 19.95 = -18.95 and 400 + 19.95 = 419.95.
                                              G.zScaleMIN = 50
                                              D.ButFitZ.PerformClick()
                                              Pick(3) ' width by value on b
                                              ' This option's picker is opened through OnClick,
                                              ' while the colour option above used OnMouseClick.
                                              Raise(D.RbWidthByVal, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
                                              D.ChSegMode.Checked = True
                                              PickXY(1, 3)
                                              ' BtXYE opens the X/Y picker; its Y choice, column
                                              ' b, becomes the channel's fYE.
                                              D.BtXYE.PerformClick()
                                              D.Close()
                                          End Sub)
        ' Key 1 opens channel 1's dialog, and the handler above runs inside it.
        Key(Keys.D1)
        Dim C As cChannel = G.Channels(1)
        Assert.True(C.StyleLines AndAlso C.DrawFrame)
        Assert.Equal(3.0!, C.LineWidth)
        Assert.False(C.AxisLeft)
        Assert.Equal(-0.8!, G.yRight.yScaleMIN, 1) ' Fit Y: a = 0..40 plus its margins
        Assert.Equal(44.0!, G.yRight.yScaleMAX, 1)
        Assert.Equal("R", AxBut(1).Text)
        Assert.True(C.ColByVal AndAlso C.DelaunayEnabled)
        Assert.Equal(4, C.fColor.ColNr)
        ' c runs 1..400 plus 5 % (row 0 is empty and must not widen the range to 0).
        Assert.Equal(-18.95!, G.zScaleMIN, 1)
        Assert.Equal(419.95!, G.zScaleMAX, 1)
        Assert.True(C.WidthByVal)
        Assert.True(C.SegMode)
        Assert.Equal(3, C.fYE.ColNr)
        GRAPHiApp.OnDialog(Of F_ChConfig)(Sub(D)
                                              ' The second pass turns segment mode and both
                                              ' by-value options off again.
                                              D.ChSegMode.Checked = False
                                              D.RbWidthFix.Checked = True
                                              D.RbColFix.Checked = True
                                              D.Close()
                                          End Sub)
        Mouse("OnMouseDoubleClick", MouseButtons.Left, 0.5, 0.5) ' near the trace: opens the same dialog
        ' All three being off shows that the double-click opened the dialog and its changes were
        ' applied.
        Assert.False(C.SegMode OrElse C.WidthByVal OrElse C.ColByVal)

    End Sub

    <Fact>
    Public Sub Navigation_ZoomBoxEscPanWheelAndFits()
        Plot(1, 1, 2)
        ' Channel 2 draws b on the right axis, so the two Y axes fit to different ranges.
        Plot(2, 1, 3, False)
        ' The fitted X range is kept to compare later zooms and fits against.
        Dim x0 As Single = G.xScaleMIN, x1 As Single = G.xScaleMAX
        ' Esc drops a pending box.
        Mouse("OnMouseClick", MouseButtons.Left, 0.25, 0.25)
        ' The first click only sets a corner; WinSet stays true until a second click or Esc.
        Assert.True(G.WinSet)
        Key(Keys.Escape)
        Assert.False(G.WinSet)
        ' Two clicks zoom to the box.
        Mouse("OnMouseClick", MouseButtons.Left, 0.25, 0.25)
        Mouse("OnMouseClick", MouseButtons.Left, 0.75, 0.75)
        ' The corners sit at a quarter and three quarters of the plot; the 0.2 to 0.3 and 0.7 to
        ' 0.8 bands leave room for rounding and for any gap between pixel area and scale.
        Assert.InRange(G.xScaleMIN, x0 + (x1 - x0) * 0.2, x0 + (x1 - x0) * 0.3)
        Assert.InRange(G.xScaleMAX, x0 + (x1 - x0) * 0.7, x0 + (x1 - x0) * 0.8)
        ' Ctrl+click fits again.
        Hold(Keys.Control)
        ' With Ctrl down the click fits instead of starting a box, and the exact x0 and x1 come
        ' back.
        Mouse("OnMouseClick", MouseButtons.Left, 0.5, 0.5)
        Hold(Keys.None)
        Assert.Equal(x0, G.xScaleMIN)
        Assert.Equal(x1, G.xScaleMAX)
        ' A drag to the right moves the range to the left.
        Mouse("OnMouseMove", MouseButtons.Left, 0.5, 0.5)
        ' Moves with the left button held make a drag, and the release at 0.6 ends it.
        Mouse("OnMouseMove", MouseButtons.Left, 0.6, 0.5)
        Mouse("OnMouseUp", MouseButtons.Left, 0.6, 0.5)
        Assert.True(G.xScaleMIN < x0 AndAlso G.xScaleMAX < x1)
        ' The wheel zooms in.
        Mouse("OnMouseWheel", MouseButtons.None, 0.5, 0.5, 0, 120)
        ' Clicks 0 and Delta 120 make one wheel notch forward, and the span must shrink.
        Assert.True(G.xScaleMAX - G.xScaleMIN < x1 - x0)
        ' Shift+click: left data in the upper half (its axis reaches down by a whole span).
        Hold(Keys.Shift)
        Mouse("OnMouseClick", MouseButtons.Left, 0.5, 0.5)
        Hold(Keys.None)
        ' a spans 0 to 40, so reaching down by a whole span gives -40; b spans 80 to 100 and, in
        ' the lower half, its axis reaches up to about 120, with 115 leaving slack.
        Assert.True(G.yLeft.yScaleMIN <= -40)
        Assert.True(G.yRight.yScaleMAX >= 115)
    End Sub

    ' Right-click at the area, then the menu item.
    Private Sub AxisMenu(ByVal fx As Single, ByVal fy As Single, ByVal Item As ToolStripMenuItem)
        ' The menu is closed rather than clicked through, and the item then works on the area that
        ' the right-click chose.
        Mouse("OnMouseClick", MouseButtons.Right, fx, fy)
        F.CMenuAxis.Close()
        Item.PerformClick()
        GRAPHiApp.Pump()
    End Sub

    <Fact>
    Public Sub AxisMenu_FitSplitFitLockAndSingleX()
        Plot(1, 1, 2)
        Plot(2, 1, 3, False)
        Dim x0 As Single = G.xScaleMIN, x1 As Single = G.xScaleMAX
        ' The wheel zooms first, so the fit has something to restore.
        Mouse("OnMouseWheel", MouseButtons.None, 0.5, 0.5, 0, 120)
        AxisMenu(0.5, 1.05, F.CMaxFit) ' below the plot: X axis
        Assert.Equal(x0, G.xScaleMIN)
        Assert.Equal(x1, G.xScaleMAX)
        AxisMenu(-0.05, 0.5, F.CMaxSplitFit) ' left of the plot: left Y axis
        Assert.True(G.yLeft.yScaleMIN <= -40)
        AxisMenu(0.5, 1.05, F.CMaxLock)
        Assert.True(G.xLocked)
        ' While X is locked, the wheel below the plot leaves xScaleMIN at x0.
        Mouse("OnMouseWheel", MouseButtons.None, 0.5, 1.05, 0, 120)
        Assert.Equal(x0, G.xScaleMIN)
        ' The same item unlocks; CMaxSngXaxis likewise toggles on each use.
        AxisMenu(0.5, 1.05, F.CMaxLock)
        Assert.False(G.xLocked)
        AxisMenu(0.5, 0.5, F.CMaxSngXaxis)
        Assert.True(G.SingleXaxis)
        AxisMenu(0.5, 0.5, F.CMaxSngXaxis)
        Assert.False(G.SingleXaxis)
    End Sub

    <Fact>
    Public Sub AxisDialog_RangeGridCaptionAndXLabels()
        Plot(1, 1, 2)
        ' The title shows which axis the double-click at -0.05 chose.
        GRAPHiApp.OnDialog(Of F_AxisOpt)(Sub(D)
                                             Assert.Equal("Left Y Axis", D.Text)
                                             D.TBmin.Text = "-5" : D.TBmax.Text = "55"
                                             ' Auto interval and auto unit are turned off so that
                                             ' the typed interval and unit count.
                                             D.CBautoInt.Checked = False : D.TBint.Text = "5"
                                             D.CBlines.Checked = True
                                             D.CbAutoUnit.Checked = False : D.TbUnit.Text = "mm"
                                             D.OK_Button.PerformClick()
                                         End Sub)
        Mouse("OnMouseDoubleClick", MouseButtons.Left, -0.05, 0.5) ' the left axis
        Assert.Equal(-5.0!, G.yLeft.yScaleMIN)
        Assert.Equal(55.0!, G.yLeft.yScaleMAX)
        Assert.Equal(5.0!, G.yLeft.Interval)
        Assert.True(G.yLeft.Grid)
        Assert.Equal("mm", G.yLeft.Unit)
        ' An empty or non-numeric value keeps the dialog open and the axis as it was.
        Dim Refused As Boolean
        ' Refused stays false if the click throws, since Catch skips the assignment; Cancel then
        ' closes the dialog either way, so the test goes on.
        GRAPHiApp.OnDialog(Of F_AxisOpt)(Sub(D)
                                             D.TBmin.Text = "" : D.TBmax.Text = "x"
                                             Try
                                                 D.OK_Button.PerformClick()
                                                 Refused = D.Visible
                                             Catch
                                             End Try
                                             D.Cancel_Button.PerformClick()
                                         End Sub)
        Mouse("OnMouseDoubleClick", MouseButtons.Left, -0.05, 0.5)
        Assert.True(Refused)
        Assert.Equal(-5.0!, G.yLeft.yScaleMIN)

        ' Edit Axis... on the X axis: labels from column b, locked, a unit of its own.
        GRAPHiApp.OnDialog(Of F_AxisOpt)(Sub(D)
                                             Assert.Equal("X Axis", D.Text)
                                             ' Pick is set up first; the label-by-column option
                                             ' opens the field picker, which takes b.
                                             Pick(3)
                                             D.RbLbByCol.PerformClick()
                                             D.CbLocked.Checked = True
                                             D.CbAutoUnit.Checked = False : D.TbUnit.Text = "s"
                                             D.OK_Button.PerformClick()
                                         End Sub)
        AxisMenu(0.5, 1.05, F.CMaxEdit)
        Assert.True(G.XlabelByCol)
        Assert.Equal(3, G.XlabelField.ColNr)
        Assert.True(G.xLocked)
        ' With auto unit off, plotting another channel does not overwrite "s".
        Plot(2, 1, 3) ' a new channel keeps the typed unit
        Assert.Equal("s", G.xUnit)
        ' These settings go back to their defaults so later tests start from automatic axes.
        G.XlabelByCol = False : G.xLocked = False : G.xAutoUnit = True : G.yLeft.Grid = False : G.yLeft.AutoInt = True : G.yLeft.AutoUnit = True

        ' A double-click in the empty right margin (no right axis) opens no dialog.
        Dim Opened As Boolean
        GRAPHiApp.OnDialog(Of F_AxisOpt)(Sub(D)
                                             Opened = True
                                             D.Cancel_Button.PerformClick()
                                         End Sub)
        Mouse("OnMouseDoubleClick", MouseButtons.Left, 1.02, 0.5)
        ' A further Pump runs before Opened is read.
        GRAPHiApp.Pump()
        Assert.False(Opened)
    End Sub

    <Fact>
    Public Sub CursorInformation_DrawsOverThePlot()
        Plot(1, 1, 2)
        ' New Bitmap copies the image, so the later redraw cannot change Before.
        Dim Before As Bitmap = New Bitmap(F.PictureBox1.BackgroundImage)
        ' Coordinates, picked values and guide lines are all switched on for the cursor.
        F.bMPIcoords = True : F.bMPIpickVal = True : F.bMPIguidelines = True
        Mouse("OnMouseMove", MouseButtons.None, 0.5, 0.5)
        Dim After As Bitmap = New Bitmap(F.PictureBox1.BackgroundImage)
        Dim Diff As Integer = 0
        ' Every second pixel in each direction is compared, a quarter of them in all, and more
        ' than 50 must differ.
        For x = 0 To Before.Width - 1 Step 2
            For y = 0 To Before.Height - 1 Step 2
                If Before.GetPixel(x, y) <> After.GetPixel(x, y) Then Diff += 1
            Next
        Next
        Assert.True(Diff > 50)
    End Sub

    <Fact>
    Public Sub PathLog_AddRemoveNewPathEditCopyClear()
        Plot(1, 1, 2)
        F.TsBtLog.PerformClick()
        Assert.True(F.LogOn)
        ' With the log on, points at 0.2 and 0.5 go to path 1 and the one at 0.8 to path 2, making
        ' three rows; the last row's text is its path number.
        Mouse("OnMouseClick", MouseButtons.Middle, 0.2, 0.5)
        Mouse("OnMouseClick", MouseButtons.Middle, 0.4, 0.5)
        Hold(Keys.Control)
        Mouse("OnMouseClick", MouseButtons.Middle, 0.4, 0.5) ' removes the last point
        Hold(Keys.None)
        Mouse("OnMouseClick", MouseButtons.Middle, 0.5, 0.5)
        Mouse("OnMouseClick", MouseButtons.Right, 0.5, 0.5) ' new path
        Mouse("OnMouseClick", MouseButtons.Middle, 0.8, 0.5)
        Assert.Equal(3, F.LvLog.Items.Count)
        Assert.Equal("2", F.LvLog.Items(2).Text)

        F.LvLog.Items(0).Selected = True
        ' Enter on the selected row opens the edit dialog answered here, and the X typed there
        ' reaches both the row and its cLogEntry.
        GRAPHiApp.OnDialog(Of F_LogEdit)(Sub(D)
                                             D.TbX.Text = "7"
                                             D.OK_Button.PerformClick()
                                         End Sub)
        Raise(F.LvLog, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("7", F.LvLog.Items(0).SubItems(1).Text)
        Assert.Equal(7.0!, CType(F.LvLog.Items(0).Tag, cLogEntry).Xval)

        For Each I As ListViewItem In F.LvLog.Items : I.Selected = True : Next
        Raise(F.LvLog, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.C))
        ' Splitting on CR and LF and dropping empties accepts either line ending; a header and
        ' three rows give four lines separated by semicolons.
        Dim Lines() As String = Clipboard.GetText().Split({vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("path;x;yl;yr", Lines(0))
        Assert.Equal(4, Lines.Length)
        Assert.StartsWith("1;7;", Lines(1))

        F.LvLog.SelectedItems.Clear()
        F.LvLog.Items(1).Selected = True
        ' Delete removes only the selected row.
        Raise(F.LvLog, "OnKeyDown", New KeyEventArgs(Keys.Delete))
        Assert.Equal(2, F.LvLog.Items.Count)
        F.LvLog.SelectedItems.Clear()
        ' AnswerMessageBox gathers the text of each message box that follows; the one asking to
        ' clear everything is answered so that the list empties.
        Dim Msg As List(Of String) = GRAPHiApp.AnswerMessageBox()
        F.TsBtClear.PerformClick()
        Assert.Equal("Delete all points?", Msg.Single())
        Assert.Equal(0, F.LvLog.Items.Count)
        ' The log is turned off again.
        F.TsBtLog.PerformClick()
    End Sub

    <Fact>
    Public Sub Guides_AddEditDeleteAll()
        Plot(1, 1, 2)
        GRAPHiApp.OnDialog(Of F_Guide)(Sub(D)
                                           D.TbText.Text = "peak"
                                           D.OK_Button.PerformClick()
                                       End Sub)
        ' With the log off, a middle click adds a guide through the dialog, and the text typed
        ' there becomes the guide's.
        Mouse("OnMouseClick", MouseButtons.Middle, 0.5, 0.5)
        Assert.Equal("peak", G.Guides.Single().Text)
        GRAPHiApp.OnDialog(Of F_Guide)(Sub(D) D.Delete_Button.PerformClick())
        ' The guide was placed at x 0.5, so this double-click hits its vertical line and opens the
        ' dialog, whose Delete removes it.
        Mouse("OnMouseDoubleClick", MouseButtons.Left, 0.5, 0.3) ' on the vertical guide line
        Assert.Empty(G.Guides)
        GRAPHiApp.OnDialog(Of F_Guide)(Sub(D) D.OK_Button.PerformClick())
        ' The axis menu adds a guide at the right-clicked spot and can also clear every guide.
        AxisMenu(0.3, 0.3, F.CMaxAddGuide)
        Assert.Single(G.Guides)
        AxisMenu(0.3, 0.3, F.CMaxClrAllGuides)
        Assert.Empty(G.Guides)
    End Sub

    <Fact>
    Public Sub ColourBar_DragAndWheel()
        Plot(1, 1, 2)
        GRAPHiApp.OnDialog(Of F_ChConfig)(Sub(D)
                                              Pick(4)
                                              Raise(D.RbColByVal, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
                                              D.Close()
                                          End Sub)
        Key(Keys.D1)
        Dim z0 As Single = G.zScaleMIN, z1 As Single = G.zScaleMAX
        ' The pixel column xWidth - 50 is turned into a plot fraction so that Mouse maps it back
        ' there; with xMIN 60, xMAX 560 and xWidth 640, (590 - 60) / 500 = 1.06 and 60 + 1.06 *
        ' 500 = 590.
        Dim Bar As Single = (G.xWidth - 50 - G.xMIN) / (G.xMAX - G.xMIN)
        ' Dragging down a tenth of the height shifts the colour range up while keeping its span.
        Mouse("OnMouseMove", MouseButtons.Left, Bar, 0.5)
        Mouse("OnMouseMove", MouseButtons.Left, Bar, 0.6)
        Mouse("OnMouseUp", MouseButtons.Left, Bar, 0.6)
        Assert.True(G.zScaleMIN > z0)
        Assert.Equal(z1 - z0, G.zScaleMAX - G.zScaleMIN, 1)
        ' The wheel over the bar narrows the colour range.
        Mouse("OnMouseWheel", MouseButtons.None, Bar, 0.5, 0, 120)
        Assert.True(G.zScaleMAX - G.zScaleMIN < z1 - z0)
        GRAPHiApp.OnDialog(Of F_ChConfig)(Sub(D)
                                              ' Channel 1 goes back to a fixed colour.
                                              D.RbColFix.Checked = True
                                              D.Close()
                                          End Sub)
        Key(Keys.D1)
    End Sub

    <Fact>
    Public Sub Export_CopyAndSaveAsPngOrRefuseOtherTypes()
        Plot(1, 1, 2)
        F.CopyToClipboardCTRLCToolStripMenuItem1.PerformClick()
        Assert.True(Clipboard.ContainsImage())

        Dim P As String = Path.Combine(Path.GetTempPath(), "plot_graph.png")
        ' Deleting first means only this save can create the file.
        File.Delete(P)
        ' The file dialog handler is set up before the save item opens it.
        SaveAs(P)
        F.SaveToCTRLSToolStripMenuItem.PerformClick()
        Using Img As Image = Image.FromFile(P)
            Assert.Equal(Imaging.ImageFormat.Png, Img.RawFormat)
            ' The saved image has the plot's pixel width.
            Assert.Equal(F.PictureBox1.Width, Img.Width)
        End Using

        P = Path.ChangeExtension(P, "tif")
        SaveAs(P)
        Dim Msg As List(Of String) = GRAPHiApp.AnswerMessageBox()
        F.SaveToCTRLSToolStripMenuItem.PerformClick()
        ' A tif name is refused with this message and nothing is written.
        Assert.Equal("Unknown Image Format 'tif'!", Msg.Single())
        Assert.False(File.Exists(P))
    End Sub

    ' Answers the next file dialog (Mono's own) with a file name.
    Private Sub SaveAs(ByVal P As String)
        ' The file dialog is found like the colour dialog; its FileDialog's private file name box
        ' gets the path and its private open/save button is pressed.
        GRAPHiApp.OnDialog(Of Form)(Sub(D)
                                        Dim Dlg As Object = D.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).First(Function(fi) GetType(CommonDialog).IsAssignableFrom(fi.FieldType)).GetValue(D)
                                        Dim Fld = Function(N As String) GetType(FileDialog).GetField(N, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dlg)
                                        CType(Fld("fileNameComboBox"), ComboBox).Text = P
                                        CType(Fld("openSaveButton"), Button).PerformClick()
                                    End Sub, Function(D) D.GetType.Name = "DialogForm")
    End Sub

End Class
