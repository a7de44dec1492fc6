' Renders and drives one interactive plot: up to six channels on a shared X axis, with optional
' left and right Y axes and an optional colour bar (Z) for traces coloured by value. DrawGraph
' draws into an off-screen bitmap, DrawUpdate shows it and GraphStore copies it. Mouse-move
' overlays (crosshair, zoom rubber band, picked values, log-path readouts, messages) can then be
' wiped with GraphRecall instead of a full redraw. Mouse handlers turn pixels into scale changes
' through GetZone and GetArea, then call DrawAll or the timer-debounced DrawAllDelayed. Scale
' changes, cursor overlays and guides go to other graph forms whose axes are marked as
' synchronised, through the Sync…send and Sync…rec pairs.
Imports System.Drawing.Drawing2D

Public Class cGraph
    ''' <summary>
    ''' Key of this graph in the form and sync dictionaries, copied from the owning form. Every send
    ''' loop below compares dictionary keys with it so that the graph skips itself.
    ''' </summary>
    Public MyID As Integer
    Private MyForm As F_Graph
    Public drawFont As Font

    ''' <summary>
    ''' Count of active channels as set through ActChs. GetNearestChOrGd skips the distance
    ''' comparison when it equals 1.
    ''' </summary>
    Private iActChs As Int16

    ''' <summary>
    ''' Only slots 1 to 6 are used; every loop in this class runs 1 To 6, so slot 0 stays empty.
    ''' </summary>
    Public Channels(6) As cChannel

    ''' <summary>
    ''' Visible X range in data units. Most code reads and writes these fields directly; only the
    ''' xScaleMIN and xScaleMAX properties check xLocked.
    ''' </summary>
    Private MyxScaleMAX As Single
    Private MyxScaleMIN As Single
    ''' <summary>
    ''' Visible colour-bar range. Zfit, SetZoomBox, ZoomCol and ColScaleMove change it through the
    ''' zScaleMIN and zScaleMAX properties.
    ''' </summary>
    Private MyzScaleMAX As Single
    Private MyzScaleMIN As Single
    ''' <summary>
    ''' Pixel bounds of the plot box, recomputed by SetMinMax on every DrawGraph. The top edge is
    ''' the constant 10 used throughout the class.
    ''' </summary>
    Public xMIN As Integer = 0
    Public xMAX As Integer = 0
    Public yMAX As Integer = 0
    ''' <summary>
    ''' Right edge left after the colour-bar strip is taken off. GetArea treats x beyond xMaxPlus +
    ''' 10 as the colour bar when a right axis is in use.
    ''' </summary>
    Public xMaxPlus As Integer
    Public xWidth As Integer
    ''' <summary>
    ''' Longest file name, in characters, that fits in the legend file list. SetMinMax measures it
    ''' against the plot width.
    ''' </summary>
    Public FileListLen As Integer
    ''' <summary>
    ''' Last mouse position during a drag; each move event applies only the distance moved since the
    ''' previous event.
    ''' </summary>
    Private x0, y0 As Integer
    ''' <summary>
    ''' Which scales a mouse action affects: X, left Y, right Y and colour bar. GetZone sets them
    ''' from the pointer position, and more than one can be true.
    ''' </summary>
    Private bMoveLeft, bMoveRight, bMoveX, bMoveZleg As Boolean
    ''' <summary>
    ''' True while a left-button drag is under way. PicClick and LogPathAdd ignore input while it is
    ''' set, and PicUp clears it.
    ''' </summary>
    Private bMouseMove As Boolean
    ''' <summary>
    ''' First corner of a zoom box, kept as Int16. It is set by the first click and read by the
    ''' second click and by the rubber band in PicMove.
    ''' </summary>
    Private newX1, newY1 As Int16
    ''' <summary>
    ''' True between the first and second click of a zoom box. While it is set, PicMove draws the
    ''' rubber band and PicLeave leaves the image as it is.
    ''' </summary>
    Public WinSet As Boolean

    ''' <summary>
    ''' xFirstTick and xDec are written by InitGrid_V2 and read by DrawXaxis, so the grid must be
    ''' computed before the X axis is drawn.
    ''' </summary>
    Private xFirstTick As Single
    Private xDec As Int16
    ''' <summary>
    ''' bXmode is set by XmodeCheck when an active channel is in XYmode, and it keeps X values
    ''' unrounded. bZmode turns on the colour bar and reserves 110 px on the right.
    ''' </summary>
    Private bXmode, bZmode As Boolean
    Private sxInterval As Single
    ''' <summary>
    ''' When bxAutoInt is set, InitGrid_V2 chooses the X tick step; otherwise the step is the stored
    ''' sxInterval.
    ''' </summary>
    Private bxAutoInt As Boolean
    Private bxGrid As Boolean

    Private sXunit As String
    Private bXautoUnit As Boolean
    ''' <summary>
    ''' While set, Xfit, wheel zoom, box zoom and panning leave the X range alone.
    ''' </summary>
    Private bXlocked As Boolean
    ''' <summary>
    ''' When true, X tick labels come from a source column through GetXlabel instead of the number,
    ''' and the tick step is kept at whole rows.
    ''' </summary>
    Public XlabelByCol As Boolean
    Public XlabelField As New cFieldID

    Private sZunit As String
    Private bZautoUnit As Boolean

    ''' <summary>
    ''' Holds two rectangles, the whole picture and the plot box. A GraphicsPath fills with the
    ''' alternate rule by default, so filling it paints only the ring between them and covers
    ''' whatever traces drew outside the plot box.
    ''' </summary>
    Public MyGPath As Drawing2D.GraphicsPath

    ''' <summary>
    ''' myBitmap is the surface behind myGraphics. myBitmap2 holds a copy of the last finished frame
    ''' for GraphRecall.
    ''' </summary>
    Private PicBox As PictureBox
    Private myBitmap As Bitmap
    Private myBitmap2 As Bitmap
    Public myGraphics As Graphics

    ''' <summary>
    ''' Target number of tick intervals across and down the plot, derived from the picture size in
    ''' ReSized.
    ''' </summary>
    Public xAbsch, yAbsch As Int16
    Public yLeft, yRight As cyAxis
    ''' <summary>
    ''' True when one Y side has no active channel. Yfit then fits over all active channels.
    ''' </summary>
    Private bOnlyOneAxis As Boolean

    Public Guides As List(Of cGuide)

    'values of the smallest and largest x-value and left and right y-value of the traces (raw value, minimum 0.0)
    Private sXmi, sXma, sYLmi, sYLma, sYRmi, sYRma As Single

    ''' <summary>
    ''' OverScale is the fraction of the data span that Xfit and Yfit add as margin.
    ''' OverScaleYfactor scales only the margin above the Y maximum.
    ''' </summary>
    Public OverScale As Single
    Public OverScaleYfactor As Single

    ''' <summary>
    ''' Set while a delayed redraw is pending. DrawGraph then calls DrawDummy instead of Draw for
    ''' each channel, and left clicks are ignored.
    ''' </summary>
    Private ChDrawLock As Boolean = False
    ''' <summary>
    ''' Set while a guide dialog is open, so that PicLeave keeps the highlighted guide on screen.
    ''' </summary>
    Private PicLeaveLock As Boolean = False

    ''' <summary>
    ''' One-shot timer behind DrawAllDelayed; MyTimerTick stops it on its first tick.
    ''' </summary>
    Private MyTimer As Timer

    ''' <summary>
    ''' Which axes this graph shares with others. The Synced property is true if any of the three is
    ''' set.
    ''' </summary>
    Public Xsynched, YLsynched, YRsynched As Boolean
    Public SingleXaxis As Boolean 'TRUE wenn XAchsen von mehreren Graphen komplett übereinstimmen

    ''' <summary>
    ''' Width reserved for the colour bar: 110 in Z mode, otherwise 0.
    ''' </summary>
    Private ZlegOffset As Int16


    ''' <summary>
    ''' Measured points in click order. LogPathDim is the index of the last entry (Count - 1, or -1
    ''' when empty) and is updated by every add and remove below. LogID numbers the entries, and
    ''' PathID groups them into separate paths.
    ''' </summary>
    Public LogPath As List(Of cLogEntry)
    Public LogPathDim As Integer = -1
    Public LogID As Integer = 0
    Public PathID As Integer = 1

    ''' <summary>
    ''' Text shown by GraphMsg. While MsgTmrOn is set, PicMove returns at once so the message stays
    ''' visible.
    ''' </summary>
    Private MsgTmrMsg As String
    Private MsgTmrOn As Boolean

#Region "<Rendering>"

    ''' <summary>
    ''' Only creates the lists and the timer. The picture box, font, axes, channels and bitmaps come
    ''' from Init, which must run before any drawing.
    ''' </summary>
    Public Sub New(ByRef GF As F_Graph)
        MyForm = GF
        MyID = GF.MyID
        Guides = New List(Of cGuide)
        iActChs = 0
        sXunit = ""
        sZunit = ""
        bXautoUnit = True
        bZautoUnit = True
        MyTimer = New Timer()
        MyTimer.Interval = 1000
        LogPath = New List(Of cLogEntry)
        LogPathDim = -1
        MsgTmrMsg = ""
        MsgTmrOn = False
        AddHandler MyTimer.Tick, AddressOf MyTimerTick
    End Sub

    ''' <summary>
    ''' Default state: X range -100..100, automatic X step with grid, Z mode off, left Y grid on, no
    ''' sync.
    ''' </summary>
    Public Sub Init()

        PicBox = MyForm.PictureBox1

        drawFont = New Font("Courier New", CSng(Config.FontSize))

        bMouseMove = False

        x0 = 0
        y0 = 0

        MyxScaleMAX = 100.0
        MyxScaleMIN = -100.0

        bXmode = False
        bZmode = False

        bxGrid = True
        sxInterval = 0.0
        bxAutoInt = True

        yLeft = New cyAxis(Me, True)
        yRight = New cyAxis(Me, False)

        ' Channels must exist before ReSized, because ReSized calls InitGraphics on every channel
        ' and on both axes.
        For i As Int16 = 1 To 6
            Channels(i) = New cChannel(Me, i)
            Channels(i).InitGraphics()
        Next


        ' Creates the bitmaps and myGraphics and lays out the plot; until this runs there is no
        ' surface to draw on.
        ReSized()

        yLeft.InitGraphics()
        yRight.InitGraphics()

        yLeft.Grid = True

        Xsynched = False
        YLsynched = False
        YRsynched = False

        SingleXaxis = False
    End Sub

#End Region

