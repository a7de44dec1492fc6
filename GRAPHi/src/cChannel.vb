''' <summary>
''' Holds one plotted series: it copies numeric columns of loaded sources, picked by source ID and
''' column number, into nullable arrays for Y, optional X, colour, width and segment end values,
''' tracks their ranges, and draws them as lines, points, segments or an interpolated colour field.
''' InitColor, InitGraphics and InitMinMax must run before drawing; Init loads Y, then X, colour,
''' width and segment columns in that order, so segment ends can widen the X and Y ranges. InitAxis
''' or AxisFit fixes the Y scale, Draw paints, and PickValue or PickRow mark one row. SetArDim keeps
''' ArDim, the shared last row index, within every array in use.
''' </summary>
Public Class cChannel

    Private MyGraph As cGraph
    Private MyForm As F_Graph

    ''' <summary>
    ''' Last row index that every drawing and picking loop runs to; each column loader overwrites it
    ''' with its own upper bound, and SetArDim then lowers it to the shortest array in use.
    ''' </summary>
    Private ArDim As Integer
    Private ArY() As Single?                                                    'Array holding Y values of the channel
    Private yValMIN As Single = 0                                               'Min Y value of channel
    Private yValMAX As Single = 1                                               'Max Y value of channel
    Private bXYmode As Boolean                                                  'Channel is in XY mode?
    Private ArX() As Single?                                                    'Array holding X values if channel is in XY mode
    Private xValMIN As Single = 0                                               'Min X value of channel
    Private xValMAX As Single = 1                                               'Max X value of channel
    Private bColByVal As Boolean                                                'Should color be set depending on value?
    Private ArColor() As Single?                                                'Color Array
    Private zValMIN As Single = 0                                               'Min color value of channel
    Private zValMAX As Single = 1                                               'Max color value of channel
    Private bWidthByVal As Boolean                                              'Should width be set depending on value?
    ''' <summary>
    ''' Filled by SetWidthByVal as (w - wMin) / (wMax - wMin), so widths 2, 4 and 6 become 0, 0.5
    ''' and 1; missing widths stay Nothing.
    ''' </summary>
    Private ArWidthNorm() As Single?                                            'Width Array normbetween 0 and 1
    Private ArWidth() As Single?                                                'Width Array
    Private bSEGmode As Boolean                                                 'Plot as segments, each point has a x,y position of start point and x,y position of end point
    Private ArYend() As Single?                                                 'Array holding Y end values
    Private ArXend() As Single?                                                 'Array holing X end values
    ''' <summary>
    ''' Y scale that this channel maps with; copied from the shared axis in InitAxis or computed by
    ''' AxisFit.
    ''' </summary>
    Private yScaleMIN As Single                                                 'Min Axis of channel
    Private yScaleMAX As Single                                                 'Max Axis of Channel
    Private MyPen As Pen                                                        'Pen for drawing channel
    Private yAxis As cyAxis                                                     'Axis of the channel
    Private bLeft As Boolean                                                    'Is channel assigned to left Axis?
    Private bActive As Boolean                                                  'Is the channel active?
    Private iLineWidth As Single                                                'Width of Line
    Private iPtsWidth As Single                                                 'Width of Points
    Private bUsed As Boolean                                                    'Channel has been used?

    ''' <summary>
    ''' Pixel bounds copied from the graph by InitMinMax; the top of the plot area is fixed at pixel
    ''' 10 throughout the class, so the vertical span runs from 10 to yMAX.
    ''' </summary>
    Private xMIN As Integer                                                     'Min X Screen Coordinate of graph
    Private xMAX As Integer                                                     'Maximum X Screen coordinate of graph
    Private yMAX As Integer                                                     'maximum Y screen coordinate of graph

    Private myGraphics As Graphics                                              'For Graphics of graph
    Public DrawFrame As Boolean
    Public StylePts As Boolean
    Public StyleLines As Boolean
    ''' <summary>
    ''' Solid brush in the channel colour, made by InitColor and used for the text of pick labels.
    ''' </summary>
    Private Pvbrush As System.Drawing.Brush
    ''' <summary>
    ''' Column selectors for X start, X end, Y start, Y end, colour and width; a ColNr of -1 marks
    ''' the role as unused.
    ''' </summary>
    Public fXS As New cFieldID
    Public fXE As New cFieldID
    Public fYS As New cFieldID
    Public fYE As New cFieldID
    Public fColor As New cFieldID
    Public fWidth As New cFieldID

    ''' <summary>
    ''' When set together with colour by value, the channel paints a colour field interpolated from
    ''' a triangulation of its points, and picking reports the interpolated value at the cursor.
    ''' </summary>
    Public DelaunayEnabled As Boolean
    ''' <summary>
    ''' Built by SetDelaunay from the X, Y and colour arrays and replaced whole on each rebuild.
    ''' </summary>
    Private DelMap As cDelaunayMap


    ''' <summary>
    ''' Starts the channel inactive on the left axis, with plain lines in the configured default
    ''' widths and only X from column 0 and Y from column 1 of source 1 selected; every other role
    ''' gets column -1, so Init leaves those modes switched off.
    ''' </summary>
    Public Sub New(ByRef Graph As cGraph, ByVal ID As Int16)

        'sets the myform to the graph's form, so the axes will be dsiplayed correctly
        MyGraph = Graph
        MyForm = Graph.GF

        'Sets standard axis to Left
        bLeft = True

        'Standard axis
        yAxis = MyGraph.yLeft

        'The channel is not active first
        bActive = False

        'Channel is not initialized to XY mode first
        bXYmode = False

        'Standard layout of channel
        iLineWidth = Config.DefLineW
        iPtsWidth = Config.DefPtsW
        bColByVal = False
        bUsed = False
        StyleLines = True
        StylePts = False
        bWidthByVal = False
        bSEGmode = False
        DrawFrame = False

        ' Column 0 for X makes SetXaxis leave XY mode off.
        fXS.SID = 1
        fXS.ColNr = 0
        fYS.SID = 1
        fYS.ColNr = 1
        fXE.SID = 1
        fXE.ColNr = -1
        fYE.SID = 1
        fYE.ColNr = -1
        fWidth.SID = 1
        fWidth.ColNr = -1
        fColor.SID = 1
        fColor.ColNr = -1

        DelaunayEnabled = False

    End Sub

    ''' <summary>
    ''' Caches the graph's Graphics; every draw and pick method paints through this field, so it
    ''' must be called before them and again whenever the graph gets a new Graphics object.
    ''' </summary>
    Public Sub InitGraphics()
        myGraphics = MyGraph.myGraphics
    End Sub

    ''' <summary>
    ''' Copies the graph's pixel bounds as integers, so a resized graph is only seen by this channel
    ''' after this runs again; every data-to-pixel mapping here uses these copies.
    ''' </summary>
    Public Sub InitMinMax()
        xMIN = MyGraph.xMIN
        xMAX = MyGraph.xMAX
        yMAX = MyGraph.yMAX
    End Sub

    ''' <summary>
    ''' MyPen's colour also feeds the line pen, the point brush and the Color property, and
    ''' LineWidth and Color need this to have run. Round caps give joined strokes smooth ends.
    ''' </summary>
    Public Sub InitColor(ByVal Col As Color)
        'Creates a new pen with the color
        MyPen = New Pen(Col, iLineWidth)
        MyPen.StartCap = Drawing2D.LineCap.Round
        MyPen.EndCap = Drawing2D.LineCap.Round
        Pvbrush = New SolidBrush(Col)
    End Sub

    ''' <summary>
    ''' Reloads Y from the field already chosen, keeping the current source and column.
    ''' </summary>
    Public Sub Init()
        Init(fYS.SID, fYS.ColNr)
    End Sub

    ''' <summary>
    ''' Loads Y from column ColNr of source SID, then reloads the X, colour, width and segment
    ''' columns from their stored selections and activates the channel. If the source is not loaded
    ''' or has fewer columns than ColNr, the channel is only deactivated and the arrays from before
    ''' remain.
    ''' </summary>
    Public Sub Init(ByVal SID As Integer, ByVal ColNr As Integer)
        Dim bFirst As Boolean = True
        Dim i As Integer

        ' Recorded before the check below, so a rejected selection still shows as the Y field.
        fYS.SetBySrc(SID, ColNr)

        If Not Source(SID).Loaded OrElse Source(SID).Col < ColNr Then
            Deactivate()
            Exit Sub
        End If
        'YArray will take the array values from the source
        ArY = Source(fYS.SID).GetCol(fYS.ColNr)

        ' ArDim follows the Y column here; SetArDim shortens it once the other columns are in.
        ArDim = UBound(ArY)

        ' Missing entries are skipped and the first present value seeds both bounds; for 3,
        ' Nothing, 7, 1 the range ends as 1 to 7.
        For i = 0 To ArDim
            If ValIsNothing(ArY(i)) Then
            ElseIf bFirst Then
                bFirst = False
                'sets the y min and max values
                yValMIN = ArY(i)
                yValMAX = ArY(i)
            Else
                If ArY(i) > yValMAX Then
                    yValMAX = ArY(i)
                End If
                If ArY(i) < yValMIN Then
                    yValMIN = ArY(i)
                End If
            End If

        Next i

        ' ReDim to index 1 leaves two Nothing entries, so later loops run over rows that draw
        ' nothing, and the Y range keeps its previous values.
        If bFirst Then
            'the whole array consists of nothing values(e.g. Nothing or Text Values)
            ArDim = 1
            ReDim ArY(1)
            MsgBox("Field " & fYS.Name & " does not contain any numeric values!")
        End If

        ' Each loader gets InitCall True so it skips its own SetArDim, and the single call below
        ' then sees every array. X loads before colour because SetDelaunay reads ArX, and segments
        ' load last because they widen the X range that SetXaxis resets.
        SetXaxis(fXS.SID, fXS.ColNr, True)
        SetColByVal(fColor.SID, fColor.ColNr, True)
        SetWidthByVal(fWidth.SID, fWidth.ColNr, True)
        SetSegMode(fXE.SID, fYE.SID, fXE.ColNr, fYE.ColNr, True)

        SetArDim()

        bUsed = True
        bActive = True

    End Sub

    ''' <summary>
    ''' Only clears the active flag; data and settings stay for a later Init.
    ''' </summary>
    Public Sub Deactivate()
        bActive = False
    End Sub

    ''' <summary>
    ''' Drops only Y and X; colour, width and segment arrays and their flags stay as they were.
    ''' </summary>
    Public Sub Clear()
        ArY = Nothing
        ArX = Nothing
    End Sub

    ''' <summary>
    ''' Loads the X column and its range; a column above zero turns XY mode on. A column beyond the
    ''' source falls back to 0, and column 0 always comes from the Y field's source.
    ''' </summary>
    Public Sub SetXaxis(ByVal SID As Integer, ByVal Xcol As Int16, Optional ByVal InitCall As Boolean = False)
        'sets the X Axis For XY mode to column Xcol
        Dim bFirst As Boolean = True

        'Checks if new XSource is illegal
        If Xcol = 0 Then
            SID = fYS.SID
        End If

        If Xcol > Source(SID).Col Then
            Xcol = 0
        End If

        ' An unloaded source leaves XY mode, data and range untouched.
        If Not Source(SID).Loaded Then
            Exit Sub
        End If
        bXYmode = (Xcol > 0)
        fXS.SetBySrc(SID, Xcol)

        ' Elements go into a freshly dimensioned ArX one by one while the range is tracked.
        Dim TempArXOrig() As Single? = Source(SID).GetCol(Xcol)

        ArDim = UBound(TempArXOrig)
        ReDim ArX(ArDim)
        Dim i As Integer

        For i = 0 To ArDim

            ArX(i) = TempArXOrig(i)

            If ValIsNothing(ArX(i)) Then

            ElseIf bFirst Then
                bFirst = False
                'sets the x min and max values
                xValMIN = TempArXOrig(i)
                xValMAX = TempArXOrig(i)

            Else
                If ArX(i) > xValMAX Then
                    xValMAX = ArX(i)
                End If
                If ArX(i) < xValMIN Then
                    xValMIN = ArX(i)
                End If
            End If
        Next i

        ' As with Y, an all-missing column becomes a two-entry array of Nothing and the X range
        ' keeps its previous values.
        If bFirst Then
            'the whole array consists of nothing values(e.g. Nothing or Text Values)
            ArDim = 1
            ReDim ArX(1)
            MsgBox("Field " & fXS.Name & " does not contain any numeric values!")
        End If
        ' Outside Init the row count is settled here; during Init the caller does it once.
        If Not InitCall Then
            SetArDim()
        End If
    End Sub

    ''' <summary>
    ''' Turns colour by value on for a valid column and off for -1 or a column beyond the source;
    ''' column 0 reads from the Y field's source. On loading it records the colour range and may
    ''' take the colour unit for the graph.
    ''' </summary>
    Public Sub SetColByVal(ByVal SID As Integer, ByVal Zcol As Int16, Optional ByVal InitCall As Boolean = False)

        If Zcol = 0 Then
            SID = fYS.SID
        End If

        fColor.SetBySrc(SID, Zcol)

        ' When switching off, ArColor shrinks to a single slot so no old values remain.
        If Zcol = -1 Or Zcol > Source(SID).Col Then
            If bColByVal Then
                bColByVal = False
                ReDim ArColor(0)
            End If
        Else

            If Not bColByVal Then
                bColByVal = True
            End If
            Dim TempArZOrig() As Single? = Source(SID).GetCol(Zcol)
            ' Seeded from the first row with a value; an empty row 0 would give 0 or fail.
            zValMIN = TempArZOrig.FirstOrDefault(Function(v) v.HasValue).GetValueOrDefault
            zValMAX = zValMIN
            ArDim = UBound(TempArZOrig)
            ReDim ArColor(ArDim)
            Dim i As Integer

            ' Comparisons with a missing entry give Nothing, which If treats as false, so gaps
            ' never move the bounds.
            For i = 0 To ArDim

                ArColor(i) = TempArZOrig(i)

                If ArColor(i) > zValMAX Then
                    zValMAX = ArColor(i)
                End If
                If ArColor(i) < zValMIN Then
                    zValMIN = ArColor(i)
                End If
            Next i

            ' A flat column, say all 7, becomes 6 to 8, so the colour range never has zero span.
            If zValMAX - zValMIN = 0 Then
                zValMAX += 1
                zValMIN -= 1
            End If

            If MyGraph.zAutoUnit Then
                MyGraph.zUnit = Source(SID).GetUnit(Zcol)
            End If

        End If
        If Not InitCall Then
            SetArDim()
        End If

        ' The triangulation is rebuilt only when it will be shown: on a live channel, or during
        ' Init, which activates the channel right after.
        If DelaunayEnabled And bColByVal And (bActive Or InitCall) Then

            SetDelaunay()

        End If

    End Sub

    ''' <summary>
    ''' Feeds every row up to ArDim as an X, Y, colour triple into a new map and triangulates it;
    ''' DrawDelaunay and pvXY interpolate from the result. During Init, ArDim here is still the
    ''' colour column's upper bound, since SetArDim runs later.
    ''' </summary>
    Private Sub SetDelaunay()

        DelMap = New cDelaunayMap

        For i As Integer = 0 To ArDim
            DelMap.AddPoints(ArX(i), ArY(i), ArColor(i))
        Next

        DelMap.Triangulate()

    End Sub

    ''' <summary>
    ''' Same switching rules as SetColByVal, for the width column. On loading it keeps the raw
    ''' widths for labels and a copy scaled to 0..1 for drawing.
    ''' </summary>
    Public Sub SetWidthByVal(ByVal SID As Integer, ByVal Col As Int16, Optional ByVal InitCall As Boolean = False)

        If Col = 0 Then
            SID = fYS.SID
        End If

        fWidth.SetBySrc(SID, Col)

        If Col = -1 OrElse Col > Source(SID).Col Then 'Includes the case 5 where field name is kept, but column is not existant.
            If bWidthByVal Then
                bWidthByVal = False
            End If
        Else

            If Not bWidthByVal Then
                bWidthByVal = True
            End If

            Dim TempArWidthOrig() As Single? = Source(SID).GetCol(Col)
            ' Seeded from the first row with a value; an empty row 0 would give 0 or fail.
            Dim wMax As Single = TempArWidthOrig.FirstOrDefault(Function(v) v.HasValue).GetValueOrDefault
            Dim wMin As Single = wMax
            ArDim = UBound(TempArWidthOrig)
            ReDim ArWidthNorm(ArDim)
            ReDim ArWidth(ArDim)
            Dim i As Integer

            ' Row 0 is copied outside the loop because the bounds are already seeded from the
            ' first present value.
            ArWidth(0) = TempArWidthOrig(0)

            For i = 1 To ArDim

                ArWidth(i) = TempArWidthOrig(i)

                If ArWidth(i) IsNot Nothing Then
                    If ArWidth(i) > wMax Then
                        wMax = ArWidth(i)
                    End If
                    If ArWidth(i) < wMin Then
                        wMin = ArWidth(i)
                    End If
                End If

            Next i

            ' A flat column widens by 1 each way, so every width normalises to 0.5; lines then
            ' draw 3 pixels wide and points 5.
            If wMax - wMin = 0 Then
                wMax += 1
                wMin -= 1
            End If

            ' Missing widths stay Nothing, which makes the drawing code fall back to the fixed
            ' widths.
            For i = 0 To ArDim
                If ArWidth(i) Is Nothing Then
                    ArWidthNorm(i) = Nothing
                Else
                    ArWidthNorm(i) = (ArWidth(i) - wMin) / (wMax - wMin)
                End If
            Next i


        End If
        If Not InitCall Then
            SetArDim()
        End If
    End Sub

    ''' <summary>
    ''' Segment mode needs both end columns to be valid; if either is -1 or beyond its source, the
    ''' mode is switched off, though both selections are still stored. Column 0 for either end takes
    ''' the Y field's source.
    ''' </summary>
    Public Sub SetSegMode(ByVal XtoSID As Int16, ByVal YtoSID As Short, ByVal XtoCol As Int16, ByVal YtoCol As Int16, Optional ByVal InitCall As Boolean = False)

        If XtoCol = 0 Then
            XtoSID = fYS.SID
        End If

        If YtoCol = 0 Then
            YtoSID = fYS.SID
        End If

        If XtoCol = -1 OrElse YtoCol = -1 OrElse YtoCol > Source(YtoSID).Col OrElse XtoCol > Source(XtoSID).Col Then
            If bSEGmode Then
                bSEGmode = False
            End If
            fXE.SetBySrc(XtoSID, XtoCol)
            fYE.SetBySrc(YtoSID, YtoCol)
        Else
            If Not bSEGmode Then
                bSEGmode = True
            End If

            fYE.SetBySrc(YtoSID, YtoCol)

            ' End Y values are scanned like the others, and their range, after the flat-column
            ' widening, is merged into the Y range so AxisFit also covers segment ends; with Y
            ' 0..3 and every end at 5, yValMAX becomes 6.
            Dim TempArYendOrig() As Single? = Source(YtoSID).GetCol(YtoCol)

            Dim YENDMAX As Single, YENDMIN As Single

            ' Seeded from the first row with a value; an empty row 0 would give 0 or fail.
            YENDMIN = TempArYendOrig.FirstOrDefault(Function(v) v.HasValue).GetValueOrDefault
            YENDMAX = YENDMIN

            ArDim = UBound(TempArYendOrig)
            ReDim ArYend(ArDim)

            Dim i As Integer

            ArYend(0) = TempArYendOrig(0)

            For i = 1 To ArDim

                ArYend(i) = TempArYendOrig(i)
                If ArYend(i) > YENDMAX Then
                    YENDMAX = ArYend(i)
                End If
                If ArYend(i) < YENDMIN Then
                    YENDMIN = ArYend(i)
                End If

            Next i

            If YENDMAX - YENDMIN = 0 Then
                YENDMAX += 1
                YENDMIN -= 1
            End If

            If YENDMAX > yValMAX Then
                yValMAX = YENDMAX
            End If
            If YENDMIN < yValMIN Then
                yValMIN = YENDMIN
            End If


            fXE.SetBySrc(XtoSID, XtoCol)


            ' End X values go through the same scan and merge into the X range, which is why this
            ' must follow SetXaxis.
            Dim TempArXendOrig() As Single? = Source(XtoSID).GetCol(XtoCol)
            Dim XENDMIN, XENDMAX As Single

            ' Seeded from the first row with a value; an empty row 0 would give 0 or fail.
            XENDMIN = TempArXendOrig.FirstOrDefault(Function(v) v.HasValue).GetValueOrDefault
            XENDMAX = XENDMIN

            ArDim = UBound(TempArXendOrig)
            ReDim ArXend(ArDim)

            ArXend(0) = TempArXendOrig(0)

            For i = 1 To ArDim

                ArXend(i) = TempArXendOrig(i)

                If ArXend(i) > XENDMAX Then
                    XENDMAX = ArXend(i)
                End If
                If ArXend(i) < XENDMIN Then
                    XENDMIN = ArXend(i)
                End If

            Next i

            If XENDMAX - XENDMIN = 0 Then
                XENDMAX += 1
                XENDMIN -= 1
            End If
            If XENDMAX > xValMAX Then
                xValMAX = XENDMAX
            End If
            If XENDMIN < xValMIN Then
                xValMIN = XENDMIN
            End If
        End If
        If Not InitCall Then
            SetArDim()
        End If
    End Sub

    ''' <summary>
    ''' The first channel on an axis fits the axis to its own data and marks it set; later channels
    ''' on the same axis take over that scale instead of fitting their own.
    ''' </summary>
    Public Sub InitAxis()

        If yAxis.IsSet Then

            yScaleMIN = yAxis.yScaleMIN
            yScaleMAX = yAxis.yScaleMAX

        Else
            AxisFit()
            yAxis.IsSet = True
        End If

    End Sub

    ''' <summary>
    ''' Draws a cheap preview: the interpolated colour field on a coarse 20-pixel grid, or else the
    ''' outline of the rectangle spanned by the X and Y ranges.
    ''' </summary>
    Public Sub DrawDummy()

        Dim xP1 As Integer, yP1 As Integer, xP2 As Integer, yP2 As Integer

        Dim xScaleMIN As Single = MyGraph.xScaleMIN
        Dim xScaleMAX As Single = MyGraph.xScaleMAX

        If DelaunayEnabled And bColByVal Then

            DrawDelaunay(20)

        Else
            ' Screen mapping used throughout: x pixel = xMIN + (xMAX - xMIN) * (v - xScaleMIN) /
            ' (xScaleMAX - xScaleMIN), and y pixel = yMAX - (yMAX - 10) * (v - yScaleMIN) /
            ' (yScaleMAX - yScaleMIN), so the top of the scale lands on pixel 10. With x pixels
            ' 50..450 and scale 0..100, x = 25 maps to 150; with yMAX 310 and scale 0..10, y = 5
            ' maps to 160.
            xP1 = fRund(xMIN + (xMAX - xMIN) * (xValMIN - xScaleMIN) / (xScaleMAX - xScaleMIN))
            yP1 = fRund(yMAX - (yMAX - 10) * (yValMIN - yScaleMIN) / (yScaleMAX - yScaleMIN))

            xP2 = fRund(xMIN + (xMAX - xMIN) * (xValMIN - xScaleMIN) / (xScaleMAX - xScaleMIN))
            yP2 = fRund(yMAX - (yMAX - 10) * (yValMAX - yScaleMIN) / (yScaleMAX - yScaleMIN))

            ' Left edge first, then the bottom, right and top edges.
            myGraphics.DrawLine(MyPen, xP1, yP1, xP2, yP2)

            xP2 = fRund(xMIN + (xMAX - xMIN) * (xValMAX - xScaleMIN) / (xScaleMAX - xScaleMIN))
            yP2 = fRund(yMAX - (yMAX - 10) * (yValMIN - yScaleMIN) / (yScaleMAX - yScaleMIN))

            myGraphics.DrawLine(MyPen, xP1, yP1, xP2, yP2)

            xP1 = fRund(xMIN + (xMAX - xMIN) * (xValMAX - xScaleMIN) / (xScaleMAX - xScaleMIN))
            yP1 = fRund(yMAX - (yMAX - 10) * (yValMAX - yScaleMIN) / (yScaleMAX - yScaleMIN))
            myGraphics.DrawLine(MyPen, xP1, yP1, xP2, yP2)

            xP2 = fRund(xMIN + (xMAX - xMIN) * (xValMIN - xScaleMIN) / (xScaleMAX - xScaleMIN))
            yP2 = fRund(yMAX - (yMAX - 10) * (yValMAX - yScaleMIN) / (yScaleMAX - yScaleMIN))
            myGraphics.DrawLine(MyPen, xP1, yP1, xP2, yP2)

        End If


    End Sub

    ''' <summary>
    ''' Segment mode draws one stroke per row; otherwise rows are joined in order.
    ''' </summary>
    Public Sub Draw()

        If bSEGmode Then

            DrawXYseg()

        Else

            DrawXY()

        End If

    End Sub

    ''' <summary>
    ''' Paints the optional colour field, then lines joining consecutive rows, then point squares,
    ''' in that order, so later layers lie on top.
    ''' </summary>
    Private Sub DrawXY()

        Dim j As Integer, xP As Integer, yP As Integer

        Dim SymbolHWidth As Single
        Dim PtsBrush As Brush
        Dim Pen As System.Drawing.Pen
        Dim xPSEG1 As Integer, yPSEG1 As Integer, xPSEG2 As Integer, yPSEG2 As Integer
        Dim xScaleMIN As Single = MyGraph.xScaleMIN
        Dim xScaleMAX As Single = MyGraph.xScaleMAX


        If DelaunayEnabled And bColByVal Then
            DrawDelaunay(5)
        End If

        'Draws Lines
        If StyleLines Then

            Pen = New Pen(MyPen.Color, iLineWidth)
            Pen.StartCap = Drawing2D.LineCap.Round
            Pen.EndCap = Drawing2D.LineCap.Round


            ' Starts at 1 because each stroke joins row j-1 to row j; the empty Catch skips any
            ' stroke whose computation fails.
            For j = 1 To ArDim

                Try

                    xPSEG1 = fRund(xMIN + (xMAX - xMIN) * (ArX(j - 1) - xScaleMIN) / (xScaleMAX - xScaleMIN))
                    xPSEG2 = fRund(xMIN + (xMAX - xMIN) * (ArX(j) - xScaleMIN) / (xScaleMAX - xScaleMIN))
                    yPSEG1 = fRund(yMAX - (yMAX - 10) * (ArY(j - 1) - yScaleMIN) / (yScaleMAX - yScaleMIN))
                    yPSEG2 = fRund(yMAX - (yMAX - 10) * (ArY(j) - yScaleMIN) / (yScaleMAX - yScaleMIN))

                    If bColByVal Then
                        Try
                            'Color of line x is average value of Single's starting from the XY(X-1, Y-1) and XY(X, Y)
                            Pen.Color = fValColor((ArColor(j) + ArColor(j - 1)) / 2)

                        Catch ex As Exception
                            ' A missing colour value on either row cannot convert to Single for
                            ' fValColor, so such strokes turn grey.
                            Pen.Color = Color.Gray
                        End Try
                    End If

                    'if Width should by value dependent the pen width is set to the width get by value
                    If bWidthByVal Then
                        ' Width is 1 plus 4 times the mean normalised width of both rows, so
                        ' strokes range from 1 to 5 pixels; a missing width falls back to the
                        ' channel line width.
                        Try
                            'Width of line x is average value of Single's starting from the XY(X-1, Y-1) and XY(X, Y)
                            Pen.Width = 1 + 4 * (ArWidthNorm(j) + ArWidthNorm(j - 1)) / 2

                        Catch ex As Exception
                            Pen.Width = iLineWidth
                        End Try
                    End If

                    myGraphics.DrawLine(Pen, xPSEG1, yPSEG1, xPSEG2, yPSEG2)

                Catch ex As Exception
                End Try
            Next
            ' The pen is local to this call and is disposed here, while MyPen keeps the channel
            ' colour.
            Pen.Dispose()
        End If


        'Draws Points
        If StylePts Then

            ' With a single colour, one brush serves every point. Otherwise a brush is made and
            ' released per point inside the loop.
            If Not bColByVal Then
                PtsBrush = New SolidBrush(MyPen.Color)
            End If

            If Not bWidthByVal Then
                SymbolHWidth = iPtsWidth
            End If

            ' Every row, including row 0, gets a square centred on its pixel.
            For j = 0 To ArDim

                Try

                    xP = fRund(xMIN + (xMAX - xMIN) * (ArX(j) - xScaleMIN) / (xScaleMAX - xScaleMIN))
                    yP = fRund(yMAX - (yMAX - 10) * (ArY(j) - yScaleMIN) / (yScaleMAX - yScaleMIN))

                    'If each point has a different color
                    If bColByVal Then
                        Try
                            PtsBrush = New SolidBrush(fValColor(ArColor(j)))
                        Catch ex As Exception
                            PtsBrush = New SolidBrush(Color.Gray)
                        End Try
                    End If

                    If bWidthByVal Then
                        Try
                            ' Point size runs from 2 to 8 pixels for normalised widths 0 to 1.
                            SymbolHWidth = 2 + 6 * ArWidthNorm(j)
                        Catch ex As Exception
                            SymbolHWidth = iPtsWidth
                        End Try
                    End If

                    ' Framing first paints a square 2 pixels larger in the form's frame brush,
                    ' leaving a 1-pixel border around the point.
                    If DrawFrame Then
                        'Mit Kontur:
                        myGraphics.FillRectangle(MyForm.brushFrame, xP - (2 + SymbolHWidth) / 2, yP - (2 + SymbolHWidth) / 2, SymbolHWidth + 2, SymbolHWidth + 2)
                    End If

                    myGraphics.FillRectangle(PtsBrush, xP - SymbolHWidth / 2, yP - SymbolHWidth / 2, SymbolHWidth, SymbolHWidth)
                    ' Per-point brushes are released at once; the shared brush is released after
                    ' the loop.
                    If bColByVal Then PtsBrush.Dispose()

                Catch ex As Exception
                End Try
            Next
            If Not bColByVal Then PtsBrush.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Draws each row as its own stroke from (X, Y) to (X end, Y end), coloured and sized from that
    ''' row alone rather than averaged over neighbours.
    ''' </summary>
    Private Sub DrawXYseg()

        Dim j As Integer

        Dim Pen As System.Drawing.Pen
        Dim xPSEG1 As Integer, yPSEG1 As Integer, xPSEG2 As Integer, yPSEG2 As Integer

        Dim xScaleMIN As Single = MyGraph.xScaleMIN
        Dim xScaleMAX As Single = MyGraph.xScaleMAX

        Pen = New Pen(MyPen.Color, iLineWidth)
        Pen.StartCap = Drawing2D.LineCap.Round
        Pen.EndCap = Drawing2D.LineCap.Round


        For j = 0 To ArDim

            Try

                xPSEG1 = fRund(xMIN + (xMAX - xMIN) * (ArX(j) - xScaleMIN) / (xScaleMAX - xScaleMIN))
                xPSEG2 = fRund(xMIN + (xMAX - xMIN) * (ArXend(j) - xScaleMIN) / (xScaleMAX - xScaleMIN))
                yPSEG1 = fRund(yMAX - (yMAX - 10) * (ArY(j) - yScaleMIN) / (yScaleMAX - yScaleMIN))
                yPSEG2 = fRund(yMAX - (yMAX - 10) * (ArYend(j) - yScaleMIN) / (yScaleMAX - yScaleMIN))

                If bColByVal Then
                    Try
                        'Color of the segment is taken from its value
                        Pen.Color = fValColor(ArColor(j))
                    Catch ex As Exception
                        Pen.Color = Color.Gray
                    End Try
                End If

                'if Width should by value dependent the pen width is set to the width get by value
                If bWidthByVal Then
                    Try
                        ' Normalised widths 0..1 map to 1..5 pixels, as for lines in DrawXY.
                        Pen.Width = 1 + 4 * ArWidthNorm(j)
                    Catch ex As Exception
                        Pen.Width = iLineWidth
                    End Try
                End If

                myGraphics.DrawLine(Pen, xPSEG1, yPSEG1, xPSEG2, yPSEG2)
            Catch ex As Exception
            End Try
        Next
        Pen.Dispose()

    End Sub

    ''' <summary>
    ''' Covers the pixel rectangle spanned by the X and Y ranges with squares Res pixels wide, each
    ''' coloured by the triangulation's value at the square's centre. Any cell whose interpolation
    ''' or drawing fails is left unpainted.
    ''' </summary>
    Private Sub DrawDelaunay(ByVal Res As Integer)

        Dim ValColBrush As Brush

        Dim SymbolHWidth As Single

        Dim xi As Single
        Dim xScaleMIN As Single = MyGraph.xScaleMIN
        Dim xScaleMAX As Single = MyGraph.xScaleMAX

        ValColBrush = Nothing
        SymbolHWidth = Res

        Dim i, j As Integer
        Dim RangeXvals(1) As Integer, RangeYvals(1) As Integer
        Dim yi As Single
        Dim ColorVal As Single


        RangeXvals(0) = fRund(xMIN + (xMAX - xMIN) * (xValMIN - xScaleMIN) / (xScaleMAX - xScaleMIN))
        RangeXvals(1) = fRund(xMIN + (xMAX - xMIN) * (xValMAX - xScaleMIN) / (xScaleMAX - xScaleMIN))

        RangeYvals(0) = fRund(yMAX - (yMAX - 10) * (yValMIN - yScaleMIN) / (yScaleMAX - yScaleMIN))
        RangeYvals(1) = fRund(yMAX - (yMAX - 10) * (yValMAX - yScaleMIN) / (yScaleMAX - yScaleMIN))

        For i = RangeXvals(0) To RangeXvals(1) Step Res
            ' Rows run from the pixel of yValMAX down to that of yValMIN because screen y grows
            ' downwards.
            For j = RangeYvals(1) To RangeYvals(0) Step Res
                ' Cells are kept only inside the plot area, x from xMIN to xMAX and y from 10 to
                ' yMAX.
                If i >= xMIN AndAlso i <= xMAX AndAlso j >= 10 AndAlso j <= yMAX Then


                    ' Inverse of the screen mapping, from pixel back to data value; with x pixels
                    ' 50..450 and scale 0..100, pixel 150 gives 25.
                    xi = (i - xMIN) * (xScaleMAX - xScaleMIN) / (xMAX - xMIN) + xScaleMIN

                    yi = yScaleMAX - (j - 10) * (yScaleMAX - yScaleMIN) / (yMAX - 10)


                    Try

                        ColorVal = DelMap.Intpol(xi, yi)

                        'Eigentliche Farbe des Pixels
                        Try
                            ValColBrush = New SolidBrush(fValColor(ColorVal))
                        Catch ex As Exception
                            ValColBrush = New SolidBrush(Color.Gray)
                        End Try


                        myGraphics.FillRectangle(ValColBrush, i - SymbolHWidth / 2, j - SymbolHWidth / 2, SymbolHWidth, SymbolHWidth)
                        ValColBrush.Dispose()

                    Catch ex As Exception

                    End Try

                End If

            Next
        Next

    End Sub

    ''' <summary>
    ''' Scales a value to its fraction of the graph's colour range and looks up the colour; with a
    ''' range of 0 to 50, a value of 10 asks for 0.2.
    ''' </summary>
    Private Function fValColor(ByVal Val As Single) As Color

        Return ColScale.GetColor((Val - MyGraph.zScaleMIN) / (MyGraph.zScaleMAX - MyGraph.zScaleMIN))

    End Function

    ''' <summary>
    ''' Segment channels pick by segment midpoint, others by point.
    ''' </summary>
    Public Sub PickValue(ByVal xi As Integer, ByVal yi As Integer, ByVal PVmode As tPickValMode)

        If bSEGmode Then
            pvXYseg(xi, yi, PVmode)
        Else
            pvXY(xi, yi, PVmode)
        End If


    End Sub

    ''' <summary>
    ''' Highlights row i with corner marks and a label of its X and Y values, adding width and
    ''' colour values when those modes are on. Rows beyond ArDim, rows missing X or Y, and rows
    ''' whose pixel lies outside the plot area draw nothing.
    ''' </summary>
    Public Sub PickRow(ByVal i As Integer)

        Dim xpos As Long, ypos As Long
        Dim RefPtext As String
        Dim XRefP As Single
        Dim YRefP As Single
        Dim xScaleMIN As Single = MyGraph.xScaleMIN
        Dim xScaleMAX As Single = MyGraph.xScaleMAX

        If i > ArDim Then
            Exit Sub
        End If

        ' Assigning a missing nullable value to Single fails, so this exits for rows without X or
        ' Y.
        Try
            XRefP = ArX(i)
            YRefP = ArY(i)

        Catch ex As Exception
            Exit Sub
        End Try

        RefPtext = XRefP & " " & fXS.Unit & vbNewLine & YRefP & " " & fYS.Unit
        If bWidthByVal Then
            RefPtext = RefPtext & vbNewLine & fWidth.Header & " = " & ArWidth(i).ToString & " " & fWidth.Unit
        End If
        If bColByVal Then
            RefPtext = RefPtext & vbNewLine & fColor.Header & " = " & ArColor(i).ToString & " " & fColor.Unit
        End If

        xpos = Math.Round(xMIN + (xMAX - xMIN) * (XRefP - xScaleMIN) / (xScaleMAX - xScaleMIN), 0, MidpointRounding.AwayFromZero)
        ypos = Math.Round(yMAX - (yMAX - 10) * (YRefP - yScaleMIN) / (yScaleMAX - yScaleMIN), 0, MidpointRounding.AwayFromZero)

        'Exit sub when out of drawing area
        If (xpos < xMIN Or xpos > xMAX) Then
            Exit Sub
        ElseIf (ypos < 10 Or ypos > yMAX) Then
            Exit Sub
        End If

        Dim NameSize As SizeF

        NameSize = myGraphics.MeasureString(RefPtext, MyGraph.drawFont)


        Dim step5 As Single
        Dim frame As Single



        ' Corner marks sit step5 from the centre, half the point size plus 2, and each arm is
        ' frame long; for a point width of 5 that is 4.5 and 2 pixels.
        step5 = (iPtsWidth / 2) + 2
        frame = 2 * iPtsWidth / 5

        ' Eight strokes, two per corner, form bracket-like corners around the point, starting at
        ' the lower left and going clockwise.
        myGraphics.DrawLine(MyForm.penPV, xpos - step5, ypos + step5, xpos - step5, ypos + step5 - frame)
        myGraphics.DrawLine(MyForm.penPV, xpos - step5, ypos - step5 + frame, xpos - step5, ypos - step5)
        myGraphics.DrawLine(MyForm.penPV, xpos - step5, ypos - step5, xpos - step5 + frame, ypos - step5)
        myGraphics.DrawLine(MyForm.penPV, xpos + step5 - frame, ypos - step5, xpos + step5, ypos - step5)
        myGraphics.DrawLine(MyForm.penPV, xpos + step5, ypos - step5, xpos + step5, ypos - step5 + frame)
        myGraphics.DrawLine(MyForm.penPV, xpos + step5, ypos + step5 - frame, xpos + step5, ypos + step5)
        myGraphics.DrawLine(MyForm.penPV, xpos + step5, ypos + step5, xpos + step5 - frame, ypos + step5)
        myGraphics.DrawLine(MyForm.penPV, xpos - step5 + frame, ypos + step5, xpos - step5, ypos + step5)

        ' Label background, then text, drawn up and to the right of the point.
        myGraphics.FillRectangle(MyForm.brushLeg, xpos + 11, ypos - 20, NameSize.Width, NameSize.Height)
        myGraphics.DrawString(RefPtext, MyGraph.drawFont, Pvbrush, xpos + 10, ypos - 20)
    End Sub

    ''' <summary>
    ''' Finds, marks and labels the row nearest the cursor pixel, or, in the interpolated colour
    ''' mode, labels the interpolated value at the cursor itself.
    ''' </summary>
    Private Sub pvXY(ByVal xi As Integer, ByVal yi As Integer, ByVal PVmode As tPickValMode)

        Dim NameSize As SizeF
        Dim CurrDist As Single
        Dim step5 As Single
        Dim frame As Single
        Dim RefPtext As String
        Dim xRefP As Single
        Dim YRefP As Single
        Dim NearestP As Integer
        Dim YPixForText As Integer
        Dim xPixForText As Integer
        Dim YforColor As Single
        Dim leastDist As Single
        Dim flagNoPointAble As Boolean = True

        Dim xScaleMIN As Single = MyGraph.xScaleMIN
        Dim xScaleMAX As Single = MyGraph.xScaleMAX

        ' Cursor pixel converted to data values with the inverse mapping.
        Dim xNormVal As Single = (xi - xMIN) * (xScaleMAX - xScaleMIN) / (xMAX - xMIN) + xScaleMIN
        Dim ynormVal As Single = yScaleMAX - (yi - 10) * (yScaleMAX - yScaleMIN) / (yMAX - 10)

        ' In this mode the label shows the cursor position and interpolated colour value, no row
        ' is marked, and no row is sent to SyncMPIrowSend.
        If bColByVal And DelaunayEnabled Then

            Try

                YforColor = DelMap.Intpol(xNormVal, ynormVal)

                xPixForText = xi + 10
                YPixForText = yi + 5

                RefPtext = xNormVal.ToString & " " & fXS.Unit & vbNewLine & ynormVal.ToString & " " & fYS.Unit & vbNewLine & fColor.Header & " = " & YforColor.ToString & " " & fColor.Unit

                NameSize = myGraphics.MeasureString(RefPtext, MyGraph.drawFont)

                myGraphics.FillRectangle(MyForm.brushLeg, xPixForText + 1, YPixForText, NameSize.Width, NameSize.Height)
                myGraphics.DrawString(RefPtext, MyGraph.drawFont, Pvbrush, xPixForText, YPixForText)
                pvColor(YforColor)

            Catch ex As Exception
            End Try


            Exit Sub


        End If


        For j As Integer = 0 To ArDim

            Try
                ' Only rows strictly inside the current scale are candidates, so points off screen
                ' or exactly on a scale edge cannot be picked; a missing value makes the test
                ' false.
                If ArX(j) < xScaleMAX And ArX(j) > xScaleMIN And ArY(j) < yScaleMAX And ArY(j) > yScaleMIN Then

                    Select Case PVmode
                        Case tPickValMode.Xonly
                            CurrDist = Math.Abs(CSng(ArX(j)) - xNormVal)
                        Case tPickValMode.Yonly
                            CurrDist = Math.Abs(CSng(ArY(j)) - ynormVal)
                        Case tPickValMode.Normal
                            ' Normal mode divides each offset by its scale range so both axes
                            ' count equally: a cursor level with the point and a tenth of the
                            ' width away scores 0.1. Xonly and Yonly measure the raw distance on
                            ' one axis.
                            CurrDist = Math.Sqrt(((ArX(j) - xNormVal) / (xScaleMAX - xScaleMIN)) ^ 2 + ((ArY(j) - ynormVal) / (yScaleMAX - yScaleMIN)) ^ 2)

                    End Select

                    ' The first candidate sets the baseline; a later row replaces it only when
                    ' strictly nearer, so ties keep the earlier row.
                    If flagNoPointAble Then
                        flagNoPointAble = False
                        NearestP = j
                        leastDist = CurrDist
                    ElseIf CurrDist < leastDist Then
                        NearestP = j
                        leastDist = CurrDist
                    End If

                End If
            Catch ex As Exception

            End Try
        Next

        'If no point was pickable, sub ends
        If flagNoPointAble Then
            Exit Sub
        End If

        xRefP = ArX(NearestP)
        YRefP = ArY(NearestP)

        RefPtext = xRefP & " " & fXS.Unit & vbNewLine & YRefP & " " & fYS.Unit
        'optional 3rd dimension information in the share with other parameter (e.g. width by value change)
        If bWidthByVal Then
            RefPtext = RefPtext & vbNewLine & fWidth.Header & " = " & ArWidth(NearestP).ToString & " " & fWidth.Unit
        End If
        If bColByVal Then
            RefPtext = RefPtext & vbNewLine & fColor.Header & " = " & ArColor(NearestP).ToString & " " & fColor.Unit
        End If


        xPixForText = Math.Round(xMIN + (xMAX - xMIN) * (xRefP - xScaleMIN) / (xScaleMAX - xScaleMIN), 0, MidpointRounding.AwayFromZero)
        YPixForText = Math.Round(yMAX - (yMAX - 10) * (YRefP - yScaleMIN) / (yScaleMAX - yScaleMIN), 0, MidpointRounding.AwayFromZero)

        'Exit Sub if point is out of drawing area
        If (xPixForText < xMIN Or xPixForText > xMAX) Then
            Exit Sub
        ElseIf (YPixForText < 10 Or YPixForText > yMAX) Then
            Exit Sub
        End If

        NameSize = myGraphics.MeasureString(RefPtext, MyGraph.drawFont)


        Dim yAdd As Integer
        ' The label sits above the point by its own height plus 5 pixels.
        yAdd = NameSize.Height + 5
        step5 = (iPtsWidth / 2) + 2
        frame = 2 * iPtsWidth / 5

        myGraphics.DrawLine(MyForm.penPV, xPixForText - step5, YPixForText + step5, xPixForText - step5, YPixForText + step5 - frame)
        myGraphics.DrawLine(MyForm.penPV, xPixForText - step5, YPixForText - step5 + frame, xPixForText - step5, YPixForText - step5)
        myGraphics.DrawLine(MyForm.penPV, xPixForText - step5, YPixForText - step5, xPixForText - step5 + frame, YPixForText - step5)
        myGraphics.DrawLine(MyForm.penPV, xPixForText + step5 - frame, YPixForText - step5, xPixForText + step5, YPixForText - step5)
        myGraphics.DrawLine(MyForm.penPV, xPixForText + step5, YPixForText - step5, xPixForText + step5, YPixForText - step5 + frame)
        myGraphics.DrawLine(MyForm.penPV, xPixForText + step5, YPixForText + step5 - frame, xPixForText + step5, YPixForText + step5)
        myGraphics.DrawLine(MyForm.penPV, xPixForText + step5, YPixForText + step5, xPixForText + step5 - frame, YPixForText + step5)
        myGraphics.DrawLine(MyForm.penPV, xPixForText - step5 + frame, YPixForText + step5, xPixForText - step5, YPixForText + step5)

        myGraphics.FillRectangle(MyForm.brushLeg, xPixForText + 11, YPixForText - yAdd, NameSize.Width, NameSize.Height)
        myGraphics.DrawString(RefPtext, MyGraph.drawFont, Pvbrush, xPixForText + 10, YPixForText - yAdd)

        ' The row's colour value is also marked on the colour legend.
        If bColByVal Then
            pvColor(ArColor(NearestP))
        End If

        ' Reports the picked row, with the Y field's source ID, to the graph.
        MyGraph.SyncMPIrowSend(fYS.SID, NearestP)

    End Sub

    ''' <summary>
    ''' Segment counterpart of pvXY: candidates and distances use each segment's midpoint, and the
    ''' mark is a pair of lines running parallel to the chosen segment on both sides.
    ''' </summary>
    Private Sub pvXYseg(ByVal xi As Integer, ByVal yi As Integer, ByVal PVmode As tPickValMode)

        Dim NameSize As SizeF
        Dim CurrDist As Single
        Dim step5 As Single
        Dim RefPtext As String
        Dim xRefP As Single
        Dim YRefP As Single
        Dim NearestP As Integer
        Dim YPixForText As Integer
        Dim xPixForText As Integer
        Dim leastDist As Single
        Dim flagNoPointAble As Boolean = True

        Dim xRefPend As Single
        Dim YRefPend As Single

        Dim lenx As Single
        Dim leny As Single
        Dim lenPix As Single
        Dim NormOrthleni, NormOrthlenj As Single

        Dim xScaleMIN As Single = MyGraph.xScaleMIN
        Dim xScaleMAX As Single = MyGraph.xScaleMAX

        Dim xNormVal As Single = (xi - xMIN) * (xScaleMAX - xScaleMIN) / (xMAX - xMIN) + xScaleMIN
        Dim ynormVal As Single = yScaleMAX - (yi - 10) * (yScaleMAX - yScaleMIN) / (yMAX - 10)

        Dim xPend As Integer
        Dim yPend As Integer


        For j As Integer = 0 To ArDim

            Try
                ' The midpoint must lie strictly inside the current scale for the segment to be a
                ' candidate.
                If (ArX(j) + ArXend(j)) / 2 < xScaleMAX And (ArX(j) + ArXend(j)) / 2 > xScaleMIN And (ArY(j) + ArYend(j)) / 2 < yScaleMAX And (ArY(j) + ArYend(j)) / 2 > yScaleMIN Then

                    Select Case PVmode
                        Case tPickValMode.Xonly
                            CurrDist = Math.Abs(CSng(ArX(j) + ArXend(j)) / 2 - xNormVal)
                        Case tPickValMode.Yonly
                            CurrDist = Math.Abs(CSng(ArY(j) + ArYend(j)) / 2 - ynormVal)
                        Case tPickValMode.Normal
                            CurrDist = Math.Sqrt((((ArX(j) + ArXend(j)) / 2 - xNormVal) / (xScaleMAX - xScaleMIN)) ^ 2 + (((ArY(j) + ArYend(j)) / 2 - ynormVal) / (yScaleMAX - yScaleMIN)) ^ 2)
                    End Select

                    If flagNoPointAble Then
                        flagNoPointAble = False
                        NearestP = j
                        leastDist = CurrDist
                    ElseIf CurrDist < leastDist Then
                        NearestP = j
                        leastDist = CurrDist
                    End If

                End If
            Catch ex As Exception

            End Try
        Next

        'If no segment was pickable, sub ends
        If flagNoPointAble Then
            Exit Sub
        End If

        xRefP = ArX(NearestP)
        YRefP = ArY(NearestP)
        xRefPend = ArXend(NearestP)
        YRefPend = ArYend(NearestP)

        ' Segment labels show start and end as "(x, y) => (x, y)", without units.
        RefPtext = "(" & xRefP & ", " & YRefP & ") => (" & xRefPend & ", " & YRefPend & ")"
        'optional 3rd dimension information in the share with other parameter (e.g. width by value change)
        If bWidthByVal Then
            RefPtext = RefPtext & vbNewLine & fWidth.Header & " = " & ArWidth(NearestP).ToString & " " & fWidth.Unit
        End If

        If bColByVal Then
            RefPtext = RefPtext & vbNewLine & fColor.Header & " = " & ArColor(NearestP).ToString & " " & fColor.Unit
        End If

        xPixForText = Math.Round(xMIN + (xMAX - xMIN) * (xRefP - xScaleMIN) / (xScaleMAX - xScaleMIN), 0, MidpointRounding.AwayFromZero)
        YPixForText = Math.Round(yMAX - (yMAX - 10) * (YRefP - yScaleMIN) / (yScaleMAX - yScaleMIN), 0, MidpointRounding.AwayFromZero)

        xPend = Math.Round(xMIN + (xMAX - xMIN) * (xRefPend - xScaleMIN) / (xScaleMAX - xScaleMIN), 0, MidpointRounding.AwayFromZero)
        yPend = Math.Round(yMAX - (yMAX - 10) * (YRefPend - yScaleMIN) / (yScaleMAX - yScaleMIN), 0, MidpointRounding.AwayFromZero)

        ' Exits when the segment's pixel midpoint lies outside the plot area.
        If (xPend + xPixForText) / 2 < xMIN Or (xPend + xPixForText) / 2 > xMAX Then
            Exit Sub
        ElseIf (yPend + YPixForText) / 2 < 10 Or (yPend + YPixForText) / 2 > yMAX Then
            Exit Sub
        End If

        NameSize = myGraphics.MeasureString(RefPtext, MyGraph.drawFont)


        ' Unit direction of the segment in pixels; its perpendicular (leny, -lenx) offsets the two
        ' marking lines by step5, half the line width plus 3. A horizontal segment from (100, 200)
        ' to (200, 200) with line width 2 gives direction (1, 0), so the lines run at y 196 and y
        ' 204.
        lenx = xPend - xPixForText
        leny = yPend - YPixForText


        lenPix = (lenx ^ 2 + leny ^ 2) ^ (0.5)

        lenx = lenx / lenPix
        leny = leny / lenPix

        step5 = iLineWidth / 2 + 3

        NormOrthleni = xPixForText + step5 * leny
        NormOrthlenj = YPixForText - step5 * lenx

        myGraphics.DrawLine(MyForm.penPV, NormOrthleni, NormOrthlenj, xPend + step5 * leny, yPend - step5 * lenx)

        NormOrthleni = xPixForText - step5 * leny
        NormOrthlenj = YPixForText + step5 * lenx

        myGraphics.DrawLine(MyForm.penPV, NormOrthleni, NormOrthlenj, xPend - step5 * leny, yPend + step5 * lenx)

        ' The label is anchored at the right-most end and upper-most pixel of the segment.
        myGraphics.FillRectangle(MyForm.brushLeg, Math.Max(xPixForText, xPend) + 11, Math.Min(YPixForText, yPend) - 20, NameSize.Width, NameSize.Height)
        myGraphics.DrawString(RefPtext, MyGraph.drawFont, Pvbrush, Math.Max(xPixForText, xPend) + 10, Math.Min(YPixForText, yPend) - 20)

        If bColByVal Then
            pvColor(ArColor(NearestP))
        End If

        'set the active row of MPI config file
        MyGraph.SyncMPIrowSend(fYS.SID, NearestP)

    End Sub

    ''' <summary>
    ''' Marks zVal with a horizontal line across the colour legend at the graph's right edge, where
    ''' the colour range maps from pixel yMAX - 10 at its minimum up to pixel 40 at its maximum.
    ''' Values outside the colour scale draw nothing.
    ''' </summary>
    Private Sub pvColor(ByVal zVal As Single)

        Dim ypos As Integer

        Dim yRef As Integer = 40
        Dim yHT As Integer = yMAX - 10

        'Falls der Wert kleiner als der Min.-Wert oder größer als der Max.-Wert ist, nichts ausführen:
        If zVal > MyGraph.zScaleMAX Or zVal < MyGraph.zScaleMIN Then
            Exit Sub
        End If

        ' With a colour scale of 0..100, yMAX 310 and zVal 25: 300 - 260 * 0.25 gives pixel 235.
        ypos = Math.Round(yHT - (yHT - yRef) * (zVal - MyGraph.zScaleMIN) / (MyGraph.zScaleMAX - MyGraph.zScaleMIN), 0, MidpointRounding.AwayFromZero)

        myGraphics.DrawLine(MyForm.penPV, MyGraph.xWidth - 102, ypos, MyGraph.xWidth - 13, ypos)

    End Sub

    ''' <summary>
    ''' Pads the Y range below by OverScale times its span and above by OverScaleYfactor times that
    ''' step, and writes the result both here and to the shared axis. A flat range pads by 5 percent
    ''' of the value, at least 1: all values at 200 give a step of 10, so the scale starts at 190.
    ''' </summary>
    Public Sub AxisFit()

        Dim yStp As Single

        yStp = (yValMAX - yValMIN) * MyGraph.OverScale

        If yStp = 0 Then
            yStp = Math.Max(Math.Abs(0.05 * yValMIN), 1)
        End If

        yScaleMIN = yValMIN - yStp
        yScaleMAX = yValMAX + MyGraph.OverScaleYfactor * yStp

        yAxis.yScaleMIN = yValMIN - yStp
        yAxis.yScaleMAX = yValMAX + MyGraph.OverScaleYfactor * yStp

    End Sub

    ''' <summary>
    ''' Sets the graph's colour scale to the colour range padded by 5 percent of its span on each
    ''' side, so 0 to 100 becomes -5 to 105. A zero span falls back to 5 percent of the value, at
    ''' least 1.
    ''' </summary>
    Public Sub AxisZFit()

        Dim zStp As Single
        zStp = (zValMAX - zValMIN) * 0.05

        If zStp = 0 Then
            zStp = Math.Max(Math.Abs(0.05 * zValMIN), 1)
        End If

        MyGraph.zScaleMIN = zValMIN - zStp
        MyGraph.zScaleMAX = zValMAX + zStp

    End Sub

    ''' <summary>
    ''' Returns the smallest scale-normalised distance from the cursor pixel to any row, where 1
    ''' equals the full width or height of the scale. Unlike pvXY it does not exclude rows outside
    ''' the scale, and it returns 0 when no row yields a distance.
    ''' </summary>
    Public Function GetDistance(ByVal xi As Integer, ByVal yi As Integer) As Single

        Dim CurrDist As Single
        Dim leastDist As Single = 0
        Dim flag As Boolean = True
        Dim xNorm As Single
        Dim ynorm As Single

        Dim xScaleMIN As Single = MyGraph.xScaleMIN
        Dim xScaleMAX As Single = MyGraph.xScaleMAX

        xNorm = (xi - xMIN) * (xScaleMAX - xScaleMIN) / (xMAX - xMIN) + xScaleMIN
        ynorm = yScaleMAX - (yi - 10) * (yScaleMAX - yScaleMIN) / (yMAX - 10)

        For j As Integer = 0 To ArDim

            Try

                CurrDist = Math.Sqrt(((ArX(j) - xNorm) / (xScaleMAX - xScaleMIN)) ^ 2 + ((ArY(j) - ynorm) / (yScaleMAX - yScaleMIN)) ^ 2)

                If flag Then
                    flag = False
                    leastDist = CurrDist
                Else
                    If CurrDist < leastDist Then
                        leastDist = CurrDist
                    End If
                End If

            Catch ex As Exception

            End Try
        Next

        Return leastDist

    End Function

    ''' <summary>
    ''' Lowers ArDim to the smallest upper bound among the arrays in use, so loops up to ArDim stay
    ''' within every one of them: Y 0..99, X 0..120 and colour 0..80 give 80. When neither Y nor X
    ''' exists, ArDim starts from its previous value.
    ''' </summary>
    Private Sub SetArDim()

        If ArY Is Nothing = False Then
            If ArX Is Nothing = False Then
                ArDim = Math.Min(UBound(ArY), UBound(ArX))
            Else
                ArDim = UBound(ArY)
            End If
        ElseIf ArX Is Nothing = False Then
            ArDim = UBound(ArX)
        End If
        If bColByVal Then
            ArDim = Math.Min(ArDim, UBound(ArColor))
        End If
        If bWidthByVal Then
            ArDim = Math.Min(ArDim, UBound(ArWidth))
        End If

        If bSEGmode Then
            ArDim = Math.Min(ArDim, UBound(ArXend))
            ArDim = Math.Min(ArDim, UBound(ArYend))
        End If

    End Sub

    ''' <summary>
    ''' True when SID feeds any field the channel currently uses: Y always, X only in XY mode, and
    ''' colour, width and end columns only when their modes are on.
    ''' </summary>
    Public Function ContainsSID(ByVal SID As Integer) As Boolean

        Dim AllSIDs As New List(Of Integer)

        Dim aSID As Integer

        AllSIDs.Add(fYS.SID)
        If bXYmode Then
            AllSIDs.Add(fXS.SID)
        End If

        If bColByVal Then
            AllSIDs.Add(fColor.SID)
        End If

        If bWidthByVal Then
            AllSIDs.Add(fWidth.SID)
        End If

        If bSEGmode Then
            AllSIDs.Add(fXE.SID)
            AllSIDs.Add(fYE.SID)
        End If
        For Each aSID In AllSIDs
            If aSID = SID Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Switching sides swaps the axis object but does not refit; the scale is taken up at the next
    ''' InitAxis.
    ''' </summary>
    Public Property AxisLeft() As Boolean
        Get
            Return bLeft
        End Get
        Set(ByVal Left As Boolean)
            bLeft = Left
            If bLeft Then
                yAxis = MyGraph.yLeft
            Else
                yAxis = MyGraph.yRight
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shows the Y unit if the source has units, otherwise the column header.
    ''' </summary>
    Public ReadOnly Property yUnit() As String
        Get
            If Source(fYS.SID).HasUnits Then
                Return fYS.Unit
            Else
                Return fYS.Header
            End If
        End Get
    End Property

    Public ReadOnly Property xUnit() As String
        Get
            If Source(fXS.SID).HasUnits Then
                Return fXS.Unit
            Else
                Return fXS.Header
            End If
        End Get
    End Property


    Public ReadOnly Property Active() As Boolean
        Get
            Return bActive
        End Get
    End Property

    Public Property Pen() As Pen

        Get
            Return MyPen
        End Get


        Set(ByVal value As Pen)
        End Set

    End Property

    Public ReadOnly Property XYmode() As Boolean
        Get
            Return bXYmode
        End Get
    End Property

    Public ReadOnly Property ColByVal() As Boolean
        Get
            Return bColByVal
        End Get
    End Property

    Public ReadOnly Property WidthByVal() As Boolean
        Get
            Return bWidthByVal
        End Get
    End Property

    Public ReadOnly Property SegMode() As Boolean
        Get
            Return bSEGmode
        End Get
    End Property

    Public ReadOnly Property XendCol() As Int16
        Get
            Return fXE.ColNr
        End Get
    End Property

    Public ReadOnly Property YendCol() As Int16
        Get
            Return fYE.ColNr
        End Get
    End Property

    Public ReadOnly Property xVmin() As Single
        Get
            Return xValMIN
        End Get
    End Property

    Public ReadOnly Property xVmax() As Single
        Get
            Return xValMAX
        End Get
    End Property

    Public ReadOnly Property yVmin() As Single
        Get
            Return yValMIN
        End Get
    End Property

    Public ReadOnly Property yVmax() As Single
        Get
            Return yValMAX
        End Get
    End Property

    Public ReadOnly Property zVmin() As Single
        Get
            Return zValMIN
        End Get
    End Property

    Public ReadOnly Property zVmax() As Single
        Get
            Return zValMAX
        End Get
    End Property

    ''' <summary>
    ''' Updates the channel pen at once, so InitColor must already have made MyPen.
    ''' </summary>
    Public Property LineWidth() As Single
        Get
            Return iLineWidth
        End Get
        Set(ByVal Val As Single)
            iLineWidth = Val
            MyPen.Width = iLineWidth
        End Set
    End Property

    ''' <summary>
    ''' Read at draw time, so a change appears on the next Draw.
    ''' </summary>
    Public Property PtsWidth() As Single
        Get
            Return iPtsWidth
        End Get
        Set(ByVal Val As Single)
            iPtsWidth = Val
        End Set
    End Property

    Public Property Used() As Boolean
        Get
            Return bUsed
        End Get
        Set(ByVal Used As Boolean)
            bUsed = Used
        End Set
    End Property

    Public ReadOnly Property Color() As Color
        Get
            Return MyPen.Color
        End Get
    End Property

    ''' <summary>
    ''' Legend text: colour channels read "colour(X,Y)", XY channels "Y(X)", others just the Y
    ''' header, optionally followed by the Y unit. A width field is named only when its column
    ''' differs from the colour column, or from the Y column for uncoloured channels, and the source
    ''' label or short file name is added when the form asks for it.
    ''' </summary>
    Public ReadOnly Property LegName() As String
        Get
            Dim strLeg As String
            Dim yName As String = fYS.Header
            Dim xName As String
            If bColByVal Then
                xName = fXS.Header
                strLeg = fColor.Header & "(" & xName & "," & yName & ")"
            Else

                If bXYmode Then
                    strLeg = yName & "(" & fXS.Header & ")"
                Else
                    strLeg = yName
                End If
            End If

            If MyForm.bLegUnit Then
                strLeg = strLeg & " " & fYS.Unit
            End If

            If bWidthByVal Then
                If bColByVal Then
                    If fWidth.ColNr <> fColor.ColNr Then
                        strLeg = strLeg & "   Width = " & fWidth.Header

                    End If
                Else
                    If fWidth.ColNr <> fYS.ColNr Then
                        strLeg = strLeg & "   Width = " & fWidth.Header
                    End If

                End If
            End If

            If MyForm.bLegSource And fYS.SID > 0 Then
                If MyForm.bLegLabels Then
                    strLeg = strLeg & " (" & Source(fYS.SID).Label & ")"
                Else
                    strLeg = strLeg & " (" & fFILE(Source(fYS.SID).ShortName, True) & ")"
                End If
            End If


            Return strLeg

        End Get
    End Property

    ''' <summary>
    ''' Button caption with each field prefixed by a bracketed letter for its source, taken from the
    ''' letter string at the source ID, so source 1 gives A and source 2 gives B. With Y "Temp" from
    ''' source 2 and X "Time" from source 1 it reads "[B]Temp([A]Time)"; when both share a source,
    ''' the X part drops its letter.
    ''' </summary>
    Public ReadOnly Property ButName()
        Get
            Dim xName As String = ""
            Dim ypName As String = "[" & "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(fYS.SID, 1) & "]" & fYS.Header

            If bXYmode Then
                If fXS.SID <> fYS.SID Then
                    xName = "[" & "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(fXS.SID, 1) & "]" & fXS.Header
                Else
                    xName = fXS.Header
                End If
                ypName = ypName & "(" & xName & ")"
            End If
            Return ypName

        End Get
    End Property


    ''' <summary>
    ''' Same caption built from the segment end fields, still gated by XY mode.
    ''' </summary>
    Public ReadOnly Property ButNameXYE()
        Get
            Dim xName As String = ""
            Dim ypName As String = "[" & "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(fYE.SID, 1) & "]" & fYE.Header

            If bXYmode Then
                If fXE.SID <> fYE.SID Then
                    xName = "[" & "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(fXE.SID, 1) & "]" & fXE.Header
                Else
                    xName = fXE.Header
                End If
                ypName = ypName & "(" & xName & ")"
            End If
            Return ypName

        End Get
    End Property


End Class
