' Carries the graph window's toolbar and menu commands: session open and save, window alignment,
' axis synchronisation between windows, options, update checks, help files and the point log list.
' Open windows are shared through GFORMS, keyed by form ID, and synced graphs through SyncGraphsX,
' SyncGraphsYL and SyncGraphsYR, keyed by the same IDs. The sync setters register this form's
' graph and, when exactly two windows exist, push the same setting onto the other window. Session
' commands pause TimerAutoSave while they run. Log rows arrive through LogPathAdd and
' LogPathRemove, and each row keeps a cLogEntry copy in its Tag, which removal reads back to match
' by MyID.
Option Explicit On

Imports System.Math
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Text

Partial Public Class F_Graph
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Wired to ToolStripButton5, not ToolStripButton1; all work is delegated to AddForm.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click

        AddForm()

    End Sub

#Region "WindowAlign"

    ''' <summary>
    ''' Wired to ToolStripButton4. Style and position are applied only on OK, so cancelling the
    ''' dialog leaves every window where it was.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

        If WinAlignDia.ShowDialog = Windows.Forms.DialogResult.OK Then

            WinAlignSet(WinAlignDia.Style, WinAlignDia.Pos)

        End If

    End Sub

    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        OpenSession()

    End Sub

    ''' <summary>
    ''' The autosave timer is stopped before the dialog and restarted on every path (cancel, failed
    ''' load, success), so it cannot fire while a session is being chosen or loaded.
    ''' </summary>
    Private Sub OpenSession()


        TimerAutoSave.Stop()

        If SessionBrowser.OpenDialog(LastSession, False, "") Then

            Dim Session As New cSession

            ' Only the first selected file is loaded; a False result is reported but nothing is
            ' rolled back here.
            If Not Session.LoadFromFile(Me, SessionBrowser.Files(0), False) Then

                MsgBox("Failed to load session!", MsgBoxStyle.Critical)

            End If

        End If

        TimerAutoSave.Start()

    End Sub

    Private Sub RestoreLastSessionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        RestoreLastSession(Me)

    End Sub

    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton2.ButtonClick

        ' Saves to LastSession; SaveSession shows the file dialog only if no session path exists
        ' yet.
        TimerAutoSave.Stop()

        SaveSession(False)

        TimerAutoSave.Start()

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        TimerAutoSave.Stop()

        ' True forces the file dialog even when LastSession is already set.
        SaveSession(True)

        TimerAutoSave.Start()

    End Sub

    Private Sub SaveCloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click

        ' The other windows are first copied into FormList, so the loop that closes them does not
        ' enumerate GFORMS itself; this form is closed last.
        Dim FormList As New List(Of F_Graph)

        TimerAutoSave.Stop()


        ' SaveSession gives False both when the dialog is cancelled and when writing fails; in
        ' that case nothing closes and autosave resumes. On success the timer stays stopped.
        If SaveSession(False) Then

            'muss verhindern daß beim Schließen das form dereserialisiert wird
            AutoSaveCloseLock = True

            For Each KVP As KeyValuePair(Of Integer, F_Graph) In GFORMS

                If KVP.Key <> MyID Then

                    FormList.Add(KVP.Value)

                End If

            Next

            For Each GraphForm As F_Graph In FormList

                GraphForm.Close()

            Next

            Me.Close()

        Else

            TimerAutoSave.Start()

        End If



    End Sub

#End Region

#Region "Y - X - sync"

    ''' <summary>
    ''' Writing the current value does nothing; that guard ends the back-and-forth between two
    ''' windows, whose setters call each other with the same value.
    ''' </summary>
    Public Property SyncXChecked As Boolean
        Get
            Return bSyncXChecked
        End Get
        Set(ByVal Value As Boolean)

            ' Without this check the partner's call back into this setter would add MyID to
            ' SyncGraphsX a second time.
            If Value <> bSyncXChecked Then

                bSyncXChecked = Value

                If bSyncXChecked Then

                    ToolStripBtX.Image = My.Resources.XsyncON

                Else

                    ToolStripBtX.Image = My.Resources.XsyncOFF

                End If

                If bSyncXChecked Then

                    MyGRAPH.Xsynched = True

                    ' The own graph is registered before the loop; the loop skips it by key and
                    ' copies the x range of the first other synced graph. Unlike the Y axes, no
                    ' check of that range is made here.
                    SyncGraphsX.Add(MyID, MyGRAPH)

                    For Each KVPGr As KeyValuePair(Of Integer, cGraph) In SyncGraphsX
                        If KVPGr.Key <> MyID Then

                            MyGRAPH.SyncXrec(KVPGr.Value.xScaleMIN, KVPGr.Value.xScaleMAX)


                            Exit For

                        End If
                    Next

                Else

                    ' Turning sync off only unregisters this graph; the other synced graphs keep
                    ' their current scales.
                    MyGRAPH.Xsynched = False

                    SyncGraphsX.Remove(MyID)

                End If

                ' Mirrored only when exactly two windows exist. The partner's setter then reaches
                ' this form again with an equal value and returns at the guard.
                If GFORMS.Count = 2 Then

                    For Each KVP As KeyValuePair(Of Integer, F_Graph) In GFORMS
                        If KVP.Key <> MyID Then

                            ' The lock is handed on first, because the partner's setter copies
                            ' its own lock back onto this graph.
                            KVP.Value.MyGRAPH.xLocked = MyGRAPH.xLocked

                            KVP.Value.SyncXChecked = bSyncXChecked

                            Exit For
                        End If

                    Next

                End If

            End If

        End Set
    End Property

    ''' <summary>
    ''' Same scheme as SyncXChecked for the left y axis, with a different condition for mirroring
    ''' onto the other window.
    ''' </summary>
    Public Property SyncYLChecked As Boolean

        Get
            Return bSyncYLChecked
        End Get

        Set(ByVal Value As Boolean)

            If Not bSyncYLChecked = Value Then

                bSyncYLChecked = Value

                If bSyncYLChecked Then

                    ToolStripBtYL.Image = My.Resources.YLsyncON

                Else

                    ToolStripBtYL.Image = My.Resources.YLsyncOFF

                End If

                If bSyncYLChecked Then

                    MyGRAPH.YLsynched = True

                    ' The own graph is added first, so the loop below must skip MyID to find a
                    ' partner range.
                    SyncGraphsYL.Add(MyID, MyGRAPH)


                    For Each KVPGr As KeyValuePair(Of Integer, cGraph) In SyncGraphsYL
                        If KVPGr.Key <> MyID Then

                            ' The other graph's range is taken only if it is positive (yScaleMAX above
                            ' yScaleMIN). Either way the loop stops after the first other member,
                            ' so a zero or inverted range leaves this graph's scale unchanged.
                            If KVPGr.Value.yLeft.yScaleMAX - KVPGr.Value.yLeft.yScaleMIN > 0 Then

                                MyGRAPH.SyncYLrec(KVPGr.Value.yLeft.yScaleMIN, KVPGr.Value.yLeft.yScaleMAX)
                                Exit For

                            Else

                                Exit For

                            End If

                        End If
                    Next


                Else

                    MyGRAPH.YLsynched = False

                    SyncGraphsYL.Remove(MyID)

                End If

                ' The count test stops the mirror from echoing back. Example with two windows A
                ' and B: A turns on, SyncGraphsYL holds 1 entry, so B's setter runs; B adds itself
                ' (count 2), takes A's range and does not call back. Turning A off drops the count
                ' to 1, B removes itself (count 0) and again does not call back.
                If GFORMS.Count = 2 And SyncGraphsYL.Count = 1 Then

                    For Each KVP As KeyValuePair(Of Integer, F_Graph) In GFORMS

                        If KVP.Key <> MyID Then

                            KVP.Value.SyncYLChecked = bSyncYLChecked

                            ' Here the lock is copied after the partner's setter has run, the
                            ' reverse of the x axis order.
                            KVP.Value.MyGRAPH.yLeft.Locked = MyGRAPH.yLeft.Locked

                            Exit For

                        End If
                    Next


                End If

            End If

        End Set

    End Property

    ''' <summary>
    ''' Right y axis counterpart of SyncYLChecked; the registry, range take-over and mirroring
    ''' follow the same rules using SyncGraphsYR and yRight.
    ''' </summary>
    Public Property SyncYRChecked As Boolean

        Get
            Return bSyncYRChecked
        End Get

        Set(ByVal Value As Boolean)


            If Not bSyncYRChecked = Value Then

                bSyncYRChecked = Value

                If bSyncYRChecked Then

                    ToolStripBtYR.Image = My.Resources.YRsyncON

                Else

                    ToolStripBtYR.Image = My.Resources.YRsyncOFF

                End If

                If bSyncYRChecked Then

                    MyGRAPH.YRsynched = True

                    ' Register first, then copy the scale from the first other member if its range
                    ' is positive.
                    SyncGraphsYR.Add(MyID, MyGRAPH)

                    For Each KVPGr As KeyValuePair(Of Integer, cGraph) In SyncGraphsYR

                        If KVPGr.Key <> MyID Then

                            ' Only a positive range (yScaleMAX above yScaleMIN) of the first other
                            ' synced graph is taken over. Otherwise this graph keeps its own
                            ' scale.
                            If KVPGr.Value.yRight.yScaleMAX - KVPGr.Value.yRight.yScaleMIN > 0 Then

                                MyGRAPH.SyncYRrec(KVPGr.Value.yRight.yScaleMIN, KVPGr.Value.yRight.yScaleMAX)
                                Exit For

                            Else

                                Exit For

                            End If

                        End If


                    Next

                Else

                    MyGRAPH.YRsynched = False

                    SyncGraphsYR.Remove(MyID)

                End If

                ' Mirrors only while this is the sole registered graph, which keeps the partner's
                ' setter from calling back into this one.
                If GFORMS.Count = 2 And SyncGraphsYR.Count = 1 Then

                    For Each KVP As KeyValuePair(Of Integer, F_Graph) In GFORMS

                        If KVP.Key <> MyID Then

                            KVP.Value.SyncYRChecked = bSyncYRChecked

                            KVP.Value.MyGRAPH.yRight.Locked = MyGRAPH.yRight.Locked

                            Exit For

                        End If
                    Next


                End If


            End If

        End Set


    End Property

    ''' <summary>
    ''' The own graph is locked directly, so the lock applies even when this graph is not in
    ''' SyncGraphsX; every other synced x graph gets the same value.
    ''' </summary>
    Public Sub lockX(ByVal Lock As Boolean)


        MyGRAPH.xLocked = Lock

        For Each KVPgr As KeyValuePair(Of Integer, cGraph) In SyncGraphsX

            If Not MyID = KVPgr.Key Then

                KVPgr.Value.xLocked = Lock

            End If
        Next

    End Sub


    ''' <summary>
    ''' Same pattern for the left y axis over SyncGraphsYL.
    ''' </summary>
    Public Sub lockYL(ByVal Lock As Boolean)


        MyGRAPH.yLeft.Locked = Lock

        For Each KVPgr As KeyValuePair(Of Integer, cGraph) In SyncGraphsYL

            If Not MyID = KVPgr.Key Then

                KVPgr.Value.yLeft.Locked = Lock

            End If
        Next

    End Sub


    ''' <summary>
    ''' Same pattern for the right y axis over SyncGraphsYR.
    ''' </summary>
    Public Sub lockYR(ByVal Lock As Boolean)


        MyGRAPH.yRight.Locked = Lock

        For Each KVPgr As KeyValuePair(Of Integer, cGraph) In SyncGraphsYR

            If Not MyID = KVPgr.Key Then

                KVPgr.Value.yRight.Locked = Lock

            End If
        Next

    End Sub

    Private Sub ToolStripBtX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtX.Click

        ' Toggling goes through the property rather than the field, so the button image, the sync
        ' registry and the partner window all follow.
        SyncXChecked = Not bSyncXChecked

    End Sub

    Private Sub ToolStripBtYL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtYL.Click

        SyncYLChecked = Not bSyncYLChecked

    End Sub


    Private Sub ToolStripBtYR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtYR.Click

        SyncYRChecked = Not bSyncYRChecked

    End Sub

#End Region

    ''' <summary>
    ''' Each option is acted on only if the dialog reports it changed; a font change redraws every
    ''' window, otherwise only this graph is redrawn.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click

        Dim SchriftarttGeändert As Boolean = False

        If OptDia.ShowDialog = Windows.Forms.DialogResult.OK Then

            If OptDia.ThemeChanged Then

                ' The theme currently held in ColTheme becomes the stored start theme before
                ' SetTheme applies it.
                Config.initColTheme = ColTheme

                SetTheme()

                MyGRAPH.DrawAll()


            End If

            If OptDia.FontSizeChanged Then

                ' Every open window gets a new Courier New font at Config.FontSize, not only this
                ' one, which is why DrawAllAll is chosen below.
                For Each GraphForm As F_Graph In GFORMS.Values
                    GraphForm.MyGRAPH.drawFont = New Font("Courier New", Config.FontSize)

                Next

                SchriftarttGeändert = True

            End If

            If OptDia.SeppChanged Then

                ' A DefSepp of -1 means the separator follows the current culture's list separator
                ' instead of a fixed setting.
                If Config.DefSepp = -1 Then

                    LastSepp = SeppStrToInt(Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator)

                Else

                    LastSepp = Config.DefSepp

                End If

            End If

            ' The over-scale factor is reset after every OK, whatever changed: 5 when bLeg is set,
            ' otherwise 1.
            If bLeg Then

                MyGRAPH.OverScaleYfactor = 5

            Else

                MyGRAPH.OverScaleYfactor = 1

            End If

            If SchriftarttGeändert Then

                DrawAllAll()

            Else

                MyGRAPH.DrawAll()

            End If

            PictureBox1.Focus()


        End If

    End Sub