#Region "<Zooming>"

    ''' <summary>
    ''' ChID 0 fits the union of all active channels; any other ID fits that channel alone. Example:
    ''' data 10..50 with OverScale 0.05 gives a margin of 2 and a range of 8..52. With no active
    ''' channel the range is left unchanged.
    ''' </summary>
    Public Sub Xfit(ByVal ChID As Int16)
        Dim i As Int16
        Dim xDelta, xMi, xMa As Single
        If bXlocked Then Exit Sub

        If ChID = 0 Then
            xMi = 0.0
            xMa = 0.0
            Dim FirstLoop As Boolean = True
            For i = 1 To 6 'MAX_CH
                If Channels(i).Active Then
                    If FirstLoop Or Channels(i).xVmin < xMi Then
                        xMi = Channels(i).xVmin
                    End If
                    If FirstLoop Or Channels(i).xVmax > xMa Then
                        xMa = Channels(i).xVmax
                    End If
                    FirstLoop = False
                End If
            Next
            If FirstLoop Then Exit Sub
        Else
            xMi = Channels(ChID).xVmin
            xMa = Channels(ChID).xVmax
        End If

        xDelta = (xMa - xMi) * OverScale
        ' A zero span would leave MAX equal to MIN, and the pixel formulas divide by that
        ' difference. Data 5..5 therefore becomes 4..6.
        If xDelta = 0 Then xDelta = 1
        MyxScaleMIN = xMi - xDelta
        MyxScaleMAX = xMa + xDelta
        SyncXsend()
    End Sub

    ''' <summary>
    ''' ChID 0 fits one axis over the channels on the side chosen by Left. When OnlyOneAxis is set,
    ''' every active channel counts, and the result still goes to the axis named by Left. A non-zero
    ''' ChID hands the work to that channel's AxisFit.
    ''' </summary>
    Public Sub Yfit(ByVal ChID As Int16, Optional ByVal Left As Boolean = False, Optional ByVal HalfWay As Boolean = False)

        If ChID = 0 Then
            Dim i As Int16
            Dim MiY, MaY, yDelta As Single
            MiY = 0.0
            MaY = 0.0
            Dim FirstLoop As Boolean = True
            If OnlyOneAxis = False Then
                For i = 1 To 6 'MAX_CH
                    If Channels(i).Active And Channels(i).AxisLeft = Left Then
                        If FirstLoop Or Channels(i).yVmin < MiY Then MiY = Channels(i).yVmin
                        If FirstLoop Or Channels(i).yVmax > MaY Then MaY = Channels(i).yVmax
                        FirstLoop = False
                    End If
                Next
                If FirstLoop Then Exit Sub

                ' Doubles the span on one side so that the traces fill half the axis. Left data
                ' 0..10 becomes -10..10, in the upper half; right data 0..10 becomes 0..20, in the
                ' lower half. ShiftClick uses this to stack left and right traces.
                If HalfWay Then
                    If Left Then
                        MiY = MiY - (MaY - MiY)
                    Else
                        MaY = MaY + (MaY - MiY)
                    End If
                End If

            Else
                For i = 1 To 6 'MAX_CH
                    If Channels(i).Active Then
                        If FirstLoop Or Channels(i).yVmin < MiY Then MiY = Channels(i).yVmin
                        If FirstLoop Or Channels(i).yVmax > MaY Then MaY = Channels(i).yVmax
                        FirstLoop = False
                    End If
                Next
                If FirstLoop Then Exit Sub
            End If

            ' The margin below is yDelta and the margin above is OverScaleYfactor times yDelta.
            ' Example: span 0..100, OverScale 0.05 and factor 3 give -5..115.
            yDelta = (MaY - MiY) * OverScale
            If yDelta = 0 Then yDelta = 1
            If Left Then
                yLeft.yScaleMIN = MiY - yDelta
                yLeft.yScaleMAX = MaY + OverScaleYfactor * yDelta
                ' A fitted range is passed to synced graphs only when the axis is not locked.
                If Not yLeft.Locked Then SyncYLsend()
            Else
                yRight.yScaleMIN = MiY - yDelta
                yRight.yScaleMAX = MaY + OverScaleYfactor * yDelta
                If Not yRight.Locked Then SyncYRsend()
            End If
        Else
            Channels(ChID).AxisFit()
        End If
    End Sub

    ''' <summary>
    ''' Fits the colour range exactly, with no margin, over active channels coloured by value. If no
    ''' channel qualifies, min and max stay 0 and the range becomes -1..1. A zero span is widened by
    ''' 1 on each side.
    ''' </summary>
    Public Sub Zfit(ByVal ChID As Int16)
        Dim i As Int16
        If ChID = 0 Then
            Dim ZMin, ZMax As Single

            ZMin = 0.0
            ZMax = 0.0
            Dim FirstLoop As Boolean = True
            For i = 1 To 6
                If Channels(i).Active And Channels(i).ColByVal Then
                    If FirstLoop Or Channels(i).zVmin < ZMin Then ZMin = Channels(i).zVmin
                    If FirstLoop Or Channels(i).zVmax > ZMax Then ZMax = Channels(i).zVmax
                    FirstLoop = False
                End If
            Next
            If ZMax - ZMin = 0 Then
                MyzScaleMIN = ZMin - 1
                MyzScaleMAX = ZMax + 1
            Else
                MyzScaleMIN = ZMin
                MyzScaleMAX = ZMax
            End If
        Else
            Channels(ChID).AxisZFit()
        End If
    End Sub

    ''' <summary>
    ''' Widens the range by 20% of the span, split so that the value under the cursor keeps its
    ''' relative position Xrel. Example: 0..100 at Xrel 0.25 loses 5 at the bottom and gains 15 at
    ''' the top, giving -5..115. The value 25 is still a quarter of the way across.
    ''' </summary>
    Public Sub ZoomOut(ByVal Xrel As Single, ByVal Yrel As Single)

        Dim xDelta As Single

        xDelta = (MyxScaleMAX - MyxScaleMIN) / 10

        If bMoveX And Not bXlocked Then
            MyxScaleMIN = MyxScaleMIN - 2 * Xrel * xDelta
            MyxScaleMAX = MyxScaleMAX + 2 * (1 - Xrel) * xDelta
            SyncXsend()
        End If
        ' The second argument tells each axis whether the other Y axis is zooming as well.
        If bMoveLeft Then yLeft.ZoomOut(Yrel, bMoveRight)
        If bMoveRight Then yRight.ZoomOut(Yrel, bMoveLeft)
    End Sub

    ''' <summary>
    ''' Mirror of ZoomOut: 0..100 at Xrel 0.25 becomes 5..85, with 25 still at a quarter. Each step
    ''' uses the current span, so ZoomIn followed by ZoomOut gives 1..97 rather than 0..100.
    ''' </summary>
    Public Sub ZoomIn(ByVal Xrel As Single, ByVal Yrel As Single)

        Dim xDelta As Single

        xDelta = (MyxScaleMAX - MyxScaleMIN) / 10

        If bMoveX And Not bXlocked Then
            MyxScaleMIN = MyxScaleMIN + 2 * Xrel * xDelta
            MyxScaleMAX = MyxScaleMAX - 2 * (1 - Xrel) * xDelta
            SyncXsend()
        End If
        If bMoveLeft Then yLeft.ZoomIn(Yrel, bMoveRight)
        If bMoveRight Then yRight.ZoomIn(Yrel, bMoveLeft)
    End Sub

    ''' <summary>
    ''' Two-click zoom. With FirstPoint it records the corner and the affected scales through
    ''' GetZone and sets WinSet. The next call maps the pixel box onto new ranges. A box under 5 px
    ''' on an axis cancels the zoom with a plain redraw. The colour bar is treated as running from
    ''' pixel 40 at the top to yMAX - 10 at the bottom.
    ''' </summary>
    Private Sub SetZoomBox(ByVal x As Integer, ByVal y As Integer, ByVal FirstPoint As Boolean)

        Dim i1 As Short
        Dim xNewMin As Single
        Dim zNewMax As Single

        Dim ZlegTop As Int32 = 40
        Dim ZlegBottom As Int32 = yMAX - 10

        If FirstPoint Then
            Call GetZone(x, y)
            ' Outside every zone nothing starts, so WinSet stays false and the next click counts
            ' as a first click again.
            If Not (bMoveX Or bMoveLeft Or bMoveRight Or bMoveZleg) Then Exit Sub
            newY1 = y
            newX1 = x

            If bMoveZleg Then
                If newY1 > ZlegBottom Then newY1 = ZlegBottom
                If newY1 < ZlegTop Then newY1 = ZlegTop
            End If

            WinSet = True
        Else
            ' The second corner is clamped to the plot box, so the mapped range stays inside the
            ' current one.
            If y > yMAX Then y = yMAX
            If y < 10 Then y = 10
            If x > xMAX Then x = xMAX
            If x < xMIN Then x = xMIN

            If bMoveX And Not bXlocked Then

                i1 = Math.Max(newX1, x)
                newX1 = Math.Min(newX1, x)
                If i1 - newX1 < 5 Then 'Zoom area must be at least 5 pixels wide
                    DrawAll()
                    Exit Sub
                End If

                ' The new minimum goes into xNewMin first, because the next line still needs the old
                ' MyxScaleMIN. Example: plot 50..650 px, scale 0..300, box 110..230 px gives
                ' 30..90.
                xNewMin = (newX1 - xMIN) * (MyxScaleMAX - MyxScaleMIN) / (xMAX - xMIN) + MyxScaleMIN
                MyxScaleMAX = (i1 - xMIN) * (MyxScaleMAX - MyxScaleMIN) / (xMAX - xMIN) + MyxScaleMIN
                MyxScaleMIN = xNewMin
                ' A box that maps to a single value is widened by 5 units, since every pixel
                ' conversion divides by MAX - MIN.
                If MyxScaleMAX = MyxScaleMIN Then MyxScaleMAX = MyxScaleMAX + 5
                SyncXsend()
            End If
            If bMoveLeft Or bMoveRight Then
                i1 = Math.Max(newY1, y)
                newY1 = Math.Min(newY1, y)
                If i1 - newY1 < 5 Then 'Zoom area must be at least 5 pixels wide
                    DrawAll()
                    Exit Sub
                End If

                ' Both edge pixels go to each Y axis: i1 is the lower edge (larger pixel) and
                ' newY1 the upper edge.
                If bMoveLeft Then yLeft.SetWindow(i1, newY1, bMoveRight)
                If bMoveRight Then yRight.SetWindow(i1, newY1, bMoveLeft)

            End If
            If bMoveZleg Then
                If y > ZlegBottom Then y = ZlegBottom
                If y < ZlegTop Then y = ZlegTop
                i1 = Math.Max(newY1, y)
                newY1 = Math.Min(newY1, y)
                If i1 - newY1 >= 5 Then
                    ' The colour bar runs bottom-up, so the upper pixel newY1 gives the new
                    ' maximum. zNewMax holds it until zScaleMIN has been computed from the old
                    ' maximum.
                    zNewMax = (ZlegBottom - newY1) * (zScaleMAX - zScaleMIN) / (ZlegBottom - ZlegTop) + zScaleMIN
                    zScaleMIN = (ZlegBottom - i1) * (zScaleMAX - zScaleMIN) / (ZlegBottom - ZlegTop) + zScaleMIN
                    zScaleMAX = zNewMax
                    If zScaleMAX = zScaleMIN Then
                        zScaleMAX = zScaleMAX + 5
                    End If
                End If
            End If
            DrawAll()
        End If
    End Sub

    ''' <summary>
    ''' Wheel zoom on the colour bar. MyZR is the cursor's fraction from the top of the bar, 0 at
    ''' pixel 40 and 1 at yMAX - 10. The bar runs bottom-up, so the top end moves by 2·MyZR·span/10
    ''' and the bottom end by 2·(1 - MyZR)·span/10. Example: cursor at mid-bar, range 0..100, zoom
    ''' in gives 10..90.
    ''' </summary>
    Public Sub ZoomCol(ByVal yAbs As Integer, ByVal ZoomIn As Boolean)
        Dim zDelta As Single
        Dim yTop As Integer = 10
        Dim y1of As Integer = 30
        Dim y2 As Integer = yMAX - 10
        Dim MyZR As Single

        yAbs = yAbs - yTop - y1of
        y2 = y2 - yTop - y1of

        MyZR = yAbs / y2

        zDelta = (zScaleMAX - zScaleMIN) / 10
        If ZoomIn Then
            zScaleMIN = zScaleMIN + 2 * (1 - MyZR) * zDelta
            zScaleMAX = zScaleMAX - 2 * (MyZR) * zDelta
        Else
            zScaleMIN = zScaleMIN - 2 * (1 - MyZR) * zDelta
            zScaleMAX = zScaleMAX + 2 * (MyZR) * zDelta
        End If
    End Sub

#End Region


