''' <summary>
''' Edits the settings of one graph channel: the constructor looks up the channel by ID in the
''' graph, and Init, run on Load, copies its fields, styles, widths, colour and axis side into the
''' controls while MeInit is False, so the change handlers ignore those updates made in code. After
''' that, each handler writes the new value to the channel and redraws through MyGraph.DrawAll.
''' Field choices go through the shared MAIN.Fieldpicker and MAIN.FieldpickerDual dialogs, which are
''' seeded with the channel's current source and column before being shown. rowSIDset then passes
''' the chosen source ID to the field slots that still have no column. On closing, the last-used
''' channel settings are stored in MAIN and the main form's channel button gets the new name.
''' </summary>
Public Class F_ChConfig

    'Commons
    Dim MyGraph As cGraph
    Dim MyForm As F_Graph
    Dim MyChannel As cChannel
    ''' <summary>
    ''' MyID indexes MyGraph.Channels and also the main form's ChCheckBox and ChButtons, so all
    ''' three must use the same numbering.
    ''' </summary>
    Dim MyID As Short

    'Arbeitsvariablen
    Dim MeInit As Boolean
    ''' <summary>
    ''' Local copy of the channel's axis side, flipped by ButLeftRight; the channel is only told
    ''' through MyForm.ChAxisChange.
    ''' </summary>
    Dim MeLeft As Boolean
    ''' <summary>
    ''' Set once the user has picked start fields or a colour column; on closing it decides whether
    ''' an inactive channel gets switched on.
    ''' </summary>
    Dim ChActivate As Boolean

    Public Sub New(ByRef Graph As cGraph, ID As Short)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyID = ID
        MeInit = False
        MyGraph = Graph
        MyForm = Graph.GF
        ' Looked up once here; Init and every handler read and write the channel through MyChannel
        ' from then on.
        MyChannel = MyGraph.Channels(MyID)
    End Sub

    Private Sub F_ChConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Init()
    End Sub

    ''' <summary>
    ''' Public, so it can be run again to refresh the controls; each run also resets ChActivate.
    ''' </summary>
    Public Sub Init()

        ChActivate = False
        MeInit = False

        'Title
        Me.Text = "Channel " & MyID

        BtXYS.Text = MyChannel.ButName

        ' A colour column name is shown only when colour by value is on and its ColNr is not past
        ' the source's Col; for example, with Col = 5, a stored ColNr of 7 shows "-".
        If MyChannel.ColByVal = False OrElse MyChannel.fColor.ColNr > MAIN.Source(MyChannel.fColor.SID).Col Then
            LbColByValColName.Text = "-"
        Else
            LbColByValColName.Text = MyChannel.fColor.Name
        End If

        If MyChannel.SegMode Then
            ChSegMode.Checked = True
            ' SegmentsVisible(True) clears ChPoints, but the StylePts assignment below restores
            ' it; ChPoints_CheckedChanged still updates ChFrame.Enabled here, because it does that
            ' before its MeInit test.
            SegmentsVisible(True)
        Else
            ChSegMode.Checked = False
            SegmentsVisible(False)
        End If

        ' The end button takes ButNameXYE only when the XE source's Col plus one reaches XendCol,
        ' for example Col 4 and XendCol 5 (4 + 1 >= 5); otherwise it keeps its current text.
        If MAIN.Source(MyChannel.fXE.SID).Col + 1 >= MyChannel.XendCol Then BtXYE.Text = MyChannel.ButNameXYE

        ChPoints.Checked = MyChannel.StylePts
        ChLines.Checked = MyChannel.StyleLines
        ChFrame.Checked = MyChannel.DrawFrame
        NumLineWidth.Value = MyChannel.LineWidth
        NumPtsWidth.Value = MyChannel.PtsWidth

        ' Checking RbWidthFix here leaves the channel unchanged, since its handler returns while
        ' MeInit is False.
        If MyChannel.WidthByVal = False OrElse MyChannel.fWidth.ColNr > MAIN.Source(MyChannel.fWidth.SID).Col Then
            RbWidthFix.Checked = True
            LbWiByValColName.Text = "-"
        Else
            RbWidthByVal.Checked = True
            LbWiByValColName.Text = MyChannel.fWidth.Name
        End If

        PicBoxColor.BackColor = MyChannel.Color
        If MyChannel.ColByVal Then
            ' Checking RbColByVal in code does not open the field picker, because that handler
            ' listens to MouseClick only.
            RbColByVal.Checked = True
        Else
            RbColFix.Checked = True
        End If

        ButFitX.Enabled = MyChannel.Active
        ButFitY.Enabled = MyChannel.Active
        ' Z fitting is only offered while the colour comes from a column.
        ButFitZ.Enabled = MyChannel.ColByVal

        MeLeft = MyChannel.AxisLeft
        If MeLeft Then
            ButLeftRight.Text = "LEFT"
        Else
            ButLeftRight.Text = "RIGHT"
        End If

        ChDelaunay.Checked = MyChannel.DelaunayEnabled

        MeInit = True
    End Sub

    Private Sub F_ChConfig_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An inactive channel gets its main-form check box ticked only if a field was picked since
        ' Init; an active channel always saves its settings as the last used ones.
        If MyChannel.Active = False Then
            If ChActivate Then
                MyForm.ChCheckBox(MyID).Checked = True
                LastChSave()
            End If
        Else
            LastChSave()
        End If

        ' The button text is refreshed in every case, because field picks may have changed
        ' ButName.
        MyForm.ChButtons(MyID).Text = MyChannel.ButName

    End Sub

    ''' <summary>
    ''' Names the field slot that a picker has just set, so rowSIDset leaves that slot alone.
    ''' </summary>
    Private Enum tButSender
        XYS
        XYE
        WidthByVal
        ColByVal
    End Enum

    Private Sub ButLeftRight_Click(sender As System.Object, e As System.EventArgs) Handles ButLeftRight.Click
        If MeLeft Then
            MeLeft = False
            ButLeftRight.Text = "RIGHT"
        Else
            MeLeft = True
            ButLeftRight.Text = "LEFT"
        End If
        ' MeLeft and the label are flipped here, but AxisLeft itself is left for
        ' MyForm.ChAxisChange to change.
        MyForm.ChAxisChange(MyID)
    End Sub

    Private Sub BtXYS_Click(sender As System.Object, e As System.EventArgs) Handles BtXYS.Click

        ' Seed the shared dual picker with the current start fields, so it opens on them.
        MAIN.FieldpickerDual.PickedFieldX.SID = MyChannel.fXS.SID
        MAIN.FieldpickerDual.PickedFieldX.ColNr = MyChannel.fXS.ColNr
        MAIN.FieldpickerDual.PickedFieldY.SID = MyChannel.fYS.SID
        MAIN.FieldpickerDual.PickedFieldY.ColNr = MyChannel.fYS.ColNr

        If MAIN.FieldpickerDual.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Marks the pick for FormClosing; the Y start field is set from its source and column,
            ' X through SetXaxis, and then the main form and the button label show the new fields.
            ChActivate = True
            MyChannel.fYS.SetBySrc(MAIN.FieldpickerDual.PickedFieldY.SID, MAIN.FieldpickerDual.PickedFieldY.ColNr)
            MyChannel.SetXaxis(MAIN.FieldpickerDual.PickedFieldX.SID, MAIN.FieldpickerDual.PickedFieldX.ColNr, False)
            MyForm.YSupdate(MyID, False)
            BtXYS.Text = MyChannel.ButName
            rowSIDset(tButSender.XYS)
        End If

    End Sub

    ''' <summary>
    ''' Takes the source ID of the slot just set and writes it into each other slot that still has
    ''' no column, updating that slot's label; for example, after colour is picked from source 2
    ''' while fXE.ColNr is -1, fXE.SID becomes 2 and BtXYE shows fXE.Name.
    ''' </summary>
    Private Sub rowSIDset(Sender As tButSender)

        Dim SID As Integer

        Select Case Sender
            Case tButSender.XYE : SID = MyChannel.fYE.SID
            Case tButSender.XYS : SID = MyChannel.fYS.SID
            Case tButSender.ColByVal : SID = MyChannel.fColor.SID
            Case tButSender.WidthByVal : SID = MyChannel.fWidth.SID
        End Select

        If Sender <> tButSender.XYS Then
            ' The X start slot counts as empty only at ColNr 0, while the other slots count as
            ' empty at any ColNr below 1.
            If MyChannel.fXS.ColNr = 0 Then
                MyChannel.fXS.SID = SID
                BtXYS.Text = MyChannel.fXS.Name
            End If
        End If

        If Sender <> tButSender.XYE Then
            If MyChannel.fXE.ColNr < 1 Then
                MyChannel.fXE.SID = SID
                BtXYE.Text = MyChannel.fXE.Name
            End If
        End If

        If Sender <> tButSender.ColByVal Then
            If MyChannel.fColor.ColNr < 1 Then
                MyChannel.fColor.SID = SID
                LbColByValColName.Text = MyChannel.fColor.Name
            End If
        End If

        If Sender <> tButSender.WidthByVal Then
            If MyChannel.fWidth.ColNr < 1 Then
                MyChannel.fWidth.SID = SID
                LbWiByValColName.Text = MyChannel.fWidth.Name
            End If
        End If

    End Sub

    Private Sub ChLines_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChLines.CheckedChanged
        If MeInit = False Then Exit Sub
        MyChannel.StyleLines = ChLines.Checked

        ' Turning off the last style re-checks points; that raises ChPoints_CheckedChanged, which
        ' stores StylePts and draws, so one style always stays on and only one redraw happens.
        If MyChannel.StylePts = False And MyChannel.StyleLines = False Then
            ChPoints.Checked = True
        Else
            MyGraph.DrawAll()
        End If
    End Sub

    Private Sub NumLineWidth_ValueChanged(sender As Object, e As System.EventArgs) Handles NumLineWidth.ValueChanged
        If MeInit = False Then Exit Sub
        ' Editing a width switches to fixed width; that raises RbWidthFix_CheckedChanged, which
        ' already copies both values and draws, so the test below is then false. For example, with
        ' width by value and LineWidth 2, setting 3 makes the radio handler store 3, and 3 <> 3
        ' fails.
        If RbWidthFix.Checked = False Then RbWidthFix.Checked = True
        If NumLineWidth.Value <> MyChannel.LineWidth Then
            MyChannel.LineWidth = NumLineWidth.Value
            MyGraph.DrawAll()
        End If
    End Sub

    Private Sub ChPoints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChPoints.CheckedChanged

        ' Runs before the MeInit test, so the frame box follows the points box during Init too.
        ChFrame.Enabled = ChPoints.Checked

        If Not MeInit Then Exit Sub

        MyChannel.StylePts = ChPoints.Checked

        ' Same rule as in ChLines: clearing the last style re-checks lines, whose handler stores
        ' the style and draws.
        If MyChannel.StylePts = False And MyChannel.StyleLines = False Then
            ChLines.Checked = True
        Else
            MyGraph.DrawAll()
        End If

    End Sub

    Private Sub ChFrame_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChFrame.CheckedChanged
        If MeInit = False Then Exit Sub
        MyChannel.DrawFrame = ChFrame.Checked
        MyGraph.DrawAll()
    End Sub

    Private Sub NumPtsWidth_ValueChanged(sender As Object, e As System.EventArgs) Handles NumPtsWidth.ValueChanged
        If MeInit = False Then Exit Sub
        ' As for the line width, the switch to fixed width already stores both values and draws.
        If RbWidthFix.Checked = False Then RbWidthFix.Checked = True
        If NumPtsWidth.Value <> MyChannel.PtsWidth Then
            MyChannel.PtsWidth = NumPtsWidth.Value
            MyGraph.DrawAll()
        End If
    End Sub

    Private Sub RbWidthFix_CheckedChanged(sender As Object, e As System.EventArgs) Handles RbWidthFix.CheckedChanged
        If MeInit = False Then Exit Sub
        If RbWidthFix.Checked Then
            LbWiByValColName.Text = "-"
            ' Source 0 with column -1 marks the width as not by value; the cancel branch of
            ' RbWidthByVal_Click tests for a column below 0.
            MyChannel.SetWidthByVal(0, -1, False)
            MyChannel.LineWidth = NumLineWidth.Value
            MyChannel.PtsWidth = NumPtsWidth.Value
            MyGraph.DrawAll()
        End If
    End Sub

    Private Sub RbWidthByVal_Click(sender As Object, e As System.EventArgs) Handles RbWidthByVal.Click

        If MyChannel.WidthByVal Then
            MAIN.Fieldpicker.PickedField.SID = MyChannel.fWidth.SID
        Else
            ' When the width is not yet by value, the picker starts on the Y start source.
            MAIN.Fieldpicker.PickedField.SID = MyChannel.fYS.SID
        End If
        ' The column comes from fWidth in both cases, so the picker opens on whatever width column
        ' is stored.
        MAIN.Fieldpicker.PickedField.ColNr = MyChannel.fWidth.ColNr

        If MAIN.Fieldpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            LbWiByValColName.Text = MAIN.Fieldpicker.PickedField.Name
            MyChannel.SetWidthByVal(MAIN.Fieldpicker.PickedField.SID, MAIN.Fieldpicker.PickedField.ColNr, False)
            MyGraph.DrawAll()
            rowSIDset(tButSender.WidthByVal)
        Else
            ' After a cancel, the clicked radio stays checked, so it falls back to fixed only when
            ' no width column was ever set; an earlier column keeps width by value.
            If MyChannel.fWidth.ColNr < 0 Then RbWidthFix.Checked = True
        End If

    End Sub

    Private Sub PicBoxColor_Click(sender As Object, e As System.EventArgs) Handles PicBoxColor.Click

        Dim MyColorDialog As New ColorDialog
        MyColorDialog.FullOpen = True
        MyColorDialog.Color = MyChannel.Color

        If MyColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' PicBoxColor reads the colour back from the channel below, so SetChCol must have
            ' stored it there.
            MyForm.SetChCol(MyID, MyColorDialog.Color)
            MyForm.SetChPicBox()
            PicBoxColor.BackColor = MyChannel.Color
            ' A fixed colour means leaving colour by value; RbColFix's handler clears the column,
            ' recomputes min/max and draws before the draw here.
            If RbColFix.Checked = False Then RbColFix.Checked = True
            MyGraph.DrawAll()
        End If

    End Sub

    Private Sub RbColFix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbColFix.CheckedChanged

        If MeInit = False Then Exit Sub

        If RbColFix.Checked Then
            LbColByValColName.Text = "-"
            ' Cleared first, so ZmodeCheck, SetMinMax and SetChPicBox run on the new colour
            ' setting.
            MyChannel.SetColByVal(0, -1, False)
            MyGraph.ZmodeCheck()
            MyGraph.SetMinMax()
            MyForm.SetChPicBox()
            ButFitZ.Enabled = False
            MyGraph.DrawAll()
        End If

    End Sub

    Private Sub RbColByVal_Click(sender As Object, e As System.EventArgs) Handles RbColByVal.MouseClick

        ' Only a real click opens the field picker: MouseClick, because Mono raises the Click of a
        ' mouse click with EventArgs.Empty, as PerformClick and focusing the button do.

        If MyChannel.ColByVal Then
            MAIN.Fieldpicker.PickedField.SID = MyChannel.fColor.SID
        Else
            MAIN.Fieldpicker.PickedField.SID = MyChannel.fYS.SID
        End If
        MAIN.Fieldpicker.PickedField.ColNr = MyChannel.fColor.ColNr

        If MAIN.Fieldpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            LbColByValColName.Text = MAIN.Fieldpicker.PickedField.Name
            ' Picking a colour column counts as choosing data, so closing will switch an inactive
            ' channel on.
            ChActivate = True
            MyChannel.SetColByVal(MAIN.Fieldpicker.PickedField.SID, MAIN.Fieldpicker.PickedField.ColNr, False)
            MyGraph.ZmodeCheck()
            MyGraph.SetMinMax()
            MyForm.SetChPicBox()
            ButFitZ.Enabled = True
            MyGraph.DrawAll()
            rowSIDset(tButSender.ColByVal)
        Else
            ' As for width, a cancel falls back to fixed colour only when no colour column was
            ' ever set.
            If MyChannel.fColor.ColNr < 0 Then RbColFix.Checked = True
        End If

    End Sub

    Private Sub ChDelaunay_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChDelaunay.CheckedChanged

        If MeInit = False Then Exit Sub
        MyChannel.DelaunayEnabled = ChDelaunay.Checked

        If MyChannel.ColByVal Then
            ' With colour by value, the same colour field is applied again after the flag changes,
            ' and the graph is redrawn; with a fixed colour this handler draws only through the
            ' boxes it checks.
            MyChannel.SetColByVal(MyChannel.fColor.SID, MyChannel.fColor.ColNr, False)
            MyGraph.DrawAll()
        End If
        If ChDelaunay.Checked Then
            ' Checking Delaunay forces points and frame on; their handlers store the styles and
            ' redraw when a box actually changes.
            ChPoints.Checked = True
            ChFrame.Checked = True
        End If

    End Sub

    Private Sub ChSegMode_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChSegMode.CheckedChanged
        If MeInit = False Then Exit Sub
        ' SegmentsVisible(True) unchecks points; with MeInit True, its handler clears StylePts
        ' and, if lines were off too, checks lines.
        SegmentsVisible(ChSegMode.Checked)

        If ChSegMode.Checked = True Then
            ' Segment mode starts with both end sources set to the Y start source and keeps the
            ' current end columns; leaving it resets the sources to 0 and the columns to -1.
            MyChannel.SetSegMode(MyChannel.fYS.SID, MyChannel.fYS.SID, MyChannel.fXE.ColNr, MyChannel.fYE.ColNr, False)
        Else
            MyChannel.SetSegMode(0, 0, -1, -1, False)
        End If
        BtXYE.Text = MyChannel.fXE.Name
        MyGraph.DrawAll()
    End Sub

    Private Sub BtXYE_Click(sender As Object, e As System.EventArgs) Handles BtXYE.Click

        MAIN.FieldpickerDual.PickedFieldX.SID = MyChannel.fXE.SID
        MAIN.FieldpickerDual.PickedFieldX.ColNr = MyChannel.fXE.ColNr
        MAIN.FieldpickerDual.PickedFieldY.SID = MyChannel.fYE.SID
        MAIN.FieldpickerDual.PickedFieldY.ColNr = MyChannel.fYE.ColNr

        If MAIN.FieldpickerDual.ShowDialog = Windows.Forms.DialogResult.OK Then
            MyChannel.SetSegMode(MAIN.FieldpickerDual.PickedFieldX.SID, MAIN.FieldpickerDual.PickedFieldY.SID, MAIN.FieldpickerDual.PickedFieldX.ColNr, MAIN.FieldpickerDual.PickedFieldY.ColNr, False)
            MyGraph.DrawAll()
            BtXYE.Text = MyChannel.ButNameXYE
            ' Shares the end source with the other field slots that still have no column.
            rowSIDset(tButSender.XYE)
        End If

    End Sub

    ''' <summary>
    ''' Segment mode narrows the start button to make room for the end-point panel and disables the
    ''' style boxes; ChFrame stays enabled only with points checked outside segment mode.
    ''' </summary>
    Private Sub SegmentsVisible(OnOff As Boolean)
        If OnOff Then
            BtXYS.Width = 165
            LbSegStart.Location = New Point(69, 14)
            LbSegStart.Text = "Start Point"
        Else
            BtXYS.Width = 348
            LbSegStart.Location = New Point(12, 14)
            LbSegStart.Text = "X/Y Axis"
        End If
        PnSeg.Visible = OnOff
        ChLines.Enabled = Not OnOff
        ChPoints.Enabled = Not OnOff
        ChFrame.Enabled = ChPoints.Checked And Not OnOff
        ' Unchecking points raises ChPoints_CheckedChanged; during Init that only updates
        ' ChFrame.Enabled.
        If OnOff Then ChPoints.Checked = False
    End Sub

    Private Sub ButFitX_Click(sender As Object, e As System.EventArgs) Handles ButFitX.Click
        'X-Achse auf min-max skalieren
        MyGraph.Xfit(MyID)
        MyGraph.DrawAll()
    End Sub

    Private Sub ButFitY_Click(sender As Object, e As System.EventArgs) Handles ButFitY.Click
        MyGraph.Yfit(MyID, False, False)
        MyGraph.DrawAll()
    End Sub

    Private Sub ButFitZ_Click(sender As Object, e As System.EventArgs) Handles ButFitZ.Click
        MyGraph.Zfit(MyID)
        MyGraph.DrawAll()
    End Sub

    Private Sub F_ChConfig_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes through the same FormClosing path as OK, so the settings are saved either
        ' way.
        If e.KeyCode = Windows.Forms.Keys.Escape Then Me.Close()
    End Sub

    Private Sub LastChSave()
        ' Stores the column numbers, styles and the channel's AxisLeft in MAIN as the last-used
        ' channel settings.
        MAIN.LastChFieldID = MyChannel.fYS.ColNr
        MAIN.LastChXaxis = MyChannel.fXS.ColNr
        MAIN.LastChZaxis = MyChannel.fColor.ColNr
        MAIN.LastChStyleLines = MyChannel.StyleLines
        MAIN.LastChStylePts = MyChannel.StylePts
        MAIN.LastChLeft = MyChannel.AxisLeft
    End Sub

    Private Sub BtOK_Click(sender As Object, e As System.EventArgs) Handles BtOK.Click
        ' Closing raises FormClosing, where the saving and the button update happen.
        Me.Close()
    End Sub

End Class
