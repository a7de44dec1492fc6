' Sets up and runs the main graph window: on Load it registers the form, fills the per-channel
' control arrays, creates the graph object and its dialogs, applies the colour theme and checks
' the license. On Shown it refreshes any loaded sources, handles command-line switches and files
' once, and starts the update check. The theme is read from a comma-separated text file into
' shared pens, brushes and channel colours, falls back to built-in defaults, and can be written
' back in the same line order. Six channels each have a checkbox, axis button, X-menu button and
' main button whose handlers pass a fixed channel number to shared routines. ChAdd and ChRem keep
' the left/right axis counts and ActChs in step with each channel's Active flag, and ChAxisChange
' moves a count between the two axes. SaveLastCh records a channel's settings, and LoadLastCh
' reapplies them when a channel is checked with Ctrl held.
Imports GemBox.Spreadsheet
Imports System.IO
Imports NCalc
Imports pelvotec

Partial Public Class F_Graph
    Inherits System.Windows.Forms.Form

    'Initialization
#Region "Initialization"
    'Init Form
    Private Sub F07_Graph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Application Init
        If FormID = -1 Then
            ' The id is taken and the form is added to GFORMS only while FormID is still -1, so
            ' this first form gets id 0. FormClosing later removes the form by MyID.
            FormID = FormID + 1
            MyID = FormID
            GFORMS.Add(FormID, Me)
        End If
        Me.Text = "GRAPHi 5.1.4"
        ' Restores the last window size but never below 1004 x 644. For example, a stored width of
        ' 800 gives 1004.
        Me.Width = Math.Max(Config.LastWidth, 1004)
        Me.Height = Math.Max(Config.LastHeight, 644)

        'Init resources
        Dim I As Short

        'Init Option-Dialogs
        OptDia = New F_Settings(Me)

        'Init Ch-Button
        ChButtons(1) = BtCh1
        ' Channels are indexed 1 to 6 here and in every handler below. Slot 0 of these arrays is
        ' not filled by this method.
        ChButtons(2) = BtCh2
        ChButtons(3) = BtCh3
        ChButtons(4) = BtCh4
        ChButtons(5) = BtCh5
        ChButtons(6) = BtCh6

        'Init Ch-CheckBox
        ChCheckBox(1) = CheckBch1U
        ChCheckBox(2) = CheckBch2U
        ChCheckBox(3) = CheckBch3U
        ChCheckBox(4) = CheckBch4U
        ChCheckBox(5) = CheckBch5U
        ChCheckBox(6) = CheckBch6U

        'Init Ch-Axis Buttons
        ChButAx(1) = ButAxCh1U
        ChButAx(2) = ButAxCh2U
        ChButAx(3) = ButAxCh3U
        ChButAx(4) = ButAxCh4U
        ChButAx(5) = ButAxCh5U
        ChButAx(6) = ButAxCh6U

        'Init Graph
        MyGRAPH = New cGraph(Me)

        'Init Axis-Settings-Dialog
        FAxisOpt = New F_AxisOpt(MyGRAPH)

        PnMenuVisible = True
        bSyncXChecked = False
        bSyncYLChecked = False
        bSyncYRChecked = False
        ToolStripEx1.ClickThrough = True
        ToolStripEx1.SuppressHighlighting = False
        ToolStripEx2.ClickThrough = True
        ToolStripEx2.SuppressHighlighting = False

        'Init Legend-Settings
        bLeg = True
        bLegUnit = False
        bLegSource = False
        bLegFileList = False
        bLegLabels = True
        bLegFLfull = False
        bMPIpickVal = Config.initMPIpickVal
        bMPIguidelines = Config.initMPIguidelines
        bMPIcoords = Config.initMPIcoords
        MyGRAPH.OverScale = 0.02F
        MyGRAPH.OverScaleYfactor = 5.0F
        'Init Theme-Dialog
        ColTheme = Config.initColTheme

        ' The graph is created and initialised before SetTheme runs further down, because SetTheme
        ' writes colours into MyGRAPH.Channels and SetChPicBox reads them back.
        MyGRAPH.Init()

        'Init SourceBox
        SourceBox.Items.Add(" f | Functions")
        ' Builds 27 entries: index 0 for functions, then one entry per source letter. Mid takes
        ' character I+1, so the leading "f" is skipped: I=1 gives "A" and I=26 gives "Z".
        ' Selecting index 1 makes source A the default.
        For I = 1 To 26
            SourceBox.Items.Add(" " & Mid("fABCDEFGHIJKLMNOPQRSTUVWXYZ", I + 1, 1) & " | ")
        Next
        SourceBox.SelectedIndex = 1

        'Init Sepp
        If Config.DefSepp = -1 Then
            ' A configured DefSepp of -1 means no fixed separator, so the current culture's list
            ' separator is converted with SeppStrToInt instead.
            LastSepp = SeppStrToInt(Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator)
        Else
            LastSepp = Config.DefSepp
        End If

        SplitContainer1.Panel2MinSize = 230

        'Init Ch-Settings
        ChDlog(1) = New F_ChConfig(MyGRAPH, 1)
        ' One channel-settings dialog is created per channel and kept for the form's lifetime.
        ' ChXmenu shows them by channel number.
        ChDlog(2) = New F_ChConfig(MyGRAPH, 2)
        ChDlog(3) = New F_ChConfig(MyGRAPH, 3)
        ChDlog(4) = New F_ChConfig(MyGRAPH, 4)
        ChDlog(5) = New F_ChConfig(MyGRAPH, 5)
        ChDlog(6) = New F_ChConfig(MyGRAPH, 6)

        'Init Window-Align-Dialog
        WinAlignDia = New F_WinAlign()

        'Init Legend Modification
        LegMod = False

        'Init Mouse
        MeFocused = False

        'Init CustomSrcDia
        CustomSrcDlog = New F_CustomSrc()

        'Init Colors
        SetTheme()

        'Init Menu Bitmap
        BitMapMenu = New Bitmap(PictureBox2.Size.Width, PictureBox2.Size.Height)
        ' The menu bitmap is sized to PictureBox2 at load time. MainMenuOn is set only after the
        ' bitmap and its Graphics exist, and DrawMainMenu is called elsewhere only while that flag
        ' is true.
        myGraphicsMenu = Graphics.FromImage(BitMapMenu)
        MainMenuOn = True

        'check lic file
        If Not LicChecked Then
            ' LicChecked is set before the test, so the license is checked once even if this form
            ' closes. On failure an activation file is written to MyPath and the form is closed.
            LicChecked = True
            If Not lic.LICcheck Then

                MsgBox("License File invalid!" & vbNewLine & vbNewLine & lic.FailMsg)
                If lic.CreateActFile(MyPath & "ActivationCode.dat") Then
                    MsgBox("Activation File created.")
                Else
                    MsgBox("Failed to create Activation File! Is Directory Read-Only?")
                End If
                Me.Close()
            End If
        End If

    End Sub

    'Init Form after [Shown]
    Private Sub F_Graph_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Initialized is set before the lock check, so splitter moves are handled even when
        ' ShownEventLock skips the rest of this handler.
        Initialized = True

        If ShownEventLock Then Exit Sub

        Dim NrOfFiles As Short = 0
        Dim bLoad As Boolean = False
        Dim bRestore As Boolean = False
        Dim bUpdated As Boolean = False
        Dim bPreconfOnly As Boolean = False
        ' Holds up to 26 paths (indices 0 to 25), matching the cap of 26 files checked below.
        Dim FileList(25) As String
        Dim arg As String
        Dim i As Integer

        'DrawAll Source-Data
        DrawLock = True
        ' While DrawLock is true, YSupdate and ChRem leave the axis ranges' IsSet untouched. Each
        ' loaded source is refreshed under the lock, then a single full redraw follows.
        For i = 1 To 26
            If MAIN.Source(i).Loaded Then
                SrcUpdate(i, tSrcLoad.Loaded)
                ChSrcPreConf(False)
            End If
        Next i
        DrawLock = False

        If MainMenuOn Then DrawMainMenu()
        MyGRAPH.DrawAll()

        'Check for Command-Line args
        If Not CmLnArDone Then
            ' Command-line arguments are processed only once, on the first Shown event that
            ' reaches here.
            CmLnArDone = True
            If Command() <> "" Then

                For Each arg In My.Application.CommandLineArgs
                    ' Arguments starting with - or / are treated as switches and are
                    ' case-insensitive through UCase. Any other argument is a candidate file path,
                    ' and so is an existing file whose absolute path starts with /.
                    If Strings.Left(arg, 1) = "-" OrElse (Strings.Left(arg, 1) = "/" AndAlso Not File.Exists(arg)) Then
                        Select Case UCase(arg)
                            Case "-LOAD"
                                bLoad = True
                            Case "-UPTEST"
                                MAIN.Updater.TestUpdate = True
                            Case "-RESTORE"
                                bRestore = True
                            Case "-UPDATED"
                                bUpdated = True
                            Case "-PRECONF"
                                bPreconfOnly = True
                        End Select
                    Else 'regular COMMANDLINE-ARG

                        ' Paths that don't exist, and any files after the 26th, are dropped
                        ' without a message.
                        If File.Exists(arg) And NrOfFiles < 26 Then
                            NrOfFiles += 1
                            FileList(NrOfFiles - 1) = arg
                        End If
                    End If
                Next

            End If

            ' A restored session comes first, so files named on the command line are loaded on top
            ' of it.
            If bRestore Then RestoreLastSession(Me)

            ' With more than one file, the array is trimmed to its count before loading; for
            ' example, two paths leave FileList(0) and FileList(1).
            Select Case NrOfFiles
                Case Is > 1
                    ReDim Preserve FileList(NrOfFiles - 1)
                    LoadFiles(FileList, bLoad, bPreconfOnly)
                ' A single file with the extension GRAPHI (any case) is opened as a session. Any
                ' other single file goes through LoadFiles after the array is trimmed to one
                ' entry.
                Case Is > 0
                    If UCase(Tools.fEXT(FileList(0))) = "GRAPHI" Then
                        Dim Session As New cSession
                        If Not Session.LoadFromFile(Me, FileList(0), False) Then
                            MsgBox("Failed to load session!", MsgBoxStyle.Critical)
                        End If
                        Session = Nothing
                    Else
                        ReDim Preserve FileList(0)
                        LoadFiles(FileList, bLoad, bPreconfOnly)
                    End If
            End Select

        End If


        ' License feature 1 enables updating; without it the update menu item is hidden. The check
        ' runs when none has been done yet or in test mode. After -UPDATED, outside test mode, a
        ' manual check replaces the background worker.
        If lic.LicFeature(1) Then
            'Updater
            If Not Updater.Checked Or Updater.TestUpdate Then
                If bUpdated And Not Updater.TestUpdate Then
                    ManualUpdateCheck()
                Else
                    BGupdates.RunWorkerAsync()
                End If
            End If
        Else
            CheckForUpdatesToolStripMenuItem.Visible = False
        End If
    End Sub

    Private Sub F_Graph_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only the last open form auto-saves the session, and only while AutoSaveCloseLock is not
        ' set. The form is then unregistered by MyID.
        If GFORMS.Count = 1 And Not AutoSaveCloseLock Then AutoSaveSession()
        RemoveForm(MyID)

    End Sub