#Region "<Drawing>"

    ''' <summary>
    ''' Full redraw: render, show, then store. GraphStore must come last so that GraphRecall later
    ''' restores a complete frame with no overlays.
    ''' </summary>
    Public Sub DrawAll()
        DrawGraph()
        DrawUpdate()
        GraphStore()
    End Sub

    ''' <summary>
    ''' Debounce for bursts of input such as wheel, drag or sync. It sets ChDrawLock and restarts
    ''' the timer, so channels are drawn cheaply with DrawDummy until one timer period after the
    ''' last call. With Config.InstDraw set nothing is deferred.
    ''' </summary>
    Public Sub DrawAllDelayed()
        If Not Config.InstDraw Then
            ChDrawLock = True
            MyTimer.Stop()
            MyTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Full-detail redraw once input has paused. The lock has to be cleared before DrawAll, or the
    ''' channels would be drawn as dummies again.
    ''' </summary>
    Private Sub MyTimerTick(ByVal sender As Object, ByVal e As System.EventArgs)
        MyTimer.Stop()
        ChDrawLock = False
        DrawAll()
    End Sub

    ''' <summary>
    ''' Does nothing while the form's DrawLock is set. The order matters: grid lines first, then
    ''' traces, then the MyGPath fill that hides anything drawn outside the plot box. After that
    ''' come the axes, guides, colour bar and legend, and the frame is drawn last, on top.
    ''' </summary>
    Public Sub DrawGraph()

        Dim i As Int16

        If MyForm.DrawLock Then Exit Sub

        ' A full redraw drops any half-finished zoom box.
        WinSet = False

        myGraphics.Clear(MyForm.colBG)

        'raw scale min,max memorieren
        For i = 1 To 6
            If Channels(i).Active Then Channels(i).InitAxis()
        Next

        'FESTLEGEN der DARSTELLUNGEN
        If yLeft.Count > 0 Then yLeft.DrawGrid()
        If yRight.Count > 0 Then yRight.DrawGrid()
        ' SetMinMax runs on every redraw, so changes in picture size or axis text width take
        ' effect here. InitGrid_V2 then sets xFirstTick and xDec for DrawXaxis further down.
        SetMinMax()
        InitGrid_V2()

        If ChDrawLock Then
            For i = 1 To 6
                If Channels(i).Active Then Channels(i).DrawDummy()
            Next
        Else
            For i = 1 To 6
                If Channels(i).Active Then Channels(i).Draw()
            Next
        End If


        If MyForm.LogOn Then
            DrawLogPath()
            If MyForm.bLeg Then DrawLogHelp()
        End If

        ' This step must follow the traces and come before the axis labels, which are drawn in the
        ' margin this fill has just cleared.
        myGraphics.FillPath(MyForm.brushBG, MyGPath) 'soll die Graphenfläche unterschreiben

        DrawXaxis()

        If yLeft.Count > 0 Then yLeft.DrawAxis()
        If yRight.Count > 0 Then yRight.DrawAxis()

        DrawGuides()

        If bZmode Then DrawZaxis()

        If MyForm.bLeg Then DrawLeg()

        '((((((((((((((((((((<< FRAME-DARSTELLEN (LETZTER SCHRITT) >>))))))))))))))))))))))
        myGraphics.DrawLine(MyForm.penFrame, xMIN, yMAX, xMAX, yMAX)
        myGraphics.DrawLine(MyForm.penFrame, xMIN, 10, xMAX, 10)
        myGraphics.DrawLine(MyForm.penFrame, xMIN, 10, xMIN, yMAX)
        myGraphics.DrawLine(MyForm.penFrame, xMAX, 10, xMAX, yMAX)

    End Sub

    ''' <summary>
    ''' Shows myBitmap by making it the picture box background and forcing a repaint. Skipped while
    ''' the form's DrawLock is set.
    ''' </summary>
    Private Sub DrawUpdate()
        If MyForm.DrawLock Then Exit Sub
        PicBox.BackgroundImage = myBitmap
        PicBox.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps a copy of the finished frame for GraphRecall and disposes the previous copy first.
    ''' </summary>
    Private Sub GraphStore()
        If myBitmap2 IsNot Nothing Then myBitmap2.Dispose()
        myBitmap2 = myBitmap.Clone
    End Sub

    ''' <summary>
    ''' Paints the stored frame over the working bitmap, which wipes all overlays. Callers follow
    ''' with DrawUpdate to put the result on screen.
    ''' </summary>
    Private Sub GraphRecall()
        myGraphics.DrawImage(myBitmap2, 0, 0)
    End Sub

    ''' <summary>
    ''' Draws one legend box at each top corner, with a 15 px row per channel, sized to the widest
    ''' name on that side. Channels coloured by value show a green-to-red gradient sample. If the
    ''' form asks for a file list, the sources used by active channels are listed at the bottom
    ''' left.
    ''' </summary>
    Private Sub DrawLeg()

        Dim MyBrush As Drawing2D.LinearGradientBrush
        Dim dummyBrush As Brush
        Dim Channel As cChannel
        Dim ycenter As Single

        Dim yLeftCount As Short
        Dim yRightCount As Short
        Dim i As Short
        Dim dwidth, yLwidth, yRwidth As Single
        Dim dummypen As Pen
        Dim LegText As String

        Dim MyFileID As Short
        Dim FoundFiles(26) As Boolean

        dummypen = Nothing
        dummyBrush = Nothing


        yLeftCount = yLeft.Count
        yRightCount = yRight.Count

        LegText = ""

        ' With no channel on either axis there is no legend and no file list.
        If yLeftCount + yRightCount = 0 Then Exit Sub

        dwidth = 0
        yLwidth = 0
        yRwidth = 0

        'calculate maximum width of legend-texts:
        For i = 1 To 6
            If Channels(i).Active Then
                dwidth = myGraphics.MeasureString(Channels(i).LegName, drawFont).Width
                If Channels(i).AxisLeft Then
                    If dwidth > yLwidth Then yLwidth = dwidth
                Else
                    If dwidth > yRwidth Then yRwidth = dwidth
                End If
            End If
        Next

        'draw legend background
        If yLeftCount > 0 Then myGraphics.FillRectangle(MyForm.brushLeg, xMIN + 1, 10 + 1, 25 + yLwidth, yLeftCount * 15 + 8)
        If yRightCount > 0 Then myGraphics.FillRectangle(MyForm.brushLeg, xMAX - (25 + yRwidth), 10, 25 + yRwidth, yRightCount * 15 + 8)

        yLeftCount = 0
        yRightCount = 0
        'draw legend-entries:
        For i = 1 To 6
            Channel = Channels(i)
            If Channel.Active Then
                MyFileID = Channel.fYS.SID
                ' Marks which source IDs are in use. The array holds indexes 0..26, but only 1..26
                ' are listed below.
                FoundFiles(MyFileID) = True


                LegText = Channel.LegName
                If Channel.ColByVal Then

                    If Channel.AxisLeft Then
                        MyBrush = New Drawing2D.LinearGradientBrush(New Point(xMIN + 3, 0), New Point(xMIN + 20, 0), Color.LightGreen, Color.Red)
                    Else
                        MyBrush = New Drawing2D.LinearGradientBrush(New Point(xMAX - 3, 0), New Point(xMAX - 20, 0), Color.Red, Color.LightGreen)
                    End If
                    dummypen = New Pen(MyBrush, Channel.LineWidth)


                    ' Point samples of channels coloured by value use one fixed fill colour
                    ' instead of the channel colour.
                    dummyBrush = New SolidBrush(Color.FromArgb(203, 112, 68))

                Else
                    dummypen = Channel.Pen
                    dummyBrush = New SolidBrush(dummypen.Color)
                End If

                If Channel.AxisLeft Then
                    ' Row centre: 10 px for the frame top, 15 px per earlier row on this side,
                    ' then 12 px into the row. The text itself starts at 15 + 15 per row.
                    ycenter = 10 + yLeftCount * 15 + 12
                    If Channel.StyleLines Then myGraphics.DrawLine(dummypen, xMIN + 5, ycenter, xMIN + 20, ycenter)
                    If Channel.StylePts Then
                        If Channel.DrawFrame Then myGraphics.FillRectangle(MyForm.brushFrame, (xMIN + 13) - (2 + Channel.PtsWidth) / 2, ycenter - (2 + Channel.PtsWidth) / 2, Channel.PtsWidth + 2, Channel.PtsWidth + 2)
                        myGraphics.FillRectangle(dummyBrush, (xMIN + 13) - Channel.PtsWidth / 2, ycenter - Channel.PtsWidth / 2, Channel.PtsWidth, Channel.PtsWidth)
                    End If
                    myGraphics.DrawString(LegText, drawFont, MyForm.brushAx, xMIN + 25, 15 + yLeftCount * 15)
                    yLeftCount = yLeftCount + 1
                Else

                    ycenter = 10 + yRightCount * 15 + 12
                    If Channel.StyleLines Then myGraphics.DrawLine(dummypen, xMAX - 5, ycenter, xMAX - 20, ycenter)
                    If Channel.StylePts Then
                        If Channel.DrawFrame Then myGraphics.FillRectangle(MyForm.brushFrame, (xMAX - 13) - (2 + Channel.PtsWidth) / 2, ycenter - (2 + Channel.PtsWidth) / 2, Channel.PtsWidth + 2, Channel.PtsWidth + 2)
                        myGraphics.FillRectangle(dummyBrush, (xMAX - 13) - Channel.PtsWidth / 2, ycenter - Channel.PtsWidth / 2, Channel.PtsWidth, Channel.PtsWidth)
                    End If
                    myGraphics.DrawString(LegText, drawFont, MyForm.brushAx, xMAX - 25, 15 + yRightCount * 15, StrFmtR)
                    yRightCount = yRightCount + 1
                End If
                ' The channel's own pen is not disposed; it stays in use.
                dummyBrush.Dispose()
                If Channel.ColByVal Then dummypen.Dispose() : MyBrush.Dispose()
            End If
        Next

        If MyForm.bLegFileList = False Then Exit Sub

        dwidth = 0
        yLwidth = 0
        For i = 1 To 26
            If FoundFiles(i) Then
                dwidth = myGraphics.MeasureString(MAIN.Source(i)(MyForm.bLegFLfull), drawFont).Width
                If dwidth > yLwidth Then yLwidth = dwidth
            End If
        Next

        yRightCount = 0
        For i = 1 To 26
            If FoundFiles(i) Then yRightCount = yRightCount + 1
        Next i

        ' Row height follows the font size: FontSize 8 gives CInt(8 * 15 / 8) = 15 px.
        myGraphics.FillRectangle(MyForm.brushLeg, xMIN, yMAX - yRightCount * CInt(Config.FontSize * 15 / 8), 5 + yLwidth, yRightCount * CInt(Config.FontSize * 15 / 8))

        yRightCount = 0
        ' Walks from 26 down to 1 while stacking rows upward from the bottom, so the lowest source
        ' ID ends up in the top row.
        For i = 26 To 1 Step -1
            If FoundFiles(i) Then
                LegText = MAIN.Source(i)(MyForm.bLegFLfull)

                ' A shortened name keeps FileListLen characters in total, including the three
                ' dots.
                If Len(LegText) > FileListLen Then LegText = Left(LegText, FileListLen - 3) & "..."
                myGraphics.DrawString(LegText, drawFont, MyForm.brushAx, xMIN + 5, yMAX - CInt(Config.FontSize * 15 / 8) - yRightCount * CInt(Config.FontSize * 15 / 8))
                yRightCount += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Help box in the bottom-right corner of the plot, shown in log mode when the legend is on. It
    ''' is as wide as the longest of the three fixed lines, which are right-aligned to xMAX.
    ''' </summary>
    Private Sub DrawLogHelp()
        Dim textwidth As Integer
        Dim lineheigth As Integer
        Dim i As Integer
        Dim Helpstring(2) As String
        Helpstring(0) = "Middle-Click = New Point"
        Helpstring(1) = "Ctrl + Middle-Click = Delete Last Point"
        Helpstring(2) = "Right-Click = Increase Path ID (New Path)"

        textwidth = 0
        For i = 0 To 2
            textwidth = Math.Max(textwidth, myGraphics.MeasureString(Helpstring(i), drawFont).Width)
        Next i
        lineheigth = 3 * 15 + 8
        myGraphics.FillRectangle(MyForm.brushLeg, xMAX - textwidth, yMAX - lineheigth, textwidth, lineheigth)
        For i = 0 To 2
            myGraphics.DrawString(Helpstring(i), drawFont, MyForm.brushAx, xMAX - textwidth, yMAX - 5 - (3 - i) * 15)
        Next
    End Sub

    ''' <summary>
    ''' Draws labels and a colour strip for the Z range in the right margin. The tick step is
    ''' whichever of 1, 2.5, 5 and 10 times a power of ten lies closest to span / yAbsch. Example:
    ''' span 37 with yAbsch 10 wants 3.7, m ends at 0, and 2.5 wins by 1.2 against 1.3 for 5.
    ''' </summary>
    Private Sub DrawZaxis()
        Dim Wr As Single
        Dim m As Long
        Dim i As Int16
        Dim c As Integer
        Dim z As Single
        Dim zRange() As Single
        Dim zIdev() As Single

        ReDim zRange(3)
        ReDim zIdev(3)

        Wr = (MyzScaleMAX - MyzScaleMIN) / yAbsch

        m = 10
        ' Lowers m from 10 until 10^m is at most Wr, which gives the power of ten just below the
        ' wanted step.
        While 10 ^ m > Wr
            m = m - 1
        End While
        zRange(0) = CSng(1.0 * 10 ^ m)
        zRange(1) = CSng(2.5 * 10 ^ m)
        zRange(2) = CSng(5.0 * 10 ^ m)
        zRange(3) = CSng(10.0 * 10 ^ m)

        For i = 0 To 3
            zIdev(i) = Math.Abs(Wr - zRange(i))
        Next i

        Dim MinInt As Single = zIdev(0)
        Dim MinIVal As Single = zRange(0)
        For i = 1 To 3
            If zIdev(i) < MinInt Then
                MinInt = zIdev(i)
                MinIVal = zRange(i)
            End If
        Next
        Dim zInt As Single = MinIVal
        Dim zTick As Single = RoundToValue(MyzScaleMIN, zInt, False)
        Dim zIntStr As String
        zIntStr = zInt.ToString
        ' The number of decimals shown is the number of digits after the decimal separator in the
        ' step's text; 0.25 gives 2, and a whole step gives 0.
        Dim zDec As Int16 = zIntStr.LastIndexOf(DecString)
        If zDec = -1 Then
            zDec = 0
        Else
            zDec = zIntStr.Length - zDec - 1
        End If
        Dim Nformat As String
        Nformat = fNumformat(MyzScaleMIN, MyzScaleMAX, zDec)
        ' Subtracting the remainder puts the first tick on a multiple of the step; ticks below
        ' pixel 40 are skipped by the test in the loop.
        zTick = zTick - (zTick Mod zInt)

        Dim yAchs0 As Integer = 40
        Dim yAchs1 As Integer = yMAX - 10

        ' Ticks run from pixel 40 at the range minimum to yMAX - 10 at the maximum. Labels are
        ' drawn at yAchs1 - YAch + yAchs0, which mirrors them so that larger values sit higher.
        Dim YAch As Single = yAchs0 + (yAchs1 - yAchs0) * (zTick - MyzScaleMIN) / (MyzScaleMAX - MyzScaleMIN)

        Do
            If YAch >= yAchs0 Then myGraphics.DrawString(zTick.ToString(Nformat), drawFont, MyForm.brushAx, xWidth - 90, yAchs1 - YAch + yAchs0 - 7)
            zTick += zInt
            YAch = yAchs0 + (yAchs1 - yAchs0) * (zTick - MyzScaleMIN) / (MyzScaleMAX - MyzScaleMIN)
        Loop Until YAch > yAchs1

        'Z-Skala zeichnen
        c = CInt(Math.Round((yAchs1 - yAchs0) / 50, 0, MidpointRounding.AwayFromZero))
        For i = 0 To 50
            z = CSng(i / 50 * (MyzScaleMAX - MyzScaleMIN) + MyzScaleMIN)
            Dim MyBrush As Brush = New SolidBrush(ColScale.GetColor((z - MyzScaleMIN) / (MyzScaleMAX - MyzScaleMIN)))
            YAch = CInt(yAchs0 + (50 - i) * (yAchs1 - yAchs0 - c) / 50)
            myGraphics.FillRectangle(MyBrush, xWidth - 100, YAch, 7, c)
            MyBrush.Dispose()
        Next i
        myGraphics.DrawString(sZunit, drawFont, MyForm.brushAx, xWidth - 100, 15)

        myGraphics.DrawLine(MyForm.penFrame, xWidth - 105, yMAX, xWidth - 10, yMAX)
        myGraphics.DrawLine(MyForm.penFrame, xWidth - 105, 10, xWidth - 10, 10)
        myGraphics.DrawLine(MyForm.penFrame, xWidth - 105, 10, xWidth - 105, yMAX)
        myGraphics.DrawLine(MyForm.penFrame, xWidth - 10, 10, xWidth - 10, yMAX)
    End Sub

    ''' <summary>
    ''' Tick scheme using a power-of-ten search. In XY mode it finds m so that span / m gives at
    ''' least xAbsch ticks and derives xDec from the number of divisions. Otherwise it picks a
    ''' whole-number step with no decimals. Grid and zero-line drawing work as in InitGrid_V2.
    ''' </summary>
    Private Sub InitGrid()

        Dim i As Int16
        Dim WxInterval, Wx, ux As Single
        Dim m As Single
        m = 10000

        If bxAutoInt Then

            If bXmode Then
                xDec = -4
                ' Each division of m by 10 adds one decimal; xDec starts at -4, so four divisions
                ' below 10000 reach 0 decimals before the final +1.
                While (Math.Abs(MyxScaleMAX - MyxScaleMIN) / m < xAbsch) And (m / 10 > 0)
                    m = m / 10
                    xDec = xDec + 1
                End While

                xDec = xDec + 1
                If xDec < 1 Then xDec = 0

                WxInterval = RoundToValue((MyxScaleMAX - MyxScaleMIN) / xAbsch, CSng(2.5 * m / 10), False)
                Wx = RoundToValue(MyxScaleMIN, 5 * m, False)
                sxInterval = WxInterval

            Else
                i = xAbsch
                ' Reduces the tick count until each tick covers at least one unit, so row-based X
                ' never gets fractional steps.
                Do Until ((MyxScaleMAX - MyxScaleMIN) / i >= 1) Or (i <= 1)
                    i = i - 1
                Loop

                Do Until (Math.Abs(MyxScaleMAX - MyxScaleMIN) / m >= i) Or (m / 10 <= 0)
                    m /= 10
                Loop
                Wx = RoundToValue(MyxScaleMIN, m, False)

                If m = 1 And i < 10 Then WxInterval = 1 Else WxInterval = RoundToValue((MyxScaleMAX - MyxScaleMIN) / i, m, False)

                sxInterval = WxInterval
                xDec = 0
            End If
        Else
            Wx = MyxScaleMIN
            WxInterval = sxInterval
            i = (MyxScaleMAX - MyxScaleMIN) / WxInterval
            xDec = -5
            Do Until (Math.Abs(MyxScaleMAX - MyxScaleMIN) / m >= i) Or (m / 10 <= 0)
                m /= 10
                xDec += 1
            Loop
            xDec += 1
            If xDec < 1 Then xDec = 0
        End If

        Wx -= Wx Mod WxInterval
        xFirstTick = Wx
        If bxGrid Then
            ux = xMIN + (xMAX - xMIN) * (Wx - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN)
            Do
                If ux >= xMIN Then myGraphics.DrawLine(MyForm.penGrid, ux, 10 + 1, ux, yMAX - 1)
                Wx = Wx + WxInterval / 2
                ux = CSng(Math.Round(xMIN + (xMAX - xMIN) * (Wx - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN), 0, MidpointRounding.AwayFromZero))
            Loop Until ux > xMAX
        End If

        ux = CSng(Math.Round(xMIN + (xMAX - xMIN) * (0 - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN), 0, MidpointRounding.AwayFromZero))
        If ux < xMAX And ux > xMIN Then
            myGraphics.DrawLine(MyForm.penAxis, ux, 10 + 1, ux, yMAX - 1)
        End If
    End Sub

    ''' <summary>
    ''' Picks the X tick interval and decimals, draws vertical grid lines every half interval plus a
    ''' zero line, and stores the first tick in xFirstTick for DrawXaxis.
    ''' </summary>
    Private Sub InitGrid_V2()
        ' The manual branch below reuses m as a probe for decimals.
        Dim i As Int16
        Dim Wx, ux As Single
        Dim m As Single
        Dim xRange(3) As Single
        Dim xIdev(3), xWanted As Single
        Dim MinInVal As String
        Dim xadd As Int64
        Dim xInt As Single
        Dim MinInt As Single
        Dim MinIVal As Single

        m = 10000

        If bxAutoInt Then

            ' Wanted data step per tick. Example: span 0..1000 with xAbsch 10 wants 100. xadd
            ' falls from 20 to 2, and among 100, 250, 500 and 1000 the value 100 is closest.
            xWanted = (MyxScaleMAX - MyxScaleMIN) / xAbsch

            xadd = 20
            Do Until 10 ^ xadd <= xWanted
                xadd = xadd - 1
            Loop

            xRange(0) = 1.0 * 10 ^ xadd
            xRange(1) = 2.5 * 10 ^ xadd
            xRange(2) = 5.0 * 10 ^ xadd
            xRange(3) = 10.0 * 10 ^ xadd

            For i = 0 To 3
                xIdev(i) = Math.Abs(xWanted - xRange(i))
            Next i

            MinInt = xIdev(0)
            MinIVal = xRange(0)
            For i = 1 To 3
                If xIdev(i) < MinInt Then
                    MinInt = xIdev(i)
                    MinIVal = xRange(i)
                End If
            Next
            xInt = MinIVal
            MinInVal = xInt.ToString
            xDec = MinInVal.LastIndexOf(DecString)
            If xDec = -1 Then
                xDec = 0
            Else
                xDec = MinInVal.Length - xDec - 1
            End If
            ' Column labels need whole row numbers, so the step becomes at least 1 with no
            ' decimals. CInt rounds half to even, so 2.5 becomes 2.
            If XlabelByCol Then
                xInt = Math.Max(1, CInt(xInt))
                xDec = 0
            End If
            sxInterval = xInt
            Wx = RoundToValue(MyxScaleMIN, xInt, False)

        Else
            'manual settings

            Wx = MyxScaleMIN
            xInt = sxInterval
            ' Manual step. Example: span 1 with interval 0.1 gives i = 10. m shrinks from 10000 to
            ' 0.1 in five steps before 1/m reaches 10, xDec climbs from -5 to 0, and the final +1
            ' gives one decimal.
            i = (MyxScaleMAX - MyxScaleMIN) / xInt
            xDec = -5
            Do Until (Math.Abs(MyxScaleMAX - MyxScaleMIN) / m >= i) Or (m / 10 <= 0)
                m /= 10
                xDec += 1
            Loop
            xDec += 1
            If xDec < 1 Then xDec = 0
        End If

        ' Puts the first tick on a multiple of the step. The tick may lie left of xMIN, and the ux
        ' >= xMIN test skips it.
        Wx -= Wx Mod xInt
        xFirstTick = Wx
        If bxGrid Then
            ux = CSng(xMIN + (xMAX - xMIN) * (Wx - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN))
            Do
                If ux >= xMIN Then myGraphics.DrawLine(MyForm.penGrid, ux, 10 + 1, ux, yMAX - 1)
                ' Grid lines are drawn every half step, so every second line falls on a labelled
                ' tick.
                Wx = Wx + xInt / 2
                ux = CSng(Math.Round(xMIN + (xMAX - xMIN) * (Wx - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN), 0, MidpointRounding.AwayFromZero))
            Loop Until ux > xMAX
        End If

        ' Pixel of the value 0; the zero line is drawn in the axis pen only when it falls strictly
        ' inside the plot.
        ux = CSng(Math.Round(xMIN + (xMAX - xMIN) * (0 - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN), 0, MidpointRounding.AwayFromZero))
        If ux < xMAX And ux > xMIN Then
            myGraphics.DrawLine(MyForm.penAxis, ux, 10 + 1, ux, yMAX - 1)
        End If
    End Sub

    ''' <summary>
    ''' Ticks and labels under the plot, from xFirstTick in steps of sxInterval, with the unit centred
    ''' below.
    ''' </summary>
    Private Sub DrawXaxis()
        Dim ux As Single
        Dim LabelWidth As Single
        Dim Nformat As String
        Dim MyFirstPrint, MyDoublePrint As Boolean

        ' Uses the same tick origin and step that InitGrid_V2 just computed, so ticks line up with
        ' the grid lines.
        Nformat = fNumformat(MyxScaleMIN, MyxScaleMAX, xDec)

        Dim Wx As Single = xFirstTick
        ux = CSng(xMIN + (xMAX - xMIN) * (Wx - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN))

        LabelWidth = myGraphics.MeasureString(Wx.ToString(Nformat), drawFont).Width
        ' If a label plus 5 px is wider than one step in pixels, only every other tick gets a
        ' label. For example, 60 px labels on 50 px steps alternate.
        If LabelWidth + 5 > (xMAX - xMIN) * sxInterval / (MyxScaleMAX - MyxScaleMIN) Then
            MyDoublePrint = True
        Else
            MyDoublePrint = False
        End If

        MyFirstPrint = True

        Do
            If ux >= xMIN Then
                myGraphics.DrawLine(MyForm.penAxis, ux, yMAX - 6, ux, yMAX)
                If MyFirstPrint Then
                    If XlabelByCol Then
                        myGraphics.DrawString(GetXlabel(Wx), drawFont, MyForm.brushAx, ux, yMAX + 5, StrFmtC)
                    Else
                        myGraphics.DrawString(Wx.ToString(Nformat), drawFont, MyForm.brushAx, ux, yMAX + 5, StrFmtC)
                    End If
                End If
                If MyDoublePrint Then MyFirstPrint = Not MyFirstPrint
            End If

            Wx = Wx + sxInterval
            ux = CSng(Math.Round(xMIN + (xMAX - xMIN) * (Wx - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN), 0, MidpointRounding.AwayFromZero))
        Loop Until ux > xMAX

        myGraphics.DrawString(sXunit, drawFont, MyForm.brushAx, (xMAX + xMIN) / 2, yMAX + 20, StrFmtC)

    End Sub

    ''' <summary>
    ''' The X value is read as a 1-based row number; assigning a Single to an Integer rounds half to
    ''' even, so 2.5 gives 2. Rows outside 1 to the row count give an empty label.
    ''' </summary>
    Private Function GetXlabel(ByVal x As Single) As String
        Dim i As Integer = x

        If i < 1 Or i > Source(XlabelField.SID).GetZeilAnz Then
            Return ""
        Else
            Return Source(XlabelField.SID).StrRef(XlabelField.ColNr)(i - 1).ToString
        End If
    End Function


#End Region

#Region "<Verwaltung>"

    ''' <summary>
    ''' Collects the raw extents of the active channels, with left and right Y kept apart. Each
    ''' extent starts from its first channel rather than from 0, so all-negative data keeps a
    ''' negative maximum. OnlyOneAxis becomes true when either side has no active channel, which
    ''' includes the case of no active channel at all.
    ''' </summary>
    Public Sub SetXYZminmax()
        Dim i As Int16
        Dim first_x, first_ly, first_ry As Boolean

        sXmi = 0.0
        sXma = 0.0
        sYLmi = 0.0
        sYLma = 0.0
        sYRmi = 0.0
        sYRma = 0.0

        first_x = True
        first_ly = True
        first_ry = True

        For i = 1 To 6

            If Channels(i).Active Then
                If first_x Then
                    first_x = False
                    sXmi = Channels(i).xVmin
                    sXma = Channels(i).xVmax
                Else
                    If Channels(i).xVmin < sXmi Then sXmi = Channels(i).xVmin
                    If Channels(i).xVmax > sXma Then sXma = Channels(i).xVmax
                End If

                If Channels(i).AxisLeft Then
                    If first_ly Then
                        first_ly = False
                        sYLmi = Channels(i).yVmin
                        sYLma = Channels(i).yVmax
                    Else
                        If Channels(i).yVmin < sYLmi Then sYLmi = Channels(i).yVmin
                        If Channels(i).yVmax > sYLma Then sYLma = Channels(i).yVmax
                    End If
                Else
                    If first_ry Then
                        first_ry = False
                        sYRmi = Channels(i).yVmin
                        sYRma = Channels(i).yVmax
                    Else
                        If Channels(i).yVmin < sYRmi Then sYRmi = Channels(i).yVmin
                        If Channels(i).yVmax > sYRma Then sYRma = Channels(i).yVmax
                    End If
                End If
            End If
        Next

        bOnlyOneAxis = first_ly Or first_ry
    End Sub

    ''' <summary>
    ''' The pointer position decides which scales a drag, click or wheel acts on. X applies inside
    ''' the plot width. Left Y applies left of xMAX and above the axis, and right Y applies right of
    ''' xMIN, stopping short of the colour bar in Z mode. Inside the plot with both axes in use, X,
    ''' left and right are all set.
    ''' </summary>
    Private Sub GetZone(ByVal x As Integer, ByVal y As Integer)

        bMoveX = (x < xMAX) And (x > xMIN)

        bMoveLeft = (x < xMAX) And (y < yMAX) And (yLeft.Count > 0)
        If yRight.Count > 0 Then
            ' With a right axis present, the colour bar only reacts beyond xMAX + 65, leaving the
            ' right axis labels to the right Y zone.
            bMoveZleg = bZmode And (x > xMAX + 65) And (y < yMAX) And (y > 10)
            If bZmode Then
                bMoveRight = (x > xMIN) And (x < xWidth - 102) And (y < yMAX)
            Else
                bMoveRight = (x > xMIN) And (y < yMAX)
            End If
        Else
            bMoveZleg = bZmode And (x > xMAX)
            bMoveRight = False
        End If
    End Sub

    ''' <summary>
    ''' With several forms, returns the key of the form whose picture is under the cursor: this one
    ''' first, otherwise the first match, otherwise -1.
    ''' </summary>
    Private Function ActiveFormID() As Integer
        If GFORMS.Count = 1 OrElse MyForm.CursInPic() Then Return MyID

        For Each CGF As KeyValuePair(Of Integer, F_Graph) In GFORMS
            If CGF.Value.CursInPic Then Return CGF.Key

        Next
        Return -1
    End Function

    ''' <summary>
    ''' Classifies a pixel for dialogs and value picking. Inside the plot width, the graph area wins
    ''' over the X axis. Outside it, the left axis wins, then the colour bar, then the right axis.
    ''' </summary>
    Public Function GetArea(ByVal x As Integer, ByVal y As Integer) As tArea

        Dim GraphArea As Boolean = (x < xMAX) And (x > xMIN)

        Dim ylAxArea As Boolean = (x < xMAX) And (y < yMAX) And (yLeft.Count > 0)
        Dim yrAxArea As Boolean
        Dim ZlegArea As Boolean

        If yRight.Count > 0 Then
            ZlegArea = bZmode And (x > xMaxPlus + 10)
            yrAxArea = (x > xMIN) And (y < yMAX)
        Else
            ZlegArea = bZmode And (x > xMAX)
            yrAxArea = False
        End If

        If GraphArea Then
            If ylAxArea Or yrAxArea Then Return tArea.GraphArea Else Return tArea.xAxis
        Else
            If ylAxArea Then Return tArea.ylAxis
            If ZlegArea Then Return tArea.zLeg
            If yrAxArea Then Return tArea.yrAxis
            Return tArea.None
        End If
    End Function


    ''' <summary>
    ''' XY mode holds if any active channel has XYmode set, and it is cleared otherwise.
    ''' </summary>
    Public Sub XmodeCheck()
        Dim i As Int16
        For i = 1 To 6
            If Channels(i).Active Then
                If Channels(i).XYmode Then
                    bXmode = True
                    Exit Sub
                End If
            End If
        Next
        bXmode = False
    End Sub

    ''' <summary>
    ''' Fits the Z range only when Z mode is being switched on, so a zoom set while Z mode stays on
    ''' is kept.
    ''' </summary>
    Public Sub ZmodeCheck()

        Dim i As Int16
        For i = 1 To 6
            If Channels(i).Active Then
                If Channels(i).ColByVal Then
                    If bZmode Then
                        Exit Sub
                    Else
                        Me.Zfit(0)
                        bZmode = True
                        Exit Sub
                    End If
                End If
            End If
        Next
        If bZmode Then bZmode = False
    End Sub

    ''' <summary>
    ''' Automatic units are the distinct units of the relevant active channels, in channel order,
    ''' joined by ", ". For example, V, A, V gives "V, A". With column labels the X unit is the
    ''' label field's name. Units set by hand are left as they are.
    ''' </summary>
    Public Sub SetUnits()
        Dim i As Int16
        Dim MyString As New Text.StringBuilder
        Dim MyList As New List(Of String)
        'Einheiten Ermitteln


        If bXautoUnit Then
            If XlabelByCol Then
                sXunit = XlabelField.Name
            Else
                For i = 1 To 6
                    If Channels(i).Active Then
                        If Not MyList.Contains(Channels(i).xUnit) Then MyList.Add(Channels(i).xUnit)
                    End If
                Next

                For i = 0 To MyList.Count - 1
                    If i > 0 Then
                        MyString.Append(", ")
                    End If
                    MyString.Append(MyList(i))
                Next

                sXunit = MyString.ToString
            End If
        End If

        If yLeft.AutoUnit Then
            MyList.Clear()
            For i = 1 To 6
                If Channels(i).Active And Channels(i).AxisLeft Then
                    If Not MyList.Contains(Channels(i).yUnit) Then MyList.Add(Channels(i).yUnit)
                End If
            Next
            ' Setting Length to 0 empties the builder so it can be reused.
            MyString.Length = 0
            For i = 0 To MyList.Count - 1
                If i > 0 Then
                    MyString.Append(", ")
                End If
                MyString.Append(MyList(i))
            Next
            yLeft.Unit = MyString.ToString
        End If


        If yRight.AutoUnit Then
            MyList.Clear()
            For i = 1 To 6
                If Channels(i).Active And Not Channels(i).AxisLeft Then
                    If Not MyList.Contains(Channels(i).yUnit) Then MyList.Add(Channels(i).yUnit)
                End If
            Next
            MyString.Length = 0
            For i = 0 To MyList.Count - 1
                If i > 0 Then
                    MyString.Append(", ")
                End If
                MyString.Append(MyList(i))
            Next
            yRight.Unit = MyString.ToString
        End If

    End Sub

    ''' <summary>
    ''' Lays out the picture. The plot top is at 10, the bottom 40 px above the picture bottom, the
    ''' left edge after the left axis text, and the right edge before the right axis text and the
    ''' colour-bar strip. Axes and channels then take these bounds through InitMinMax, and MyGPath
    ''' is rebuilt to match.
    ''' </summary>
    Public Sub SetMinMax()

        yMAX = PicBox.Size.Height - 40

        If bZmode Then
            ZlegOffset = 110
        Else
            ZlegOffset = 0

        End If
        xMaxPlus = PicBox.Size.Width - ZlegOffset
        xWidth = PicBox.Size.Width
        xMIN = yLeft.ReqTxtWdth
        xMAX = PicBox.Size.Width - yRight.ReqTxtWdth - ZlegOffset

        yLeft.InitMinMax()
        yRight.InitMinMax()

        For i As Int16 = 1 To 6
            Channels(i).InitMinMax()
        Next

        ' The path is rebuilt on every call, so the old one is disposed first.
        If MyGPath IsNot Nothing Then MyGPath.Dispose()
        MyGPath = New Drawing2D.GraphicsPath
        MyGPath.AddRectangle(New Rectangle(0, 0, PicBox.Size.Width, PicBox.Size.Height))
        MyGPath.AddRectangle(New Rectangle(xMIN, 10, xMAX - xMIN + 1, yMAX - 10 + 1))

        Dim TestString As String
        TestString = "XXXXXXXXXXXXXX"
        ' Counts how many X characters of the monospaced font fit in the plot width minus 2 px.
        ' The result is one less than the first length that does not fit, and at least 13.
        Do While myGraphics.MeasureString(TestString, drawFont).Width < xMAX - xMIN - 2
            TestString = TestString & "X"
        Loop
        FileListLen = Len(TestString) - 1

    End Sub

    ''' <summary>
    ''' Makes new bitmaps at the picture size and rebinds myGraphics. xAbsch targets one X tick per
    ''' 70 px (700 px wide gives 10), and yAbsch one Y tick per 36 px; both are at least 1.
    ''' </summary>
    Public Sub ReSized()

        myBitmap = New Bitmap(PicBox.Size.Width, PicBox.Size.Height)
        myBitmap2 = New Bitmap(PicBox.Size.Width, PicBox.Size.Height)
        myGraphics = Graphics.FromImage(myBitmap)

        SetMinMax()

        yLeft.InitGraphics()
        yRight.InitGraphics()

        For i As Int16 = 1 To 6
            Channels(i).InitGraphics()
        Next

        xAbsch = Math.Max(Math.Round(PicBox.Size.Width / 70, 0, MidpointRounding.AwayFromZero), 1)
        yAbsch = Math.Max(Math.Round(PicBox.Size.Height / 36, 0, MidpointRounding.AwayFromZero), 1)
    End Sub

    Public Sub EditAxis(ByVal Area As tArea)

        ' Outside every area (GetArea gives tArea.None) there is no axis to edit.
        If Area = tArea.None Then Exit Sub

        ' Opens the axis options dialog for the clicked area and redraws only on OK.
        MyForm.FAxisOpt.AreaID = Area

        If MyForm.FAxisOpt.ShowDialog = DialogResult.OK Then DrawAll()

    End Sub


    ''' <summary>
    ''' Ignored during a drag. Left clicks alternate between starting and finishing a zoom box, and
    ''' are blocked while a delayed redraw is pending. A middle click adds a log point in log mode
    ''' and otherwise creates a guide.
    ''' </summary>
    Public Sub PicClick(ByVal x As Integer, ByVal y As Integer, ByVal Butt As MouseButtons)
        If bMouseMove Then Exit Sub
        Select Case Butt
            Case MouseButtons.Left
                If ChDrawLock Then Exit Sub
                SetZoomBox(x, y, Not WinSet)
            Case MouseButtons.Middle
                If WinSet Then WinSet = False
                If MyForm.LogOn Then
                    LogPathAdd(x, y)
                Else
                    SetGuide(x, y)
                End If

                DrawAll()

        End Select
    End Sub

    ''' <summary>
    ''' Ctrl+left refits every scale whose zone the pointer is in. Ctrl+middle removes the last log
    ''' point, or edits the nearest guide outside log mode. Any pending zoom box is dropped.
    ''' </summary>
    Public Sub CtrlClick(ByVal x As Integer, ByVal y As Integer, ByVal Butt As MouseButtons)
        If WinSet Then WinSet = False

        Select Case Butt
            Case MouseButtons.Left
                Call GetZone(x, y)
                If bMoveZleg Then Zfit(0)
                If bMoveX Then Xfit(0)
                If bMoveLeft Then Yfit(0, True)
                If bMoveRight Then Yfit(0, False)
            Case MouseButtons.Middle
                If MyForm.LogOn Then
                    LogPathRemove()
                Else
                    EditGuide(x, y)
                End If
        End Select
        DrawAll()
    End Sub

    ''' <summary>
    ''' Shift-click refits the Y axes under the pointer half-way, so left traces take the upper half
    ''' and right traces the lower half.
    ''' </summary>
    Public Sub ShiftClick(ByVal x As Integer, ByVal y As Integer)
        Call GetZone(x, y)
        If bMoveLeft Then
            Call Yfit(0, True, True)
        End If
        If bMoveRight Then Call Yfit(0, False, True)
        DrawAll()
    End Sub

    ''' <summary>
    ''' GetNearestChOrGd returns a channel number (&gt; 0), a guide as -(index + 1), or 0; for
    ''' example, -3 edits Guides(2). Outside the graph area the axis dialog opens instead.
    ''' </summary>
    Public Sub DblClick(ByVal x As Integer, ByVal y As Integer)

        Dim Area As tArea
        Dim i As Int16

        If WinSet Then WinSet = False

        Area = GetArea(x, y)
        If Area = tArea.GraphArea Then
            i = GetNearestChOrGd(x, y, False)
            If i > 0 Then
                MyForm.ChXmenu(i)
                Exit Sub
            ElseIf i < 0 Then
                EditGuide(-i - 1)
            End If
        Else
            EditAxis(Area)
        End If
    End Sub

    ''' <summary>
    ''' Works in two modes. Without a left-button drag, or while a zoom box is pending, it is an
    ''' overlay pass: recall the stored frame here and on every other form, draw the rubber band and
    ''' cursor aids, then show everything. With the left button down it pans, through the delayed
    ''' redraw path.
    ''' </summary>
    Public Sub PicMove(ByVal x As Integer, ByVal y As Integer, ByVal Butt As MouseButtons)

        If MsgTmrOn Then Exit Sub

        If Not (Butt = MouseButtons.Left And Not WinSet) Then

            GraphRecall()

            SyncGraphRecallSend()

            If WinSet Then

                Dim MyGP As Drawing2D.GraphicsPath
                MyGP = New Drawing2D.GraphicsPath
                If bMoveLeft Or bMoveRight Then
                    ' The rubber band is clamped 1 px inside the plot frame so that it is not
                    ' drawn over the frame lines.
                    If y > yMAX - 1 Then y = yMAX - 1
                    If y < 10 + 1 Then y = 10 + 1
                    If bMoveX Then
                        If x > xMAX - 1 Then x = xMAX - 1
                        If x < xMIN + 1 Then x = xMIN + 1


                        MyGP.AddLine(CInt(newX1), y, x, y)
                        MyGP.AddLine(x, y, x, CInt(newY1))
                        MyGP.AddLine(x, CInt(newY1), CInt(newX1), CInt(newY1))
                        MyGP.AddLine(CInt(newX1), CInt(newY1), CInt(newX1), y)
                    Else
                        ' Y-only box: the band spans the full plot width between the two picked
                        ' heights.
                        MyGP.AddLine(xMIN + 1, y, xMAX - 1, y)
                        MyGP.AddLine(xMAX - 1, y, xMAX - 1, CInt(newY1))
                        MyGP.AddLine(xMAX - 1, CInt(newY1), xMIN + 1, CInt(newY1))
                        MyGP.AddLine(xMIN + 1, CInt(newY1), xMIN + 1, y)

                    End If
                Else
                    If bMoveX Then
                        If x > xMAX - 1 Then x = xMAX - 1
                        If x < xMIN + 1 Then x = xMIN + 1

                        ' X-only box: the band spans the full plot height between the two picked
                        ' columns.
                        MyGP.AddLine(CInt(newX1), 11, x, 11)
                        MyGP.AddLine(x, 11, x, yMAX - 1)
                        MyGP.AddLine(x, yMAX - 1, CInt(newX1), yMAX - 1)
                        MyGP.AddLine(CInt(newX1), yMAX - 1, CInt(newX1), 11)
                    Else

                        'Den MouseDown Punkt markieren
                        If y > yMAX - 11 Then y = yMAX - 11
                        If y < 41 Then y = 41
                        MyGP.AddLine(xWidth - 102, y, xWidth - 13, y)
                        MyGP.AddLine(xWidth - 13, y, xWidth - 13, CInt(newY1))
                        MyGP.AddLine(xWidth - 13, CInt(newY1), xWidth - 102, CInt(newY1))
                        MyGP.AddLine(xWidth - 102, CInt(newY1), xWidth - 102, y)
                    End If
                End If
                myGraphics.DrawPath(MyForm.penBox, MyGP)
            End If
            If MyForm.bMPIpickVal Then MPIpickVal(x, y)
            If MyForm.bMPIguidelines Then MPIguidelines(x, y)
            If MyForm.bMPIcoords Then MPIcoords(x, y)

            ' The cursor is broadcast in data units. Receivers draw their own aids onto recalled
            ' frames, and SyncDrawUpdateSend then puts them on screen.
            If Synced Then SyncMPIsend(x, y)
            If MyForm.LogOn Then DrawLogPathCurrent(x, y)

            DrawUpdate()
            SyncDrawUpdateSend()

        Else
            ' DrawAllDelayed comes first, so the DrawAll at the end of this branch draws channels
            ' as dummies while the drag lasts.
            DrawAllDelayed()

            ' The first event of a drag only picks the zone and cursor shape and records the
            ' start; scales start moving on the next event.
            If bMouseMove = False Then
                bMouseMove = True
                Call GetZone(x, y)
                If bMoveX Then
                    If bMoveLeft Or bMoveRight Then
                        PicBox.Cursor = Cursors.SizeAll
                    Else
                        PicBox.Cursor = Cursors.SizeWE
                    End If
                Else
                    PicBox.Cursor = Cursors.SizeNS
                End If
                x0 = x
                y0 = y
            Else

                If bMoveZleg Then
                    ColScaleMove(y - y0)
                Else

                    If bMoveX And Not bXlocked Then
                        Dim xDelta As Single

                        ' Converts the pixel step into data units and shifts both ends, so the
                        ' content follows the mouse. Example: a 600 px plot showing 0..300,
                        ' dragged 20 px right, moves by 10 to -10..290.
                        xDelta = (x - x0) / (xMAX - xMIN)
                        xDelta = xDelta * (MyxScaleMAX - MyxScaleMIN)
                        MyxScaleMIN = MyxScaleMIN - xDelta
                        MyxScaleMAX = MyxScaleMAX - xDelta
                        SyncXsend()
                    End If

                    If bMoveLeft Then yLeft.Move(y - y0, bMoveRight)
                    If bMoveRight Then yRight.Move(y - y0, bMoveLeft)
                End If
                x0 = x
                y0 = y
                DrawAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Outlines one of the regions classified by GetArea with the box pen, 1 px inside its edges.
    ''' </summary>
    Private Sub MarkCursorArea(ByVal Area As tArea)
        Select Case Area
            Case tArea.GraphArea
                myGraphics.DrawRectangle(MyForm.penBox, xMIN + 1, 10 + 1, xMAX - 1 - (xMIN + 1), yMAX - 1 - (10 + 1))
            Case tArea.xAxis
                myGraphics.DrawRectangle(MyForm.penBox, xMIN + 1, yMAX + 1, xMAX - 1 - (xMIN + 1), PicBox.Height - 3 - (yMAX + 1))
            Case tArea.ylAxis
                myGraphics.DrawRectangle(MyForm.penBox, 5, 10 + 1, xMIN - 1 - 5, yMAX - 1 - (10 + 1))
            Case tArea.yrAxis
                myGraphics.DrawRectangle(MyForm.penBox, xMAX + 1, 10 + 1, xWidth - 5 - (xMAX + 1) - ZlegOffset, yMAX - 1 - (10 + 1))
            Case tArea.zLeg
                myGraphics.DrawRectangle(MyForm.penBox, xWidth - 104, 10 + 1, xWidth - 11 - (xWidth - 104), yMAX - 1 - (10 + 1))
        End Select

    End Sub

    ''' <summary>
    ''' Shifts the colour range by the drag distance relative to the bar height yMAX - 50. Example:
    ''' a 400 px bar with range 0..100 dragged 40 px down becomes 10..110.
    ''' </summary>
    Private Sub ColScaleMove(ByVal Delta As Int16)
        Dim zSpan, zDelta As Single
        zSpan = zScaleMAX - zScaleMIN
        zDelta = zSpan * Delta / (yMAX - 10 - 40)
        zScaleMAX += zDelta
        zScaleMIN += zDelta
    End Sub

    ''' <summary>
    ''' Ends a drag; the next left-button move starts a new one and calls GetZone again.
    ''' </summary>
    Public Sub PicUp()
        bMouseMove = False
        PicBox.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' Wipes overlays when the pointer leaves, unless a zoom box is pending or a guide dialog holds
    ''' a highlight.
    ''' </summary>
    Public Sub PicLeave()
        If Not WinSet And Not PicLeaveLock Then
            GraphRecall()
            DrawUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Wheel events are routed by pointer position. If another form is under the cursor, focus
    ''' moves there and this graph does nothing. A positive delta zooms in around the cursor; over
    ''' the colour bar the Z range zooms instead.
    ''' </summary>
    Public Sub PicWheel(ByVal x As Integer, ByVal y As Integer, ByVal wDelta As Integer)
        Dim ActID As Integer = ActiveFormID()

        If ActID <> MyID Then
            If Not ActID < 0 Then
                GFORMS(ActID).Focus()
                GFORMS(ActID).PictureBox1.Focus()
            End If
            Exit Sub
        End If

        DrawAllDelayed()
        Dim xrel, yrel As Single

        GetZone(x, y)
        ' Fractions of the plot: xrel is 0 at xMIN and 1 at xMAX, and yrel is measured from the
        ' top edge at 10.
        xrel = (x - xMIN) / (xMAX - xMIN)
        yrel = (y - 10) / (yMAX - 10)

        If bMoveZleg Then
            ZoomCol(y, wDelta > 0)
        Else
            If wDelta > 0 Then
                ZoomIn(xrel, yrel)
            Else
                ZoomOut(xrel, yrel)
            End If
        End If

        DrawAll()
    End Sub

#End Region

#Region "<Guidelines>"

    Private Sub SetGuide(ByVal x As Integer, ByVal y As Integer)
        Dim Guide As cGuide
        Dim GuideForm As F_Guide

        Call GetZone(x, y)

        ' The ID is taken as GuideID + 1, but GuideID is raised only when the dialog is confirmed,
        ' so a cancelled dialog does not use up an ID.
        Dim ID As Integer = GuideID + 1

        Guide = New cGuide(Me, MyForm, ID)

        If bMoveX Then
            Guide.xSet = True
            If bXmode Then
                Guide.xVal = MyxScaleMIN + (x - xMIN) * (MyxScaleMAX - MyxScaleMIN) / (xMAX - xMIN)
            Else
                ' Outside XY mode X values are row positions, so the guide snaps to the nearest
                ' whole value.
                Guide.xVal = CSng(Math.Round(MyxScaleMIN + (x - xMIN) * (MyxScaleMAX - MyxScaleMIN) / (xMAX - xMIN), 0, MidpointRounding.AwayFromZero))
            End If
        End If

        If bMoveLeft Then
            Guide.ylSet = True
            ' Pixel 10 maps to yScaleMAX and pixel yMAX to yScaleMIN, linearly in between.
            Guide.ylVal = yLeft.yScaleMAX - (y - 10) * (yLeft.yScaleMAX - yLeft.yScaleMIN) / (yMAX - 10)
        End If

        If bMoveRight Then
            Guide.yrSet = True
            Guide.yrVal = yRight.yScaleMAX - (y - 10) * (yRight.yScaleMAX - yRight.yScaleMIN) / (yMAX - 10)
        End If

        Guide.ShowCoords = LastGuideShowCoords
        Guide.ShowValues = LastGuideShowValues

        GuideForm = New F_Guide()
        GuideForm.EditGuide = False
        GuideForm.MyGuide = Guide

        If GuideForm.ShowDialog = DialogResult.OK Then
            GuideID += 1
            Guides.Add(Guide)
            ' Only confirmed guides are shared, and only if some axis is synced.
            If Synced Then SyncGuideSend(Guide)
        End If
    End Sub

    ''' <summary>
    ''' Picks the guide nearest to the pixel by GetDistance, counting only axes that have channels.
    ''' On equal distance the earlier guide is kept.
    ''' </summary>
    Public Sub EditGuide(ByVal x As Integer, ByVal y As Integer)
        If Guides.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim MinDist, temp As Single
        Dim MinGuideNr As Integer
        MinDist = -1.0

        For i = 0 To Guides.Count - 1
            If MinDist < 0 Then
                MinDist = Guides(i).GetDistance(x, y, yLeft.Count > 0, yRight.Count > 0)
                MinGuideNr = 0
            Else
                temp = Guides(i).GetDistance(x, y, yLeft.Count > 0, yRight.Count > 0)
                If temp < MinDist Then
                    MinDist = temp
                    MinGuideNr = i
                End If
            End If
        Next

        EditGuide(MinGuideNr)

    End Sub

    ''' <summary>
    ''' Highlights the guide on a recalled frame and opens the dialog. PicLeaveLock keeps the
    ''' highlight visible while the dialog has focus. On delete, the ID is broadcast before
    ''' RemoveAt, while the entry still exists.
    ''' </summary>
    Private Sub EditGuide(ByVal GuideNr As Integer)
        Dim GuideForm As F_Guide
        PicLeaveLock = True
        GraphRecall()
        Guides(GuideNr).SelectGuide()
        DrawUpdate()

        GuideForm = New F_Guide()
        GuideForm.EditGuide = True
        GuideForm.MyGuide = Guides(GuideNr)

        If GuideForm.ShowDialog = DialogResult.OK Then
            If GuideForm.DeleteMe Then
                If Synced Then SyncGuideDelSend(Guides(GuideNr).ID)
                Guides.RemoveAt(GuideNr)
            Else
                If Synced Then SyncGuideSend(Guides(GuideNr))
            End If
            DrawAll()
        End If

        PicLeaveLock = False
    End Sub

    ''' <summary>
    ''' Deletions are broadcast per guide before the local list is cleared. The caller is
    ''' responsible for redrawing.
    ''' </summary>
    Public Sub ClearAllGuides()
        If Synced Then
            For Each Guide As cGuide In Guides
                SyncGuideDelSend(Guide.ID)
            Next
        End If
        Guides.Clear()
    End Sub

    Private Sub DrawGuides()
        For Each Guide As cGuide In Guides
            Guide.Draw()
        Next
    End Sub

    ''' <summary>
    ''' Linear search by ID; returns Nothing when no guide has that ID.
    ''' </summary>
    Private Function GuideByID(ByVal ID As Integer) As cGuide
        Dim i As Integer
        For i = 0 To Guides.Count - 1
            If Guides(i).ID = ID Then Return Guides(i)
        Next
        Return Nothing
    End Function

#End Region

#Region "<MPI>"


    ''' <summary>
    ''' Inside the plot only the nearest channel shows its value. Over an axis strip every active
    ''' channel does, in the mode matching the strip, and the Y strips are limited to channels on
    ''' that side.
    ''' </summary>
    Public Sub MPIpickVal(ByVal x As Integer, ByVal y As Integer)
        Dim i As Int16
        Dim area As tArea

        area = GetArea(x, y)

        If area = tArea.GraphArea Then
            i = GetNearestChOrGd(x, y, True)
            If i > 0 Then
                Select Case area
                    Case tArea.GraphArea : Channels(i).PickValue(x, y, tPickValMode.Normal)
                    Case tArea.xAxis : Channels(i).PickValue(x, y, tPickValMode.Xonly)
                    Case tArea.ylAxis : If Channels(i).AxisLeft Then Channels(i).PickValue(x, y, tPickValMode.Yonly)
                    Case tArea.yrAxis : If Not Channels(i).AxisLeft Then Channels(i).PickValue(x, y, tPickValMode.Yonly)
                End Select
            End If
        Else
            For i = 1 To 6
                If Channels(i).Active Then
                    Select Case area
                        Case tArea.GraphArea : Channels(i).PickValue(x, y, tPickValMode.Normal)
                        Case tArea.xAxis : Channels(i).PickValue(x, y, tPickValMode.Xonly)
                        Case tArea.ylAxis : If Channels(i).AxisLeft Then Channels(i).PickValue(x, y, tPickValMode.Yonly)
                        Case tArea.yrAxis : If Not Channels(i).AxisLeft Then Channels(i).PickValue(x, y, tPickValMode.Yonly)
                    End Select
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Crosshair through the cursor. The horizontal line is skipped over the colour-bar strip at
    ''' the right edge.
    ''' </summary>
    Private Sub MPIguidelines(ByVal x As Integer, ByVal y As Integer)
        If x > xMIN And x < xMAX Then myGraphics.DrawLine(MyForm.penPV, x, 10, x, yMAX) 'Beschriftungsfeld
        If y > 10 And y < yMAX And x < xWidth - 102 Then myGraphics.DrawLine(MyForm.penPV, xMIN, y, xMAX, y)
    End Sub

    ''' <summary>
    ''' Shows the data coordinates under the cursor: X in a box at the bottom of the plot, and left
    ''' and right Y values at the plot edges. Outside XY mode X is shown as the nearest whole value.
    ''' </summary>
    Private Sub MPIcoords(ByVal x As Integer, ByVal y As Integer)

        Dim MyTextSize As Drawing.SizeF
        Dim yAch, xAch As Single
        Dim xVal As Integer
        Dim sTxt As String
        Dim xStr As String

        If Xmode Then
            xAch = (x - xMIN) * (MyxScaleMAX - MyxScaleMIN) / (xMAX - xMIN) + MyxScaleMIN
        Else
            xVal = CInt(Math.Round((x - xMIN) * (MyxScaleMAX - MyxScaleMIN) / (xMAX - xMIN) + MyxScaleMIN, 0, MidpointRounding.AwayFromZero))
            xAch = CSng(Math.Round(xMIN + (xMAX - xMIN) * (xVal - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN), 0, MidpointRounding.AwayFromZero))
        End If

        If x > xMIN And x < xMAX Then
            If Xmode Then xStr = xAch.ToString Else xStr = xVal.ToString
            MyTextSize = myGraphics.MeasureString(xStr, drawFont)
            myGraphics.FillRectangle(MyForm.brushLeg, CSng(x + 1), CSng(yMAX - 15), MyTextSize.Width, MyTextSize.Height) 'Beschriftungsfeld

            myGraphics.DrawString(xStr, drawFont, MyForm.brushPV, CSng(x), CSng(yMAX - 15), StrFmtL)
        End If

        If y > 10 And y < yMAX And x < xWidth - 102 Then
            Dim yMinX As Single
            If yLeft.Count > 0 Then
                yMinX = yLeft.yScaleMIN
                yAch = yLeft.yScaleMAX - (y - 10) * (yLeft.yScaleMAX - yMinX) / (yMAX - 10)
                sTxt = yAch.ToString
                MyTextSize = myGraphics.MeasureString(sTxt, drawFont)
                myGraphics.FillRectangle(MyForm.brushLeg, CSng(xMIN + 1), CSng(y + 1), MyTextSize.Width, MyTextSize.Height) 'Beschriftungsfeld
                myGraphics.DrawString(sTxt, drawFont, MyForm.brushPV, CSng(xMIN + 1), CSng(y), StrFmtL)
            End If

            If yRight.Count > 0 Then
                yMinX = yRight.yScaleMIN
                yAch = yRight.yScaleMAX - (y - 10) * (yRight.yScaleMAX - yMinX) / (yMAX - 10)
                sTxt = yAch.ToString
                MyTextSize = myGraphics.MeasureString(sTxt, drawFont)
                myGraphics.FillRectangle(MyForm.brushLeg, CSng(xMAX - 1 - MyTextSize.Width), CSng(y + 1), MyTextSize.Width, MyTextSize.Height) 'Beschriftungsfeld
                myGraphics.DrawString(sTxt, drawFont, MyForm.brushPV, CSng(xMAX - 1), CSng(y), StrFmtR)
            End If
        End If

    End Sub

