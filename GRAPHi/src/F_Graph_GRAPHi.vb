' Runs the form's start screen and a few toolbar, log and message actions. When no channel is
' active, MainMenuCheck hides the plot PictureBox1 and shows PictureBox2. DrawMainMenu paints
' recent sessions on the left half and recent source files on the right into BitMapMenu. It then
' snapshots that picture into BitMapMenu2, so each mouse move restores the clean copy and draws
' only the highlight box and the path under the cursor. Clicks map the same 30-pixel rows to a
' session or file to load, and MainMenuResize must create the bitmaps and myGraphicsMenu before
' any of this drawing.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO
Imports pelvotec

Partial Public Class F_Graph
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Edits only the first selected log entry in a dialog and writes the result both to the
    ''' cLogEntry in the item's Tag and to the item's visible columns. A Y value of Nothing means
    ''' "not set"; the dialog shows it as an unchecked box with empty text, and the list shows it as
    ''' "-".
    ''' </summary>
    Private Sub EditSelected()
        Dim F As New F_LogEdit
        Dim LVI As ListViewItem
        Dim P As cLogEntry
        If LvLog.SelectedItems.Count = 0 Then Exit Sub
        LVI = LvLog.SelectedItems.Item(0)
        P = LVI.Tag
        F.TbX.Text = P.Xval.ToString
        If P.YLval Is Nothing Then
            F.ChYLset.Checked = False
            F.TbYL.Text = ""
        Else
            F.ChYLset.Checked = True
            F.TbYL.Text = P.YLval.ToString
        End If
        If P.YRval Is Nothing Then
            F.ChYRset.Checked = False
            F.TbYR.Text = ""
        Else
            F.ChYRset.Checked = True
            F.TbYR.Text = P.YRval.ToString
        End If
        ' Changes are applied only on OK. LogPathUpdate runs after the entry is changed, so it
        ' sees the new values.
        If F.ShowDialog() = DialogResult.OK Then
            P.Xval = CSng(F.TbX.Text)
            LVI.SubItems(1).Text = F.TbX.Text
            If F.ChYLset.Checked Then
                P.YLval = CSng(F.TbYL.Text)
                LVI.SubItems(2).Text = F.TbYL.Text
            Else
                P.YLval = Nothing
                LVI.SubItems(2).Text = "-"
            End If
            If F.ChYRset.Checked Then
                P.YRval = CSng(F.TbYR.Text)
                LVI.SubItems(3).Text = F.TbYR.Text
            Else
                P.YRval = Nothing
                LVI.SubItems(3).Text = "-"
            End If
            MyGRAPH.LogPathUpdate(P)
        End If
    End Sub

    Private Sub SelectAll()
        Dim LVI As ListViewItem
        For Each LVI In LvLog.Items
            LVI.Selected = True
        Next
    End Sub

    Private Sub TsBtCopy_Click(sender As Object, e As EventArgs) Handles TsBtCopy.Click
        ' With nothing selected, the copy acts on every log entry.
        If LvLog.SelectedItems.Count = 0 Then SelectAll()
        CopySelected()
        LvLog.Focus()
    End Sub

    Private Sub TsBtClear_Click(sender As Object, e As EventArgs) Handles TsBtClear.Click
        ' With nothing selected, every log entry is removed.
        If LvLog.SelectedItems.Count = 0 Then SelectAll()
        RemoveSelected()
        LvLog.Focus()
    End Sub

    Private Sub TsBtPathPlus_Click(sender As Object, e As EventArgs) Handles TsBtPathPlus.Click
        MyGRAPH.PathID += 1
        TsTbPathID.Text = MyGRAPH.PathID
    End Sub

    Private Sub TsBtPathMinus_Click(sender As Object, e As EventArgs) Handles TsBtPathMinus.Click
        ' The path ID never goes below 1. Pressing minus at 1 leaves both the ID and the text box
        ' unchanged.
        If MyGRAPH.PathID = 1 Then Exit Sub
        MyGRAPH.PathID -= 1
        TsTbPathID.Text = MyGRAPH.PathID
    End Sub

    ''' <summary>
    ''' Maps a click to the same rows that DrawMainMenu and MouseMove use. Only clicks with y
    ''' between 70 and 400 inside the frame count. Row i covers y from 70+i*30 up to 70+(i+1)*30, so
    ''' y=135 gives i=2.
    ''' </summary>
    Private Sub PictureBox2_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox2.MouseClick
        Dim i, B, W, mX, mY, R, lMenu As Integer
        Dim FileName As String
        Dim SES As cSession
        lMenu = 10
        R = PictureBox2.Width - lMenu
        B = PictureBox2.Height - lMenu
        mX = e.X : mY = e.Y : W = PictureBox2.Width
        If mX < lMenu Or mX > R Or mY < 10 Or mY > B Then Exit Sub
        If mY > 400 Or mY < lMenu + 60 Then Exit Sub
        ' On the left, row 0 is "Restore Last Session" and row i is
        ' SessionBrowser.FileHistory(i-1). This matches the drawing, where session entries start
        ' at y=100, one row below the file list.
        If mX < W / 2 Then
            For i = 0 To 10
                If mY < (70 + (i + 1) * 30) Then
                    If i = 0 Then
                        RestoreLastSession(Me)
                    Else
                        FileName = SessionBrowser.FileHistory(i - 1)
                        If System.IO.File.Exists(FileName) Then
                            ' Autosave is paused while another session loads and restarted
                            ' afterwards, whether the load succeeded or not.
                            TimerAutoSave.Stop()
                            SES = New cSession
                            If Not SES.LoadFromFile(Me, FileName, False) Then
                                MsgBox("Failed to load session!")
                            End If
                            TimerAutoSave.Start()
                        Else
                            MsgBox("File not found!")
                        End If
                    End If
                    Exit Sub
                End If
            Next
        Else
            ' The right column uses FileHistory(i) directly, because its list starts at y=70. It
            ' has only ten rows, so a click with y between 370 and 400 on the right matches no row
            ' and does nothing.
            For i = 0 To 9
                If mY < (70 + (i + 1) * 30) Then
                    FileName = FileBrowser.FileHistory(i)
                    If System.IO.File.Exists(FileName) Then
                        SelectFreeSource()
                        ' SelectedIndex 0 is raised to 1, so the file is loaded into slot 1 or
                        ' higher.
                        LoadSrc(Math.Max(1, SourceBox.SelectedIndex), FileName, True)
                        DrawMainMenu()
                    Else
                        MsgBox("File not found!")
                    End If
                    Exit Sub
                End If
            Next
        End If
    End Sub

    Private Sub PictureBox2_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox2.MouseLeave
        PictureBox2.Cursor = Cursors.Arrow
        MainMenuUpdate()
    End Sub

    ''' <summary>
    ''' Hover feedback. MainMenuRecall first copies the stored clean menu over BitMapMenu, which
    ''' erases the previous highlight. The box and path are then drawn fresh for the current row.
    ''' </summary>
    Private Sub PictureBox2_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox2.MouseMove
        Dim i, mX, mY, lMenu, R, B, W As Integer
        Dim FileName As String
        Dim fontS As Font
        lMenu = 10
        R = PictureBox2.Width - lMenu
        B = PictureBox2.Height - lMenu
        mX = e.X : mY = e.Y
        FileName = ""

        MainMenuRecall()
        W = PictureBox2.Width
        PictureBox2.Cursor = Cursors.Arrow
        If mX < lMenu Or mX > R Or mY < 10 Or mY > B Then
            MainMenuUpdate()
            Exit Sub
        End If
        If mY > 400 Or mY < lMenu + 60 Then
            MainMenuUpdate()
            Exit Sub
        End If
        fontS = New Font("Courier New", 8)
        If mX < W / 2 Then
            For i = 0 To 10
                If mY < (70 + (i + 1) * 30) Then        'LEFT SIDE    RESTORE SESSION
                    If i > 0 Then FileName = SessionBrowser.FileHistory(i - 1)
                    ' An empty history slot gets no highlight and no hand cursor. Row 0 on the
                    ' left, the restore entry, is always highlightable.
                    If (FileName = "" And i > 0) Then Exit For
                    PictureBox2.Cursor = Cursors.Hand
                    myGraphicsMenu.DrawLine(penPV, lMenu + 3, 68 + (i) * 30, lMenu + 3, 90 + (i) * 30)
                    myGraphicsMenu.DrawLine(penPV, CInt(W / 2 - 5), 68 + (i) * 30, CInt(W / 2 - 5), 90 + (i) * 30)
                    myGraphicsMenu.DrawLine(penPV, lMenu + 3, 68 + (i) * 30, CInt(W / 2 - 5), 68 + (i) * 30)
                    myGraphicsMenu.DrawLine(penPV, lMenu + 3, 90 + (i) * 30, CInt(W / 2 - 5), 90 + (i) * 30)
                    Exit For
                End If
            Next
        Else
            For i = 0 To 9
                If mY < (70 + (i + 1) * 30) Then      'RIGHT SIDE   FILE HISTORY
                    FileName = FileBrowser.FileHistory(i)
                    If FileName = "" Then Exit For
                    PictureBox2.Cursor = Cursors.Hand
                    myGraphicsMenu.DrawLine(penPV, R - 3, 68 + (i) * 30, R - 3, 90 + (i) * 30)
                    myGraphicsMenu.DrawLine(penPV, CInt(W / 2 + 5), 68 + (i) * 30, CInt(W / 2 + 5), 90 + (i) * 30)
                    myGraphicsMenu.DrawLine(penPV, R - 3, 68 + (i) * 30, CInt(W / 2 + 5), 68 + (i) * 30)
                    myGraphicsMenu.DrawLine(penPV, R - 3, 90 + (i) * 30, CInt(W / 2 + 5), 90 + (i) * 30)
                    Exit For
                End If
            Next
        End If
        ' Shows the hovered path at the bottom of the frame. Each pass drops four leading
        ' characters and prepends three dots, so the text shrinks by one character until it fits
        ' within W-30 pixels.
        If FileName <> "" Then
            Dim Wcur As Integer = CInt(myGraphicsMenu.MeasureString(FileName, fontS).Width)
            While Wcur > (W - 30)
                FileName = "..." & Strings.Right(FileName, Len(FileName) - 4)
                Wcur = CInt(myGraphicsMenu.MeasureString(FileName, fontS).Width)
            End While
            myGraphicsMenu.DrawString(FileName, fontS, brushPV, lMenu + 5, B - 20)
        End If
        fontS.Dispose()
        PictureBox2.BackgroundImage = BitMapMenu
        PictureBox2.Refresh()
    End Sub

    ''' <summary>
    ''' Redraws the whole start screen from the current histories and license state. It ends by
    ''' storing the result as the clean copy that MouseMove restores.
    ''' </summary>
    Private Sub DrawMainMenu()
        Dim fontL, fontL2, fontS, fontS2, fontR As Font
        fontL = New Font("Courier New", 12, FontStyle.Bold)
        fontL2 = New Font("Courier New", 10, FontStyle.Bold)
        fontS = New Font("Courier New", 10)
        fontS2 = New Font("Courier New", 9)
        fontR = New Font("Courier New", 10, FontStyle.Italic)
        Dim W, i, lMenu, R, B As Integer
        Dim path As GraphicsPath
        Dim T As String
        lMenu = 10
        R = PictureBox2.Width - lMenu
        B = PictureBox2.Height - lMenu
        path = New GraphicsPath
        W = PictureBox2.Width
        myGraphicsMenu.Clear(colBG)
        myGraphicsMenu.DrawString("GRAPHi 5.1.4", fontL, brushAx, lMenu + 5, 15)
        If lic.TimeWarn Then myGraphicsMenu.DrawString("License expiring date: " & lic.ExpTime, fontL, brushPV, R - 5, 15, StrFmtR)
        myGraphicsMenu.DrawString("Recent Sessions", fontL2, brushAx, lMenu + 5, 45)
        myGraphicsMenu.DrawLine(penAxis, lMenu + 5, 60, CInt(W / 2 - 5), 60)
        myGraphicsMenu.DrawString("** Restore Last Session  **", fontR, brushAx, lMenu + 5, 70)
        For i = 0 To 9
            T = FFILE(SessionBrowser.FileHistory(i), True)
            myGraphicsMenu.DrawString(T, fontS, brushAx, lMenu + 5, 100 + i * 30)
        Next
        myGraphicsMenu.DrawString("Recent Source Files", fontL2, brushAx, CInt(W / 2 + 5), 45)
        myGraphicsMenu.DrawLine(penAxis, CInt(W / 2 + 5), 60, R - 5, 60)
        For i = 0 To 9
            T = FFILE(FileBrowser.FileHistory(i), True)
            myGraphicsMenu.DrawString(T, fontS, brushAx, CInt(W / 2 + 5), 70 + i * 30)
        Next
        If lic.LicFeature(2) Then
            If MENSAmenuOn Or MENSAdate = Today.Date.ToString("dd.MM.yyyy") Then
                myGraphicsMenu.DrawString("MENSA (" & MENSAdate & ")", fontL2, brushAx, lMenu + 5, 410)
                myGraphicsMenu.DrawLine(penAxis, lMenu + 5, 425, R - 5, 425)
                For i = 0 To 3
                    myGraphicsMenu.DrawString(MENSAlines(i), fontS2, brushAx, lMenu + 5, 435 + i * 30)
                Next
            End If
        End If
        ' The two nested rectangles are filled with the default alternate fill mode. This paints
        ' only the band between the control's edge and the frame, and leaves the menu contents
        ' untouched.
        With path
            .AddRectangle(New Rectangle(0, 0, PictureBox2.Size.Width, PictureBox2.Size.Height))
            .AddRectangle(New Rectangle(lMenu, 10, R - lMenu + 1, B - 10 + 1))
        End With
        myGraphicsMenu.FillPath(brushBG, path)
        myGraphicsMenu.DrawLine(penFrame, lMenu, B, R, B)
        myGraphicsMenu.DrawLine(penFrame, lMenu, 10, R, 10)
        myGraphicsMenu.DrawLine(penFrame, lMenu, 10, lMenu, B)
        myGraphicsMenu.DrawLine(penFrame, R, 10, R, B)
        PictureBox2.BackgroundImage = BitMapMenu
        PictureBox2.Refresh()
        MainMenuUpdate()
        ' Must come after all menu drawing, because this snapshot is what MainMenuRecall copies
        ' back on every mouse move.
        MainMenuStore()
        fontL.Dispose() : fontL2.Dispose() : fontS.Dispose() : fontS2.Dispose() : fontR.Dispose()
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Switches between the plot and the start screen. The plot is shown once a channel is active
    ''' or bSkReady is set. The start screen comes back only when no channel is active, and it is
    ''' rebuilt at the current size before it is shown.
    ''' </summary>
    Public Sub MainMenuCheck()
        If MainMenuOn Then
            If MyGRAPH.ActChs > 0 OrElse bSkReady Then
                MainMenuOn = False
                ' Mono does not lay out a hidden control, so the plot takes the start screen's size.
                If PictureBox1.Size <> PictureBox2.Size Then PictureBox1.Bounds = PictureBox2.Bounds : MyGRAPH.ReSized()
                PictureBox1.Visible = True
                PictureBox2.Visible = False
            End If
        Else
            If MyGRAPH.ActChs = 0 Then
                MainMenuOn = True
                MainMenuResize()
                DrawMainMenu()
                PictureBox2.Visible = True
                PictureBox1.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Both bitmaps are sized to the control, and the menu graphics draws into BitMapMenu. This
    ''' must run before any menu drawing after a resize. The old ones are released first.
    ''' </summary>
    Public Sub MainMenuResize()
        If myGraphicsMenu IsNot Nothing Then myGraphicsMenu.Dispose()
        If BitMapMenu IsNot Nothing Then BitMapMenu.Dispose()
        If BitMapMenu2 IsNot Nothing Then BitMapMenu2.Dispose()
        BitMapMenu = New Bitmap(PictureBox2.Size.Width, PictureBox2.Size.Height)
        BitMapMenu2 = New Bitmap(PictureBox2.Size.Width, PictureBox2.Size.Height)
        myGraphicsMenu = System.Drawing.Graphics.FromImage(BitMapMenu)
        DrawMainMenu()
    End Sub

    ''' <summary>
    ''' The previous snapshot is released before a new clone replaces it.
    ''' </summary>
    Private Sub MainMenuStore()
        If BitMapMenu2 IsNot Nothing Then BitMapMenu2.Dispose()
        BitMapMenu2 = CType(BitMapMenu.Clone, Bitmap)
    End Sub

    Private Sub MainMenuRecall()
        myGraphicsMenu.DrawImage(BitMapMenu2, 0, 0)
    End Sub

    Private Sub MainMenuUpdate()
        PictureBox2.BackgroundImage = BitMapMenu
        PictureBox2.Refresh()
    End Sub

    ''' <summary>
    ''' Several selected files go through LoadFiles as a batch. A single file is loaded with LoadSrc
    ''' into the selected source slot, never below 1.
    ''' </summary>
    Private Sub AddSourceFile()
        If Not FileBrowser.OpenDialog("", True, "") Then Exit Sub
        SelectFreeSource()
        If UBound(FileBrowser.Files) > 0 Then
            LoadFiles(FileBrowser.Files, True, False)
        Else
            LoadSrc(Math.Max(1, SourceBox.SelectedIndex), FileBrowser.Files(0), True)
        End If
    End Sub

    ''' <summary>
    ''' Autosave is stopped and locked before the final save, so the timer cannot save again while
    ''' the forms close.
    ''' </summary>
    Private Sub QuitGRAPHi()
        Dim FL As New List(Of F_Graph)
        Dim F As F_Graph
        TimerAutoSave.Stop()
        AutoSaveCloseLock = True
        AutoSaveSession()
        ' The forms are first copied into a list, so closing them does not happen while
        ' GFORMS.Values is being enumerated.
        For Each F In GFORMS.Values
            FL.Add(F)
        Next
        For Each F In FL
            F.Close()
        Next
    End Sub

    Private Sub LvLog_MouseEnter(sender As Object, e As EventArgs) Handles LvLog.MouseEnter
        LvLog.Focus()
    End Sub

#Region " GRAPH MESSAGES "

    ''' <summary>
    ''' Restarts the message cycle. The tick counter and blink phase are reset each time, so a new
    ''' message always gets the full blink and display time.
    ''' </summary>
    Public Sub GraphMessage(Msg As String)
        MsgTimer.Stop()
        MyGRAPH.GraphMsgInit(Msg)
        MsgTmrTime = 0 : MsgTmrSwitch = False
        MsgTimer.Start()
    End Sub

    ''' <summary>
    ''' Each tick toggles the phase. Ticks 1 and 3 show the message and ticks 2 and 4 hide it, so it
    ''' blinks twice. From tick 5 it stays shown, and on tick 15 the timer stops and the message is
    ''' switched off.
    ''' </summary>
    Private Sub MsgTimer_Tick(sender As System.Object, e As System.EventArgs) Handles MsgTimer.Tick
        MsgTmrTime += 1
        MsgTmrSwitch = Not MsgTmrSwitch
        If MsgTmrTime >= 15 Then
            MsgTimer.Stop()
            MyGRAPH.GraphMsgOff()
        ElseIf MsgTmrSwitch Or MsgTmrTime > 4 Then
            MyGRAPH.GraphMsg()
        Else
            MyGRAPH.GraphMsgBreak()
        End If
    End Sub
#End Region

End Class
