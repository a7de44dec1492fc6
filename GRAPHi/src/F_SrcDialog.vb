' Lets the user pick a text or Excel data file, detects its layout (separator, header row, units
' row, first and last data rows, column count) and loads it into the shared Source(SID) entry.
' User actions such as dropping a file, browsing, changing the sheet or pressing Auto Config end
' in AutoConfig or AutoConfigAndLoad, which set BGjob and call BGstart. BGstart copies the control
' values into private fields on the UI thread and starts BackgroundWorker1, whose DoWork runs
' AtConfgCSV, AtConfgXLS or Source(SID).Load depending on BGjob. RunWorkerCompleted copies the
' detected values back into the text boxes, or after a successful load sets Result and closes the
' dialog with OK. While a job runs, FormEnabled(False) locks the panels and turns the OK button
' into an Abort button that requests cancellation.
Imports System.IO
Imports GemBox.Spreadsheet
Imports System.ComponentModel

Public Class F_SrcDialog
    ''' <summary>
    ''' One-based index into Source. It is set from the constructor and re-read from ComboSID (index
    ''' + 1) when loading starts, so the user can load into a different slot.
    ''' </summary>
    Public SID As Int16
    ''' <summary>
    ''' Outcome for the caller: Cancelled by default, Loaded after a successful load, Ruined when
    ''' the dialog closes after a source that was loaded at opening is no longer loaded.
    ''' </summary>
    Public Result As tSrcLoad

    ''' <summary>
    ''' File handed in by the constructor and whether Shown should configure and load it at once
    ''' instead of only configuring.
    ''' </summary>
    Private AutoLoadFile As String
    Private bAutoLoad As Boolean

    ''' <summary>
    ''' True while the current file is handled as a workbook; xFile is the path ExcelOn last opened,
    ''' compared by AutoConfig to decide whether the workbook must be reopened.
    ''' </summary>
    Private bExcelMode As Boolean
    Private xFile As String
    ' MS Excel related
    Private xShSelIndChLock As Boolean      ' Lock, while refreshing Sheet Selection Combobox
    Private bxWBopen As Boolean             ' True if Workbook is open

    ''' <summary>
    ''' Tells DoWork and RunWorkerCompleted which job runs; it must be set before BGstart.
    ''' </summary>
    Private BGjob As tBGjob
    ''' <summary>
    ''' These fields carry data between the threads: BGstart fills sPath, iSeppID, sXlSheet and
    ''' ReadToEnd; AtConfgCSV, AtConfgXLS or PreConfigLoad overwrite the row numbers, flags, iCol
    ''' and iSeppID; RunWorkerCompleted copies them back into the controls.
    ''' </summary>
    Private sPath As String             ' File Path
    Private iSeppID As Int16            ' Seperator ID
    Private iHeaderRow As Int32         ' Header Row
    Private iUnitsRow As Int32          ' Units Row
    Private bHasHeader As Boolean       ' True if File has Header
    Private bHasUnits As Boolean        ' True if File has Units
    Private iFirstRow As Int32          ' First Row of Data Lines
    Private iLastRow As Int32           ' Last Row of Data Lines
    Private iCol As Int32               ' Number of Columns
    Private sXlSheet As String          ' Selected Excel Sheet
    ''' <summary>
    ''' Set by DoWork for configuration jobs and read afterwards in RunWorkerCompleted.
    ''' </summary>
    Private ACresult As tACresult

    ''' <summary>
    ''' bWorking and bAborting are switched only through FormEnabled and the abort paths of the OK
    ''' button and Escape key.
    ''' </summary>
    Private bWorking As Boolean         ' True if Loading/Configuring File
    Private bAborting As Boolean        ' True if "Abort Button" was pressed
    ''' <summary>
    ''' When False, configuration also works out the last data row.
    ''' </summary>
    Private ReadToEnd As Boolean
    Private Success As Boolean          ' Loading Success / Error
    ''' <summary>
    ''' Whether Source(SID) was loaded when the dialog opened; FormClosing compares it with the
    ''' current state to report Ruined.
    ''' </summary>
    Private PreLoaded As Boolean

    ''' <summary>
    ''' Set by AtConfgCSV when PreConfig holds an entry for the file extension, reset by BGstart for
    ''' every configuration job, and handed to Source(SID) by the load job.
    ''' </summary>
    Private bPreConfigured As Boolean
    Private MyPreConfig As cPreConfig

    ''' <summary>
    ''' One-based preview line under the last mouse-up, consumed by the preview context menu items.
    ''' </summary>
    Private PickedRow As Integer
    ''' <summary>
    ''' TbNameTrackLock is raised while SetName writes TbName, so TbNameChanged only records edits
    ''' made by the user.
    ''' </summary>
    Private TbNameTrackLock, TbNameChanged As Boolean
    ''' <summary>
    ''' File path and sheet that TbName was last generated from; NameIsCustom compares the current
    ''' name against them.
    ''' </summary>
    Private OldFile, OldSheet As String

    Private xF As ExcelFile
    Private xSH As ExcelWorksheet


    ' New GDF                      Loading...
    '                       ___________________________
    ' GS 1 (ID)             |   FILE.dat (spectrum)   | SHEET (if excel)
    '                       ''''''''''''''''''''''''''' '''''''''''''''''
    '                       File name              ˅  ˅reload
    '               |          path            | [Browse]
    ' [AUTO CONFIG] ______________________________________________


    Private Enum tACresult
        ''' <summary>
        ''' AllOK means layout and last row are both known; ConfigOK means the layout was found but
        ''' the line count was cancelled; FileLenOK means no layout was found but a line count was
        ''' still reported; Failed means nothing usable was found.
        ''' </summary>
        AllOK = 0
        ConfigOK = 1
        FileLenOK = 2
        Failed = 3
        Aborted = 4
    End Enum

    Private Enum tBGjob
        ''' <summary>
        ''' The "andLoad" jobs start a load job from RunWorkerCompleted once configuration returned
        ''' AllOK.
        ''' </summary>
        BGconfigCSV = 0
        BGconfigXLS = 1
        BGload = 2
        BGconfigCSVandLoad = 3
        BGconfigXLSandLoad = 4
    End Enum

    ''' <summary>
    ''' Builds the dialog for slot MySID; DropFile is empty unless a file was dropped, and AutoLoad
    ''' decides whether Shown loads right after configuring.
    ''' </summary>
    Public Sub New(ByVal MySID As Int16, ByVal DropFile As String, ByVal AutoLoad As Boolean)
        InitializeComponent()

        SID = MySID

        AutoLoadFile = DropFile
        bAutoLoad = AutoLoad

        xShSelIndChLock = False
        bxWBopen = False
        xFile = ""

        Dim i As Int16

        ' ExcelWorkbook initialize
        xF = New ExcelFile

        ' Adds the letters A to Z, since Mid starts at position i + 1 and skips the leading
        ' character; combo index 0 therefore stands for SID 1.
        For i = 1 To 26
            ComboSID.Items.Add(Mid("fABCDEFGHIJKLMNOPQRSTUVWXYZ", i + 1, 1))
        Next i

        ' Background Worker Ref for MAIN to use it from outside
        BGref = BackgroundWorker1

        bWorking = False
        bAborting = False
        ReadToEnd = True
        bPreConfigured = False
        MyPreConfig = Nothing

        ' Default outcome, so closing the dialog without a successful load reports Cancelled.
        Result = tSrcLoad.Cancelled
    End Sub


    Private Sub F_SrcDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Mono reports UserClosing also when a finished load closes the dialog with OK.
        If e.CloseReason = CloseReason.UserClosing And DialogResult <> DialogResult.OK Then
            DialogResult = DialogResult.Cancel
            ' A source that was loaded when the dialog opened but is no longer loaded is reported
            ' as Ruined rather than Cancelled.
            If PreLoaded And Not Source(SID).Loaded Then
                Result = tSrcLoad.Ruined
            Else
                Result = tSrcLoad.Cancelled
            End If
        End If

        ' Runs on every close path, so an open workbook is always released here.
        ExcelCloseWB()
    End Sub

    Private Sub F_SrcDialog_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim strFiles() As String
        Dim strFile As String

        strFiles = (e.Data.GetData(DataFormats.FileDrop))
        ' Only the first of several dropped files is used.
        strFile = strFiles.GetValue(0).ToString

        If strFile = "" Then Exit Sub

        TBfile.Text = strFile

        ' The first three letters of the extension are compared, so xls, xlsx and xlsm all switch
        ' Excel mode on.
        If UCase(Strings.Left(fEXT(strFile), 3)) = "XLS" Then
            ExcelOn(strFile)
        Else
            ExcelOff()
        End If

        AutoConfig()
    End Sub

    Private Sub F_SrcDialog_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub


    ' Load dialog
    Private Sub F_SrcDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboSID.SelectedIndex = SID - 1
        ClearForm()
        PreLoaded = False
        StatLb("ready")
    End Sub

    Private Sub F_SrcDialog_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        bPreConfigured = False

        OldFile = ""
        OldSheet = ""

        ' A file given to the constructor takes priority over reconfiguring an existing source.
        If AutoLoadFile <> "" Then   ' New File (Dropped on Graph-Area)
            TBfile.Text = AutoLoadFile
            If File.Exists(AutoLoadFile) Then
                If UCase(Strings.Left(fEXT(AutoLoadFile), 3)) = "XLS" Then
                    ExcelOn(AutoLoadFile)
                End If

                If bAutoLoad Then
                    AutoConfigAndLoad()
                Else
                    AutoConfig()
                End If
            Else
                StatLb("File not found!")
            End If
            ' Returns before OldFile and the name tracking flags are set at the end of this
            ' method.
            Exit Sub
        Else
            ' Init marks a source that was set up before, so its stored settings fill the form for
            ' editing.
            If Source(SID).Init Then  ' Open Loaded Source (Change Config)
                TbName.Text = Source(SID).ShortName  ' Name of the Source
                ComboBSepp.SelectedIndex = Source(SID).Sepp  ' Seperator
                TBrowFirst.Text = Source(SID).FirstRow ' First Data Line

                TBrowLast.Text = Source(SID).LastRow  ' Last Data Line

                If Source(SID).HasHeader Then  ' Has Header
                    CBheader.Checked = True
                    TBrowHead.Text = Source(SID).HeaderRow ' Header Line
                Else
                    CBheader.Checked = False
                    TBrowHead.Text = ""
                End If

                If Source(SID).HasUnits Then  ' Has Units
                    CBunits.Checked = True
                    TBrowUnits.Text = Source(SID).UnitsRow ' units Line
                Else
                    CBunits.Checked = False
                    TBrowUnits.Text = ""
                End If

                TBcol.Text = Source(SID).Col  ' Number of Colums
                TBfile.Text = Source(SID).Path
                TBfile.Focus() : TBfile.SelectAll()

                If Source(SID).ExcelMode Then  ' Open as Excel File
                    bExcelMode = True
                    ' Only the stored sheet name is put in the list and the workbook is not
                    ' opened; the lock stops this from starting an auto config.
                    xShSelIndChLock = True  ' Don't let CBselChange for now
                    CbSheets.Items.Add(Source(SID).ExcelSheet)
                    CbSheets.SelectedItem = Source(SID).ExcelSheet
                    OldSheet = Source(SID).ExcelSheet
                    xShSelIndChLock = False

                    ' Excel sources never read to end, so their last row is always given
                    ' explicitly.
                    ChboxReadToEnd.Enabled = False
                    ChboxReadToEnd.Checked = False
                Else
                    ChboxReadToEnd.Enabled = True
                    ChboxReadToEnd.Checked = Source(SID).ReadToEnd
                End If
                PreLoaded = Source(SID).Loaded

            Else  ' No loaded Source yet
                PreLoaded = Source(SID).Loaded
                ' A slot without a source goes straight to the file browser.
                Browse()
            End If
        End If

        TbNameTrackLock = False
        TbNameChanged = False
        OldFile = TBfile.Text

    End Sub

    ' Initialization
    Private Sub ClearForm()
        ' Separator and units checkbox are taken from the values remembered at the last successful
        ' load, and the header checkbox is always ticked.
        ComboBSepp.SelectedIndex = LastSepp  ' List separator

        If LastHasUnits Then
            TBrowHead.Text = ""  ' Header
            TBrowUnits.Text = ""  ' Units
            TBrowFirst.Text = ""  ' First Data Line
        Else
            TBrowHead.Text = ""  ' Header
            TBrowUnits.Text = ""    ' Units
            TBrowFirst.Text = ""   ' First Elem
        End If

        TBrowLast.Text = "" ' Last Data Line

        CBunits.Checked = LastHasUnits  ' Units, as last time
        CBheader.Checked = True  ' Header always

        TBcol.Text = ""  ' Number of Colums
        TBfile.Text = ""  ' Filepath
        TbName.Text = ""

        ' ExcelOff at the end also regenerates the source name from the now empty path.
        TbPrevLines.Text = PrevLines
        ExcelOff()
    End Sub

    ' Button : OK
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The same button serves as Load and Abort. Abort only requests cancellation; the worker
        ' must poll CancellationPending, and the form is re-enabled from RunWorkerCompleted.
        If bWorking Then
            bAborting = True
            OK_Button.Enabled = False
            OK_Button.Text = "Aborting..."
            BackgroundWorker1.CancelAsync()
        Else
            LoadFile()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub F_SrcDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            ' Enter inside the preview line count box refreshes the preview; elsewhere it loads,
            ' unless a job is already running.
            Case Keys.Enter
                If TbPrevLines.Focused Then
                    Preview(TBfile.Text)
                Else
                    If Not bWorking Then LoadFile()
                End If
            Case Keys.Escape
                ' The bAborting guard makes a repeated Escape send only one cancellation request,
                ' while an idle dialog closes.
                If bWorking Then
                    If Not bAborting Then
                        bAborting = True
                        OK_Button.Enabled = False
                        OK_Button.Text = "Aborting..."
                        BackgroundWorker1.CancelAsync()
                    End If
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    ' Button : Auto Config
    Private Sub ButAtConf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAtConf.Click
        AutoConfig()
    End Sub

    ' Button : Preview
    Private Sub ButPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButPrev.Click
        Preview(TBfile.Text)
    End Sub

    ' Button : Browse
    Private Sub ButBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBrowse.Click
        Browse()
    End Sub

    ''' <summary>
    ''' Starts the browser at the current path and, on success, uses the first chosen file.
    ''' Non-Excel files do not switch Excel mode off here; BGstart does that when the CSV job
    ''' starts.
    ''' </summary>
    Private Sub Browse()
        Dim strPath As String

        strPath = TBfile.Text
        If FileBrowser.OpenDialog(strPath, False, "") Then
            strPath = FileBrowser.Files(0)
            TBfile.Text = strPath

            If UCase(Strings.Left(fEXT(strPath), 3)) = "XLS" Then
                ExcelOn(strPath)
            End If

            AutoConfig()
        End If
    End Sub

    Private Sub LoadFile()
        BGjob = tBGjob.BGload
        BGstart()
    End Sub

    ''' <summary>
    ''' The workbook is reopened only when none is open or a different path is entered, which keeps
    ''' the sheet selection of an already open workbook.
    ''' </summary>
    Private Sub AutoConfigAndLoad()
        RtbPrev.Text = ""

        If UCase(Strings.Left(fEXT(TBfile.Text), 3)) = "XLS" Then
            If Not bxWBopen Or TBfile.Text <> xFile Then
                ExcelOn(TBfile.Text)
            End If

            BGjob = tBGjob.BGconfigXLSandLoad
            BGstart()
        Else
            BGjob = tBGjob.BGconfigCSVandLoad
            BGstart()
        End If
    End Sub

    Private Sub AutoConfig()
        RtbPrev.Text = ""

        If UCase(Strings.Left(fEXT(TBfile.Text), 3)) = "XLS" Then
            If Not bxWBopen Or TBfile.Text <> xFile Then
                ExcelOn(TBfile.Text)
            End If

            BGjob = tBGjob.BGconfigXLS
            BGstart()
        Else
            ' Text files get their preview shown on the UI thread before detection runs in the
            ' background; workbooks have no preview.
            Preview(TBfile.Text)

            BGjob = tBGjob.BGconfigCSV
            BGstart()
        End If
    End Sub

    ' File Loading process *************************************************************************

    ' $ReturnValue = Loading Config
    Private Function PreConfigLoad(ByVal path As String) As tACresult
        ' Takes the layout from MyPreConfig instead of detecting it. A row value of 0 means that
        ' row is absent, and LastRow 0 means read to end. When Col is 0 but a header exists, the
        ' header line's fields are counted: with HeaderRow 3, two lines are skipped, and a third
        ' line of 5 fields gives UBound 4 and iCol 5. Reaching end of file first returns Failed.
        Dim TFP As New cFile_V3

        ' Checked before opening, so a missing file never reaches the reader.
        If Not File.Exists(path) Then
            Return tACresult.Failed
        End If

        iHeaderRow = MyPreConfig.HeaderRow
        iUnitsRow = MyPreConfig.UnitsRow
        bHasHeader = MyPreConfig.HeaderRow > 0
        bHasUnits = MyPreConfig.UnitsRow > 0
        iFirstRow = MyPreConfig.FirstRow
        iLastRow = MyPreConfig.LastRow
        ReadToEnd = (MyPreConfig.LastRow = 0)
        iSeppID = MyPreConfig.SeppID

        If MyPreConfig.Col = 0 And bHasHeader Then  ' Has Header but no col info
            TFP.OpenRead(path, Sepps(MyPreConfig.SeppID), False, False)

            Dim i As Integer

            For i = 1 To MyPreConfig.HeaderRow - 1
                If TFP.EndOfFile Then
                    GoTo ErrorExit
                End If
                TFP.ReadLine()
            Next i

            If TFP.EndOfFile Then
                GoTo ErrorExit
            Else
                iCol = UBound(TFP.ReadLine) + 1
            End If

            TFP.Close()
        Else
            iCol = MyPreConfig.Col
        End If

        TFP = Nothing
        Return tACresult.AllOK

ErrorExit:
        TFP.Close()
        TFP = Nothing
        Return tACresult.Failed
    End Function


    ' $ReturnValue = Auto Config Result
    Private Function AtConfgCSV() As tACresult
        ' Detects a text file's layout. It tries each separator in turn until one of the first 100
        ' lines has a numeric first field. That line becomes the first data row, and the lines
        ' above it decide header and units. When a last row is required it also counts lines, and
        ' the result code tells which parts succeeded.
        Dim ixHead As Integer   ' header line number
        Dim ixMin As Integer    ' first data line number
        Dim ixUnits As Integer  ' units line number
        Dim iuBnd As Integer    ' numbers of columns
        Dim iColLast As Integer ' last line column count
        Dim iColNext As Integer ' next line column count  
        Dim sharPath As String
        Dim sExt As String ' Extension of the File

        Dim bHeaderLine, bUnitsLine As Boolean ' True if line is found

        Dim iFileLen As Integer  ' Last Row 

        Dim iTried As Integer

        Dim MyDel() As String  ' Data Line to Read

        Dim buf1 As String  ' first value
        Dim buf2 As String  ' second value

        Dim bLenCountCancelled As Boolean ' True if the line count was cancelled
        Dim bNoDataLine As Boolean ' True while no data line is found

        Dim SY As System.Globalization.CultureInfo
        SY = Nothing


        ' Detection starts with the separator selected in the form and wraps around the others
        ' until it comes back to it.
        Dim tSepp As Int16  ' Test Sepp ID (temporary). If LastSepp (=iSeppID) is solved, all Sepps are solved.
        Dim iSepp As Int16  ' CurrentSepp

        Dim TFP As New cFile_V3

        sExt = UCase(fEXT(sPath))
        ' An extension listed in PreConfig marks the dialog as preconfigured. Only entries with
        ' AutoConfig switched off skip detection and take their fixed values; the others still
        ' detect.
        If PreConfig.ContainsKey(sExt) Then
            bPreConfigured = True
            MyPreConfig = PreConfig.Item(sExt)
            If Not PreConfig.Item(sExt).AutoConfig Then
                Return PreConfigLoad(sPath)
            End If
        End If

        ' Default Values of all Outputs
        ixHead = 0 : ixUnits = 0
        ixMin = 0 : iFileLen = 0
        iuBnd = 0

        ' Default Values of all Technical Variables
        iColLast = 0 : iColNext = 0

        ' Default values of all Read-Variables
        buf1 = "" : buf2 = ""
        bHeaderLine = False : bUnitsLine = False
        bNoDataLine = True
        bLenCountCancelled = False

        sharPath = sPath ' Setup Path
        If Not File.Exists(sharPath) Then
            GoTo CancelThis
        End If

        tSepp = iSeppID

        iSepp = tSepp

        Dim MyDec As Boolean ' Dec System, True = PointDec, False = CommaDec
        ' DefDec -1 means the decimal separator follows the system setting; 1 means point and any
        ' other value means comma.
        If MAIN.Config.DefDec = -1 Then ' If Dec = System (-1)
            MyDec = MAIN.DecFromSysIsPoint
        Else
            MyDec = (MAIN.Config.DefDec = 1)
        End If

        ' SY stays Nothing when config and system agree, so IsNum falls back to IsNumeric with the
        ' current culture; otherwise en-US or de-DE parsing stands for point or comma decimals.
        If MAIN.DecFromSysIsPoint <> MyDec Then ' Decimal Point from System does not match Config Point
            If MyDec Then
                SY = New System.Globalization.CultureInfo("en-US")
            Else
                SY = New System.Globalization.CultureInfo("de-DE")
            End If
        End If

        ' The line count only runs when a last row is needed. A result of -2 means the user
        ' cancelled it, and -1 means the file could not be opened for counting.
        If Not ReadToEnd Then
            BackgroundWorker1.ReportProgress(0, "Checking file length (type A)...")
            iFileLen = fFileLen(sharPath, False, False)
            bLenCountCancelled = (iFileLen = -2)
        End If

        ' The separator index wraps from 3 back to 0. A start at 2 tries 2, 3, 0, 1 and stops when
        ' it reaches 2 again or finds data.
        Do
            TFP.OpenRead(sharPath, Sepps(iSepp), False, False)

            BackgroundWorker1.ReportProgress(0, "Header/Units...")
            iTried = 0

            Do Until TFP.EndOfFile Or iTried >= 100
                MyDel = TFP.ReadLine

                buf1 = MyDel(0)
                iTried += 1

                ' fUbnd ignores trailing empty fields, so a separator at the end of a line does
                ' not add a column.
                iuBnd = fUbnd(MyDel) + 1 ' number of columns

                If IsNum(buf1, SY) Then
                    bNoDataLine = False

                    ' iTried was already incremented, so ixMin is a one-based line number.
                    ixMin = iTried  ' first data line

                    ' Data on the very first line means there is no header, and ixHead stays 0.
                    If iTried <= 1 Then Exit Do   ' first data line is first line

                    ixHead = iTried - 1 '  supposed header line

                    bHeaderLine = True

                    If iTried > 2 Then   ' at least 2 header lines
                        If iColNext >= iuBnd Then   ' number of columns shrink
                            ' When the line right above the data has fewer fields than the data,
                            ' as with a one-field comment line, that line is skipped and the
                            ' header is taken from one line further up, with no units line.
                            If iColLast < iuBnd Then   ' one col wider than before
                                ixHead = iTried - 2  '  = line before the last one
                            ElseIf (InStr(buf2, "[") > 0) Or (iColLast = iColNext) Then
                                ' units "[" found in last line or same number of cols in last two lines
                                bUnitsLine = True
                                ixUnits = iTried - 1
                                ixHead = iTried - 2
                            End If
                        End If
                    End If
                    Exit Do
                End If

                ' Shifts the two-line history; buf2 keeps the first field of the previous line for
                ' the "[" test.
                buf2 = buf1
                iColNext = iColLast
                iColLast = iuBnd

            Loop

            ' The reader is closed before the next separator reopens the file from the start.
            If bNoDataLine Then
                TFP.Close()

                iSepp = iSepp + 1
                If iSepp > 3 Then ' Loop Sepps
                    iSepp = 0
                End If
            Else
                Exit Do
            End If

        Loop While iSepp <> tSepp

        If bNoDataLine Then ' No data line found with any Sepp
            GoTo CancelThis
        End If

        ' Determine Last Line if file is big enough
        If (Not ReadToEnd) And (iFileLen = -1) And (Not bLenCountCancelled) Then
            Dim ikcnt As Integer    ' counter for showing status (for status chg after some lines) 

            BackgroundWorker1.ReportProgress(0, "Checking file length (type B)...")
            Do While (Not TFP.EndOfFile) And IsNum(buf1, SY)
                Dim row As String() = TFP.ReadLine
                buf1 = row(0)
                iTried += 1
                ikcnt += 1
                ' Cancellation is checked every 50000 lines, so an abort may take that many lines
                ' to be noticed.
                If ikcnt = 50000 Then ' show status every 50000 lines
                    ikcnt = 0
                    If BackgroundWorker1.CancellationPending Then
                        TFP.Close()
                        GoTo CancelThis
                    End If
                End If
            Loop

            ' At end of file with a numeric last line every line counts; otherwise the final,
            ' non-numeric line read is excluded.
            If IsNum(buf1, SY) Then
                iFileLen = iTried
            Else
                iFileLen = iTried - 1
            End If
        End If

        TFP.Close()
        TFP = Nothing

        If ixMin < 1 Or iuBnd < 1 Then
            GoTo CancelThis
        End If

        ' A last row before the first data row rejects the configuration.
        If (Not ReadToEnd) And (Not bLenCountCancelled) Then
            If iFileLen < ixMin Then
                GoTo CancelThis
            End If
        End If

        iHeaderRow = ixHead
        iUnitsRow = ixUnits
        bHasHeader = bHeaderLine
        bHasUnits = bUnitsLine
        iFirstRow = ixMin
        iLastRow = iFileLen
        iCol = iuBnd
        ' The separator that worked is returned, so the combo box follows it when the results are
        ' shown.
        iSeppID = iSepp

        ' When the count was cancelled, the layout is valid but the last row is unknown, so
        ' ConfigOK makes the form ask for it.
        If (bLenCountCancelled) And Not (ReadToEnd) Then
            Return tACresult.ConfigOK
        Else
            Return tACresult.AllOK
        End If

' On failure a cancelled count gives Failed; otherwise whatever line count is known is kept in
' iLastRow and FileLenOK is returned.
CancelThis:
        TFP = Nothing

        If (bLenCountCancelled) And Not (ReadToEnd) Then
            Return tACresult.Failed
        Else
            iLastRow = iFileLen
            Return tACresult.FileLenOK
        End If
    End Function

    ''' <summary>
    ''' Without a culture, VB IsNumeric decides using the current culture; with one,
    ''' Convert.ToSingle must parse it, and any exception counts as not numeric.
    ''' </summary>
    Private Function IsNum(ByVal ValString As String, ByVal Culture As IFormatProvider) As Boolean
        If Culture Is Nothing Then
            Return IsNumeric(ValString)
        Else
            Try
                Convert.ToSingle(ValString, Culture)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the highest index of a non-empty field, never below 0. {"1","2","",""} gives 1,
    ''' which callers turn into 2 columns; a line with only empty fields gives 0.
    ''' </summary>
    Private Function fUbnd(ByVal line As String()) As Int32
        Dim i As Int32
        i = UBound(line)
        Do Until i <= 0 OrElse line(i) <> ""
            i -= 1
        Loop
        Return i
    End Function

    ''' <summary>
    ''' Shows up to PrevLines non-empty lines of a text file, each prefixed by a zero-padded
    ''' counter. Blank lines are skipped without advancing the counter, so the numbers count
    ''' non-empty lines only.
    ''' </summary>
    Private Sub Preview(ByVal FilePath As String)
        If UCase(Strings.Left(fEXT(FilePath), 3)) = "XLS" Then
            RtbPrev.Text = "No Preview available for EXCEL files!"
            Exit Sub
        End If

        Dim sb As New Text.StringBuilder()
        Dim parser As FileIO.TextFieldParser
        Dim s As String
        Dim formstr As String
        Dim i As Int32
        Dim mLine As Int32
        Dim myException As Exception

        ' A non-numeric entry resets the line count to 99 in both the field and the box.
        If IsNumeric(TbPrevLines.Text) Then
            PrevLines = CInt(TbPrevLines.Text)
        Else
            PrevLines = 99
            TbPrevLines.Text = "99"
        End If

        formstr = ""
        For i = 1 To Len(PrevLines.ToString())
            formstr = formstr & "0"
        Next i

        Try
            ' The file is read in the system default encoding, and ReadLine returns raw lines
            ' without splitting fields.
            parser = New FileIO.TextFieldParser(FilePath, System.Text.Encoding.Default)
        Catch myException
            RtbPrev.Text = "Can't open file!"
            Exit Sub
        End Try

        For mLine = 1 To PrevLines
ReadNext:
            If parser.EndOfData Then
                sb.AppendLine("<End Of File>")
                Exit For
            End If

            s = parser.ReadLine()

            If Trim(s) = "" Then  ' empty Line
                GoTo ReadNext
            End If

            sb.AppendLine(mLine.ToString(formstr) & " | " & s)
        Next

        parser.Close()
        RtbPrev.Text = sb.ToString
        parser = Nothing
        sb = Nothing
    End Sub

    ''' <summary>
    ''' Detects a worksheet's layout from zero-based cell indices in its used range. It scans rows
    ''' up to index 100 for the first row whose first non-empty cell, among the first six columns,
    ''' is numeric. The header is the nearest non-empty cell above it in the same column. The units
    ''' row is the first cell from the header down that holds "["; if that is the header cell
    ''' itself, the header moves further up. Results are converted to one-based rows.
    ''' </summary>
    Private Function AtConfgXLS() As tACresult

        ' Return: Success in Auto Configuration
        If Not bxWBopen Then
            Return tACresult.Failed
        End If

        ' Initialize Variables
        Dim row As Integer, col As Short
        Dim iHeadline As Integer = 0
        Dim iDataRow As Integer, iLastLine As Integer
        Dim iUnitsline As Integer = 0
        Dim bHeadFound, bUnitsFound, bNoData As Boolean
        Dim irow_coln As Integer
        Dim sVal As String
        Dim icolmin As Short
        Dim icolmax As Short

        iDataRow = 0 : iLastLine = 0 : sVal = ""
        bHeadFound = False : bUnitsFound = False
        bNoData = True

        ' Initialize Worksheet
        xSH = xF.Worksheets(sXlSheet)

        ' A sheet without any used cell yields Nothing and fails.
        Dim WSRange As CellRange = xSH.GetUsedCellRange(False)

        Dim irowmin As Short, irowmax, k, m As Integer
        If WSRange Is Nothing Then GoTo ErrorExit ' Error if nothing is found

        irowmin = WSRange.FirstRowIndex
        icolmin = WSRange.FirstColumnIndex
        irowmax = WSRange.LastRowIndex
        icolmax = WSRange.LastColumnIndex

        row = irowmin - 1
        ' The limit is tested before the increment, so the last row index examined is 100.
        Do While row <= irowmax And row < 100 ' Loop through full Datafile or to row 100
            row += 1

            irow_coln = -1

            ' Covers six columns from the left edge of the used range, fewer if the range is
            ' narrower.
            For col = icolmin To icolmin + 5   ' Search for first value in row (search in the first 5 cols)
                If col > icolmax Then Exit For
                If xSH.Cells(row, col).Value IsNot Nothing Then  ' value found !!!
                    irow_coln = col
                    Exit For
                End If
            Next


            If irow_coln <> -1 Then  ' found value
                sVal = xSH.Cells(row, irow_coln).Value


                If IsNumeric(sVal) Then
                    bNoData = False

                    iDataRow = row

                    If row > 0 Then  '  data found in at least second row 
                        ' When no non-empty cell lies above, the loop ends with iHeadline at -1
                        ' and no header is reported.
                        For iHeadline = row - 1 To 0 Step -1
                            If Not (xSH.Cells(iHeadline, irow_coln).Value = Nothing) Then Exit For
                        Next
                        bHeadFound = iHeadline > -1
                        If bHeadFound Then
                            If row > 1 Then   ' file has 2 or more rows with data
                                For m = iHeadline To row - 1
                                    ' Example: "Time" at index 0, "[s]" at 1 and data at 2. The
                                    ' nearest cell above the data is "[s]", so units and header
                                    ' match at 1; the search upward then finds "Time" at 0, giving
                                    ' header row 1, units row 2 and first data row 3.
                                    If InStr(xSH.Cells(m, irow_coln).Value, "[") > 0 Then
                                        iUnitsline = m
                                        If iUnitsline = iHeadline Then
                                            For k = iUnitsline - 1 To 0 Step -1
                                                If xSH.Cells(k, irow_coln).Value <> Nothing Then
                                                    iHeadline = k
                                                    bUnitsFound = True
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            bUnitsFound = True
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                    Exit Do  ' break
                End If
            End If
        Loop

        If bNoData Then GoTo ErrorExit ' No data found at all
        '-----------------------------------------------------------------------------------------

        iLastLine = irowmax + 1

        ' Data starting at row index 0 returns Failed, as does a last row above the first data
        ' row.
        If (iDataRow < 1) Or (iLastLine < iDataRow) Or (irow_coln < -1) Then
            GoTo ErrorExit  ' invalid data
        End If

        '''' Setting Values
        iHeaderRow = iHeadline + 1
        ' iUnitsRow is 1 even when no units were found; RunWorkerCompleted only shows it when
        ' bHasUnits is set.
        iUnitsRow = iUnitsline + 1
        bHasHeader = bHeadFound
        bHasUnits = bUnitsFound
        iFirstRow = iDataRow + 1
        iLastRow = iLastLine
        ' The column count runs from column A to the last used column, not from the start of the
        ' used range.
        iCol = icolmax + 1

        Return tACresult.AllOK

        ' Error Exit
ErrorExit:
        Return tACresult.Failed

    End Function

    ' * * * Datei Loading * * *
    Private Function fFileLen(ByVal file As String, ByVal SkipEmptyLine As Boolean, ByVal SkipComment As Boolean) As Int32

        ' Check if File exists
        If Not IO.File.Exists(file) Then
            ' Returns -1 when the file is missing or cannot be opened, -2 when cancelled, and
            ' otherwise the number of lines. The only call here passes False for both skip flags,
            ' so every line counts.
            Return -1
        End If

        Dim SR As StreamReader
        Try
            SR = New StreamReader(file)
        Catch ex As Exception
            Return -1
        End Try

        Dim str As String
        Dim FLen As Integer     ' File Length
        Dim ikcnt As Integer   ' Counter

        FLen = 0
        ikcnt = 0

        Do While Not SR.EndOfStream
            str = SR.ReadLine
            If SkipEmptyLine AndAlso str = "" Then  ' Empty Line
                Continue Do
            End If
            If SkipComment AndAlso Strings.Left(Trim(str), 1) = "!" Then  ' Commented Line
                Continue Do
            End If

            FLen += 1     ' Count

            ikcnt += 1
            ' CancellationPending is polled every 50000 counted lines; a cancel returns -2 after
            ' closing the reader.
            If ikcnt = 50000 Then ' show status every 50000 lines
                ikcnt = 0
                If BackgroundWorker1.CancellationPending Then SR.Close() : Return -2
            End If
        Loop

        SR.Close()
        SR = Nothing

        Return FLen

    End Function


    ' * * * Status Label Text * * *
    Private Sub StatLb(ByVal text As String)
        StatusLabel.Text = text
    End Sub

    ' Checkbox : Units
    Private Sub CBunits_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBunits.CheckedChanged
        TBrowUnits.Enabled = CBunits.Checked
    End Sub

    ' Checkbox : Header
    Private Sub CBheader_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBheader.CheckedChanged
        TBrowHead.Enabled = CBheader.Checked
    End Sub

    ' Checkbox : Last Line / Read to End of File
    Private Sub ChboxReadToEnd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChboxReadToEnd.CheckedChanged
        ' Turning read-to-end off enables the last row box.
        TBrowLast.Enabled = Not ChboxReadToEnd.Checked
    End Sub


    ''' <summary>
    ''' Switches to workbook handling and returns whether the workbook opened. Read-to-end is
    ''' disabled and the sheet handler is locked while the list is rebuilt. If Excel mode was
    ''' already on, the selected sheet name is kept, the old workbook closed, and the same name
    ''' reselected in the new one. On failure the dialog falls back to text mode through ExcelOff.
    ''' </summary>
    Private Function ExcelOn(ByVal file As String) As Boolean
        Dim sheet As String
        Dim ExcelSuccess As Boolean

        ChboxReadToEnd.Enabled = False
        ChboxReadToEnd.Checked = False
        xShSelIndChLock = True

        If bExcelMode Then
            ' Excel was ON before (when File gets dropped on GRAPHi)
            sheet = CbSheets.SelectedItem
            ExcelCloseWB()
        Else
            sheet = ""
        End If

        ExcelSuccess = ExcelOpenWB(file)

        If ExcelSuccess Then
            If sheet = "" Then
                CbSheets.SelectedIndex = 0
            Else
                CbSheets.SelectedItem = sheet
            End If

            bExcelMode = True
            xFile = file
        Else
            ExcelOff()
        End If

        xShSelIndChLock = False
        ' OldSheet is recorded after the lock is released, so NameIsCustom later compares against
        ' the sheet actually shown.
        OldSheet = If(CbSheets.SelectedItem Is Nothing, "", CbSheets.SelectedItem.ToString)

        If ExcelSuccess Then
            ' SetName replaces TbName even when the user typed a custom name.
            SetName()
        End If

        Return ExcelSuccess

    End Function


    ''' <summary>
    ''' Returns the dialog to text mode with read-to-end on, and derives the name from the file
    ''' alone.
    ''' </summary>
    Private Sub ExcelOff()
        bExcelMode = False
        ExcelCloseWB()
        CbSheets.Items.Clear()
        CbSheets.Enabled = False

        ChboxReadToEnd.Enabled = True
        ChboxReadToEnd.Checked = True

        SetName()

    End Sub

    Private Function ExcelOpenWB(ByVal file As String) As Boolean
        Dim ExcelSuccess As Boolean = True
        Dim NumWS As Int16 = -1

        Try
            Select Case UCase(fEXT(file))
                ' The loader is chosen by the full extension; an extension that only starts with
                ' XLS, other than these three, returns False before the sheet list is touched.
                Case "XLSX", "XLSM" : xF.LoadXlsx(file, XlsxOptions.PreserveMakeCopy)
                Case "XLS" : xF.LoadXls(file, XlsOptions.PreserveAll)
                Case Else : Return False
            End Select

            NumWS = xF.Worksheets.Count - 1
            CbSheets.Enabled = True
            CbSheets.Items.Clear()

            Dim i As Int16
            For i = 0 To NumWS
                ' Only sheets with a used range are listed, so combo positions differ from
                ' worksheet indexes; sheets are later looked up by name.
                If xF.Worksheets(i).GetUsedCellRange(False) IsNot Nothing Then CbSheets.Items.Add(xF.Worksheets(i).Name.ToString)
            Next i

            ' The open flag is set only after the list has been filled, so an exception while
            ' loading leaves it False.
            bxWBopen = True

        Catch ex As Exception
            StatLb("ERROR: Cannot open Excel Workbook!")
            ExcelSuccess = False
        End Try


        Return ExcelSuccess

    End Function

    Private Sub ExcelCloseWB()
        ' The open flag makes repeated calls close the workbook only once.
        If bxWBopen Then
            xF.ClosePreservedXlsx()
            bxWBopen = False
        End If
    End Sub

    Private Sub CbSheets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbSheets.SelectedIndexChanged
        If xShSelIndChLock Then
            Exit Sub
        End If

        ' The name check must see the previous sheet, so OldSheet is updated only afterwards.
        If Not NameIsCustom() Then
            SetName()
        End If

        OldSheet = CbSheets.SelectedItem.ToString

        AutoConfig()

    End Sub

    Private Sub ButSheetSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSheetSearch.Click

        ' The extension is searched for "XLS" anywhere and without regard to case, to reopen the
        ' workbook and refresh the sheet list.
        If InStr(fEXT(TBfile.Text), "XLS", CompareMethod.Text) > 0 Then
            ExcelOn(TBfile.Text)
        Else
            ExcelOff()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It reads every control value the job needs into fields or into
    ''' Source(SID) before the worker starts, because DoWork works only from those values.
    ''' </summary>
    Private Sub BGstart()
        FormEnabled(False)

        Select Case BGjob
            Case tBGjob.BGload

                ' A path equal to SkStr, compared in upper case, sets bSkReady and closes the
                ' dialog with Cancel without loading.
                If TBfile.Text.ToUpper = SkStr Then
                    TBfile.Text = ""
                    bSkReady = True
                    DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                End If

                ' Read-to-end has no known total, so the bar runs as a marquee.
                If ChboxReadToEnd.Checked Then
                    ToolStripProgressBar1.Style = ProgressBarStyle.Marquee
                Else
                    ToolStripProgressBar1.Style = ProgressBarStyle.Continuous
                End If
                StatLb("Loading File...")

                ' Source Settings
                SID = ComboSID.SelectedIndex + 1
                ' The workbook is closed before the load job starts.
                ExcelCloseWB()

                Source(SID).Path = TBfile.Text
                Source(SID).Sepp = ComboBSepp.SelectedIndex
                Source(SID).HeaderRow = TBval(TBrowHead.Text)
                Source(SID).UnitsRow = TBval(TBrowUnits.Text)
                Source(SID).FirstRow = TBval(TBrowFirst.Text)
                Source(SID).ReadToEnd = ChboxReadToEnd.Checked
                ' With read-to-end the stored LastRow is left as it was.
                If Not Source(SID).ReadToEnd Then Source(SID).LastRow = TBval(TBrowLast.Text)
                Source(SID).Col = TBval(TBcol.Text)
                Source(SID).HasHeader = CBheader.Checked
                Source(SID).HasUnits = CBunits.Checked
                Source(SID).ExcelMode = bExcelMode
                Source(SID).ExcelSheet = CbSheets.SelectedItem

                ' An empty name is generated from the file name, plus the sheet name in
                ' parentheses for workbooks.
                If Trim(TbName.Text) = "" Then
                    If bExcelMode Then
                        Source(SID).ShortName = fFILE(TBfile.Text, True) & " (" & CbSheets.SelectedItem.ToString & ")"
                    Else
                        Source(SID).ShortName = fFILE(TBfile.Text, True)
                    End If
                Else
                    Source(SID).ShortName = TbName.Text
                End If
                ' Application Status
                LastSepp = ComboBSepp.SelectedIndex
                LastHasUnits = CBunits.Checked

            Case tBGjob.BGconfigCSV, tBGjob.BGconfigXLS, tBGjob.BGconfigCSVandLoad, tBGjob.BGconfigXLSandLoad
                ToolStripProgressBar1.Style = ProgressBarStyle.Marquee
                StatLb("Auto Config...")

                bPreConfigured = False
                MyPreConfig = Nothing

                sPath = TBfile.Text
                iSeppID = ComboBSepp.SelectedIndex

                ' Reset so that a job which does not determine the last row leaves -1 instead of a
                ' stale value.
                iLastRow = -1
                ' File's Path and Sepp
                sXlSheet = CbSheets.SelectedItem

                ReadToEnd = ChboxReadToEnd.Checked

                ' A CSV job while Excel mode is on, which happens when a non-Excel path replaces a
                ' workbook, turns Excel mode off first.
                If bExcelMode And (BGjob = tBGjob.BGconfigCSV Or BGjob = tBGjob.BGconfigCSVandLoad) Then
                    ExcelOff()
                End If
        End Select

        BackgroundWorker1.RunWorkerAsync()
    End Sub


    ''' <summary>
    ''' Runs on a worker thread; results go only into ACresult or Success, which RunWorkerCompleted
    ''' reads.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Select Case BGjob
            Case tBGjob.BGconfigCSV, tBGjob.BGconfigCSVandLoad
                ACresult = AtConfgCSV()
            Case tBGjob.BGconfigXLS, tBGjob.BGconfigXLSandLoad
                ACresult = AtConfgXLS()
            Case tBGjob.BGload
                ' The preconfiguration found by the last auto config is passed on with the load;
                ' without one, the source's PreConfig is cleared.
                If bPreConfigured Then
                    Source(SID).PreConfig = MyPreConfig
                Else
                    Source(SID).PreConfig = Nothing
                End If
                Source(SID).PreConfigured = bPreConfigured
                Success = Source(SID).Load(True)
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. A successful load marks the source initialised, remembers separator
    ''' and units for the next dialog, and closes the dialog by setting DialogResult OK. A failed
    ''' load re-enables the form, telling apart a user abort, an exception, or Load returning False.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ToolStripProgressBar1.Style = ProgressBarStyle.Continuous

        If BGjob = tBGjob.BGload Then
            If Success Then
                Source(SID).Init = True
                ' Application Status
                LastSepp = ComboBSepp.SelectedIndex
                LastHasUnits = CBunits.Checked
                FileBrowser.UpdateHistory(TBfile.Text)

                StatLb("ready")
                Result = tSrcLoad.Loaded
                DialogResult = DialogResult.OK
            Else
                If bAborting Then
                    StatLb("Aborted by User.")
                ElseIf e.Error IsNot Nothing Then
                    MsgBox("Error:  " & e.Error.Message,
                           MsgBoxStyle.Critical)
                    StatLb("Error loading file!")
                Else
                    StatLb("Error loading file! Check Config and Filepath.")
                End If
                FormEnabled(True)
            End If
        Else    ' Auto Config Background Job
            Select Case ACresult
                ' Failed and Aborted leave the form fields untouched; a failure shows the preview
                ' so the user can set rows by hand.
                Case tACresult.Failed : StatLb("Auto Config failed!") : Preview(TBfile.Text) : FormEnabled(True) : Exit Sub
                Case tACresult.Aborted : StatLb("Auto Config aborted.") : FormEnabled(True) : Exit Sub
            End Select

            ' PreConfigLoad may have changed ReadToEnd, so the checkbox is synced before the rows
            ' are filled.
            ChboxReadToEnd.Checked = ReadToEnd

            If ACresult = tACresult.ConfigOK Or ACresult = tACresult.AllOK Then  ' Config OK
                If bHasHeader Then TBrowHead.Text = iHeaderRow  ' Data Head Line
                If bHasUnits Then TBrowUnits.Text = iUnitsRow  ' Units Line
                CBheader.Checked = bHasHeader
                CBunits.Checked = bHasUnits
                TBrowFirst.Text = iFirstRow  ' First Data Line
                TBcol.Text = iCol  ' Number of Columns
                ComboBSepp.SelectedIndex = iSeppID
            Else  ' No Config
                TBrowHead.Text = "" : TBrowUnits.Text = "" : TBrowFirst.Text = "" : TBcol.Text = ""
            End If

            ' A last row is shown only when one was found and reading does not go to the end.
            If (ACresult = tACresult.FileLenOK Or ACresult = tACresult.AllOK) And Not ReadToEnd Then  ' File Len OK
                TBrowLast.Text = iLastRow
            Else  ' No Config
                TBrowLast.Text = ""
            End If

            Select Case ACresult
                Case tACresult.ConfigOK
                    StatLb("ready. 'Last Line' needed.")
                    FormEnabled(True)

                Case tACresult.FileLenOK
                    StatLb("Auto Config failed!")
                    Preview(TBfile.Text)
                    FormEnabled(True)

                Case tACresult.AllOK
                    StatLb("ready")

                    If BGjob = tBGjob.BGconfigCSVandLoad Or BGjob = tBGjob.BGconfigXLSandLoad Then   ' Immediate Loading after Auto Config (Loading File)
                        If BGjob = tBGjob.BGconfigXLSandLoad Then   ' xlsLoad starts Load On WorksheetSelectedIndexChanged Event
                            ' A chained workbook load continues only when the workbook has a
                            ' single listed sheet; with several, the form waits for the user to
                            ' pick one.
                            If CbSheets.Items.Count = 1 Then
                                LoadFile()
                            Else
                                FormEnabled(True)
                            End If
                        Else
                            LoadFile()
                        End If
                    Else
                        FormEnabled(True)
                    End If
            End Select


        End If
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' The ReportProgress calls in this file pass 0 as the percentage, so from them only the
        ' status text changes.
        If e.UserState <> "" Then
            StatLb(e.UserState)
        End If

        If e.ProgressPercentage > 0 Then
            ToolStripProgressBar1.Value = e.ProgressPercentage
        End If
    End Sub

    ''' <summary>
    ''' The only place where the job flags are reset. Re-enabling clears bAborting and restores the
    ''' button caption, while disabling turns OK into Abort and leaves it enabled.
    ''' </summary>
    Private Sub FormEnabled(ByVal bEnabled As Boolean)
        Panel1.Enabled = bEnabled
        Panel2.Enabled = bEnabled

        Cancel_Button.Enabled = bEnabled

        If bEnabled Then
            OK_Button.Enabled = True
            OK_Button.Text = "Load"
            bWorking = False
            bAborting = False
        Else
            OK_Button.Text = "Abort"
            bWorking = True
        End If

        ToolStripProgressBar1.Value = 0
    End Sub

    '  Preview Rtb MouseUp
    Private Sub RtbPrev_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RtbPrev.MouseUp
        ' Converts the click position to a one-based line of the preview text, matching the
        ' one-based row numbers used in the row boxes.
        PickedRow = RtbPrev.GetLineFromCharIndex(RtbPrev.GetCharIndexFromPosition(e.Location)) + 1
        CmenPrev.Show(Me, e.Location)
    End Sub

    '  Preview ContextMenus
    Private Sub HeaderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeaderToolStripMenuItem.Click
        If Not CBheader.Checked Then CBheader.Checked = True
        TBrowHead.Text = PickedRow
    End Sub

    Private Sub UnitsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnitsToolStripMenuItem.Click
        If Not CBunits.Checked Then CBunits.Checked = True
        TBrowUnits.Text = PickedRow
    End Sub

    Private Sub FirstLineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstLineToolStripMenuItem.Click
        TBrowFirst.Text = PickedRow
    End Sub

    Private Sub LastLineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastLineToolStripMenuItem.Click
        If ChboxReadToEnd.Checked Then ChboxReadToEnd.Checked = False
        TBrowLast.Text = PickedRow
    End Sub

    ' Set SourceName
    Private Sub TbName_TextChanged(sender As Object, e As EventArgs) Handles TbName.TextChanged
        If Not TbNameTrackLock Then TbNameChanged = True
    End Sub

    ''' <summary>
    ''' Returns False for an empty name and True when no previous file was recorded. Otherwise a
    ''' name counts as custom when it differs from what SetName would have produced for OldFile,
    ''' plus OldSheet for workbooks.
    ''' </summary>
    Private Function NameIsCustom() As Boolean
        If Trim(TbName.Text) = "" Then Return False
        If Trim(OldFile) = "" Then Return True

        If bExcelMode Then
            Return (TbName.Text <> fFILE(OldFile, True) & " (" & OldSheet & ")")
        Else
            Return (TbName.Text <> fFILE(OldFile, True))
        End If
    End Function

    Private Sub TBfile_TextChanged(sender As Object, e As EventArgs) Handles TBfile.TextChanged
        ' The name follows a new path only while the user has not customised it; OldFile is
        ' updated afterwards so the next check compares against this path.
        If Not NameIsCustom() Then SetName()
        OldFile = TBfile.Text
    End Sub

    Private Sub SetName()
        ' Raising the lock keeps this programmatic change from counting as a user edit in
        ' TbName_TextChanged.
        TbNameTrackLock = True

        If bExcelMode Then
            TbName.Text = fFILE(TBfile.Text, True) & " (" & CbSheets.SelectedItem.ToString & ")"
        Else
            TbName.Text = fFILE(TBfile.Text, True)
        End If


        TbNameTrackLock = False
    End Sub

End Class