#Region "Update"

    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click

        ManualUpdateCheck()

    End Sub

    ''' <summary>
    ''' Hides the update button on all windows, runs a check, redraws the main menu if it is shown,
    ''' then reports the result.
    ''' </summary>
    Private Sub ManualUpdateCheck()

        For Each Pair As KeyValuePair(Of Integer, F_Graph) In GFORMS

            Pair.Value.ToolStripSepUpdate.Visible = False
            Pair.Value.ToolStripBtUpdate.Visible = False

        Next

        Updater.CheckForUpdates(True, False)


        If MainMenuOn Then

            DrawMainMenu()

        End If

        Select Case Updater.UpdateResult

            Case tUpdaterResult.FailedUpdating
                MsgBox("Update Check failed! (>_<)" & vbNewLine & "Is network available?")

            Case tUpdaterResult.UpdateFound

                F_Update.ShowDialog()

            ' Every result other than a failure or a found update is reported as up to date.
            Case Else
                MsgBox("GRAPHi is up to date!")

        End Select

    End Sub
#End Region

#Region "Exit Graphi"

    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click

        Call QuitGRAPHi()

    End Sub

#End Region

    Private Sub UserManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserManualToolStripMenuItem.Click

        ' MyPath is joined by plain concatenation, so it must end with a path separator for the
        ' file to be found.
        If System.IO.File.Exists(MyPath & "Documentation\HTML Manual\mainwindow.html") Then

            OpenWithShell(MyPath & "Documentation\HTML Manual\mainwindow.html")

        Else

            MsgBox("File not found!", MsgBoxStyle.Critical)

        End If


    End Sub

    Private Sub FunctionsHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FunctionSourceHelpToolStripMenuItem.Click

        If System.IO.File.Exists(MyPath & "Documentation\Ncalc functions.pdf") Then

            OpenWithShell(MyPath & "Documentation\Ncalc functions.pdf")

        Else

            MsgBox("File not found!", MsgBoxStyle.Critical)

        End If

    End Sub

    Private Sub AboutGRAPHiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutGRAPHiToolStripMenuItem.Click

        ' Only a failed check is caught; any other result opens F_Update, whether or not an update
        ' exists.
        Updater.CheckForUpdates(True, True)

        If Updater.UpdateResult = tUpdaterResult.FailedUpdating Then

            MsgBox("Failed to load changelog! (>_<)" & vbNewLine & "Is network available?")

        Else

            F_Update.ShowDialog()

        End If

    End Sub


    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        PanelMenuShowHide()

    End Sub

    ''' <summary>
    ''' Sizes the window to Config.WidthScale and Config.HeightScale percent of the working area of
    ''' the screen holding the window centre, centres that area, then places the window in a half or
    ''' quarter of it. Example: a 1920 by 1040 area at 0,0 with WidthScale 90 gives AreaWidth 1728
    ''' and AreaL 96.
    ''' </summary>
    Public Sub WinAlignSet(ByVal Style As tAlignStyle, ByVal Pos As tAlignPos, Optional ByVal RemoteCall As Boolean = False)

        Dim GraphAligned As Boolean

        Dim AreaL As Integer = Me.Location.X
        Dim AreaT As Integer = Me.Location.Y

        Dim AreaWidth As Integer
        Dim AreaHeight As Integer
        Dim ScrWorkArea As Rectangle

        Dim FormID As Integer

        Dim KVP As KeyValuePair(Of Integer, F_Graph)

        ' With exactly two windows and a local call, the partner is sent to the opposite half. It
        ' gets RemoteCall True, so it does not send this window back in turn.
        If GFORMS.Count = 2 And Not RemoteCall Then

            GraphAligned = True

            For Each KVP In GFORMS

                If KVP.Key <> MyID Then

                    FormID = KVP.Key

                    Exit For

                End If

            Next

        Else

            GraphAligned = False

        End If

        'Fenster muss im Normal-Status sein um Groesse/Pos zu aendern
        Me.WindowState = FormWindowState.Normal

        'monitorscan
        For Each sScreen As Screen In Screen.AllScreens

            ' ScrWorkArea is assigned on every pass, so if no screen holds the window centre the
            ' last screen's working area is used.
            ScrWorkArea = sScreen.WorkingArea

            ' The window centre is tested against the working area with both edges inclusive; the
            ' halves are Doubles, so odd widths give a .5 centre.
            If AreaL + Me.Width / 2 >= ScrWorkArea.X And _
                AreaT + Me.Height / 2 >= ScrWorkArea.Y And _
                AreaL + Me.Width / 2 <= ScrWorkArea.X + ScrWorkArea.Width And _
                AreaT + Me.Height / 2 <= ScrWorkArea.Y + ScrWorkArea.Height Then

                Exit For

            End If

        Next

        ' From here on AreaL and AreaT are the screen's origin, no longer the window position.
        AreaL = ScrWorkArea.X
        AreaT = ScrWorkArea.Y

        'Groesse
        AreaWidth = fRund(ScrWorkArea.Width * Config.WidthScale / 100)
        AreaHeight = fRund(ScrWorkArea.Height * Config.HeightScale / 100)

        'Standardposition umgeben von Weissraum
        AreaL += fRund((ScrWorkArea.Width - AreaWidth) / 2)
        AreaT += fRund((ScrWorkArea.Height - AreaHeight) / 2)


        Select Case Style

            Case tAlignStyle.horz2

                ' "/" gives a Double, which is converted to Integer on assignment with rounding to
                ' even. A AreaHeight of 1001 gives a half height of 500.
                Me.Size = New Size(AreaWidth, AreaHeight / 2)

                If Pos = tAlignPos.Top Then

                    Me.Location = New Point(AreaL, AreaT)

                    If GraphAligned Then

                        ' The partner computes its area from its own location, so on several
                        ' monitors it may land on a different screen.
                        GFORMS.Item(FormID).WinAlignSet(Style, tAlignPos.Bottom, True)

                    End If
                Else

                    Me.Location = New Point(AreaL, AreaT + AreaHeight / 2)

                    If GraphAligned Then

                        GFORMS.Item(FormID).WinAlignSet(Style, tAlignPos.Top, True)

                    End If

                End If

            Case tAlignStyle.vert2

                Me.Size = New Size(AreaWidth / 2, AreaHeight)

                If Pos = tAlignPos.Left Then

                    Me.Location = New Point(AreaL, AreaT)

                    If GraphAligned Then

                        GFORMS.Item(FormID).WinAlignSet(Style, tAlignPos.Right, True)

                    End If

                Else

                    Me.Location = New Point(AreaL + AreaWidth / 2, AreaT)

                    If GraphAligned Then

                        GFORMS.Item(FormID).WinAlignSet(Style, tAlignPos.Left, True)

                    End If

                End If

            ' Quarter layout moves only this window; the partner is not repositioned even when
            ' GraphAligned is True.
            Case tAlignStyle.quad

                Me.Size = New Size(AreaWidth / 2, AreaHeight / 2)

                Select Case Pos

                    Case Is = tAlignPos.LeftTop 'Alle 4 in den Ecken
                        Me.Location = New Point(AreaL, AreaT)
                    Case Is = tAlignPos.RightTop
                        Me.Location = New Point(AreaL + AreaWidth / 2, AreaT)
                    Case Is = tAlignPos.LeftBot
                        Me.Location = New Point(AreaL, AreaT + AreaHeight / 2)
                    ' Covers the bottom right corner and any other position value.
                    Case Else
                        Me.Location = New Point(AreaL + AreaWidth / 2, AreaT + AreaHeight / 2)

                End Select

        End Select

    End Sub

