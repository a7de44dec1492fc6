''' <summary>
''' Places a guide on a graph, either as full-width guidelines at chosen x, left-y and right-y
''' values or, in marker style, as a single point at xVal and the left or right y value. Draw
''' renders it onto the graph's shared Graphics using the form's pens and brushes, then DrawValue
''' passes the pixel intersection to MyGraph.MPIpickVal. GetDistance gives a size-independent
''' distance from a mouse pixel so the nearest guide can be picked, and SelectGuide redraws it with
''' a thicker pen as a highlight. Every method uses the same mapping: x runs from xMIN to xMAX
''' across xScaleMIN..xScaleMAX, and y runs from yMAX up to pixel 10 across each axis's scale.
''' </summary>
Public Class cGuide 'Guides
    ''' <summary>
    ''' Each flag says whether its value (xVal, ylVal, yrVal) takes part in drawing, distance and
    ''' visibility; an unset value is ignored rather than treated as zero.
    ''' </summary>
    Public xSet, ylSet, yrSet As Boolean
    Public xVal As Single = 0
    Public ylVal As Single = 0
    Public yrVal As Single = 0
    Public ShowValues, ShowCoords As Boolean
    ''' <summary>
    ''' The graph and form are only referenced, not created here; their scales, Graphics, font, pens
    ''' and brushes are read again on every call, so drawing follows the current zoom.
    ''' </summary>
    Private MyGraph As cGraph
    Private MyForm As F_Graph
    Private GuideID As Integer
    ''' <summary>
    ''' MarkerStyle switches from guidelines to a single marker; MarkerLeftAxis picks which y value
    ''' and axis the marker uses.
    ''' </summary>
    Public MarkerStyle, MarkerLeftAxis As Boolean
    Public Text As String

    ''' <summary>
    ''' A new guide has no coordinates set, uses guideline style on the left axis, shows values and
    ''' coordinates and has no text.
    ''' </summary>
    Public Sub New(ByRef Graph As cGraph, ByRef Form As F_Graph, ByVal ID As Integer)
        MyGraph = Graph
        MyForm = Form
        GuideID = ID
        xSet = False
        ylSet = False
        yrSet = False
        MarkerStyle = False
        MarkerLeftAxis = True
        ShowValues = True
        ShowCoords = True
        Text = ""
    End Sub

    Public Sub Draw()
        If MarkerStyle Then 'Single marker
            ' The marker is drawn only if the axis it belongs to holds at least one entry.
            If (MarkerLeftAxis And MyGraph.yLeft.Count > 0) Or ((Not MarkerLeftAxis) And MyGraph.yRight.Count > 0) Then DrawMarker()
        Else 'X and Y guides
            If xSet Then DrawXline()
            ' A y guideline is skipped when its axis has no entries, even if its value is set.
            If ylSet And MyGraph.yLeft.Count > 0 Then DrawYline(True)
            If yrSet And MyGraph.yRight.Count > 0 Then DrawYline(False)
        End If
        ' Runs after drawing in both styles.
        If ShowValues Then DrawValue()
    End Sub

    Public Function GetDistance(ByVal xi As Integer, ByVal yi As Integer, ByVal LeftOn As Boolean, ByVal RightOn As Boolean) As Single 'return the distance from a point in pixel() to the guide
        Dim Dist, V, Vr As Single
        Dim i As Integer
        Dim UseLeft As Boolean = ylSet And LeftOn
        Dim UseRight As Boolean = yrSet And RightOn
        If xSet Then
            ' Data-to-pixel mapping for x, rounded away from zero; for example xMIN=50, xMAX=450,
            ' scale 0..100 and xVal=25 give 50+400*0.25=150.
            i = Math.Round(MyGraph.xMIN + (MyGraph.xMAX - MyGraph.xMIN) * (xVal - MyGraph.xScaleMIN) / (MyGraph.xScaleMAX - MyGraph.xScaleMIN), 0, MidpointRounding.AwayFromZero)
            ' Dividing by the plot width makes the distance a fraction of the plot; with the line
            ' at 150 and xi=190 the result is 40/400=0.1.
            Dist = Math.Abs(i - xi) / (MyGraph.xMAX - MyGraph.xMIN)
        Else
            ' An unset component gets 10, far larger than any in-plot fraction (at most about 1),
            ' so it never wins the minimum below and makes a marker without x effectively
            ' unpickable.
            Dist = 10
        End If
        If UseLeft Then
            ' The y mapping is inverted: yScaleMIN lands on yMAX and yScaleMAX on pixel 10. For
            ' example yMAX=310, scale 0..50 and ylVal=10 give 310-300*0.2=250.
            i = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (ylVal - MyGraph.yLeft.yScaleMIN) / (MyGraph.yLeft.yScaleMAX - MyGraph.yLeft.yScaleMIN), 0, MidpointRounding.AwayFromZero)
            V = Math.Abs(i - yi) / (MyGraph.yMAX - 10)
        Else
            V = 10
        End If
        If UseRight Then
            i = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (yrVal - MyGraph.yRight.yScaleMIN) / (MyGraph.yRight.yScaleMAX - MyGraph.yRight.yScaleMIN), 0, MidpointRounding.AwayFromZero)
            Vr = Math.Abs(i - yi) / (MyGraph.yMAX - 10)
        Else
            Vr = 10
        End If
        ' A marker is a point, so the x fraction and the chosen y fraction combine as a Euclidean
        ' distance; 0.1 and 0.2 give about 0.224.
        If MarkerStyle Then 'Single marker
            If MarkerLeftAxis Then
                Dist = (Dist ^ 2 + V ^ 2) ^ (1 / 2)
            Else
                Dist = (Dist ^ 2 + Vr ^ 2) ^ (1 / 2)
            End If
            Return Dist
        Else 'X and Y guides
            ' For guidelines, the closest of the set lines decides the distance.
            Dist = Math.Min(Dist, V)
            Return Math.Min(Dist, Vr)
        End If
    End Function

    ''' <summary>
    ''' Highlights the guide by redrawing it over the normal drawing with a pen twice the normal
    ''' width, four times for a marker, without bounds checks or labels; the pen is disposed at the
    ''' end.
    ''' </summary>
    Public Sub SelectGuide()
        Dim figX As Single
        Dim GuidePen As New Pen(MyForm.penPV.Color, MyForm.penPV.Width * 2)
        If MarkerStyle Then 'Single marker
            If (MarkerLeftAxis And MyGraph.yLeft.Count > 0) Or ((Not MarkerLeftAxis) And MyGraph.yRight.Count > 0) Then
                Dim cAxis As cyAxis
                Dim figY, y, x As Single
                If MarkerLeftAxis Then
                    cAxis = MyGraph.yLeft
                    figY = ylVal
                Else
                    cAxis = MyGraph.yRight
                    figY = yrVal
                End If
                x = Math.Round(MyGraph.xMIN + (MyGraph.xMAX - MyGraph.xMIN) * (xVal - MyGraph.xScaleMIN) / (MyGraph.xScaleMAX - MyGraph.xScaleMIN), 0, MidpointRounding.AwayFromZero)
                y = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (figY - cAxis.yScaleMIN) / (cAxis.yScaleMAX - cAxis.yScaleMIN), 0, MidpointRounding.AwayFromZero)
                GuidePen.Width = MyForm.penPV.Width * 4
                MyGraph.myGraphics.DrawEllipse(GuidePen, x - 3, y - 3, 6, 6) 'Draw marker
            End If
        Else 'X and Y guides
            If xSet Then
                figX = Math.Round(MyGraph.xMIN + (MyGraph.xMAX - MyGraph.xMIN) * (xVal - MyGraph.xScaleMIN) / (MyGraph.xScaleMAX - MyGraph.xScaleMIN), 0, MidpointRounding.AwayFromZero)
                MyGraph.myGraphics.DrawLine(GuidePen, figX, 10, figX, MyGraph.yMAX) 'Draw guideline
            End If
            If ylSet And MyGraph.yLeft.Count > 0 Then
                ' figX is reused here to hold a y pixel.
                figX = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (ylVal - MyGraph.yLeft.yScaleMIN) / (MyGraph.yLeft.yScaleMAX - MyGraph.yLeft.yScaleMIN), 0, MidpointRounding.AwayFromZero)
                MyGraph.myGraphics.DrawLine(GuidePen, MyGraph.xMIN, figX, MyGraph.xMAX, figX) 'Draw guideline
            End If
            If yrSet And MyGraph.yRight.Count > 0 Then
                figX = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (yrVal - MyGraph.yRight.yScaleMIN) / (MyGraph.yRight.yScaleMAX - MyGraph.yRight.yScaleMIN), 0, MidpointRounding.AwayFromZero)
                MyGraph.myGraphics.DrawLine(GuidePen, MyGraph.xMIN, figX, MyGraph.xMAX, figX) 'Draw guideline
            End If
        End If
        GuidePen.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the marker circle only when its pixel lies inside the plot area. Coordinates are
    ''' labelled with x at the bottom beside the marker and y at the edge of the matching axis, and
    ''' any Text goes in a box up and to the right.
    ''' </summary>
    Private Sub DrawMarker()
        Dim TxtWidth, TxtHeight As Integer
        Dim cAxis As cyAxis
        Dim figY, x, y As Single
        Dim s As String
        Dim TextSize As SizeF
        If MarkerLeftAxis Then
            cAxis = MyGraph.yLeft
            figY = ylVal
        Else
            cAxis = MyGraph.yRight
            figY = yrVal
        End If
        x = Math.Round(MyGraph.xMIN + (MyGraph.xMAX - MyGraph.xMIN) * (xVal - MyGraph.xScaleMIN) / (MyGraph.xScaleMAX - MyGraph.xScaleMIN), 0, MidpointRounding.AwayFromZero)
        y = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (figY - cAxis.yScaleMIN) / (cAxis.yScaleMAX - cAxis.yScaleMIN), 0, MidpointRounding.AwayFromZero)
        ' These bounds are inclusive, unlike the strict checks for guidelines, so a marker exactly
        ' on an edge is still shown.
        If x < MyGraph.xMIN Or x > MyGraph.xMAX Or y < 10 Or y > MyGraph.yMAX Then Exit Sub 'marker not shown
        Dim MarkerPen As New Pen(MyForm.penPV.Color, MyForm.penPV.Width * 2)
        MyGraph.myGraphics.DrawEllipse(MarkerPen, x - 3, y - 3, 6, 6) 'Draw marker
        MarkerPen.Dispose()

        If ShowCoords Then
            s = CStr(xVal) 'print x coordinate
            TextSize = MyGraph.myGraphics.MeasureString(s, MyGraph.drawFont)
            ' A box in the legend brush is filled behind the text, sized by MeasureString.
            MyGraph.myGraphics.FillRectangle(MyForm.brushLeg, x + 1, MyGraph.yMAX - 15, TextSize.Width, TextSize.Height) 'draw value box 
            MyGraph.myGraphics.DrawString(s, MyGraph.drawFont, MyForm.brushPV, x, MyGraph.yMAX - 15, MAIN.StrFmtL)

            s = CStr(figY) 'print y coordinate
            TextSize = MyGraph.myGraphics.MeasureString(s, MyGraph.drawFont)
            If MarkerLeftAxis Then
                MyGraph.myGraphics.FillRectangle(MyForm.brushLeg, MyGraph.xMIN + 1, y + 1, TextSize.Width, TextSize.Height) 'draw value box 
                MyGraph.myGraphics.DrawString(s, MyGraph.drawFont, MyForm.brushPV, MyGraph.xMIN + 1, y, MAIN.StrFmtL)
            Else
                ' The right-axis label is right-aligned at xMAX-1 by StrFmtR, so its box starts
                ' one text width to the left of that point.
                MyGraph.myGraphics.FillRectangle(MyForm.brushLeg, MyGraph.xMAX - 1 - TextSize.Width, y + 1, TextSize.Width, TextSize.Height) 'draw value box 
                MyGraph.myGraphics.DrawString(s, MyGraph.drawFont, MyForm.brushPV, MyGraph.xMAX - 1, y, MAIN.StrFmtR)
            End If
        End If

        If Text <> "" Then 'Draw textbox
            ' The box is 2 px larger than the measured text and shifted 1 px from the text origin,
            ' so it frames the string drawn at (x+10, y-10).
            TxtHeight = Math.Round(MyGraph.myGraphics.MeasureString(Text, MyGraph.drawFont).Height)
            TxtWidth = Math.Round(MyGraph.myGraphics.MeasureString(Text, MyGraph.drawFont).Width)
            MyGraph.myGraphics.FillRectangle(MyForm.brushLeg, x + 11, y - 11, TxtWidth + 2, TxtHeight + 2)
            MyGraph.myGraphics.DrawString(Text, MyGraph.drawFont, MyForm.brushPV, x + 10, y - 10)
        End If
    End Sub

    Private Sub DrawXline()
        Dim figX As Single
        Dim s As String
        Dim StrSize As SizeF
        figX = Math.Round(MyGraph.xMIN + (MyGraph.xMAX - MyGraph.xMIN) * (xVal - MyGraph.xScaleMIN) / (MyGraph.xScaleMAX - MyGraph.xScaleMIN), 0, MidpointRounding.AwayFromZero)
        ' Strict comparison: a guideline exactly on the left or right edge of the plot is not
        ' drawn.
        If figX > MyGraph.xMIN And figX < MyGraph.xMAX Then
            MyGraph.myGraphics.DrawLine(MyForm.penPV, figX, 10, figX, MyGraph.yMAX) 'Draw guideline
            If ShowCoords Then
                s = CStr(xVal) 'print coordinate value
                StrSize = MyGraph.myGraphics.MeasureString(s, MyGraph.drawFont)
                MyGraph.myGraphics.FillRectangle(MyForm.brushLeg, figX + 1, MyGraph.yMAX - 15, StrSize.Width, StrSize.Height) 'draw value box 
                MyGraph.myGraphics.DrawString(s, MyGraph.drawFont, MyForm.brushPV, figX, MyGraph.yMAX - 15, MAIN.StrFmtL)
            End If
        End If
    End Sub

    Private Sub DrawYline(ByVal Left As Boolean)
        Dim cAxis As cyAxis
        Dim guideVal, figY As Single
        Dim s As String
        Dim StrSize As SizeF
        If Left Then
            cAxis = MyGraph.yLeft
            guideVal = ylVal
        Else
            cAxis = MyGraph.yRight
            guideVal = yrVal
        End If
        figY = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (guideVal - cAxis.yScaleMIN) / (cAxis.yScaleMAX - cAxis.yScaleMIN), 0, MidpointRounding.AwayFromZero)
        ' Same strict test vertically, between the top margin at 10 and yMAX.
        If figY > 10 And figY < MyGraph.yMAX Then
            MyGraph.myGraphics.DrawLine(MyForm.penPV, MyGraph.xMIN, figY, MyGraph.xMAX, figY) 'Draw guideline
            If ShowCoords Then
                s = CStr(guideVal) 'print coordinate value
                StrSize = MyGraph.myGraphics.MeasureString(s, MyGraph.drawFont)
                If Left Then
                    MyGraph.myGraphics.FillRectangle(MyForm.brushLeg, MyGraph.xMIN + 1, figY + 1, StrSize.Width, StrSize.Height) 'draw value box 
                    MyGraph.myGraphics.DrawString(s, MyGraph.drawFont, MyForm.brushPV, MyGraph.xMIN + 1, figY, MAIN.StrFmtL)
                Else
                    MyGraph.myGraphics.FillRectangle(MyForm.brushLeg, MyGraph.xMAX - 1 - StrSize.Width, figY + 1, StrSize.Width, StrSize.Height) 'draw value box 
                    MyGraph.myGraphics.DrawString(s, MyGraph.drawFont, MyForm.brushPV, MyGraph.xMAX - 1, figY, MAIN.StrFmtR)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports the guide's pixel intersection to the graph through MPIpickVal, only while IsVisible
    ''' holds. A missing coordinate is replaced by a position off the plot, so a pure x guide
    ''' reports yMAX+2, a left-only guide x=0 and a right-only guide xMAX+2.
    ''' </summary>
    Private Sub DrawValue()
        Dim x, yl, yr As Integer 'intersection in pixels
        x = 0
        yl = 0
        yr = 0
        If Not IsVisible() Then Exit Sub
        If xSet Then x = Math.Round(MyGraph.xMIN + (MyGraph.xMAX - MyGraph.xMIN) * (xVal - MyGraph.xScaleMIN) / (MyGraph.xScaleMAX - MyGraph.xScaleMIN), 0, MidpointRounding.AwayFromZero)
        ' yl and yr stay 0 when their value is unset or their axis is empty.
        If ylSet And MyGraph.yLeft.Count > 0 Then yl = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (ylVal - MyGraph.yLeft.yScaleMIN) / (MyGraph.yLeft.yScaleMAX - MyGraph.yLeft.yScaleMIN), 0, MidpointRounding.AwayFromZero)
        If yrSet And MyGraph.yRight.Count > 0 Then yr = Math.Round(MyGraph.yMAX - (MyGraph.yMAX - 10) * (yrVal - MyGraph.yRight.yScaleMIN) / (MyGraph.yRight.yScaleMAX - MyGraph.yRight.yScaleMIN), 0, MidpointRounding.AwayFromZero)
        If xSet Then 'if x set, then set intersection, if not set +2px off graph so they aren't selectable
            If ylSet Then
                If yrSet Then
                    ' With both y guides set, one call is made for each axis at the same x.
                    MyGraph.MPIpickVal(x, yl)
                    MyGraph.MPIpickVal(x, yr)
                Else
                    MyGraph.MPIpickVal(x, yl)
                End If
            Else
                If yrSet Then
                    MyGraph.MPIpickVal(x, yr)
                Else
                    MyGraph.MPIpickVal(x, MyGraph.yMAX + 2)
                End If
            End If
        Else
            If ylSet Then
                MyGraph.MPIpickVal(0, yl)
            End If
            If yrSet Then
                MyGraph.MPIpickVal(MyGraph.xMAX + 2, yr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False as soon as any set coordinate lies outside its current scale range, with
    ''' bounds inclusive; y values count only when their axis holds entries, so an unset guide is
    ''' always visible.
    ''' </summary>
    Public Function IsVisible() As Boolean
        If (xSet AndAlso (xVal > MyGraph.xScaleMAX Or xVal < MyGraph.xScaleMIN)) Then Return False 'check if guide is visible
        If (ylSet And MyGraph.yLeft.Count > 0) AndAlso (ylVal > MyGraph.yLeft.yScaleMAX Or ylVal < MyGraph.yLeft.yScaleMIN) Then Return False
        If (yrSet And MyGraph.yRight.Count > 0) AndAlso (yrVal > MyGraph.yRight.yScaleMAX Or yrVal < MyGraph.yRight.yScaleMIN) Then Return False
        Return True
    End Function

    Public ReadOnly Property ID As Integer
        Get
            Return GuideID
        End Get
    End Property

End Class