#End Region

#Region "<Synchronisation to other Graph>"

    'Synched By X Axis
    Public Sub SyncXsend()
        ' Pushes the current X range to every other graph in SyncGraphsX. Receivers write their
        ' fields directly and do not send again, so nothing echoes back.
        If Not Xsynched Then Exit Sub
        For Each SGraph As KeyValuePair(Of Integer, cGraph) In SyncGraphsX
            If SGraph.Key <> MyID Then SGraph.Value.SyncXrec(MyxScaleMIN, MyxScaleMAX)
        Next
    End Sub

    ''' <summary>
    ''' Writes the fields directly, so the receiver's xLocked does not apply. The delayed call comes
    ''' first, so the receiver draws dummies now and its full view one timer period later.
    ''' </summary>
    Public Sub SyncXrec(ByVal xScaleMIN As Single, ByVal xScaleMAX As Single)
        DrawAllDelayed()
        MyxScaleMIN = xScaleMIN
        MyxScaleMAX = xScaleMAX
        DrawAll()
    End Sub

    'Synched by Y Left Axis
    Public Sub SyncYLsend()
        ' Same pattern as SyncXsend, using the left axis range and the SyncGraphsYL set.
        If Not YLsynched Then Exit Sub
        For Each SGraph As KeyValuePair(Of Integer, cGraph) In SyncGraphsYL
            If Not SGraph.Key = MyID Then SGraph.Value.SyncYLrec(yLeft.yScaleMIN, yLeft.yScaleMAX)
        Next
    End Sub

    Public Sub SyncYRsend()
        If Not YRsynched Then Exit Sub
        For Each SGraph As KeyValuePair(Of Integer, cGraph) In SyncGraphsYR
            If Not SGraph.Key = MyID Then SGraph.Value.SyncYRrec(yRight.yScaleMIN, yRight.yScaleMAX)
        Next
    End Sub

    ''' <summary>
    ''' Same delayed-then-immediate redraw as SyncXrec. The True argument is passed to the axis with
    ''' each value.
    ''' </summary>
    Public Sub SyncYLrec(ByVal yScaleMIN As Single, ByVal yScaleMAX As Single)
        DrawAllDelayed()
        yLeft.yScaleMIN(True) = yScaleMIN
        yLeft.yScaleMAX(True) = yScaleMAX
        DrawAll()
    End Sub

    Public Sub SyncYRrec(ByVal yScaleMIN As Single, ByVal yScaleMAX As Single)
        DrawAllDelayed()
        yRight.yScaleMIN(True) = yScaleMIN
        yRight.yScaleMAX(True) = yScaleMAX
        DrawAll()
    End Sub

    ''' <summary>
    ''' Lets every other form wipe its overlays when the pointer leaves this one.
    ''' </summary>
    Public Sub SyncPicLeaveSend()
        For Each GF As KeyValuePair(Of Integer, F_Graph) In GFORMS
            If Not GF.Key = MyID Then GF.Value.MyGRAPH.SyncPicLeaveRec()
        Next
    End Sub

    Public Sub SyncPicLeaveRec()
        PicLeave()
    End Sub

    ''' <summary>
    ''' Pixels mean nothing to other graphs, so the cursor is sent as an X value and left and right
    ''' Y values; an axis without channels sends 0. The sender's sync flags go with them, so
    ''' receivers only use axes that both sides share.
    ''' </summary>
    Public Sub SyncMPIsend(ByVal x As Single, ByVal y As Single)
        Dim Xval, YLval, YRval As Single
        Xval = (x - xMIN) * (xScaleMAX() - xScaleMIN()) / (xMAX - xMIN) + xScaleMIN()
        If yLeft.Count > 0 Then YLval = yLeft.yScaleMAX - ((y - 10) * (yLeft.yScaleMAX - yLeft.yScaleMIN) / (yMAX - 10)) Else YLval = 0
        If yRight.Count > 0 Then YRval = yRight.yScaleMAX - ((y - 10) * (yRight.yScaleMAX - yRight.yScaleMIN) / (yMAX - 10)) Else YRval = 0

        For Each GF As KeyValuePair(Of Integer, F_Graph) In GFORMS
            If Not GF.Key = MyID Then
                If GF.Value.MyGRAPH.Synced Then GF.Value.MyGRAPH.SyncMPIrec(Xval, YLval, YRval, Xsynched, YLsynched, YRsynched)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Turns shared values back into this graph's pixels. Unshared axes and values outside the plot
    ''' get pixels just outside the box (xMIN - 1, yMAX + 1), so the guideline tests at the end
    ''' fail. Pick mode per side: shared X and Y gives Normal, Y alone gives Yonly, X alone gives
    ''' Xonly, and neither skips that side.
    ''' </summary>
    Public Sub SyncMPIrec(ByVal Xval As Single, ByVal YLval As Single, ByVal YRval As Single, ByVal SenderXsync As Boolean, ByVal SenderYLsync As Boolean, ByVal SenderYRsync As Boolean)

        Dim i As Int16
        Dim bPickLeft, bPickRight, RecXsynch, RecYLsynch, RecYRsynch As Boolean
        Dim myPickValMode, myPickValModeR As tPickValMode
        myPickValMode = tPickValMode.Normal
        myPickValModeR = tPickValMode.Normal
        bPickLeft = True
        bPickRight = True

        ' Only picked values and guidelines are mirrored; coordinate readouts stay local.
        If Not (MyForm.bMPIguidelines Or MyForm.bMPIpickVal) Then Exit Sub
        'Calculate X Pixels
        Dim xInt As Integer
        If Xsynched And SenderXsync Then
            xInt = (Xval - MyxScaleMIN) * (xMAX - xMIN) / (MyxScaleMAX - MyxScaleMIN) + xMIN
            If xInt > xMIN And xInt < xMAX Then RecXsynch = True Else RecXsynch = False
        Else
            xInt = xMIN - 1
            RecXsynch = False
        End If
        'Calculate left y-Pixels
        Dim yLint As Integer
        If YLsynched And SenderYLsync And yLeft.Count > 0 Then
            yLint = fRund(yMAX - ((yMAX - 10) * (YLval - yLeft.yScaleMIN) / (yLeft.yScaleMAX - yLeft.yScaleMIN)))
            If yLint > 10 And yLint < yMAX Then RecYLsynch = True Else RecYLsynch = False
        Else
            yLint = yMAX + 1
            RecYLsynch = False
        End If
        'Calculate right y-Pixels
        Dim yRint As Integer
        If YRsynched And SenderYRsync And yRight.Count > 0 Then
            yRint = fRund(yMAX - ((yMAX - 10) * (YRval - yRight.yScaleMIN) / (yRight.yScaleMAX - yRight.yScaleMIN)))
            If yRint > 10 And yRint < yMAX Then RecYRsynch = True Else RecYRsynch = False
        Else
            yRint = yMAX + 1
            RecYRsynch = False
        End If

        'Picksetting
        If RecYLsynch Then
            If RecXsynch Then
                myPickValMode = tPickValMode.Normal
            Else
                myPickValMode = tPickValMode.Yonly
            End If
        Else
            If RecXsynch Then
                myPickValMode = tPickValMode.Xonly
            Else
                bPickLeft = False
            End If
        End If


        If RecYRsynch Then
            If RecXsynch Then
                myPickValModeR = tPickValMode.Normal
            Else
                myPickValModeR = tPickValMode.Yonly
            End If
        Else
            If RecXsynch Then
                myPickValModeR = tPickValMode.Xonly
            Else
                bPickRight = False
            End If
        End If

        'Picking values and drawing guidelines
        If MyForm.bMPIpickVal Then
            For i = 1 To 6
                If Channels(i).Active Then
                    If Channels(i).AxisLeft Then
                        If bPickLeft Then Channels(i).PickValue(xInt, yLint, myPickValMode)
                    Else
                        If bPickRight Then Channels(i).PickValue(xInt, yRint, myPickValModeR)
                    End If
                End If
            Next
        End If
        If MyForm.bMPIguidelines Then
            If xInt > xMIN And xInt < xMAX Then myGraphics.DrawLine(MyForm.penPV, xInt, 10, xInt, yMAX) 'Beschriftungsfeld
            If yLint > 10 And yLint < yMAX Then myGraphics.DrawLine(MyForm.penPV, xMIN, yLint, xMAX, yLint)
            If yRint > 10 And yRint < yMAX Then myGraphics.DrawLine(MyForm.penPV, xMIN, yRint, xMAX, yRint)
        End If

    End Sub

    ''' <summary>
    ''' Sends a picked row to forms that share no synced axis with this one (SyncCon false).
    ''' </summary>
    Public Sub SyncMPIrowSend(ByVal SID As Integer, ByVal i As Integer)
        For Each GF As KeyValuePair(Of Integer, F_Graph) In MAIN.GFORMS
            If Not GF.Key = MyID And Not SyncCon(MyID, GF.Key) Then GF.Value.MyGRAPH.SyncMPIrowRec(SID, i)
        Next
    End Sub

    ''' <summary>
    ''' Every active channel fed by the same source ID picks the same row.
    ''' </summary>
    Public Sub SyncMPIrowRec(ByVal SID As Integer, ByVal i As Integer)
        For myCh As Integer = 1 To 6
            If Channels(myCh).Active Then
                If Channels(myCh).fYS.SID = SID Then
                    Channels(myCh).PickRow(i)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Mirrors DrawUpdate on every other form, so overlays drawn there by SyncMPIrec appear in step
    ''' with this form's mouse moves.
    ''' </summary>
    Public Sub SyncDrawUpdateSend()
        For Each GF As KeyValuePair(Of Integer, F_Graph) In GFORMS
            If Not GF.Key = MyID Then GF.Value.MyGRAPH.SyncDrawUpdateRec()
        Next
    End Sub

    Public Sub SyncDrawUpdateRec()
        DrawUpdate()
    End Sub

    ''' <summary>
    ''' Mirrors GraphRecall on every other form, which wipes their previous overlays before new ones
    ''' are drawn.
    ''' </summary>
    Public Sub SyncGraphRecallSend()
        For Each GF As KeyValuePair(Of Integer, F_Graph) In GFORMS
            If Not GF.Key = MyID Then GF.Value.MyGRAPH.SyncGraphRecallRec()
        Next
    End Sub

    Public Sub SyncGraphRecallRec()
        GraphRecall()
    End Sub

    ''' <summary>
    ''' Only the parts of the guide on axes this graph shares are sent. A guide with none of them is
    ''' not sent at all.
    ''' </summary>
    Public Sub SyncGuideSend(ByRef Guide As cGuide)

        Dim SyncX, SyncYL, SyncYR As Boolean
        SyncX = Guide.xSet And Xsynched
        SyncYL = Guide.ylSet And YLsynched
        SyncYR = Guide.yrSet And YRsynched
        If Not (SyncX Or SyncYL Or SyncYR) Then Exit Sub

        For Each GF As KeyValuePair(Of Integer, F_Graph) In GFORMS
            If Not GF.Key = MyID Then
                If GF.Value.MyGRAPH.Synced Then GF.Value.MyGRAPH.SyncGuideRec(Guide, SyncX, SyncYL, SyncYR)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds a local copy with the same ID, keeping only components whose axes this graph also
    ''' shares. A MarkerStyle guide without a Y component is dropped. An existing guide with the
    ''' same ID is replaced, which is how edits arrive.
    ''' </summary>
    Public Sub SyncGuideRec(ByRef Guide As cGuide, ByVal Xset As Boolean, ByVal YLset As Boolean, ByVal YRset As Boolean)
        Dim i As Integer
        Dim Guide2 As cGuide

        Guide2 = New cGuide(Me, MyForm, Guide.ID)

        If Xset And Xsynched Then
            Guide2.xSet = True
            Guide2.xVal = Guide.xVal
        End If
        If YLset And YLsynched Then
            Guide2.ylSet = True
            Guide2.ylVal = Guide.ylVal
        End If
        If YRset And YRsynched Then
            Guide2.yrSet = True
            Guide2.yrVal = Guide.yrVal
        End If
        If Not (Guide2.xSet Or Guide2.ylSet Or Guide2.yrSet) Then Exit Sub
        Guide2.ShowCoords = Guide.ShowCoords
        Guide2.ShowValues = Guide.ShowValues
        Guide2.MarkerStyle = Guide.MarkerStyle
        Guide2.MarkerLeftAxis = Guide.MarkerLeftAxis
        ' MarkerStyle is tested as a Boolean in this check.
        If Guide2.MarkerStyle And Not (Guide2.ylSet Or Guide2.yrSet) Then Exit Sub

        For i = 0 To Guides.Count - 1
            If Guides(i).ID = Guide2.ID Then
                Guides.RemoveAt(i)
                Exit For
            End If
        Next
        Guides.Add(Guide2)

        DrawAll()
    End Sub
    ''' <summary>
    ''' Sent to every other synced form; each one removes the guide only if it holds that ID.
    ''' </summary>
    Public Sub SyncGuideDelSend(ByVal ID As Integer)
        For Each GF As KeyValuePair(Of Integer, F_Graph) In GFORMS
            If Not GF.Key = MyID Then
                If GF.Value.MyGRAPH.Synced Then GF.Value.MyGRAPH.SyncGuideDelRec(ID)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Redraws only when a guide was actually removed; an unknown ID is ignored.
    ''' </summary>
    Public Sub SyncGuideDelRec(ByVal ID As Integer)
        Dim i As Integer
        For i = 0 To Guides.Count - 1
            If Guides(i).ID = ID Then
                Guides.RemoveAt(i)
                DrawAll()
                Exit For
            End If
        Next
    End Sub

    Public ReadOnly Property Synced As Boolean
        Get
            Return Xsynched Or YLsynched Or YRsynched
        End Get
    End Property

    ''' <summary>
    ''' True when both graphs share at least one kind of synced axis (X, left Y or right Y).
    ''' </summary>
    Private Function SyncCon(ByVal ID1 As Integer, ByVal ID2 As Integer) As Boolean
        If GFORMS(ID1).MyGRAPH.Xsynched And GFORMS(ID2).MyGRAPH.Xsynched Then Return True
        If GFORMS(ID1).MyGRAPH.YLsynched And GFORMS(ID2).MyGRAPH.YLsynched Then Return True
        If GFORMS(ID1).MyGRAPH.YRsynched And GFORMS(ID2).MyGRAPH.YRsynched Then Return True
        Return False
    End Function