#End Region

    'Ch Buttons
#Region "Ch Buttons"

    'Theme
    Public Sub SetTheme()

        Dim MyFile As New cFile_V3()
        Dim av() As String
        Dim ColR, ColG, ColB As Short
        Dim r As Integer
        Dim ColO As Short
        Dim bDefault As Boolean = False
        Dim filepath As String = MyPath & "themes\" & ColTheme & ".txt"

        If Not File.Exists(filepath) Then
            bDefault = True
        Else

            MyFile.OpenRead(filepath, ",", True, False)

            For r = 1 To 16

                If MyFile.EndOfFile Then
                    bDefault = True
                    Exit For
                End If

                av = MyFile.ReadLine()
                ' Fields are converted to Short implicitly, so each line needs at least three
                ' numeric fields, or four on the lines that read av(3).
                ColR = av(0)
                ColG = av(1)
                ColB = av(2)

                Select Case r
                    Case 1
                        colBG = Color.FromArgb(ColR, ColG, ColB)
                    Case 2
                        brushBG = New SolidBrush(Color.FromArgb(ColR, ColG, ColB))
                    Case 3
                        ColO = av(3)
                        brushLeg = New SolidBrush(Color.FromArgb(ColR, ColG, ColB, ColO))
                    Case 4
                        ColO = av(3)
                        penAxis = New Pen(Color.FromArgb(ColR, ColG, ColB), ColO)
                        ' The frame pen is one unit wider than the axis pen. A theme width of 1
                        ' gives axis 1 and frame 2, the same as the defaults.
                        penFrame = New Pen(Color.FromArgb(ColR, ColG, ColB), ColO + 1)
                    Case 5
                        brushAx = New SolidBrush(Color.FromArgb(ColR, ColG, ColB))
                    Case 6
                        ColO = av(3)
                        penGrid = New Pen(Color.FromArgb(ColR, ColG, ColB), ColO)
                    Case 7
                        ColO = av(3)
                        penPV = New Pen(Color.FromArgb(ColR, ColG, ColB), ColO)
                        penPV.DashStyle = Drawing2D.DashStyle.DashDot
                    Case 8
                        brushPV = New SolidBrush(Color.FromArgb(ColR, ColG, ColB))
                    Case 9
                        ColO = av(3)
                        penBox = New Pen(Color.FromArgb(ColR, ColG, ColB), ColO)
                        penBox.DashStyle = Drawing2D.DashStyle.Dash
                    Case 10
                        brushFrame = New SolidBrush(Color.FromArgb(ColR, ColG, ColB))
                    Case Else
                        ChCol(r - 10) = Color.FromArgb(ColR, ColG, ColB)
                End Select

            Next

            MyFile.Close()
        End If

        MyFile = Nothing

        If bDefault Then SetDefTheme()

        ' The grid pen is always dotted, whether it came from the file or from the defaults, so
        ' its dash style is set after either path.
        penGrid.DashStyle = Drawing2D.DashStyle.Dot
        Dim i As Short
        ' Pushes the six colours into the graph's channels before the swatch bitmap is redrawn
        ' from them.
        For i = 1 To 6
            SetChCol(i, ChCol(i))
        Next
        SetChPicBox()

        If MainMenuOn Then DrawMainMenu()

    End Sub

    Public Function SaveTheme(ByVal path As String) As Boolean
        Dim MyFile As New cFile_V3()
        Dim i As Integer
        If Not MyFile.OpenWrite(path, ",", False) Then Return False

        'Save
        MyFile.WriteLine(colBG.R, colBG.G, colBG.B)
        MyFile.WriteLine(brushBG.Color.R, brushBG.Color.G, brushBG.Color.B)
        MyFile.WriteLine(brushLeg.Color.A, brushLeg.Color.R, brushLeg.Color.G, brushLeg.Color.B)
        MyFile.WriteLine(penAxis.Color.R, penAxis.Color.G, penAxis.Color.B, penAxis.Width)
        MyFile.WriteLine(brushAx.Color.R, brushAx.Color.G, brushAx.Color.B)
        MyFile.WriteLine(penGrid.Color.R, penGrid.Color.G, penGrid.Color.B, penGrid.Width)
        MyFile.WriteLine(penPV.Color.R, penPV.Color.G, penPV.Color.B, penPV.Width)
        MyFile.WriteLine(brushPV.Color.R, brushPV.Color.G, brushPV.Color.B)
        MyFile.WriteLine(penBox.Color.R, penBox.Color.G, penBox.Color.B, penBox.Width)
        MyFile.WriteLine(brushFrame.Color.R, brushFrame.Color.G, brushFrame.Color.B)
        For i = 1 To 6
            MyFile.WriteLine(ChCol(i).R, ChCol(i).G, ChCol(i).B)
        Next
        MyFile.Close()
        Return True
    End Function

    ''' <summary>
    ''' Draws six stacked swatches with a 2-pixel margin and 2-pixel gaps, each (height - 14) / 6
    ''' tall. A channel coloured by value gets an orange-red to light-green gradient; every other
    ''' channel gets its solid colour. For example, a height of 134 gives 20-pixel bars starting at
    ''' y = 2, 24, 46 and so on.
    ''' </summary>
    Public Sub SetChPicBox()
        Dim Mypic As New Bitmap(PicBoxChCol.Size.Width, PicBoxChCol.Size.Height)
        Dim i As Integer
        Dim SomeBrush As Brush
        Dim minFrom, minTo As Point
        Dim MyBrush As Drawing2D.LinearGradientBrush
        Dim iPosX As Single = 2
        Dim iPosY As Single
        Dim iDX As Single = CSng(PicBoxChCol.Size.Width - 4)
        Dim iDY As Single
        Dim ChGraphics As Graphics = Graphics.FromImage(Mypic)

        ChGraphics.Clear(colBG)

        iPosY = 2
        iDY = CSng((PicBoxChCol.Size.Height - 14) / 6)

        For i = 1 To 6
            If MyGRAPH.Channels(i).ColByVal Then
                minFrom = New Point(iPosX, iPosY)
                minTo = New Point(iPosX + iDX, iPosY + iDY)
                MyBrush = New Drawing2D.LinearGradientBrush(minFrom, minTo, Color.OrangeRed, Color.LightGreen)
                ChGraphics.FillRectangle(MyBrush, iPosX, iPosY, iDX, iDY)
                MyBrush.Dispose()
            Else
                SomeBrush = New SolidBrush(MyGRAPH.Channels(i).Color)
                ChGraphics.FillRectangle(SomeBrush, iPosX, iPosY, iDX, iDY)
                SomeBrush.Dispose()
            End If
            iPosY += iDY + 2
        Next

        ChGraphics.Dispose()
        ' Each call builds a new bitmap, so the previous background image is disposed before it is
        ' replaced.
        If PicBoxChCol.BackgroundImage IsNot Nothing Then PicBoxChCol.BackgroundImage.Dispose()
        PicBoxChCol.BackgroundImage = Mypic

    End Sub

    ''' <summary>
    ''' Only updates the channel's colour. Callers redraw the swatch and the graph themselves.
    ''' </summary>
    Public Sub SetChCol(ByVal ID As Integer, ByVal Col As Color)
        MyGRAPH.Channels(ID).InitColor(Col)
    End Sub

    ''' <summary>
    ''' Built-in values for every tool a theme file sets. The frame pen is 2 and the axis pen is 1,
    ''' following the same width + 1 rule as SetTheme.
    ''' </summary>
    Private Sub SetDefTheme()
        colBG = Color.White
        brushBG = New SolidBrush(colBG)
        brushLeg = New SolidBrush(Color.FromArgb(200, 255, 255, 255))
        penAxis = New Pen(Color.Black, 1)
        penFrame = New Pen(Color.Black, 2)
        brushAx = New SolidBrush(Color.Black)
        penGrid = New Pen(Color.DarkGray, 1)
        penPV = New Pen(Color.FromArgb(0, 51, 255), 1)
        penPV.DashStyle = Drawing2D.DashStyle.DashDot
        brushPV = New SolidBrush(Color.FromArgb(0, 51, 255))
        penBox = New Pen(Color.FromArgb(0, 51, 255), 2)
        penBox.DashStyle = Drawing2D.DashStyle.Dash

        ChCol(1) = Color.Blue
        ChCol(2) = Color.Red
        ChCol(3) = Color.Green
        ChCol(4) = Color.DarkOrange
        ChCol(5) = Color.DeepSkyBlue
        ChCol(6) = Color.SaddleBrown

        brushFrame = New SolidBrush(Color.Black)


    End Sub

    'Ch Checked
    Private Sub CheckBch1_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles CheckBch1U.CheckedChanged
        ' Each of the six channels has four handlers like these, each passing its fixed channel
        ' number to a shared routine.
        ChCheckChanged(1)
    End Sub

    'Ch Left/Right
    Private Sub ButAxCh1U_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ButAxCh1U.Click
        ChAxisChange(1)
    End Sub

    'X/Y-Menu
    Private Sub ButCh1X_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles ButCh1XU.Click
        ChXmenu(1)
    End Sub

    'Ch-Button
    Private Sub BtCh1_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BtCh1.Click
        ChButClick(1)
    End Sub

    Private Sub CheckBch2_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles CheckBch2U.CheckedChanged
        ChCheckChanged(2)
    End Sub

    Private Sub ButAxCh2U_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ButAxCh2U.Click
        ChAxisChange(2)
    End Sub

    Private Sub ButCh2X_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles ButCh2XU.Click
        ChXmenu(2)
    End Sub

    Private Sub BtCh2_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BtCh2.Click
        ChButClick(2)
    End Sub

    Private Sub CheckBch3_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles CheckBch3U.CheckedChanged
        ChCheckChanged(3)
    End Sub

    Private Sub ButAxCh3U_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ButAxCh3U.Click
        ChAxisChange(3)
    End Sub

    Private Sub ButCh3X_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles ButCh3XU.Click
        ChXmenu(3)
    End Sub

    Private Sub BtCh3_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BtCh3.Click
        ChButClick(3)
    End Sub

    Private Sub CheckBch4_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles CheckBch4U.CheckedChanged
        ChCheckChanged(4)
    End Sub

    Private Sub ButAxCh4U_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ButAxCh4U.Click
        ChAxisChange(4)
    End Sub

    Private Sub ButCh4X_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles ButCh4XU.Click
        ChXmenu(4)
    End Sub

    Private Sub BtCh4_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BtCh4.Click
        ChButClick(4)
    End Sub

    Private Sub CheckBch5_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles CheckBch5U.CheckedChanged
        ChCheckChanged(5)
    End Sub

    Private Sub ButAxCh5U_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ButAxCh5U.Click
        ChAxisChange(5)
    End Sub

    Private Sub ButCh5X_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles ButCh5XU.Click
        ChXmenu(5)
    End Sub

    Private Sub BtCh5_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BtCh5.Click
        ChButClick(5)
    End Sub

    Private Sub CheckBch6_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles CheckBch6U.CheckedChanged
        ChCheckChanged(6)
    End Sub

    Private Sub ButAxCh6U_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ButAxCh6U.Click
        ChAxisChange(6)
    End Sub

    Private Sub ButCh6X_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles ButCh6XU.Click
        ChXmenu(6)
    End Sub

    Private Sub BtCh6_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BtCh6.Click
        ChButClick(6)
    End Sub

    Private Sub LoadLastCh(ByVal ID As Short)
        ' Applies the last channel's columns, style and axis side to this channel's own Y source
        ' (only column numbers are kept) and switches it on.
        Dim SID As Integer = MyGRAPH.Channels(ID).fYS.SID
        ' The axis is toggled through ChAxisChange so the L/R label updates too. The channel is
        ' still inactive here, so ChAxisChange changes only the flag and the label, and ChAdd then
        ' counts the channel on the chosen side.
        If MyGRAPH.Channels(ID).AxisLeft <> LastChLeft Then ChAxisChange(ID)
        MyGRAPH.Channels(ID).StyleLines = LastChStyleLines
        MyGRAPH.Channels(ID).StylePts = LastChStylePts
        MyGRAPH.Channels(ID).fXS.SetBySrc(SID, LastChXaxis)
        MyGRAPH.Channels(ID).fColor.SetBySrc(SID, LastChZaxis)
        ChAdd(ID)
        ChButtons(ID).Text = MyGRAPH.Channels(ID).ButName
    End Sub

    ''' <summary>
    ''' Called after a plain check-on and after each axis switch, so Ctrl+check reuses the settings
    ''' of the most recently handled channel.
    ''' </summary>
    Private Sub SaveLastCh(ByVal ID As Short)
        LastChXaxis = MyGRAPH.Channels(ID).fXS.ColNr
        LastChZaxis = MyGRAPH.Channels(ID).fColor.ColNr
        LastChStyleLines = MyGRAPH.Channels(ID).StyleLines
        LastChStylePts = MyGRAPH.Channels(ID).StylePts
        LastChLeft = MyGRAPH.Channels(ID).AxisLeft
    End Sub

    Private Sub ChCheckChanged(ByVal ID As Short)

        ' Holding Ctrl while toggling selects the last-channel path, both when checking and when
        ' unchecking.
        Dim bLastCh As Boolean = Control.ModifierKeys = Keys.Control

        If ChCheckBox(ID).Checked Then
            If Not MyGRAPH.Channels(ID).Active Then

                If bLastCh Then
                    LoadLastCh(ID)
                Else
                    ChAdd(ID)
                    SaveLastCh(ID)
                End If
            End If

            ' If activation failed, unchecking raises this handler again. With Active false, that
            ' nested call only refreshes modes, units and the drawing, and then this outer call
            ' exits.
            If Not MyGRAPH.Channels(ID).Active Then
                ChCheckBox(ID).Checked = False
                Exit Sub
            End If
        Else
            If MyGRAPH.Channels(ID).Active Then
                ChRem(ID)
                If bLastCh Then
                    ' Re-checking raises CheckedChanged again. With Ctrl still held, it takes the
                    ' LoadLastCh branch. A channel that failed to activate is not re-checked.
                    ChCheckBox(ID).Checked = True
                    Exit Sub
                End If
            End If
        End If

        ' Every completed toggle rechecks the X and Z modes and the units, then updates the title
        ' and redraws.
        MyGRAPH.XmodeCheck()
        MyGRAPH.ZmodeCheck()
        MyGRAPH.SetUnits()
        FormTitleCheck()
        MyGRAPH.DrawAll()

    End Sub

    'Ch Button Click
    Private Sub ChButClick(ByVal ID As Short)

        ' Preloads the dual field picker with the channel's current X and Y fields. On OK, Y is
        ' set from the chosen source, X goes through SetXaxis, and YSupdate switches the channel
        ' on if it is unchecked.
        FieldpickerDual.PickedFieldX.SID = MyGRAPH.Channels(ID).fXS.SID
        FieldpickerDual.PickedFieldX.ColNr = MyGRAPH.Channels(ID).fXS.ColNr

        FieldpickerDual.PickedFieldY.SID = MyGRAPH.Channels(ID).fYS.SID
        FieldpickerDual.PickedFieldY.ColNr = MyGRAPH.Channels(ID).fYS.ColNr

        If FieldpickerDual.ShowDialog() = Windows.Forms.DialogResult.OK Then
            MyGRAPH.Channels(ID).fYS.SetBySrc(FieldpickerDual.PickedFieldY.SID, FieldpickerDual.PickedFieldY.ColNr)
            MyGRAPH.Channels(ID).SetXaxis(FieldpickerDual.PickedFieldX.SID, FieldpickerDual.PickedFieldX.ColNr, False)
            YSupdate(ID, True)
        End If

    End Sub

    Public Sub YSupdate(ByVal ID As Short, ByVal Activate As Boolean)

        ' For a checked channel that is the only one on its axis, the axis range is marked unset
        ' so it refits to the new data, unless the axis is locked or DrawLock is on. For an
        ' unchecked channel with Activate true, checking the box runs ChCheckChanged.
        ChButtons(ID).Text = MyGRAPH.Channels(ID).ButName

        If ChCheckBox(ID).Checked Then
            If MyGRAPH.Channels(ID).AxisLeft Then
                If MyGRAPH.yLeft.Count = 1 And Not DrawLock Then
                    If Not MyGRAPH.yLeft.Locked Then MyGRAPH.yLeft.IsSet = False
                End If
            Else
                If MyGRAPH.yRight.Count = 1 And Not DrawLock Then
                    If Not MyGRAPH.yRight.Locked Then MyGRAPH.yRight.IsSet = False
                End If
            End If
            ChInit(ID)
            MyGRAPH.DrawAll()
        ElseIf Activate Then
            ChCheckBox(ID).Checked = True
        End If
        MyGRAPH.XmodeCheck()

    End Sub

    'Ch Functions
    Private Sub ChAdd(ByVal ID As Short)
        ' Counts are raised before ChInit. If Init leaves the channel inactive, ChRem reverses
        ' them, so ActChs and the axis counts keep matching the active channels.
        If MyGRAPH.Channels(ID).AxisLeft Then
            MyGRAPH.yLeft.Count += 1
        Else
            MyGRAPH.yRight.Count += 1
        End If
        MyGRAPH.ActChs += 1
        MainMenuCheck()
        ChInit(ID)
        If Not MyGRAPH.Channels(ID).Active Then ChRem(ID)
    End Sub

    ''' <summary>
    ''' Limits and units are recomputed only when Init leaves the channel active, and the X range is
    ''' fitted to it when it is the only active channel.
    ''' </summary>
    Public Sub ChInit(ByVal ID As Short)
        MyGRAPH.Channels(ID).Init()
        If MyGRAPH.Channels(ID).Active Then
            MyGRAPH.SetMinMax()
            PictureBox1.Focus()
            MyGRAPH.SetXYZminmax()
            MyGRAPH.SetUnits()
            If MyGRAPH.ActChs = 1 Then MyGRAPH.Xfit(ID)
        End If
    End Sub

    Private Sub ChRem(ByVal ID As Short)
        ' Mirrors ChAdd. When an axis count drops below 1, that axis range is released for
        ' recalculation unless it is locked or DrawLock is set; the channel is then deactivated
        ' and cleared, and the limits are recomputed without it.
        If MyGRAPH.Channels(ID).AxisLeft Then
            MyGRAPH.yLeft.Count -= 1
            If MyGRAPH.yLeft.Count < 1 And Not DrawLock Then
                If Not MyGRAPH.yLeft.Locked Then MyGRAPH.yLeft.IsSet = False
            End If
        Else
            MyGRAPH.yRight.Count -= 1
            If MyGRAPH.yRight.Count < 1 And Not DrawLock Then
                If Not MyGRAPH.yRight.Locked Then MyGRAPH.yRight.IsSet = False
            End If
        End If

        MyGRAPH.Channels(ID).Deactivate()
        MyGRAPH.ActChs -= 1
        MyGRAPH.Channels(ID).Clear()
        MyGRAPH.SetXYZminmax()
        MyGRAPH.SetMinMax()
        MainMenuCheck()
    End Sub

    'Ch-Yleft/Right Axis
    Public Sub ChAxisChange(ByVal ID As Short)
        ' Side and label change even for an inactive channel. For an active one, one count moves
        ' to the new axis and the old range is released when it is empty and unlocked. For
        ' example, the only left channel moved right gives yLeft.Count 1 to 0, yLeft.IsSet False,
        ' and yRight.Count + 1.
        Dim AxisOnLeft As Boolean = Not MyGRAPH.Channels(ID).AxisLeft

        MyGRAPH.Channels(ID).AxisLeft = AxisOnLeft

        If AxisOnLeft Then
            ChButAx(ID).Text = "L"
        Else
            ChButAx(ID).Text = "R"
        End If

        If Not MyGRAPH.Channels(ID).Active Then Exit Sub

        If AxisOnLeft Then
            MyGRAPH.yRight.Count -= 1
            If MyGRAPH.yRight.Count < 1 AndAlso Not MyGRAPH.yRight.Locked Then MyGRAPH.yRight.IsSet = False
            MyGRAPH.yLeft.Count += 1
        Else
            MyGRAPH.yLeft.Count -= 1
            If MyGRAPH.yLeft.Count < 1 AndAlso Not MyGRAPH.yLeft.Locked Then MyGRAPH.yLeft.IsSet = False
            MyGRAPH.yRight.Count += 1
        End If

        MyGRAPH.SetXYZminmax()
        MyGRAPH.SetMinMax()
        MyGRAPH.SetUnits()

        SaveLastCh(ID)

        PictureBox1.Focus()
        MyGRAPH.DrawAll()
    End Sub


    Private Sub PicBoxChCol_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxChCol.MouseClick

        Dim MyColorSel As New ColorDialog()
        Dim ChID As Integer
        Dim iDY As Single = CSng((PicBoxChCol.Size.Height - 14) / 6)
        ' Maps the click height to a channel using the bar pitch iDY + 2, rounding y / pitch + 0.4
        ' with a minimum of 1. For example, at height 134 the pitch is 22: y=10 gives 0.85, so
        ' channel 1, and y=30 gives 1.76, so channel 2.
        ChID = CInt(Math.Max(1, Math.Round((e.Y / (iDY + 2)) + 0.4, 0)))

        MyColorSel.FullOpen = True
        MyColorSel.Color = MyGRAPH.Channels(ChID).Color
        If MyColorSel.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' Choosing a solid colour first turns off colouring by value on that channel, so the
            ' new colour is actually shown.
            If MyGRAPH.Channels(ChID).ColByVal Then MyGRAPH.Channels(ChID).SetColByVal(0, -1, False)

            SetChCol(ChID, MyColorSel.Color)
            SetChPicBox()
            MyGRAPH.DrawAll()
        End If

    End Sub

    Public Sub ChXmenu(ByVal ID As Short)
        ' Opens, as a modal dialog, the settings dialog created for this channel during Load.
        ChDlog(ID).ShowDialog()
    End Sub

#End Region

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, _
                                              ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Ignored until the Shown handler has set Initialized, so splitter changes before the
        ' first display don't trigger ReSized or DrawAll.
        If Not Initialized Then Exit Sub
        MyGRAPH.ReSized()
        MyGRAPH.DrawAll()
        PictureBox1.Focus()
    End Sub


End Class
