''' <summary>
''' Runs a snake game inside the form's PictureBox1. SkInit sets up the field, drawing objects and
''' state, then starts TimerFileLoad; each SkTick call moves the snake one step, checks walls, body
''' and food, speeds up by level and redraws. SkKeyDown turns the snake, restarts with ENTER or
''' leaves through SkExit with ESC. The body lives in the ring arrays SkX and SkY: SkHead points at
''' the newest point, and SkL points are walked backwards from it. Every frame is painted onto
''' myBitmap over the static background copy SkBitmap and then shown as the PictureBox background.
''' The first SkInit call must pass the form, because a call without one disposes objects that only
''' an earlier call creates.
''' </summary>
Module Mtest
    Private MyForm As F_Graph
    Public bSkRunning As Boolean = False
    Public bSkReady As Boolean = False


    ''' <summary>
    ''' Ring buffers of snake points. The body is read backwards from SkHead, so an old entry is
    ''' simply overwritten once the head reaches its slot.
    ''' </summary>
    Private SkX() As Integer
    Private SkY() As Integer
    ''' <summary>
    ''' SkFon tells whether food is on the field at SkFx, SkFy.
    ''' </summary>
    Private SkFon As Boolean
    Private SkFx As Integer
    Private SkFy As Integer
    Private SkPen As Pen
    Private SkBr As SolidBrush
    Private SkHead As Integer
    Private Const SkDim As Integer = 500
    ''' <summary>
    ''' SkL is the number of steps walked back from the head. SkLnew is the length it grows toward,
    ''' one step per tick, after food is eaten.
    ''' </summary>
    Private SkL As Integer
    Private SkLnew As Integer
    ''' <summary>
    ''' Direction code: 1 up, 2 right, 3 down, 4 left. Each moves the head 10 pixels.
    ''' </summary>
    Private SkDir As Integer
    ''' <summary>
    ''' Ticks since food was last placed, and the random count at which SkSetF places it again.
    ''' </summary>
    Private SkFC As Integer
    Private SkFCdim As Integer
    Private SkCrash As Boolean
    Private SkPts As Integer
    Private SkLvl As Integer
    ''' <summary>
    ''' Ticks since the last level-up, and the count that triggers the next one. SkLvlCdim starts at
    ''' 1, so the first tick levels up at once.
    ''' </summary>
    Private SkLvlC As Integer
    Private SkLvlCdim As Integer
    Private SkTime As Integer
    Private SkDrFont As Font
    Private SkBigFont As Font
    ''' <summary>
    ''' Field bounds in PictureBox pixels, set in SkInit.
    ''' </summary>
    Private SkxMIN As Integer
    Private SkyMIN As Integer
    Private SkxMAX As Integer
    Private SkyMAX As Integer
    ''' <summary>
    ''' bSkDirCh allows one turn per tick. bStartUp keeps the title splash drawn during the first
    ''' ticks.
    ''' </summary>
    Private bSkDirCh As Boolean
    Private bStartUp As Boolean
    Private SkBitmap As Bitmap
    Private myGraphics As Graphics
    Private myBitmap As Bitmap
    Public Const SkStr As String = "I LIKE SNAKES"


    Public Sub SkInit(Optional ByRef GF As F_Graph = Nothing)

        If GF IsNot Nothing Then MyForm = GF
        ' A restart with ENTER releases what the previous game drew with; SkExit does so on exit.
        If GF Is Nothing Then myGraphics.Dispose() : myBitmap.Dispose() : SkBitmap.Dispose() : SkDrFont.Dispose() : SkBigFont.Dispose() : SkPen.Dispose() : SkBr.Dispose()

        ' Indices 0 to SkDim; the ring walks wrap there.
        ReDim SkX(SkDim)
        ReDim SkY(SkDim)

        ' A new frame bitmap, sized to the PictureBox, is made for each game.
        myBitmap = New Bitmap(MyForm.PictureBox1.Size.Width, MyForm.PictureBox1.Size.Height)
        myGraphics = Graphics.FromImage(myBitmap)
        MyForm.DrawLock = True

        SkPen = New Pen(MyForm.penAxis.Color)
        SkPen.Width = 8
        SkPen.StartCap = Drawing2D.LineCap.Round
        SkPen.EndCap = Drawing2D.LineCap.Round

        SkDrFont = New Font("Courier New", 10)

        SkBigFont = New Font("Courier New", 20, FontStyle.Bold)

        SkBr = New SolidBrush(MyForm.penPV.Color)

        Randomize()

        ' Centres a field about SkDim wide and 310 high. For example, a 700x600 box gives x
        ' 100..600 and y 145..455.
        SkxMIN = (MyForm.PictureBox1.Size.Width - SkDim) / 2
        SkxMAX = MyForm.PictureBox1.Size.Width - SkxMIN
        SkyMIN = (MyForm.PictureBox1.Size.Height - 450) / 2 + 70
        SkyMAX = MyForm.PictureBox1.Size.Height - SkyMIN

        bSkDirCh = False
        SkFon = False
        SkCrash = False
        bStartUp = True

        ' All points 0..10 start stacked 100 pixels below the top at the left wall. Moving right,
        ' the body unfolds from this stack as the head advances.
        SkHead = 10
        SkDir = 2

        SkL = 10
        SkLnew = SkL
        For I As Integer = 0 To SkL
            SkX(I) = SkxMIN
            SkY(I) = SkyMIN + 100
        Next

        ' First food appears after 25 to 50 ticks, since Rnd in [0,1) is scaled and rounded to
        ' Integer.
        SkFCdim = Rnd() * 25 + 25

        SkFC = 0
        SkPts = 0

        SkLvl = 0
        ' On the first tick the level-up lowers this to 68, because SkLvlCdim 1 is reached at
        ' once.
        SkTime = 70
        SkLvlC = 0
        SkLvlCdim = 1

        ' The first move comes 1.5 s after start, under the splash. From then on SkLvlUp sets the
        ' interval.
        MyForm.TimerFileLoad.Interval = 1500

        ' The background must exist before SkDraw, which starts from SkBitmap.
        SkInitBG()
        SkDraw()

        ' SourceBox takes focus with selection off while the game runs. SkExit restores
        ' SelectionMode.One and selects index 1.
        MyForm.SourceBox.Focus()
        MyForm.SourceBox.SelectionMode = SelectionMode.None

        bSkRunning = True
        bSkReady = False
        MyForm.TimerFileLoad.Start()
    End Sub


    ''' <summary>
    ''' Centres the text in the field by measuring it in the big font and offsetting half its size
    ''' from the field's midpoint.
    ''' </summary>
    Private Sub SkSplash()
        Dim str As String = "Snake"
        Dim szx As Integer
        Dim szy As Integer

        szx = myGraphics.MeasureString(str, SkBigFont).Width
        szy = myGraphics.MeasureString(str, SkBigFont).Height

        myGraphics.DrawString(str, SkBigFont, MyForm.brushAx, SkxMIN + (SkxMAX - SkxMIN) / 2 - szx / 2, SkyMIN + (SkyMAX - SkyMIN) / 2 - szy / 2)
    End Sub


    ''' <summary>
    ''' One step, in this order: move the head, test walls and food, stop on a crash, then count
    ''' ticks, grow, place food, level up, draw and score. On a crash it returns right after
    ''' SkGameOver, so the game-over picture stays on screen.
    ''' </summary>
    Public Sub SkTick()
        SkAdv()
        SkCheck()

        If SkCrash Then
            SkGameOver()
            Exit Sub
        End If

        SkFC += 1
        SkLvlC += 1

        ' Grows one point per tick toward SkLnew. After one food SkLnew goes from 10 to 22, so the
        ' tail stays put for 12 ticks.
        If SkL < SkLnew Then
            SkL += 1
        End If

        ' This fires even while food is still showing, which moves it elsewhere.
        If SkFC >= SkFCdim Then
            SkSetF()
        End If

        If SkLvlC >= SkLvlCdim Then
            SkLvlUp()
        End If

        SkDraw()

        ' The point is added after drawing, so the number shown is one behind SkPts.
        SkPts += 1

        ' Clearing the flag only here means one turn per tick. When moving right, Up then Left
        ' within one tick would otherwise turn straight back into the body.
        bSkDirCh = False
    End Sub

    '########################################
    'Level UP
    '########################################
    Private Sub SkLvlUp()
        ' Each level lowers the interval by 2 ms, down to 10, and sets the level length to
        ' 3000/SkTime ticks, about 3 s: 44 ticks at 68 ms, 300 at 10 ms.
        SkLvl += 1
        SkLvlC = 0

        If SkTime > 10 Then    'min. in MaxLevel
            SkTime -= 2
            MyForm.TimerFileLoad.Interval = SkTime
            SkLvlCdim = 3000 / SkTime
        End If
    End Sub

    '########################################
    'Set FOOD
    '########################################
    Private Sub SkSetF()
        SkFon = True
        SkFC = 0
        ' The next placement comes after 50 to 75 ticks.
        SkFCdim = Rnd() * 25 + 50

        ' Retries random spots, kept 10 pixels inside each wall, until no body point lies within 8
        ' pixels on both axes.
        Do
            SkFx = Rnd() * (SkxMAX - SkxMIN - 20) + SkxMIN + 10
            SkFy = Rnd() * (SkyMAX - SkyMIN - 20) + SkyMIN + 10

        Loop Until Not SkIsThere(SkFx, SkFy)
    End Sub
    '########################################
    '########################################
    Private Function SkIsThere(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Walks SkL points back from the head through the ring. A hit needs both axis distances
        ' under 9. Snake points differ by multiples of 10, so against the body this means an exact
        ' match; for food it is an 8-pixel box.
        Dim i As Integer = SkHead
        Dim j As Integer

        For j = 0 To SkL - 1
            If Math.Abs(x - SkX(i)) < 9 And Math.Abs(y - SkY(i)) < 9 Then
                Return True
            End If
            i -= 1
            If i < 0 Then i = SkDim
        Next

        Return False
    End Function
    '########################################
    'Draw
    '########################################
    Private Sub SkDrUp()
        MyForm.PictureBox1.BackgroundImage = myBitmap
        MyForm.PictureBox1.Refresh()
    End Sub
    '#############################################################################

    Private Sub SkInitBG()
        Dim myBrush As New SolidBrush(MyForm.colBG)
        Dim mypen As New Pen(MyForm.penAxis.Color)
        mypen.Width = 8
        mypen.StartCap = Drawing2D.LineCap.Round
        mypen.EndCap = Drawing2D.LineCap.Round


        myGraphics.Clear(MyForm.brushBG.Color)

        myGraphics.FillRectangle(myBrush, SkxMIN, SkyMIN, SkxMAX - SkxMIN, SkyMAX - SkyMIN)
        myGraphics.DrawLine(mypen, SkxMIN, SkyMIN, SkxMAX, SkyMIN)
        myGraphics.DrawLine(mypen, SkxMIN, SkyMAX, SkxMAX, SkyMAX)
        myGraphics.DrawLine(mypen, SkxMIN, SkyMIN, SkxMIN, SkyMAX)
        myGraphics.DrawLine(mypen, SkxMAX, SkyMIN, SkxMAX, SkyMAX)


        myGraphics.DrawString("Score: ", SkDrFont, MyForm.brushAx, SkxMIN, SkyMIN - 25)
        myGraphics.DrawString("High Score: " & MAIN.Config.Test, SkDrFont, MyForm.brushAx, SkxMAX, SkyMIN - 25, MAIN.StrFmtR)

        myGraphics.DrawString("[ENTER] Restart", SkDrFont, MyForm.brushAx, SkxMIN, SkyMAX + 15)
        myGraphics.DrawString("[ESC]   Exit", SkDrFont, MyForm.brushAx, SkxMIN, SkyMAX + 35)

        SkBitmap = myBitmap.Clone()
        myBrush.Dispose()
        mypen.Dispose()
    End Sub

    ''' <summary>
    ''' Each frame starts from the background copy, which erases the previous snake. It then draws
    ''' SkL lines, each from a point to the one before it in the ring, so SkL+1 points are shown.
    ''' </summary>
    Private Sub SkDraw()
        Dim t As Integer
        Dim i As Integer = SkHead



        myGraphics.DrawImage(SkBitmap, 0, 0)

        For j As Integer = 0 To SkL - 1
            t = i - 1
            If t < 0 Then t = SkDim
            myGraphics.DrawLine(SkPen, SkX(i), SkY(i), SkX(t), SkY(t))
            i -= 1
            If i < 0 Then i = SkDim
        Next


        If SkFon Then
            myGraphics.FillRectangle(SkBr, SkFx - 4, SkFy - 4, 8, 8)
        End If


        myGraphics.DrawString(SkPts, SkDrFont, MyForm.brushAx, SkxMIN + 90, SkyMIN - 25)

        ' The splash stays until SkLvlC passes 20. Because the first level-up resets SkLvlC, that
        ' happens on tick 22, and that frame still shows the splash.
        If bStartUp Then
            If SkLvlC > 20 Then bStartUp = False
            SkSplash()
        End If

        MyForm.PictureBox1.BackgroundImage = myBitmap
        MyForm.PictureBox1.Refresh()
    End Sub
    '########################################
    'Advance Head
    '########################################
    Private Sub SkAdv()
        Dim newX As Integer = SkX(SkHead)
        Dim newY As Integer = SkY(SkHead)

        Select Case SkDir
            Case 1
                newY -= 10
            Case 2
                newX += 10
            Case 3
                newY += 10
            Case 4
                newX -= 10
        End Select

        ' Tested against the body before the head moves on; storing first would match the head
        ' itself at distance 0 and always crash.
        If SkIsThere(newX, newY) Then
            SkCrash = True
        End If

        ' The slot written here lies beyond the SkL points still read, so it is the oldest one.
        SkHead += 1
        If SkHead > SkDim Then SkHead = 0

        SkX(SkHead) = newX
        SkY(SkHead) = newY

    End Sub
    '########################################
    'Check for Crash
    '########################################
    Private Sub SkCheck()
        ' A wall hit is any head position within 5 pixels of a border. In a 500-wide field the
        ' head can reach SkxMIN+490 but crashes at SkxMIN+500.
        If SkX(SkHead) > SkxMAX - 5 Or SkX(SkHead) < SkxMIN + 5 Or SkY(SkHead) > SkyMAX - 5 Or SkY(SkHead) < SkyMIN + 5 Then
            SkCrash = True

        ElseIf SkFon Then
            ' The whole body is tested, not just the head.
            If SkIsThere(SkFx, SkFy) Then
                ' Target length grows by 12 only while below SkDim, and never past it, so the body
                ' fits the ring.
                If SkLnew < SkDim Then SkLnew = Math.Min(SkLnew + 12, SkDim)
                SkPts += 1000
                SkFon = False
            End If
        End If
    End Sub
    '########################################
    'Game Over
    '########################################
    Private Sub SkGameOver()
        ' The timer stops first, so no tick paints over the final picture. ENTER restarts it
        ' through SkInit.
        MyForm.TimerFileLoad.Stop()
        Dim szx As Integer
        Dim szy As Integer

        szx = myGraphics.MeasureString("GAME OVER", SkBigFont).Width
        szy = myGraphics.MeasureString("GAME OVER", SkBigFont).Height

        Dim BarBrush As New SolidBrush(MyForm.penAxis.Color), TextBrush As New SolidBrush(MyForm.colBG)
        ' A bar twice the text height, centred on the field's midpoint.
        myGraphics.FillRectangle(BarBrush, SkxMIN, CInt(SkyMIN + (SkyMAX - SkyMIN) / 2 - szy), SkxMAX - SkxMIN, 2 * szy)

        If SkPts > MAIN.Config.Test Then
            myGraphics.DrawString("GAME OVER", SkBigFont, TextBrush, SkxMIN + (SkxMAX - SkxMIN) / 2 - szx / 2, SkyMIN + (SkyMAX - SkyMIN) / 2 - szy / 2 - 10)
            szx = myGraphics.MeasureString("New High Score!", SkDrFont).Width
            myGraphics.DrawString("New High Score!", SkDrFont, TextBrush, SkxMIN + (SkxMAX - SkxMIN) / 2 - szx / 2, SkyMIN + (SkyMAX - SkyMIN) / 2 - szy / 2 + 25)
            ' SkPts - 1 equals the last score drawn. SkInitBG shows it on the next start.
            MAIN.Config.Test = SkPts - 1
        Else
            myGraphics.DrawString("GAME OVER", SkBigFont, TextBrush, SkxMIN + (SkxMAX - SkxMIN) / 2 - szx / 2, SkyMIN + (SkyMAX - SkyMIN) / 2 - szy / 2)
        End If
        BarBrush.Dispose()
        TextBrush.Dispose()


        MyForm.PictureBox1.BackgroundImage = myBitmap
        MyForm.PictureBox1.Refresh()
    End Sub
    '########################################
    'Exit
    '########################################
    Public Sub SkExit()
        ' Ticking stops before the arrays, pen and brush that the tick uses are released.
        MyForm.TimerFileLoad.Stop()
        bSkRunning = False

        SkX = Nothing
        SkY = Nothing
        SkPen.Dispose() : SkBr.Dispose()
        SkPen = Nothing
        SkBr = Nothing

        MyForm.SourceBox.SelectionMode = SelectionMode.One
        MyForm.SourceBox.SelectedIndex = 1

        ' DrawLock, held True since SkInit, is cleared before SKdrawall repaints.
        MyForm.DrawLock = False
        MyForm.SKdrawall()
        ' The graph has replaced the game's picture, so the game's drawing objects can go.
        myGraphics.Dispose() : myBitmap.Dispose() : SkBitmap.Dispose() : SkDrFont.Dispose() : SkBigFont.Dispose()
        MyForm.MainMenuCheck()
        ' After this, SkInit must be given the form again.
        MyForm = Nothing
    End Sub
    '########################################
    'KEY DOWN
    '########################################
    Public Sub SkKeyDown(ByVal Key As Integer)
        ' Key codes 37 to 40 are the arrow keys. A turn is refused if it reverses SkDir or a turn
        ' was already taken this tick.
        Select Case Key
            Case 38 'up

                If Not SkDir = 3 And Not bSkDirCh Then
                    bSkDirCh = True
                    SkDir = 1
                End If

            Case 39 'right
                If Not SkDir = 4 And Not bSkDirCh Then
                    bSkDirCh = True
                    SkDir = 2
                End If

            Case 40 'down
                If Not SkDir = 1 And Not bSkDirCh Then
                    bSkDirCh = True
                    SkDir = 3
                End If

            Case 37 'left
                If Not SkDir = 2 And Not bSkDirCh Then
                    bSkDirCh = True
                    SkDir = 4
                End If

            Case 27  'Escape
                SkExit()

            Case 13  'Reset
                SkInit()
        End Select
    End Sub

End Module