#End Region

#Region "<Properties>"

    Public ReadOnly Property GF As F_Graph
        Get
            Return MyForm
        End Get
    End Property

    Public Property zScaleMAX As Single
        Get
            Return MyzScaleMAX
        End Get
        Set(value As Single)
            MyzScaleMAX = value
        End Set
    End Property

    Public Property zScaleMIN As Single
        Get
            Return MyzScaleMIN
        End Get
        Set(value As Single)
            MyzScaleMIN = value
        End Set
    End Property

    Public Property xLocked As Boolean
        Get
            Return bXlocked
        End Get
        Set(value As Boolean)
            bXlocked = value
        End Set
    End Property

    ''' <summary>
    ''' The setter is ignored while xLocked is set, unless LockOvrwrte is True. Reads are never
    ''' affected.
    ''' </summary>
    Public Property xScaleMAX(Optional ByVal LockOvrwrte As Boolean = False) As Single
        Get
            Return MyxScaleMAX
        End Get
        Set(value As Single)
            If Not bXlocked Or LockOvrwrte Then MyxScaleMAX = value
        End Set
    End Property

    Public Property xScaleMIN(Optional ByVal LockOvrwrte As Boolean = False) As Single
        Get
            Return MyxScaleMIN
        End Get
        Set(value As Single)
            If Not bXlocked Or LockOvrwrte Then MyxScaleMIN = value
        End Set
    End Property

    Public ReadOnly Property OnlyOneAxis As Boolean
        Get
            Return bOnlyOneAxis
        End Get
    End Property

    ''' <summary>
    ''' Raw left and right Y extents from SetXYZminmax; the setters overwrite them without checks.
    ''' </summary>
    Public Property YLmi As Single
        Get
            Return sYLmi
        End Get
        Set(value As Single)
            sYLmi = value
        End Set
    End Property
    Public Property YLma As Single
        Get
            Return sYLma
        End Get
        Set(value As Single)
            sYLma = value
        End Set
    End Property
    Public Property YRmi As Single
        Get
            Return sYRmi
        End Get
        Set(value As Single)
            sYRmi = value
        End Set
    End Property
    Public Property YRma As Single
        Get
            Return sYRma
        End Get
        Set(value As Single)
            sYRma = value
        End Set
    End Property

    Public Property ActChs As Int16
        Get
            Return iActChs
        End Get
        Set(value As Int16)
            iActChs = value
        End Set
    End Property

    Public Property xUnit As String
        Get
            Return sXunit
        End Get
        Set(value As String)
            sXunit = value
        End Set
    End Property

    Public Property zUnit As String
        Get
            Return sZunit
        End Get
        Set(value As String)
            sZunit = value
        End Set
    End Property

    Public Property xInterval As Single
        Get
            Return sxInterval
        End Get
        Set(value As Single)
            sxInterval = value
        End Set
    End Property

    Public Property xGrid As Boolean
        Get
            Return bxGrid
        End Get
        Set(value As Boolean)
            bxGrid = value
        End Set
    End Property

    Public Property xAutoInt As Boolean
        Get
            Return bxAutoInt
        End Get
        Set(value As Boolean)
            bxAutoInt = value
        End Set
    End Property

    Public Property xAutoUnit As Boolean
        Get
            Return bXautoUnit
        End Get
        Set(value As Boolean)
            bXautoUnit = value
        End Set
    End Property

    Public Property zAutoUnit As Boolean
        Get
            Return bZautoUnit
        End Get
        Set(value As Boolean)
            bZautoUnit = value
        End Set
    End Property

    Public ReadOnly Property Xmode As Boolean
        Get
            Return bXmode
        End Get
    End Property

    ''' <summary>
    ''' True as soon as one guide exists in the list.
    ''' </summary>
    Public ReadOnly Property HasGuides As Boolean
        Get
            Return Guides.Count > 0
        End Get
    End Property