#Region "front"

    Sub SKdrawall()

        MyGRAPH.DrawAll()

    End Sub


    Private Sub SourceBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SourceBox.KeyDown

        ' Key codes reach SkKeyDown only while bSkRunning is set; otherwise SourceBox handles keys
        ' normally.
        If bSkRunning Then

            SkKeyDown(CInt(e.KeyCode))

        End If

    End Sub

    Private Sub SourceBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles SourceBox.LostFocus


        ' Losing focus while bSkRunning is set ends that mode through SkExit.
        If bSkRunning Then

            SkExit()

        End If

    End Sub

#End Region

#Region "save"

    ''' <summary>
    ''' Returns True only after a successful write. The dialog appears when SaveAs is set or no path
    ''' is known yet; cancelling leaves LastSession unchanged and returns the default False.
    ''' </summary>
    Private Function SaveSession(ByVal SaveAs As Boolean) As Boolean

        If SaveAs Or LastSession = "" Then

            If SessionBrowser.SaveDialog(LastSession, True, "") Then

                ' LastSession is updated before writing, so a failed save still keeps the newly
                ' chosen path.
                LastSession = SessionBrowser.Files(0)

            Else

                Exit Function

            End If

        End If


        Dim Session As New cSession

        If Not Session.SaveInFile(LastSession, False) Then

            MsgBox("Failed to save session!", MsgBoxStyle.Critical)

            Return False

        Else

            ' Runs only after a successful save, followed by a title refresh on every window and a
            ' status message.
            AutoSaveSession()

        End If

        For Each GraphForm As F_Graph In GFORMS.Values
            GraphForm.FormTitleCheck()
        Next

        GraphMessage("Session saved.")

        Return True

    End Function


