''' <summary>
''' Manages one vertical value axis, left or right, of a cGraph. It holds the shown value range,
''' turns window, pan and zoom actions into a new range, and draws tick marks, labels, grid lines,
''' the zero line and the unit caption. Values map to pixels linearly, with the range minimum at
''' pixel row yMAX and the maximum at row 10. InitGraphics and InitMinMax must run before drawing,
''' and DrawGrid must run before DrawAxis, because its Init call computes the interval, first tick,
''' decimals and data range that DrawAxis and ReqTxtWdth read. After a range change the axis may
''' realign the opposite axis's zero through AlignCall and then notifies the graph through
''' SyncYLsend or SyncYRsend.
''' </summary>
Public Class cyAxis

    Private MyForm As F_Graph
    Private MyGraph As cGraph
    Private myGraphics As Graphics
    ''' <summary>
    ''' Shown value range; every pixel mapping divides by yScMAX - yScMIN, so the two must differ.
    ''' </summary>
    Private yScMIN As Single
    Private yScMAX As Single
    Private bIsSet As Boolean
    Private bIsLeft As Boolean
    ''' <summary>
    ''' While zero, AlignToXaxis does nothing and ReqTxtWdth returns its fixed width of 15.
    ''' </summary>
    Private iCount As Short
    Private bAutoInt As Boolean = True
    Private bGrid As Boolean = False
    Private sUnit As String
    Private scDec As Short
    ''' <summary>
    ''' scY1 is the first tick value, scInt the tick interval, and Ymi/Yma the data range for this
    ''' side, all refreshed by Init.
    ''' </summary>
    Private scY1, scInt, Ymi, Yma As Single
    Private StrFmt As StringFormat
    ''' <summary>
    ''' Pixel bounds copied from the graph by InitMinMax; yMAX is the bottom plot row, and row 10 is
    ''' the fixed top.
    ''' </summary>
    Private xMIN, xMAX, yMAX As Integer
    Private bAutoUnit As Boolean
    ''' <summary>
    ''' When set, the range can change only through the scale properties with LockOvrwrte set to
    ''' True.
    ''' </summary>
    Private bLocked As Boolean
    '   Function Aufruf von F_graph  Init
    'Von: cGraph, Init
    'Bewirkt: Strings initialisieren und LeftAxis bestimmen
    Public Sub New(ByRef Graph As cGraph, ByVal Left As Boolean)
        MyGraph = Graph
        MyForm = Graph.GF
        IsSet = False
        bIsLeft = Left

        StrFmt = New StringFormat
        ' Left-axis labels are right-aligned so that they end just left of the axis line;
        ' right-axis labels start just to the right of it.
        If bIsLeft Then
            StrFmt.Alignment = StringAlignment.Far
        Else
            StrFmt.Alignment = StringAlignment.Near
        End If

        bAutoUnit = True
        iCount = 0
        bLocked = False
    End Sub

    Public Sub InitGraphics()
        myGraphics = MyGraph.myGraphics
    End Sub

    Public Sub InitMinMax()
        xMIN = MyGraph.xMIN
        xMAX = MyGraph.xMAX
        yMAX = MyGraph.yMAX
    End Sub

    ''' <summary>
    ''' A locked axis ignores the write unless LockOvrwrte is True; each accepted write calls
    ''' AlignCall but does not notify the graph.
    ''' </summary>
    Public Property yScaleMAX(Optional ByVal LockOvrwrte As Boolean = False) As Single
        Get
            Return yScMAX
        End Get
        Set(ByVal value As Single)
            If Not bLocked Or LockOvrwrte Then
                yScMAX = value
                AlignCall()
            End If
        End Set
    End Property

    Public Property yScaleMIN(Optional ByVal LockOvrwrte As Boolean = False) As Single
        Get
            Return yScMIN
        End Get
        Set(ByVal value As Single)
            If Not bLocked Or LockOvrwrte Then
                yScMIN = value
                AlignCall()
            End If
        End Set
    End Property

    ''' <summary>
    ''' yUnten and yOben are pixel rows, turned back into values by inverting the pixel mapping.
    ''' Example: yMAX 210, range 0..100, yUnten 160, yOben 60 gives min (210-160)*100/200 = 25 and
    ''' max 150*100/200 = 75.
    ''' </summary>
    Public Sub SetWindow(ByVal yUnten As Short, ByVal yOben As Short, ByVal AlignLock As Boolean)
        If Not bLocked Then
            ' The new maximum is computed first because the next line overwrites yScMIN, which
            ' this formula still needs.
            Dim newMax As Single = (yMAX - yOben) * (yScMAX - yScMIN) / (yMAX - 10) + yScMIN
            yScMIN = (yMAX - yUnten) * (yScMAX - yScMIN) / (yMAX - 10) + yScMIN
            yScMAX = newMax
            ' Two equal rows would give a zero span and a division by zero in every later mapping,
            ' so the span is widened by 5.
            If yScMAX = yScMIN Then
                yScMAX += 5
            End If
            If Not AlignLock Then
                AlignCall()
            End If
            If bIsLeft Then
                MyGraph.SyncYLsend()
            Else
                MyGraph.SyncYRsend()
            End If
        End If
    End Sub

    Public Sub Move(ByVal yDelta As Short, ByVal AlignLock As Boolean)
        If Not bLocked Then
            ' Converts a pixel shift to a value shift. Example: yMAX 210, span 100, yDelta 20
            ' gives 20/200*100 = 10, and both ends rise by 10, so the span stays the same.
            Dim delta As Single = yDelta / (yMAX - 10)
            delta *= yScMAX - yScMIN
            yScMIN += delta
            yScMAX += delta
            If Not AlignLock Then
                AlignCall()
            End If
            If bIsLeft Then
                MyGraph.SyncYLsend()
            Else
                MyGraph.SyncYRsend()
            End If
        End If
    End Sub

    Public Sub ZoomIn(ByVal Yrel As Single, ByVal AlignLock As Boolean)
        If bLocked Then
            Return
        End If
        ' The span shrinks by two steps, that is 20 %, split by Yrel. Example: 0..100 with Yrel
        ' 0.25 gives min += 15 and max -= 5, which is 15..95.
        Dim stepSize As Single = (yScMAX - yScMIN) / 10
        yScMIN += 2 * (1 - Yrel) * stepSize
        yScMAX -= 2 * Yrel * stepSize
        If Not AlignLock Then
            AlignCall()
        End If
        If bIsLeft Then
            MyGraph.SyncYLsend()
        Else
            MyGraph.SyncYRsend()
        End If
    End Sub

    Public Sub ZoomOut(ByVal Yrel As Single, ByVal AlignLock As Boolean)
        If bLocked Then
            Return
        End If
        ' Mirror of ZoomIn: the span grows by 20 %, split the same way. Example: 0..100 with Yrel
        ' 0.25 becomes -15..105.
        Dim stepSize As Single = (yScMAX - yScMIN) / 10
        yScMIN -= 2 * (1 - Yrel) * stepSize
        yScMAX += 2 * Yrel * stepSize
        If Not AlignLock Then
            AlignCall()
        End If
        If bIsLeft Then
            MyGraph.SyncYLsend()
        Else
            MyGraph.SyncYRsend()
        End If
    End Sub

    ''' <summary>
    ''' Only with a single shared x axis: passes the relative height of this axis's zero to the
    ''' other axis. Example: range -20..80 gives 20/100 = 0.2.
    ''' </summary>
    Private Sub AlignCall()
        If Not MyGraph.SingleXaxis Then
            Return
        End If
        If bIsLeft Then
            MyGraph.yRight.AlignToXaxis(-yScMIN / (yScMAX - yScMIN))
        Else
            MyGraph.yLeft.AlignToXaxis(-yScMIN / (yScMAX - yScMIN))
        End If
    End Sub

    ''' <summary>
    ''' Shifts the range, keeping the span, so that zero sits at relative height s0. Example: 0..50
    ''' with s0 0.2 gives offset 10 and a range of -10..40. It neither aligns back nor syncs, so the
    ''' two axes cannot call each other endlessly.
    ''' </summary>
    Public Sub AlignToXaxis(ByVal s0 As Double)
        If iCount = 0 Or bLocked Then
            Return
        End If
        Dim offset As Single = CSng(s0 * (yScMAX - yScMIN) + yScMIN)
        yScMIN -= offset
        yScMAX -= offset
    End Sub

    ''' <summary>
    ''' Recomputes the tick layout from the current range; with AutoInt off, the interval set
    ''' through the Interval property is used unchanged.
    ''' </summary>
    Private Sub Init()
        Dim sInt As String
        Dim yStart As Single = yScMIN
        If bAutoInt Then
            AutoScale_V2_2()
            scY1 = MAIN.RoundToValue(yStart, scInt, False)
        Else
            scY1 = yStart
        End If
        sInt = scInt.ToString
        ' Counts the digits after the decimal separator of the interval text. Example: "2.5" has
        ' the separator at index 1 and length 3, so it gives 1 decimal.
        scDec = CShort(sInt.LastIndexOf(MAIN.DecString))
        If scDec = -1 Then
            scDec = 0
        Else
            scDec = CShort(sInt.Length - scDec - 1)
        End If
        If scDec < 1 Then
            scDec = 0
        End If
        ' Snaps the first tick to a multiple of the interval. VB Mod keeps the sign of the
        ' dividend, so the snap goes toward zero: 7 with 2.5 gives 5, and -7 gives -5.
        scY1 -= scY1 Mod scInt
        If bIsLeft Then
            Ymi = MyGraph.YLmi
            Yma = MyGraph.YLma
        Else
            Ymi = MyGraph.YRmi
            Yma = MyGraph.YRma
        End If
    End Sub

    Private Sub AutoScale_V1()
        Dim interval, stepSize As Single
        Dim divisions As Short = MyGraph.yAbsch
        stepSize = 10000
        Do While Math.Abs(yScMAX - yScMIN) / stepSize < divisions And stepSize / 10 > 0
            stepSize /= 10
        Loop
        interval = MAIN.RoundToValue((yScMAX - yScMIN) / divisions, CSng(2.5 * stepSize / 10), False)
        scInt = interval
    End Sub

    Private Sub AutoScale_V2()
        Dim roundedUp, roundedDown As Single
        Dim exponent As Long
        Dim rawInt As Single = (yScMAX - yScMIN) / MyGraph.yAbsch
        exponent = 10
        Do While 10 ^ exponent > rawInt
            exponent -= 1
        Loop
        roundedUp = MAIN.RoundToValue(rawInt, CSng(5 * 10 ^ exponent), True)
        roundedDown = MAIN.RoundToValue(rawInt, CSng(5 * 10 ^ exponent), False)
        Dim best As Single
        If Math.Abs(rawInt - roundedUp) < Math.Abs(rawInt - roundedDown) Then
            best = roundedUp
        Else
            best = roundedDown
        End If
        If best = 0 Then
            roundedUp = MAIN.RoundToValue(rawInt, CSng(10 ^ exponent), True)
            roundedDown = MAIN.RoundToValue(rawInt, CSng(10 ^ exponent), False)
            If Math.Abs(rawInt - roundedUp) < Math.Abs(rawInt - roundedDown) Then
                best = roundedUp
            Else
                best = roundedDown
            End If
        End If
        scInt = best
        scDec = 3
    End Sub

    Private Sub AutoScale_V2_1()
        Dim roundedUp, roundedDown As Single
        Dim exponent As Long
        Dim rawInt As Single = (yScMAX - yScMIN) / MyGraph.yAbsch
        exponent = 10
        Do While 10 ^ exponent > rawInt
            exponent -= 1
        Loop
        Dim factor As Single = 5
        Dim best As Single
        Do
            factor /= 2
            roundedUp = MAIN.RoundToValue(rawInt, CSng(factor * 10 ^ exponent), True)
            roundedDown = MAIN.RoundToValue(rawInt, CSng(factor * 10 ^ exponent), False)
            If Math.Abs(rawInt - roundedUp) < Math.Abs(rawInt - roundedDown) Then
                best = roundedUp
            Else
                best = roundedDown
            End If
        Loop While best = 0
        scInt = best
        scDec = 3
    End Sub

    ''' <summary>
    ''' Picks the tick interval as the value among 1, 2.5, 5 and 10 times a power of ten that lies
    ''' nearest to span / yAbsch. On a tie the smaller value wins because of the strict comparison.
    ''' It needs a positive span.
    ''' </summary>
    Private Sub AutoScale_V2_2()
        Dim exponent As Long
        Dim i As Short
        Dim rawInt As Single
        Dim deviation() As Single
        Dim minDev As Single
        Dim candidates(3) As Single
        deviation = New Single(3) {}
        rawInt = (yScMAX - yScMIN) / MyGraph.yAbsch
        exponent = 20
        ' Finds the largest exponent, at most 20, whose power of ten does not exceed the raw
        ' interval. Example: span 100 and yAbsch 6 give a raw interval of 16.67 and exponent 1, so
        ' the candidates 10, 25, 50 and 100 yield 10.
        Do While 10 ^ exponent > rawInt
            exponent -= 1
        Loop
        candidates(0) = CSng(1 * 10 ^ exponent)
        candidates(1) = CSng(2.5 * 10 ^ exponent)
        candidates(2) = CSng(5 * 10 ^ exponent)
        candidates(3) = CSng(10 * 10 ^ exponent)
        For i = 0 To 3
            deviation(i) = Math.Abs(rawInt - candidates(i))
        Next
        minDev = deviation(0)
        Dim best As Single = candidates(0)
        For i = 1 To 3
            If deviation(i) < minDev Then
                minDev = deviation(i)
                best = candidates(i)
            End If
        Next
        scInt = best
    End Sub

    Public Sub DrawAxis()
        Dim inRange As Boolean
        Dim fmt As String = MAIN.fNumformat(yScMIN, yScMAX, scDec)
        Dim onlyOne As Boolean = MyGraph.OnlyOneAxis
        ' With more than one axis shown and data overlapping the view, labels are limited to the
        ' data range plus one interval. Otherwise the whole visible range gets labels.
        inRange = Not onlyOne And yScMIN <= Yma And yScMAX >= Ymi
        Dim unitText As String
        Dim tickVal As Single
        Dim yPos As Integer
        Dim nextVal As Single
        Dim labelY, minY, maxY As Integer
        Dim upper, lower As Single
        If inRange Then
            ' If the view crosses zero but the data lies on one side of it, the label band is
            ' stretched to reach zero.
            If yScMIN * yScMAX < 0 And Yma * Ymi > 0 Then
                If Ymi > 0 Then
                    lower = 0
                    upper = Yma + scInt
                Else
                    lower = Ymi - scInt
                    upper = 0
                End If
            Else
                lower = Ymi - scInt
                upper = Yma + scInt
            End If
        Else
            lower = yScMIN
            upper = yScMAX
        End If
        ' Starts one interval below the first tick and walks upward until the row passes the top
        ' at row 10. This advances only while scInt is positive.
        nextVal = scY1 - scInt
        yPos = CInt(Math.Round(yMAX - (yMAX - 10) * (nextVal - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
        Do While yPos >= 10
            tickVal = nextVal
            nextVal += scInt
            ' Row and value both have to lie in bounds, so ticks below the plot or outside the
            ' label band are skipped while the walk continues.
            If yPos <= yMAX AndAlso (tickVal <= upper And tickVal >= lower) Then
                If bIsLeft Then
                    myGraphics.DrawLine(MyForm.penAxis, xMIN, yPos, xMIN + 6, yPos)
                    ' yPos - 7 centres the text roughly on the tick, and 5 px keep it off the axis
                    ' line.
                    myGraphics.DrawString(tickVal.ToString(fmt), MyGraph.drawFont, MyForm.brushAx, xMIN - 5, yPos - 7, StrFmt)
                Else
                    myGraphics.DrawLine(MyForm.penAxis, xMAX - 6, yPos, xMAX, yPos)
                    myGraphics.DrawString(tickVal.ToString(fmt), MyGraph.drawFont, MyForm.brushAx, xMAX + 5, yPos - 7, StrFmt)
                End If
            End If
            yPos = CInt(Math.Round(yMAX - (yMAX - 10) * (nextVal - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
        Loop
        unitText = sUnit
        If Not inRange Then
            ' Without a data band the unit caption is centred on the full plot height.
            labelY = CInt((yMAX + 10) / 2)
        Else
            minY = CInt(Math.Round(yMAX - (yMAX - 10) * (Ymi - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
            ' Both ends of the data band are clamped 20 px inside the plot before the midpoint is
            ' taken, so the caption stays on screen.
            If minY > yMAX - 20 Then
                minY = yMAX - 20
            End If
            maxY = CInt(Math.Round(yMAX - (yMAX - 10) * (Yma - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
            If maxY < 20 Then
                maxY = 20
            End If
            labelY = CInt((minY + maxY) / 2)
            If labelY < 20 Then
                labelY = 20
            ElseIf labelY > yMAX - 20 Then
                labelY = yMAX - 20
            End If
        End If
        If bIsLeft Then
            Dim bmp As Bitmap
            Dim bmpGraphics As Graphics
            Dim textSize As SizeF = myGraphics.MeasureString(unitText, MyGraph.drawFont)
            ' Width and height are swapped for the vertical text. The minimum of 1 px keeps the
            ' Bitmap constructor from failing on an empty unit string.
            bmp = New Bitmap(CInt(Math.Max(textSize.Height, 1.0F)), CInt(Math.Max(textSize.Width, 1.0F)))
            bmpGraphics = Graphics.FromImage(bmp)
            bmpGraphics.Clear(MyForm.brushBG.Color)
            bmpGraphics.DrawString(unitText, MyGraph.drawFont, MyForm.brushAx, 0, CSng(CInt(textSize.Width) / 2), MAIN.StrFmtVertC)
            ' The caption is drawn vertically and then rotated 180°, so the text on the left axis
            ' reads bottom to top.
            bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
            myGraphics.DrawImage(bmp, 10, CInt(labelY - textSize.Width / 2))
            bmpGraphics.Dispose()
            bmp.Dispose()
        Else
            myGraphics.DrawString(unitText, MyGraph.drawFont, MyForm.brushAx, MyGraph.xMaxPlus - 25, labelY, MAIN.StrFmtVertC)
        End If
    End Sub

    Public Sub DrawGrid()
        ' Calls Init on every draw, which refreshes the scale state that DrawAxis and ReqTxtWdth
        ' use afterwards.
        Init()
        Dim yPos As Integer
        If bGrid Then
            Dim gridVal As Single = scY1 - scInt
            yPos = CInt(Math.Round(yMAX - (yMAX - 10) * (gridVal - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
            Do While yPos >= 10
                ' Grid lines are spaced half an interval apart, so a line falls between every pair
                ' of ticks.
                gridVal += scInt / 2
                If yPos <= yMAX Then
                    myGraphics.DrawLine(MyForm.penGrid, xMIN + 1, yPos, xMAX - 1, yPos)
                End If
                yPos = CInt(Math.Round(yMAX - (yMAX - 10) * (gridVal - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
            Loop
        End If
        ' Row of value 0. The zero line is drawn only when it falls inside rows 10..yMAX, and it
        ' extends 6 px past this axis's side.
        yPos = CInt(Math.Round(yMAX - (yMAX - 10) * (0 - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
        If yPos > yMAX Or yPos < 10 Then
            Return
        End If
        If bIsLeft Then
            myGraphics.DrawLine(MyForm.penAxis, xMIN - 6, yPos, xMAX - 1, yPos)
        Else
            myGraphics.DrawLine(MyForm.penAxis, xMIN + 1, yPos, xMAX + 6, yPos)
        End If
    End Sub

    ''' <summary>
    ''' Returns the room this axis's labels need: the widest label over the whole visible range, not
    ''' just the data band, plus 30 px for the tick and margins. It uses the scY1 and scInt of the
    ''' last Init.
    ''' </summary>
    Public Function ReqTxtWdth() As Integer
        If iCount = 0 Or Not bIsSet Then
            Return 15
        End If
        Dim fmt As String = MAIN.fNumformat(yScMIN, yScMAX, scDec)
        Dim maxWidth As Single = 0
        Dim tickVal As Single
        Dim yPos As Integer
        Dim nextVal As Single = scY1 - scInt
        yPos = CInt(Math.Round(yMAX - (yMAX - 10) * (nextVal - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
        Do While yPos >= 10
            tickVal = nextVal
            nextVal += scInt
            If yPos <= yMAX Then
                maxWidth = Math.Max(maxWidth, myGraphics.MeasureString(tickVal.ToString(fmt), MyGraph.drawFont).Width)
            End If
            yPos = CInt(Math.Round(yMAX - (yMAX - 10) * (nextVal - yScMIN) / (yScMAX - yScMIN), 0, MidpointRounding.AwayFromZero))
        Loop
        Return CInt(maxWidth + 30)
    End Function

    Public Property Count() As Short
        Get
            Return iCount
        End Get
        Set(ByVal value As Short)
            iCount = value
        End Set
    End Property

    ''' <summary>
    ''' Only lasts while AutoInt is False, since otherwise Init replaces it with the automatic
    ''' interval.
    ''' </summary>
    Public Property Interval() As Single
        Get
            Return scInt
        End Get
        Set(ByVal value As Single)
            scInt = value
        End Set
    End Property

    Public Property AutoInt() As Boolean
        Get
            Return bAutoInt
        End Get
        Set(ByVal value As Boolean)
            bAutoInt = value
        End Set
    End Property

    Public Property Grid() As Boolean
        Get
            Return bGrid
        End Get
        Set(ByVal value As Boolean)
            bGrid = value
        End Set
    End Property

    Public Property IsSet() As Boolean
        Get
            Return bIsSet
        End Get
        Set(ByVal value As Boolean)
            bIsSet = value
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return sUnit
        End Get
        Set(ByVal value As String)
            sUnit = value
        End Set
    End Property

    Public Property AutoUnit() As Boolean
        Get
            Return bAutoUnit
        End Get
        Set(ByVal value As Boolean)
            bAutoUnit = value
        End Set
    End Property

    ''' <summary>
    ''' Blocks SetWindow, Move, ZoomIn, ZoomOut and AlignToXaxis, and the scale setters unless they
    ''' are overridden.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Return bLocked
        End Get
        Set(ByVal value As Boolean)
            bLocked = value
        End Set
    End Property
End Class