#End Region

#Region "<LogPath>"

    ''' <summary>
    ''' Returns 0 when there is no channel and no guide: the guide part then gives -(-1 + 1).
    ''' </summary>
    Private Function GetNearestChOrGd(ByVal xi As Integer, ByVal yi As Integer, ByVal ChOnly As Boolean) As Int16
        'Retuns Nr of Nearest Channels
        '0 = No Channel in Area
        '+ Nr of Nearest Channel
        '- Nr of nearest Guide + 1 if no Guide
        'Negativ to get the ID of nearest guide
        'you have to reduce by -1

        Dim Distance As Single
        ' MinDist holds the best channel distance, and Distance is later reused for the best guide
        ' distance.
        Dim MinDist As Single
        Dim i, MyMinCh As Int32
        Dim MyMinGd As Int32
        Dim LeftAx As Boolean = yLeft.Count > 0
        Dim RightAx As Boolean = yRight.Count > 0

        'Channels
        If iActChs = 1 Then
            ' With exactly one active channel it is taken as nearest without comparing distances.
            For i = 1 To 6
                If Channels(i).Active Then
                    MyMinCh = i
                    MinDist = Channels(i).GetDistance(xi, yi)
                    Exit For
                End If
            Next i
        Else
            MyMinCh = 0
            MinDist = 0.0

            ' Walks from 6 down to 1; the strict < keeps the higher-numbered channel when
            ' distances are equal.
            For i = 6 To 1 Step -1
                If Channels(i).Active Then
                    ' In pick mode, the first DelaunayEnabled channel found (highest number) is
                    ' returned at once.
                    If ChOnly AndAlso Channels(i).DelaunayEnabled Then Return i
                    If MyMinCh = 0 Then
                        MyMinCh = i
                        MinDist = Channels(i).GetDistance(xi, yi)
                    Else
                        Distance = Channels(i).GetDistance(xi, yi)
                        If Distance < MinDist Then
                            MyMinCh = i
                            MinDist = Distance
                        End If
                    End If
                End If
            Next i
        End If

        ' In pick mode guides are ignored, and 0 means no active channel.
        If ChOnly Then Return MyMinCh

        'Guides
        MyMinGd = -1
        Distance = 0

        For i = 0 To Guides.Count - 1
            If MyMinGd = -1 Then
                MyMinGd = i
                Distance = Guides(i).GetDistance(xi, yi, LeftAx, RightAx)
            Else
                Dim DummyDist As Single = Guides(i).GetDistance(xi, yi, LeftAx, RightAx)
                If DummyDist < Distance Then
                    MyMinGd = i
                    Distance = DummyDist
                End If
            End If
        Next

        ' A channel beats a guide at equal distance (<=). Guide index 0 is returned as -1 and
        ' index 2 as -3.
        If MyMinCh = 0 Then
            Return -1 * (MyMinGd + 1)
        ElseIf MyMinGd = -1 Then
            Return CShort(MyMinCh)
        ElseIf (MinDist <= Distance) Then
            Return CShort(MyMinCh)
        Else
            Return -1 * (MyMinGd + 1)
        End If

    End Function

    ''' <summary>
    ''' Stores the clicked point in data units. X stays unrounded in XY mode and is otherwise the
    ''' nearest whole value. Y is stored only for axes that have channels, leaving the other
    ''' nullable value empty. LogID increases per point, PathID is taken as it stands, and the form
    ''' receives the same entry.
    ''' </summary>
    Public Sub LogPathAdd(ByVal x As Integer, ByVal y As Integer)

        Dim mLP As New cLogEntry

        If bMouseMove Then Exit Sub

        mLP.MyID = LogID
        mLP.PathID = PathID
        LogID = LogID + 1

        Dim yVal, ym, yMinX As Single
        Dim xVal As Integer
        Dim xachs As Single

        If Xmode Then
            xachs = (x - xMIN) * (MyxScaleMAX - MyxScaleMIN) / (xMAX - xMIN) + MyxScaleMIN
        Else
            xVal = CInt(Math.Round((x - xMIN) * (MyxScaleMAX - MyxScaleMIN) / (xMAX - xMIN) + MyxScaleMIN, 0, MidpointRounding.AwayFromZero))
            xachs = CSng(Math.Round(xMIN + (xMAX - xMIN) * (xVal - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN), 0, MidpointRounding.AwayFromZero))
        End If

        If Xmode Then
            mLP.Xval = xachs
        Else
            mLP.Xval = xVal
        End If

        If yLeft.Count > 0 Then
            yMinX = yLeft.yScaleMIN
            yVal = yLeft.yScaleMAX
            ym = yVal - (y - 10) * (yVal - yMinX) / (yMAX - 10)
            mLP.YLval = ym
        End If

        If yRight.Count > 0 Then
            yMinX = yRight.yScaleMIN
            yVal = yRight.yScaleMAX
            ym = yVal - (y - 10) * (yVal - yMinX) / (yMAX - 10)
            mLP.YRval = ym
        End If

        LogPath.Add(mLP)
        LogPathDim += 1
        MyForm.LogPathAdd(mLP)
    End Sub

    ''' <summary>
    ''' Removes the newest entry, here and on the form, and does nothing when the path is empty.
    ''' </summary>
    Public Sub LogPathRemove()
        If LogPathDim > -1 Then
            MyForm.LogPathRemove(LogPath(LogPathDim))
            LogPath.RemoveAt(LogPathDim)
            LogPathDim -= 1
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first entry with that ID and redraws. The form is not told, unlike
    ''' LogPathRemove.
    ''' </summary>
    Public Sub LogPathRemoveByID(ByVal ID As Integer)
        Dim i As Integer
        For i = 0 To LogPathDim
            If LogPath(i).MyID = ID Then
                LogPathDim -= 1
                LogPath.RemoveAt(i)
                DrawAll()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Swaps in the new entry object at the same position, keeping the click order.
    ''' </summary>
    Public Sub LogPathUpdate(ByRef Log0 As cLogEntry)
        Dim i As Integer
        'Replace Existing ID
        For i = 0 To LogPathDim
            If LogPath(i).MyID = Log0.MyID Then
                LogPath(i) = Log0
                DrawAll()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each point is drawn as a 4×4 square for every axis value it has. Lines join consecutive
    ''' entries that share a PathID and both have a value on that axis, so an entry of another path
    ''' in between breaks the line.
    ''' </summary>
    Private Sub DrawLogPath()

        Dim i, xm As Int32

        Dim Log0, Log1 As cLogEntry
        Dim ym, ggx, ggy As Int32
        Dim yMinX, yMaxX As Single
        For Each Log0 In LogPath
            xm = fRund(xMIN + (xMAX - xMIN) * (Log0.Xval - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN))
            If yLeft.Count > 0 AndAlso Log0.YLval.HasValue Then
                ym = fRund(yMAX - (yMAX - 10) * (Log0.YLval - yLeft.yScaleMIN) / (yLeft.yScaleMAX - yLeft.yScaleMIN))
                myGraphics.FillRectangle(MyForm.brushPV, xm - 2, ym - 2, 4, 4)
            End If
            If yRight.Count > 0 AndAlso Log0.YRval.HasValue Then
                ym = fRund(yMAX - (yMAX - 10) * (Log0.YRval - yRight.yScaleMIN) / (yRight.yScaleMAX - yRight.yScaleMIN))
                myGraphics.FillRectangle(MyForm.brushPV, xm - 2, ym - 2, 4, 4)
            End If
        Next

        If yLeft.Count > 0 Then
            yMinX = yLeft.yScaleMIN
            yMaxX = yLeft.yScaleMAX
            For i = 1 To LogPathDim
                Dim dummy(1) As Single?
                dummy(0) = LogPath(i).YLval
                dummy(1) = LogPath(i - 1).YLval
                If Not ValIsNothing(dummy) AndAlso LogPath(i).PathID = LogPath(i - 1).PathID Then 'ZEICHNEN
                    Log0 = LogPath(i - 1)
                    Log1 = LogPath(i)
                    xm = fRund(xMIN + (((xMAX - xMIN) * (Log0.Xval - MyxScaleMIN)) / (MyxScaleMAX - MyxScaleMIN)))
                    ggx = fRund(xMIN + (xMAX - xMIN) * (Log1.Xval - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN))
                    ym = fRund(yMAX - (yMAX - 10) * (Log0.YLval - yMinX) / (yMaxX - yMinX))
                    ggy = fRund(yMAX - (yMAX - 10) * (Log1.YLval - yMinX) / (yMaxX - yMinX))
                    myGraphics.DrawLine(MyForm.penPV, xm, ym, ggx, ggy)
                End If
            Next
        End If

        If yRight.Count > 0 Then
            yMinX = yRight.yScaleMIN
            yMaxX = yRight.yScaleMAX
            For i = 1 To LogPathDim
                Dim dummy(1) As Single?
                dummy(0) = LogPath(i).YRval
                dummy(1) = LogPath(i - 1).YRval
                If Not ValIsNothing(dummy) AndAlso LogPath(i).PathID = LogPath(i - 1).PathID Then 'ZEICHNEN
                    Log0 = LogPath(i - 1)
                    Log1 = LogPath(i)
                    xm = fRund(xMIN + (((xMAX - xMIN) * (Log0.Xval - MyxScaleMIN)) / (MyxScaleMAX - MyxScaleMIN)))
                    ggx = fRund(xMIN + (xMAX - xMIN) * (Log1.Xval - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN))
                    ym = fRund(yMAX - (yMAX - 10) * (Log0.YRval - yMinX) / (yMaxX - yMinX))
                    ggy = fRund(yMAX - (yMAX - 10) * (Log1.YRval - yMinX) / (yMaxX - yMinX))
                    myGraphics.DrawLine(MyForm.penPV, xm, ym, ggx, ggy)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Live readout while the mouse moves. It finds the newest point of the current PathID and
    ''' draws a line from it to the cursor. For each axis that point has a value on, it lists Δx,
    ''' Δy, the straight distance in data units and the total length of the current path. Nothing is
    ''' drawn until the current path has a point.
    ''' </summary>
    Private Sub DrawLogPathCurrent(ByVal x As Integer, ByVal y As Integer)

        Dim i As Integer
        Dim found As Boolean
        Dim p1, p2 As cLogEntry
        p1 = Nothing
        p2 = Nothing

        If LogPathDim = -1 Then Exit Sub

        found = True
        For i = LogPathDim To 0 Step -1
            If LogPath(i).PathID = PathID Then
                p1 = LogPath(i)
                found = False
                Exit For
            End If
        Next
        If found Then Exit Sub

        Dim gg As Double
        Dim dLines As Int16

        Dim stL, stR As New List(Of String)
        Dim xp1, yp1 As Single
        Dim xp2, yp3 As Integer
        Dim TxLGes, TxL2, da As Integer

        'Graph left Area
        'Get Pixel positions of current point and the old point, in order to draw the connecting-line
        xp2 = fRund(xMIN + (xMAX - xMIN) * (p1.Xval - MyxScaleMIN) / (MyxScaleMAX - MyxScaleMIN))
        ' Cursor X in data units, unrounded even outside XY mode, so Δx can be fractional.
        xp1 = CSng((x - xMIN) / (xMAX - xMIN) * (MyxScaleMAX - MyxScaleMIN) + MyxScaleMIN)

        If yLeft.Count > 0 Then
            Dim dummy(0) As Single?
            dummy(0) = p1.YLval
            If Not ValIsNothing(dummy) Then
                stL.Add("Δx= " & Math.Abs(xp1 - p1.Xval).ToString)
                yp3 = fRund(yMAX - (yMAX - 10) * (p1.YLval - yLeft.yScaleMIN) / (yLeft.yScaleMAX - yLeft.yScaleMIN))
                yp1 = CSng(yLeft.yScaleMAX - ((y - 10) / (yMAX - 10) * (yLeft.yScaleMAX - yLeft.yScaleMIN)))
                myGraphics.DrawLine(MyForm.penPV, xp2, yp3, x, y)
                stL.Add("Δyl= " & Math.Abs(CType(yp1 - p1.YLval, Single)).ToString)
                stL.Add(" ")
                stL.Add("Δxyl= " & CSng(((yp1 - p1.YLval) ^ 2 + (xp1 - p1.Xval) ^ 2) ^ 0.5).ToString)
                gg = 0.0
                'Get Pixels of all previous points and add them up
                Dim xPrevious, ypPrevious As Single?
                ' The total sums the distances between consecutive points of the current path and
                ' skips entries of other paths. The right-axis loop below walks forward, which
                ' gives the same sum; for example, points (0,0) and (3,4) add 5.
                For i = LogPathDim To 0 Step -1
                    If LogPath(i).PathID = PathID Then
                        p2 = LogPath(i)
                        If xPrevious.HasValue Then
                            gg += ((ypPrevious - p2.YLval) ^ 2 + (xPrevious - p2.Xval) ^ 2) ^ 0.5
                        End If
                        xPrevious = p2.Xval
                        ypPrevious = p2.YLval
                    End If
                Next
                stL.Add("Δxyl_total= " & CSng(gg).ToString)
            End If
        End If

        'Graph right area:
        If yRight.Count > 0 Then
            Dim dummy(0) As Single?
            dummy(0) = p1.YRval
            If Not ValIsNothing(dummy) Then
                stR.Add("Δx= " & Math.Abs(xp1 - p1.Xval).ToString)
                yp3 = fRund(yMAX - (yMAX - 10) * (p1.YRval - yRight.yScaleMIN) / (yRight.yScaleMAX - yRight.yScaleMIN))
                yp1 = CSng(yRight.yScaleMAX - ((y - 10) / (yMAX - 10) * (yRight.yScaleMAX - yRight.yScaleMIN)))
                myGraphics.DrawLine(MyForm.penPV, xp2, yp3, x, y)
                stR.Add("Δyr= " & Math.Abs(CType(yp1 - p1.YRval, Single)).ToString)
                stR.Add(" ")
                stR.Add("Δxyr= " & CSng(((yp1 - p1.YRval) ^ 2 + (xp1 - p1.Xval) ^ 2) ^ 0.5).ToString)
                gg = 0.0
                Dim xPrevious, ypPrevious As Single?
                For i = 0 To LogPathDim
                    If LogPath(i).PathID = PathID Then
                        p2 = LogPath(i)
                        If xPrevious.HasValue Then
                            gg += ((ypPrevious - p2.YRval) ^ 2 + (xPrevious - p2.Xval) ^ 2) ^ 0.5
                        End If
                        xPrevious = p2.Xval
                        ypPrevious = p2.YRval
                    End If
                Next
                stR.Add("Δxyr_total= " & CSng(gg).ToString)

            End If
        End If

        dLines = stL.Count - 1
        TxLGes = 0

        'String-Arrays in frmExcel ausgeben:
        If dLines > -1 Then
            For i = 0 To dLines
                TxLGes = Math.Max(TxLGes, myGraphics.MeasureString(stL(i), drawFont).Width)
            Next
            ' Box height is 15 px per line plus 8 px, anchored to the bottom-left of the plot.
            da = (dLines + 1) * 15 + 8
            myGraphics.FillRectangle(MyForm.brushLeg, xMIN, yMAX - da, TxLGes, da)
            For i = 0 To dLines
                myGraphics.DrawString(stL(i), drawFont, MyForm.brushAx, xMIN, yMAX - 5 - (dLines + 1 - i) * 15)
            Next
        End If

        dLines = stR.Count - 1
        If dLines > -1 Then
            TxL2 = 0
            For i = 0 To dLines
                TxL2 = Math.Max(TxL2, myGraphics.MeasureString(stR(i), drawFont).Width)
            Next
            da = (dLines + 1) * 15 + 8
            ' The right-axis box sits 5 px to the right of the left box, or at xMIN + 5 when the
            ' left box is empty.
            myGraphics.FillRectangle(MyForm.brushLeg, xMIN + TxLGes + 5, yMAX - da, TxL2, da)
            For i = 0 To dLines
                myGraphics.DrawString(stR(i), drawFont, MyForm.brushAx, xMIN + TxLGes + 5, yMAX - 5 - (dLines + 1 - i) * 15)
            Next
        End If
    End Sub