#End Region

#Region "Backgroundwork"

    ''' <summary>
    ''' Only the check runs on the worker thread; the toolbar changes are made in
    ''' RunWorkerCompleted, which BackgroundWorker raises on the context that started it.
    ''' </summary>
    Private Sub BGupdates_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BGupdates.DoWork

        Updater.CheckForUpdates(False, False)

    End Sub

    Private Sub BGupdates_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BGupdates.RunWorkerCompleted


        ' The result is shared through Updater, so every open window updates its own toolbar from
        ' it.
        For Each GraphForm As KeyValuePair(Of Integer, F_Graph) In GFORMS

            GraphForm.Value.UpdaterUpdate()

        Next

    End Sub

    ''' <summary>
    ''' A failure shows a disabled update button with a gray icon. A found update only shows the
    ''' button and sets its text, leaving Enabled as it was. Other results change nothing and do not
    ''' hide the button.
    ''' </summary>
    Public Sub UpdaterUpdate()


        Select Case Updater.UpdateResult

            Case tUpdaterResult.FailedUpdating

                ToolStripSepUpdate.Visible = True

                ToolStripBtUpdate.Visible = True
                ToolStripBtUpdate.Enabled = False

                ToolStripBtUpdate.Image = My.Resources.exclamation_red_icon_gray
                ToolStripBtUpdate.ToolTipText = "ja.. äh.. geht grad nit :-("

                ToolStripBtUpdate.Text = "Update Check failed"

            Case tUpdaterResult.UpdateFound

                ToolStripSepUpdate.Visible = True

                ToolStripBtUpdate.Visible = True

                ToolStripBtUpdate.Text = "Update available!"


        End Select

        ' The main menu is redrawn only when it is shown and either MensaMenuOn is set or
        ' MENSAdate equals today's date in dd.MM.yyyy form.
        If MainMenuOn And (MensaMenuOn Or MENSAdate = Today.Date.ToString("dd.MM.yyyy")) Then

            DrawMainMenu()

        End If

    End Sub

#End Region

#Region "Update-Clickevent"

    Private Sub ToolStripBtUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripBtUpdate.Click


        ' The button is hidden on all windows at once, since every window shows the same update
        ' state.
        For Each GraphForm As KeyValuePair(Of Integer, F_Graph) In GFORMS

            GraphForm.Value.ToolStripSepUpdate.Visible = False
            GraphForm.Value.ToolStripBtUpdate.Visible = False

        Next

        ' The dialog opens only if the stored result is still UpdateFound; otherwise the click
        ' just hides the button.
        If Updater.UpdateResult = tUpdaterResult.UpdateFound Then

            F_Update.ShowDialog()

        End If

    End Sub


#End Region

#Region "source"

    Private Sub TsButAddFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TsButAddFile.Click

        AddSourceFile()

    End Sub


    Private Sub TsBtReload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TsBtReload.Click

        SrcReload()
        GraphMessage("Files reloaded.")

    End Sub
#End Region

#Region "Log"


    Private Sub TsBtLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TsBtLog.Click

        ' LogOn is toggled first, and each branch sets the button check state and every log
        ' control from it, so the toolbar cannot disagree with the flag.
        LogOn = Not LogOn

        If LogOn Then

            TsBtLog.Checked = True

            ' The path box is filled only when the log opens, with the graph's current PathID.
            TsTbPathID.Text = MyGRAPH.PathID

            LvLog.Visible = True
            TsSepLog0.Visible = True
            TsBtCopy.Visible = True
            TsBtClear.Visible = True
            TsSepLog1.Visible = True
            TsLbPath.Visible = True
            TsTbPathID.Visible = True
            TsBtPathPlus.Visible = True
            TsBtPathMinus.Visible = True

        Else

            TsBtLog.Checked = False

            LvLog.Visible = False

            TsBtPathMinus.Visible = False
            TsBtPathPlus.Visible = False
            TsTbPathID.Visible = False
            TsLbPath.Visible = False
            TsSepLog1.Visible = False
            TsBtClear.Visible = False
            TsBtCopy.Visible = False
            TsSepLog0.Visible = False

        End If


        MyGRAPH.DrawAll()

    End Sub

    ''' <summary>
    ''' Picks the first index from 1 to 26 whose source is not loaded, or 26 when all are loaded;
    ''' SourceBox must hold at least 27 items or setting SelectedIndex throws.
    ''' </summary>
    Private Sub SelectFreeSource()

        For i = 1 To 26

            'nicht geladen erstes Formular der keine Daten hat laden oder
            If Not Source(i).Loaded Or i = 26 Then

                SourceBox.SelectedIndex = i
                Exit For

            End If

        Next

    End Sub

#End Region

#Region "LogView"

    ''' <summary>
    ''' Adds one row per logged point: path ID, x, then left and right y, with "-" for a y value
    ''' that has no value. The entry is copied field by field into a new cLogEntry stored in the
    ''' row's Tag, so the row does not share the caller's object.
    ''' </summary>
    Public Sub LogPathAdd(ByRef LogEntry As cLogEntry)


        Dim LogItm As New ListViewItem
        Dim LogItem As New cLogEntry

        ' A hidden form is shown first so the new row can be seen.
        If Not Me.Visible Then
            Me.Show()

        End If

        LvLog.SelectedItems.Clear()

        LogItem.Xval = LogEntry.Xval
        LogItem.YLval = LogEntry.YLval
        LogItem.YRval = LogEntry.YRval
        LogItem.MyID = LogEntry.MyID
        LogItem.PathID = LogEntry.PathID

        LogItm.Text = LogItem.PathID


        LogItm.SubItems.Add(CStr(LogItem.Xval))

        If Not LogItem.YLval.HasValue Then

            LogItm.SubItems.Add("-")

        Else

            LogItm.SubItems.Add(CStr(LogItem.YLval))

        End If

        If Not LogItem.YRval.HasValue Then

            LogItm.SubItems.Add("-")

        Else

            LogItm.SubItems.Add(CStr(LogItem.YRval))

        End If

        LogItm.Tag = LogItem

        LvLog.Items.Add(LogItm)

        ' Scrolls the list so the appended row is visible.
        LogItm.EnsureVisible()

    End Sub

    ''' <summary>
    ''' Removes the first row whose tagged entry has the same MyID as the given entry; with no
    ''' match, LogItmNr stays -1 and the list is left unchanged.
    ''' </summary>
    Public Sub LogPathRemove(ByRef LogEntry As cLogEntry)


        Dim LogItem As cLogEntry
        Dim LogItmNr As Integer

        If Not Me.Visible Then
            Me.Show()

        End If

        LogItmNr = -1

        For Each Item As ListViewItem In LvLog.Items

            LogItem = Item.Tag

            If LogItem.MyID = LogEntry.MyID Then

                LogItmNr = Item.Index

                Exit For

            End If

        Next

        If LogItmNr > -1 Then

            ' Scrolls to the row's place before removing it, so the view stays where the change
            ' happened.
            LvLog.Items(LogItmNr).EnsureVisible()

            LvLog.Items.RemoveAt(LogItmNr)

        End If


    End Sub


    Private Sub LvLog_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LvLog.DoubleClick

        EditSelected()

    End Sub

    Private Sub lvLog_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LvLog.KeyDown

        Select Case e.KeyCode

            Case Keys.Delete, Keys.Back

                RemoveSelected()

            Case Keys.C

                ' Modifiers must equal Control exactly, so Ctrl+Shift+C or Ctrl+Alt+C do nothing.
                If e.Modifiers = Keys.Control Then

                    CopySelected()

                End If

            Case Keys.A

                If e.Modifiers = Keys.Control Then

                    SelectAll()

                End If

            Case Keys.Enter

                EditSelected()

        End Select

    End Sub

    ''' <summary>
    ''' Removes the selected points from the graph by their MyID, then removes their rows and moves
    ''' the selection to the row that takes the last removed row's place, or to the last row. Both
    ''' early exits happen before BeginUpdate, so every BeginUpdate is matched by EndUpdate.
    ''' </summary>
    Private Sub RemoveSelected()

        If LvLog.SelectedItems.Count = LvLog.Items.Count Then

            If MsgBox("Delete all points?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then

                Exit Sub

            End If

        End If

        If LvLog.SelectedItems.Count = 0 Then

            Exit Sub

        End If

        LvLog.BeginUpdate()

        Dim SelItemsIdx() As Integer
        Dim x, NewSelPos As Integer

        Dim LogItem As cLogEntry

        ReDim SelItemsIdx(LvLog.SelectedItems.Count - 1)

        ' Indices are copied into an array because removing rows changes SelectedIndices.
        LvLog.SelectedIndices.CopyTo(SelItemsIdx, 0)

        For x = 0 To UBound(SelItemsIdx)

            LogItem = LvLog.Items.Item(SelItemsIdx(x)).Tag
            MyGRAPH.LogPathRemoveByID(LogItem.MyID)

        Next

        'neue Selection Pos aus letztem Eintrag bestimmen
        NewSelPos = LvLog.SelectedIndices(LvLog.SelectedItems.Count - 1)

        ' Rows go from the highest index down so earlier indices stay valid. Example: 5 rows with
        ' 1 and 3 selected removes row 3 then row 1; NewSelPos 3 is not below the new count 3, so
        ' row 2 is selected.
        For x = UBound(SelItemsIdx) To 0 Step -1

            LvLog.Items.RemoveAt(SelItemsIdx(x))

        Next


        If NewSelPos < LvLog.Items.Count() Then

            LvLog.Items(NewSelPos).Selected = True

        ElseIf LvLog.Items.Count > 0 Then

            LvLog.Items(LvLog.Items.Count() - 1).Selected = True

        End If

        LvLog.EndUpdate()


    End Sub

    ''' <summary>
    ''' Copies the selected rows as semicolon-separated text in displayed order, including "-" for
    ''' missing y values.
    ''' </summary>
    Private Sub CopySelected()

        Dim LogItm As ListViewItem
        Dim MyStringbuilder As New StringBuilder

        ' The header line keeps the text non-empty even with no selection, which Clipboard.SetText
        ' requires.
        MyStringbuilder.AppendLine("path;x;yl;yr")

        For Each LogItm In LvLog.SelectedItems

            MyStringbuilder.Append(LogItm.SubItems.Item(0).Text & ";")
            MyStringbuilder.Append(LogItm.SubItems.Item(1).Text & ";")
            MyStringbuilder.Append(LogItm.SubItems.Item(2).Text & ";")
            MyStringbuilder.AppendLine(LogItm.SubItems.Item(3).Text)

        Next


        Clipboard.SetText(MyStringbuilder.ToString)

        GraphMessage("Log copied to clipboard.")

    End Sub


#End Region


End Class