#End Region

#Region "<MSG>"

    ''' <summary>
    ''' Only arms the message; GraphMsg draws it. Until GraphMsgOff, PicMove returns at once so
    ''' overlays do not replace the message.
    ''' </summary>
    Public Sub GraphMsgInit(ByVal Msg As String)
        MsgTmrOn = True
        MsgTmrMsg = Msg
    End Sub

    ''' <summary>
    ''' Draws the message centred on the plot over the stored frame, so redrawing it never stacks,
    ''' and puts it on screen without storing it.
    ''' </summary>
    Public Sub GraphMsg()

        Dim MyFont As New System.Drawing.Font("Courier New", 12)
        Dim MyTextSize As System.Drawing.SizeF

        GraphRecall()

        MyTextSize = myGraphics.MeasureString(MsgTmrMsg, MyFont)
        myGraphics.FillRectangle(MyForm.brushLeg, CSng(CInt((xMAX + xMIN) / 2 - MyTextSize.Width / 2)), CSng(CInt((yMAX + 10) / 2)), MyTextSize.Width, MyTextSize.Height)

        myGraphics.DrawString(MsgTmrMsg, MyFont, MyForm.brushAx, CSng(CInt((xMAX + xMIN) / 2)), CSng(CInt((yMAX + 10) / 2)), StrFmtC)
        MyFont.Dispose()

        DrawUpdate()

    End Sub

    ''' <summary>
    ''' Clears the flag and restores the stored frame, which removes the message.
    ''' </summary>
    Public Sub GraphMsgOff()
        MsgTmrOn = False
        GraphMsgBreak()
    End Sub

    ''' <summary>
    ''' Restores the stored frame and shows it but keeps MsgTmrOn, so mouse moves stay blocked.
    ''' </summary>
    Public Sub GraphMsgBreak()
        GraphRecall()
        DrawUpdate()
    End Sub
#End Region

End Class
