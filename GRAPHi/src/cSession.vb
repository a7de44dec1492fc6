' Saves the state of all graph windows, the 26 data sources and the custom arrays to a
' semicolon-separated session file, and rebuilds that state from such a file. Saving runs
' GetSession, which snapshots live objects into the private cS* classes, and SaveInFile then
' writes them in a fixed line order. Loading runs the opposite way: LoadFromFile parses the lines
' into fresh snapshots, checks that each source file exists, and only then calls SetSession.
' SetSession pushes the snapshots onto the live forms, sources and arrays. The read order in
' LoadFromFile must mirror the write order in SaveInFile line for line, because no field is tagged
' except the few text lines.
Imports System.IO

Public Class cSession
#Region "Session Classes"
    ''' <summary>
    ''' Snapshot of one cSourceFile. When the source was not loaded, only the Loaded flag is
    ''' meaningful.
    ''' </summary>
    Private Class cSSource
        Public sName As String
        Public sPath As String
        Public Sepp As Short
        Public HasHeader As Boolean
        Public HeaderRow As Integer
        Public HasUnits As Boolean
        Public UnitsRow As Integer
        Public FirstRow As Integer
        Public LastRow As Integer
        Public Col As Integer
        Public ReadToEnd As Boolean
        Public ExcelMode As Boolean
        Public ExcelSheet As String
        Public Loaded As Boolean = False
        ''' <summary>
        ''' Copies the settings only when the source is loaded, so a slot for an unused source keeps
        ''' its defaults and is written as a single flag line.
        ''' </summary>
        Public Sub Save(ByRef Src As cSourceFile)
            Loaded = Src.Loaded
            If Loaded Then
                sName = Src.ShortName
                sPath = Src.Path
                Sepp = Src.Sepp
                HasHeader = Src.HasHeader
                HeaderRow = Src.HeaderRow
                HasUnits = Src.HasUnits
                UnitsRow = Src.UnitsRow
                FirstRow = Src.FirstRow
                LastRow = Src.LastRow
                Col = Src.Col
                ReadToEnd = Src.ReadToEnd
                ExcelMode = Src.ExcelMode
                ExcelSheet = Src.ExcelSheet
            End If
        End Sub
        ''' <summary>
        ''' Writes every setting back and sets Init on the source. It does not touch Loaded;
        ''' SetSession calls it only for slots saved as loaded.
        ''' </summary>
        Public Sub Load(ByRef Src As cSourceFile)
            Src.ShortName = sName
            Src.Path = sPath
            Src.Sepp = Sepp
            Src.HasHeader = HasHeader
            Src.HeaderRow = HeaderRow
            Src.HasUnits = HasUnits
            Src.UnitsRow = UnitsRow
            Src.FirstRow = FirstRow
            Src.LastRow = LastRow
            Src.Col = Col
            Src.ReadToEnd = ReadToEnd
            Src.ExcelMode = ExcelMode
            Src.ExcelSheet = ExcelSheet
            Src.Init = True
        End Sub
    End Class
    ''' <summary>
    ''' Snapshot of one custom array: its header, unit, function text and accumulate flag.
    ''' </summary>
    Private Class cSCustmArray
        Public Header As String
        Public Unit As String
        Public FunctStr As String
        Public Accumulate As Boolean = False
        Public Sub Save(ByRef CA As cCustomArray)
            Header = CA.Header
            Unit = CA.Unit
            FunctStr = CA.FunctionStr
            Accumulate = CA.Accumulate
        End Sub
        ''' <summary>
        ''' LoadVals runs last, so the array's values are computed from the header, unit, function
        ''' and accumulate settings assigned just before.
        ''' </summary>
        Public Sub Load(ByRef CA As cCustomArray)
            CA.Header = Header
            CA.Unit = Unit
            CA.FunctionStr = FunctStr
            CA.Accumulate = Accumulate
            CA.LoadVals()
        End Sub
    End Class
    ''' <summary>
    ''' Snapshot of one graph channel. Each cFieldID holds a source ID and column number pair for
    ''' one data role of the channel.
    ''' </summary>
    Private Class cSChannel
        Public fXS, fYS, fXE, fYE, fColByVal, fWidthByVal As New cFieldID
        Public AxisLeft As Boolean
        Public LineWidth As Single
        Public PtsWidth As Single
        Public StyleLines As Boolean
        Public StylePts As Boolean
        Public StyleFrame As Boolean
        Public Col As Color
        Public Active As Boolean
        ''' <summary>
        ''' Field IDs are copied through SetBySrc as (SID, ColNr) pairs. fColByVal and fWidthByVal
        ''' are filled from the channel's fColor and fWidth.
        ''' </summary>
        Public Sub Save(ByRef Ch As cChannel)
            fXS.SetBySrc(Ch.fXS.SID, Ch.fXS.ColNr)
            fYS.SetBySrc(Ch.fYS.SID, Ch.fYS.ColNr)
            fXE.SetBySrc(Ch.fXE.SID, Ch.fXE.ColNr)
            fYE.SetBySrc(Ch.fYE.SID, Ch.fYE.ColNr)
            AxisLeft = Ch.AxisLeft
            fColByVal.SetBySrc(Ch.fColor.SID, Ch.fColor.ColNr)
            fWidthByVal.SetBySrc(Ch.fWidth.SID, Ch.fWidth.ColNr)
            LineWidth = Ch.LineWidth
            PtsWidth = Ch.PtsWidth
            StyleLines = Ch.StyleLines
            StylePts = Ch.StylePts
            StyleFrame = Ch.DrawFrame
            Col = Ch.Color
            Active = Ch.Active
        End Sub
        ''' <summary>
        ''' AxisLeft and Active are not applied here. cSFORM.LoadChannels compares AxisLeft against
        ''' the live channel and sets Active through the window's checkbox. Used is set to True for
        ''' every loaded channel.
        ''' </summary>
        Public Sub Load(ByRef Ch As cChannel)
            Ch.LineWidth = LineWidth
            Ch.PtsWidth = PtsWidth
            Ch.StyleLines = StyleLines
            Ch.StylePts = StylePts
            Ch.DrawFrame = StyleFrame
            Ch.InitColor(Col)
            Ch.fXS.SetBySrc(fXS.SID, fXS.ColNr)
            Ch.fColor.SetBySrc(fColByVal.SID, fColByVal.ColNr)
            Ch.fWidth.SetBySrc(fWidthByVal.SID, fWidthByVal.ColNr)
            Ch.fXE.SetBySrc(fXE.SID, fXE.ColNr)
            Ch.fYE.SetBySrc(fYE.SID, fYE.ColNr)
            Ch.fYS.SetBySrc(fYS.SID, fYS.ColNr)
            Ch.Used = True
        End Sub
    End Class
    ''' <summary>
    ''' Axis settings shared by X, left Y, right Y and the colour-by-value scale. The colour scale
    ''' uses only ScaleMIN, ScaleMAX, Unit and AutoUnit.
    ''' </summary>
    Private Class cSAxis
        Public ScaleMIN, ScaleMAX, Interval As Single
        Public AutoInt, Grid, AutoUnit, Locked As Boolean
        Public Unit As String
        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Snapshot of one guide. GuideID is stored and reused when the guide is recreated.
    ''' </summary>
    Private Class cSGuide
        Public xSet, ylSet, yrSet As Boolean
        Public xVal, ylVal, yrVal As Single
        Public ShowValues As Boolean
        Public ShowCoords As Boolean
        Public GuideID As Integer
        Public MarkerStyle As Boolean
        Public MarkerLeftAxis As Boolean
        Public Text As String
        Public Sub New()
            xVal = 0
            ylVal = 0
            yrVal = 0
        End Sub
    End Class

#End Region

#Region "Class SForm"
    ''' <summary>
    ''' Snapshot of one graph window: its size, position, theme, axes, six channels and guides.
    ''' </summary>
    Private Class cSFORM
        Public SChannels As List(Of cSChannel)
        Public X, YL, YR, ColByVal As cSAxis
        Public H, W As Single
        Public locX, locY As Integer
        Public SynX, SynYL, SynYR As Boolean
        Public Th As String
        Public HideMenu As Boolean
        Public XlbByColField As New cFieldID
        Public SingleX As Boolean = False
        Public Guides As List(Of cSGuide)
        ''' <summary>
        ''' Six empty channel slots are created up front. SChannels(C - 1) pairs with the 1-based
        ''' MyGRAPH.Channels(C), and LoadFromFile replaces the slots by index.
        ''' </summary>
        Public Sub New()
            X = New cSAxis
            YL = New cSAxis
            YR = New cSAxis
            ColByVal = New cSAxis
            SChannels = New List(Of cSChannel)
            For C = 1 To 6
                SChannels.Add(New cSChannel)
            Next
            Guides = New List(Of cSGuide)
        End Sub
#Region "Save Process"
        ''' <summary>
        ''' Height and width are stored as fractions of the working area of the screen containing
        ''' the window's top-left corner. This lets the size scale to a different screen on load.
        ''' For example, a 960 px tall window on a 1080 px working area is stored as H ≈ 0.889.
        ''' </summary>
        Public Sub Save(ByRef Form As F_Graph)
            locX = Form.Location.X
            locY = Form.Location.Y
            Dim Nfound As Boolean = False
            For Each S In Screen.AllScreens
                Dim rect As Rectangle = S.WorkingArea
                If Form.Location.X >= rect.X And Form.Location.Y >= rect.Y And Form.Location.X <= rect.X + rect.Width And Form.Location.Y <= rect.Y + rect.Height Then
                    H = Form.Height / rect.Height
                    W = Form.Width / rect.Width
                    Nfound = True
                    Exit For
                End If
            Next
            ' If no screen contains the corner, the first screen's working area is used as the
            ' reference.
            If Not Nfound Then
                H = Form.Height / Screen.AllScreens(0).WorkingArea.Height
                W = Form.Width / Screen.AllScreens(0).WorkingArea.Width
            End If
            Th = Form.ColTheme
            SynX = Form.MyGRAPH.Xsynched
            SynYL = Form.MyGRAPH.YLsynched
            SynYR = Form.MyGRAPH.YRsynched
            HideMenu = Not Form.PnMenuVisible
            SingleX = Form.MyGRAPH.SingleXaxis
            X.ScaleMIN = Form.MyGRAPH.xScaleMIN(False)
            X.ScaleMAX = Form.MyGRAPH.xScaleMAX(False)
            X.Interval = Form.MyGRAPH.xInterval
            X.AutoInt = Form.MyGRAPH.xAutoInt
            X.Grid = Form.MyGRAPH.xGrid
            X.AutoUnit = Form.MyGRAPH.xAutoUnit
            X.Unit = Form.MyGRAPH.xUnit
            X.Locked = Form.MyGRAPH.xLocked
            ' When the X labels do not come from a column, the pair (0, -1) is stored. LoadAxes
            ' treats a negative ColNr as "labels not by column".
            If Form.MyGRAPH.XlabelByCol Then
                XlbByColField.SetBySrc(Form.MyGRAPH.XlabelField.SID, Form.MyGRAPH.XlabelField.ColNr)
            Else
                XlbByColField.SetBySrc(0, -1)
            End If
            ColByVal.ScaleMIN = Form.MyGRAPH.zScaleMIN
            ColByVal.ScaleMAX = Form.MyGRAPH.zScaleMAX
            ColByVal.Unit = Form.MyGRAPH.zUnit
            ColByVal.AutoUnit = Form.MyGRAPH.zAutoUnit
            YL.ScaleMIN = Form.MyGRAPH.yLeft.yScaleMIN(False)
            YL.ScaleMAX = Form.MyGRAPH.yLeft.yScaleMAX(False)
            YL.Interval = Form.MyGRAPH.yLeft.Interval
            YL.AutoInt = Form.MyGRAPH.yLeft.AutoInt
            YL.Grid = Form.MyGRAPH.yLeft.Grid
            YL.AutoUnit = Form.MyGRAPH.yLeft.AutoUnit
            YL.Unit = Form.MyGRAPH.yLeft.Unit
            YL.Locked = Form.MyGRAPH.yLeft.Locked
            YR.ScaleMIN = Form.MyGRAPH.yRight.yScaleMIN(False)
            YR.ScaleMAX = Form.MyGRAPH.yRight.yScaleMAX(False)
            YR.Interval = Form.MyGRAPH.yRight.Interval
            YR.AutoInt = Form.MyGRAPH.yRight.AutoInt
            YR.Grid = Form.MyGRAPH.yRight.Grid
            YR.AutoUnit = Form.MyGRAPH.yRight.AutoUnit
            YR.Unit = Form.MyGRAPH.yRight.Unit
            YR.Locked = Form.MyGRAPH.yRight.Locked
            For C = 1 To 6
                SChannels(C - 1).Save(Form.MyGRAPH.Channels(C))
            Next
            ' Each live guide is copied into a new cSGuide and appended. Guides is not cleared
            ' here, so it relies on being a fresh cSFORM, which GetSession provides.
            Dim SG As cSGuide
            For Each gl As cGuide In Form.MyGRAPH.Guides
                SG = New cSGuide
                SG.GuideID = gl.ID
                SG.MarkerLeftAxis = gl.MarkerLeftAxis
                SG.MarkerStyle = gl.MarkerStyle
                SG.ShowCoords = gl.ShowCoords
                SG.ShowValues = gl.ShowValues
                SG.xSet = gl.xSet
                SG.xVal = gl.xVal
                SG.ylSet = gl.ylSet
                SG.ylVal = gl.ylVal
                SG.yrSet = gl.yrSet
                SG.yrVal = gl.yrVal
                SG.Text = gl.Text
                Guides.Add(SG)
            Next
        End Sub
#End Region
#Region "Load Process"
        ''' <summary>
        ''' Applies the layout, guides and channels only. Axis settings are applied separately
        ''' through LoadAxes, which SetSession calls in a second pass after every window has been
        ''' loaded.
        ''' </summary>
        Public Sub Load(ByRef FormRef As F_Graph)
            LoadForm(FormRef)
            LoadChannels(FormRef)
        End Sub
        ''' <summary>
        ''' H and W must already be in pixels here; LoadFromFile converts the stored fractions
        ''' before this runs. The saved location is applied only if it lies inside some screen's
        ''' working area. Otherwise the window keeps its current position.
        ''' </summary>
        Private Sub LoadForm(ByRef FormRef As F_Graph)
            For Each S In Screen.AllScreens
                Dim rect As Rectangle = S.WorkingArea
                If locX >= rect.X And locY >= rect.Y And locX <= rect.X + rect.Width And locY <= rect.Y + rect.Height Then
                    FormRef.Location = New Point(locX, locY)
                    Exit For
                End If
            Next
            ' ReSized runs after the new size is set, and SetTheme runs after ColTheme is
            ' assigned, so both act on the values just restored.
            FormRef.Height = CInt(H)
            FormRef.Width = CInt(W)
            FormRef.MyGRAPH.ReSized()
            FormRef.ColTheme = Th
            FormRef.SetTheme()
            ' If the menu's current visibility equals HideMenu, it is the opposite of the saved
            ' state and is toggled. For example, HideMenu = True with the panel visible gives True
            ' = True, so the panel is hidden.
            If FormRef.PnMenuVisible = HideMenu Then FormRef.PanelMenuShowHide()
            FormRef.MyGRAPH.SingleXaxis = SingleX

            ' Each guide is recreated with its saved ID and added to the graph. MAIN.GuideID is
            ' incremented once per guide, starting from the -1 that SetSession assigns.
            For Each SG As cSGuide In Guides
                Dim g As New cGuide(FormRef.MyGRAPH, FormRef, SG.GuideID)
                g.MarkerLeftAxis = SG.MarkerLeftAxis
                g.MarkerStyle = SG.MarkerStyle
                g.ShowCoords = SG.ShowCoords
                g.ShowValues = SG.ShowValues
                g.xSet = SG.xSet
                g.xVal = SG.xVal
                g.ylSet = SG.ylSet
                g.ylVal = SG.ylVal
                g.yrSet = SG.yrSet
                g.yrVal = SG.yrVal
                g.Text = SG.Text
                FormRef.MyGRAPH.Guides.Add(g)
                MAIN.GuideID += 1
            Next
        End Sub
        ''' <summary>
        ''' Restores the sync checkboxes, the X, left Y, right Y and colour scales, and the X label
        ''' field. It is public so SetSession can run it for all windows after every window's Load
        ''' has finished.
        ''' </summary>
        Public Sub LoadAxes(ByRef FormRef As F_Graph)
            FormRef.SyncXChecked = SynX
            FormRef.SyncYLChecked = SynYL
            FormRef.SyncYRChecked = SynYR
            FormRef.MyGRAPH.xScaleMIN(True) = X.ScaleMIN
            FormRef.MyGRAPH.xScaleMAX(True) = X.ScaleMAX
            FormRef.MyGRAPH.xInterval = X.Interval
            FormRef.MyGRAPH.xAutoInt = X.AutoInt
            FormRef.MyGRAPH.xGrid = X.Grid
            FormRef.MyGRAPH.xAutoUnit = X.AutoUnit
            FormRef.MyGRAPH.xUnit = X.Unit
            FormRef.MyGRAPH.xLocked = X.Locked
            If XlbByColField.ColNr < 0 Then
                FormRef.MyGRAPH.XlabelByCol = False
            Else
                FormRef.MyGRAPH.XlabelField.SetBySrc(XlbByColField.SID, XlbByColField.ColNr)
                FormRef.MyGRAPH.XlabelByCol = True
            End If
            FormRef.MyGRAPH.zScaleMIN = ColByVal.ScaleMIN
            FormRef.MyGRAPH.zScaleMAX = ColByVal.ScaleMAX
            FormRef.MyGRAPH.zUnit = ColByVal.Unit
            FormRef.MyGRAPH.zAutoUnit = ColByVal.AutoUnit
            FormRef.MyGRAPH.yLeft.yScaleMIN(True) = YL.ScaleMIN
            FormRef.MyGRAPH.yLeft.yScaleMAX(True) = YL.ScaleMAX
            FormRef.MyGRAPH.yLeft.Interval = YL.Interval
            FormRef.MyGRAPH.yLeft.AutoInt = YL.AutoInt
            FormRef.MyGRAPH.yLeft.Grid = YL.Grid
            FormRef.MyGRAPH.yLeft.AutoUnit = YL.AutoUnit
            FormRef.MyGRAPH.yLeft.Unit = YL.Unit
            FormRef.MyGRAPH.yLeft.Locked = YL.Locked
            FormRef.MyGRAPH.yRight.yScaleMIN(True) = YR.ScaleMIN
            FormRef.MyGRAPH.yRight.yScaleMAX(True) = YR.ScaleMAX
            FormRef.MyGRAPH.yRight.Interval = YR.Interval
            FormRef.MyGRAPH.yRight.AutoInt = YR.AutoInt
            FormRef.MyGRAPH.yRight.Grid = YR.Grid
            FormRef.MyGRAPH.yRight.AutoUnit = YR.AutoUnit
            FormRef.MyGRAPH.yRight.Unit = YR.Unit
            FormRef.MyGRAPH.yRight.Locked = YR.Locked
        End Sub
        ''' <summary>
        ''' After a channel is loaded, its live AxisLeft is compared with the saved one, and
        ''' ChAxisChange is called only when they differ. Active is applied through the channel
        ''' checkbox, and the button caption is taken from the channel's ButName. SetChPicBox runs
        ''' once after all six channels are set.
        ''' </summary>
        Private Sub LoadChannels(ByRef FormRef As F_Graph)
            For C = 1 To 6
                SChannels(C - 1).Load(FormRef.MyGRAPH.Channels(C))
                If FormRef.MyGRAPH.Channels(C).AxisLeft <> SChannels(C - 1).AxisLeft Then FormRef.ChAxisChange(CShort(C))
                FormRef.ChCheckBox(C).Checked = SChannels(C - 1).Active
                FormRef.ChButtons(C).Text = FormRef.MyGRAPH.Channels(C).ButName
            Next
            FormRef.SetChPicBox()
        End Sub
#End Region

    End Class
#End Region

    ''' <summary>
    ''' Snapshot lists, filled either by GetSession or by LoadFromFile and consumed by SaveInFile or
    ''' SetSession.
    ''' </summary>
    Private SForms As List(Of cSFORM)
    Private SSources As List(Of cSSource)
    Private SCustmArrays As List(Of cSCustmArray)
    ''' <summary>
    ''' Format version written as "V3". LoadFromFile reads guides only when FileVersion &gt; 2, and
    ''' converts window sizes from fractions only when FileVersion &gt; 1.
    ''' </summary>
    Private Const SessVersion = 3
    Private FileVersion As Integer
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Resets all snapshot lists. It creates 26 source slots, where index n - 1 corresponds to
    ''' MAIN.Source(n). Both saving and loading call this first, so nothing from an earlier run
    ''' remains.
    ''' </summary>
    Private Sub Init()
        SSources = New List(Of cSSource)
        For n = 1 To 26
            SSources.Add(New cSSource)
        Next
        SForms = New List(Of cSFORM)
        SCustmArrays = New List(Of cSCustmArray)
    End Sub
#Region "Save Process"
    ''' <summary>
    ''' Window order in SForms follows the enumeration order of MAIN.GFORMS.Values. SetSession later
    ''' pairs snapshots with windows by that same order.
    ''' </summary>
    Private Sub GetSession()
        Init()
        Dim F As F_Graph
        For Each F In MAIN.GFORMS.Values
            Dim sF As New cSFORM
            sF.Save(F)
            SForms.Add(sF)
        Next

        For n = 1 To 26
            SSources(n - 1).Save(MAIN.Source(n))
        Next
        Dim CA As cCustomArray
        For Each CA In MAIN.CustomSrc.Arrays
            Dim sCA As New cSCustmArray
            sCA.Save(CA)
            SCustmArrays.Add(sCA)
        Next
    End Sub
#End Region

#Region "Load Process"
    ''' <summary>
    ''' Replaces the running session with the snapshots. It first makes the number of open windows
    ''' equal SForms.Count; the FormNr loops below depend on that match.
    ''' </summary>
    Private Sub SetSession(ByRef Caller As F_Graph)
        Dim toDel As New List(Of Integer)
        ' Extra windows are chosen from all windows except Caller, so the calling window is never
        ' closed. The IDs are collected before any Close. The For bounds are evaluated once, so
        ' closing windows does not shift the count. For example, 4 open windows and 2 saved ones
        ' give 3 candidate IDs, and the first 2 are closed.
        If MAIN.GFORMS.Count < SForms.Count Then
            For n = 1 To SForms.Count - MAIN.GFORMS.Count
                MAIN.AddForm()
            Next
        ElseIf MAIN.GFORMS.Count > SForms.Count Then
            For Each F As F_Graph In MAIN.GFORMS.Values
                If F IsNot Caller Then toDel.Add(F.MyID)
            Next
            For n = 1 To MAIN.GFORMS.Count - SForms.Count
                MAIN.GFORMS(toDel(n - 1)).Close()
            Next
        End If
        ' Before the new state is applied, every window's channels are unchecked, sync is turned
        ' off, guides are removed and ShownEventLock is set.
        For Each F As F_Graph In MAIN.GFORMS.Values
            For CH = 1 To 6
                F.ChCheckBox(CH).Checked = False
            Next
            F.SyncXChecked = False
            F.SyncYLChecked = False
            F.SyncYRChecked = False
            F.MyGRAPH.ClearAllGuides()
            F.ShownEventLock = True
        Next
        ' Resetting the counter to -1 lets cSFORM.LoadForm count it up again from the restored
        ' guides.
        MAIN.GuideID = -1
        MAIN.CustomSrc.Arrays.Clear()
        ' Slot n - 1 maps to MAIN.Source(n). A slot saved as unloaded removes whatever source is
        ' currently in that position.
        For n = 1 To 26
            If SSources(n - 1).Loaded Then SSources(n - 1).Load(MAIN.Source(n)) Else MAIN.Source(n).Remove()
        Next
        Caller.SrcReload()

        ' Each custom array is added to MAIN.CustomSrc.Arrays before its snapshot's Load runs, so
        ' LoadVals executes with the array already in the list. SetCustom on Source(0) follows
        ' once all arrays exist.
        Dim CA As cCustomArray
        For Each SCA As cSCustmArray In SCustmArrays
            CA = New cCustomArray(MAIN.CustomSrc)
            MAIN.CustomSrc.Arrays.Add(CA)
            SCA.Load(CA)
        Next
        MAIN.Source(0).SetCustom()

        ' Two separate passes: all windows receive layout, guides and channels first, and only
        ' then their axes.
        Dim FormNr = -1
        For Each F As F_Graph In MAIN.GFORMS.Values
            FormNr += 1
            SForms(FormNr).Load(F)
        Next
        FormNr = -1
        For Each F As F_Graph In MAIN.GFORMS.Values
            FormNr += 1
            SForms(FormNr).LoadAxes(F)
        Next

        MAIN.DrawAllAll()
    End Sub
#End Region

    ''' <summary>
    ''' Writes the current session to Path. It returns False if Path is empty or the file cannot be
    ''' opened for writing; otherwise it returns True after writing.
    ''' </summary>
    Public Function SaveInFile(ByVal Path As String, ByVal AutoSaveSess As Boolean) As Boolean
        Dim File As New cFile_V3
        If Path = "" Then Return False
        If Not File.OpenWrite(Path, ";", False) Then Return False

        ' The thread culture is switched to en-US while writing, so numbers use "." as the decimal
        ' mark whatever the user's locale. It is restored before returning True.
        Dim CurrentCultDEF As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        ' An autosave does not replace MAIN.LastSession.
        If Not AutoSaveSess Then MAIN.LastSession = Path

        GetSession()

        ' Lines beginning with "!" carry no data. LoadFromFile expects the "V" line as the first
        ' line it reads.
        File.WriteLine("! GRAPHi Session File")
        File.WriteLine("V" & SessVersion)
        File.WriteLine("! GRAPHi 5.1.4")
        File.WriteLine("! " & Now.ToString)

        File.WriteLine("! " & "Source Files")
        Dim S As cSSource
        ' One record per source slot, starting with the index and the loaded flag. CShort turns
        ' True into -1 and False into 0, and the loader converts these back to Boolean. Unloaded
        ' slots write only this one line; loaded ones add twelve more.
        For n = 1 To 26
            S = SSources(n - 1)
            File.WriteLine(n, CShort(S.Loaded))
            If S.Loaded Then
                File.WriteLine("name", S.sName)
                File.WriteLine("path", S.sPath)
                File.WriteLine(S.Sepp)
                File.WriteLine(CShort(S.HasHeader))
                File.WriteLine(S.HeaderRow)
                File.WriteLine(CShort(S.HasUnits))
                File.WriteLine(S.UnitsRow)
                File.WriteLine(S.FirstRow)
                File.WriteLine(S.LastRow)
                File.WriteLine(S.Col)
                File.WriteLine(CShort(S.ReadToEnd))
                File.WriteLine(CShort(S.ExcelMode), S.ExcelSheet)
            End If
        Next

        File.WriteLine("! " & "Custom Source Arrays")
        ' Each custom array is written as a "CA" line followed by three lines. "CAEND" ends the
        ' list, so the loader's While test stops on it.
        For Each CA As cSCustmArray In SCustmArrays
            File.WriteLine("CA")
            File.WriteLine("header", CA.Header)
            File.WriteLine("unit", CA.Unit)
            File.WriteLine("func/acc", CA.FunctStr, CShort(CA.Accumulate))
        Next
        File.WriteLine("CAEND")

        File.WriteLine("! " & "Graph Windows")
        ' No window count is written; the loader reads windows until end of file. H and W are
        ' written as the screen fractions computed in cSFORM.Save.
        For Each Sf As cSFORM In SForms
            File.WriteLine("! " & "Next Window")
            File.WriteLine(Sf.H)
            File.WriteLine(Sf.W)
            File.WriteLine(Sf.locX)
            File.WriteLine(Sf.locY)
            File.WriteLine(CShort(Sf.SynX))
            File.WriteLine(CShort(Sf.SynYL))
            File.WriteLine(CShort(Sf.SynYR))
            File.WriteLine("theme", Sf.Th)
            ' HideMenu and SingleX share one line. The loader accepts a line holding only HideMenu
            ' and then leaves SingleX False.
            File.WriteLine(CShort(Sf.HideMenu), CShort(Sf.SingleX))

            File.WriteLine(Sf.X.ScaleMIN)
            File.WriteLine(Sf.X.ScaleMAX)
            File.WriteLine(Sf.X.Interval)
            File.WriteLine(CShort(Sf.X.AutoInt))
            File.WriteLine(CShort(Sf.X.Grid))
            File.WriteLine(CShort(Sf.X.AutoUnit))
            ' The X label field (SID, ColNr) rides on the X Locked line. The loader reads it only
            ' when the line has at least three fields.
            File.WriteLine(CShort(Sf.X.Locked), Sf.XlbByColField.SID, Sf.XlbByColField.ColNr)
            File.WriteLine("unit", Sf.X.Unit)

            File.WriteLine(Sf.YL.ScaleMIN)
            File.WriteLine(Sf.YL.ScaleMAX)
            File.WriteLine(Sf.YL.Interval)
            File.WriteLine(CShort(Sf.YL.AutoInt))
            File.WriteLine(CShort(Sf.YL.Grid))
            File.WriteLine(CShort(Sf.YL.AutoUnit))
            File.WriteLine(CShort(Sf.YL.Locked))
            File.WriteLine("unit", Sf.YL.Unit)

            File.WriteLine(Sf.YR.ScaleMIN)
            File.WriteLine(Sf.YR.ScaleMAX)
            File.WriteLine(Sf.YR.Interval)
            File.WriteLine(CShort(Sf.YR.AutoInt))
            File.WriteLine(CShort(Sf.YR.Grid))
            File.WriteLine(CShort(Sf.YR.AutoUnit))
            File.WriteLine(CShort(Sf.YR.Locked))
            File.WriteLine("unit", Sf.YR.Unit)

            File.WriteLine(Sf.ColByVal.ScaleMIN)
            File.WriteLine(Sf.ColByVal.ScaleMAX)
            File.WriteLine(CShort(Sf.ColByVal.AutoUnit))
            File.WriteLine("unit", Sf.ColByVal.Unit)

            File.WriteLine("! " & "Channels")
            Dim Ch As cSChannel
            ' Twenty lines per channel, in the exact order LoadFromFile reads them back. The
            ' colour is written as R, G, B only, and loading rebuilds it as an opaque colour.
            For n = 1 To 6
                Ch = Sf.SChannels(n - 1)
                File.WriteLine(Ch.fXS.SID)
                File.WriteLine(Ch.fXS.ColNr)
                File.WriteLine(Ch.fYS.SID)
                File.WriteLine(Ch.fYS.ColNr)
                File.WriteLine(Ch.fXE.SID)
                File.WriteLine(Ch.fXE.ColNr)
                File.WriteLine(Ch.fYE.SID)
                File.WriteLine(Ch.fYE.ColNr)
                File.WriteLine(Ch.fColByVal.SID)
                File.WriteLine(Ch.fColByVal.ColNr)
                File.WriteLine(Ch.fWidthByVal.SID)
                File.WriteLine(Ch.fWidthByVal.ColNr)
                File.WriteLine(CShort(Ch.AxisLeft))
                File.WriteLine(Ch.LineWidth)
                File.WriteLine(Ch.PtsWidth)
                File.WriteLine(CShort(Ch.StyleLines))
                File.WriteLine(CShort(Ch.StylePts))
                File.WriteLine(CShort(Ch.StyleFrame))
                File.WriteLine(Ch.Col.R, Ch.Col.G, Ch.Col.B)
                File.WriteLine(CShort(Ch.Active))
            Next

            File.WriteLine("! " & "Guides")
            ' Each guide starts with a "G" line, and "GEND" closes the window's guide list.
            For Each G As cSGuide In Sf.Guides
                File.WriteLine("G")
                File.WriteLine(G.GuideID)
                File.WriteLine(CShort(G.xSet), G.xVal)
                File.WriteLine(CShort(G.ylSet), G.ylVal)
                File.WriteLine(CShort(G.yrSet), G.yrVal)
                File.WriteLine(CShort(G.ShowValues), CShort(G.ShowCoords))
                File.WriteLine(CShort(G.MarkerStyle), CShort(G.MarkerLeftAxis))
                ' ";" is the field separator and each record is one line, so semicolons in the
                ' text become \SC\ and line feeds become \CRLF\. LoadFromFile reverses both
                ' replacements.
                File.WriteLine("Text", G.Text.Replace(";", "\SC\").Replace(vbLf, "\CRLF\"))
            Next
            File.WriteLine("GEND")
        Next

        File.Close()
        System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF
        Return True
    End Function

    ''' <summary>
    ''' Reads a session file into fresh snapshots, resolves missing source files with the user, and
    ''' only then applies the result through SetSession. It returns False on an empty path, an open
    ''' failure, a refusal of a newer-format file, a premature end of file, any parse exception, or
    ''' an abort during path resolution.
    ''' </summary>
    Public Function LoadFromFile(ByRef Caller As F_Graph, ByVal Path As String, ByVal AutoSaveSess As Boolean) As Boolean
        Dim File As New cFile_V3
        If Path = "" Then Return False
        If Not File.OpenRead(Path, ";", True, False) Then Return False

        ' The culture is forced to en-US to match how SaveInFile wrote the numbers. Every exit
        ' path below restores the previous culture.
        Dim CurrentCultDEF As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Dim strTemp() As String
        Init()

        Dim CorrectMissingAnalyse As Boolean = False
        Dim CurrentPath As String = Tools.fPATH(Path)
        Try
            strTemp = File.ReadLine()
            ' A first field not starting with "V" marks a version-0 file that has no version line.
            ' In that case the line just read is already the first source record. The flag makes
            ' the source loop reuse strTemp for source 1 instead of reading another line.
            If UCase(Trim(Left(strTemp(0), 1))) <> "V" Then
                FileVersion = 0
                CorrectMissingAnalyse = True
            Else
                FileVersion = CInt(strTemp(0).Substring(1))
            End If
            ' Files written with a higher format number than SessVersion are loaded only if the
            ' user answers Yes.
            If FileVersion > SessVersion Then
                If MsgBox("This session file was made with a newer version of GRAPHi. Loading the file might cause errors." & vbNewLine & vbNewLine & "Continue anyway?", MsgBoxStyle.YesNo, "Warning") <> vbYes Then
                    File.Close()
                    System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF
                    Return False
                End If
            End If
            'SOURCES
            For n = 1 To 26
                If File.EndOfFile Then
                    File.Close()
                    System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF
                    Return False
                End If
                Dim S = SSources(n - 1)
                If CorrectMissingAnalyse Then
                    CorrectMissingAnalyse = False
                Else
                    strTemp = File.ReadLine()
                End If
                ' Field 1 of the record is the "-1" or "0" written by CShort, and it converts
                ' implicitly to Boolean.
                S.Loaded = strTemp(1)
                If S.Loaded Then
                    S.sName = File.ReadLine()(1)
                    ' The stored path is passed through Tools.fFileRepl together with the session
                    ' file's CurrentPath before being kept.
                    S.sPath = Tools.fFileRepl(File.ReadLine()(1), CurrentPath)
                    S.Sepp = File.ReadLine()(0)
                    S.HasHeader = File.ReadLine()(0)
                    S.HeaderRow = File.ReadLine()(0)
                    S.HasUnits = File.ReadLine()(0)
                    S.UnitsRow = File.ReadLine()(0)
                    S.FirstRow = File.ReadLine()(0)
                    S.LastRow = File.ReadLine()(0)
                    S.Col = File.ReadLine()(0)
                    S.ReadToEnd = File.ReadLine()(0)
                    strTemp = File.ReadLine()
                    S.ExcelMode = strTemp(0)
                    S.ExcelSheet = strTemp(1)
                End If
            Next
            If File.EndOfFile Then
                File.Close()
                System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF
                Return False
            End If
            'CUSTOM ARRAYS
            Dim CA As cSCustmArray
            ' Reads records while the first field is "CA". The read that fails this test consumes
            ' the "CAEND" line. Accumulate keeps its default False when the third field is absent.
            While File.ReadLine()(0) = "CA"
                CA = New cSCustmArray
                CA.Header = File.ReadLine()(1)
                CA.Unit = File.ReadLine()(1)
                strTemp = File.ReadLine()
                CA.FunctStr = strTemp(1)
                If UBound(strTemp) > 1 Then CA.Accumulate = strTemp(2)
                SCustmArrays.Add(CA)
                If File.EndOfFile Then
                    File.Close()
                    System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF
                    Return False
                End If
            End While
            'GRAPH-FORMS
            Dim Sf As cSFORM
            Dim Ch As cSChannel
            ' Each iteration reads one complete window record. Running out of lines partway
            ' through a record raises an exception, which the Catch turns into False.
            While Not File.EndOfFile
                Sf = New cSFORM
                Sf.H = File.ReadLine()(0)
                Sf.W = File.ReadLine()(0)
                Sf.locX = File.ReadLine()(0)
                Sf.locY = File.ReadLine()(0)
                ' From version 2 on, H and W are fractions. They are multiplied by the working
                ' area of the screen containing the saved location, or by the first screen's area
                ' if none does. For example, H = 0.5 on a 1040 px tall working area gives 520 px.
                ' Older files keep the values unscaled.
                If FileVersion > 1 Then
                    Dim found As Boolean = False
                    For Each s As Screen In Screen.AllScreens
                        Dim rect As Rectangle = s.WorkingArea
                        If Sf.locX >= rect.X And Sf.locY >= rect.Y And Sf.locX <= rect.X + rect.Width And Sf.locY <= rect.Y + rect.Height Then
                            Sf.H *= rect.Height
                            Sf.W *= rect.Width
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        Sf.H *= Screen.AllScreens(0).WorkingArea.Height
                        Sf.W *= Screen.AllScreens(0).WorkingArea.Width
                    End If
                End If
                Sf.SynX = File.ReadLine()(0)
                Sf.SynYL = File.ReadLine()(0)
                Sf.SynYR = File.ReadLine()(0)
                Sf.Th = File.ReadLine()(1)
                strTemp = File.ReadLine()
                Sf.HideMenu = strTemp(0)
                If UBound(strTemp) > 0 Then Sf.SingleX = strTemp(1)

                Sf.X.ScaleMIN = File.ReadLine()(0)
                Sf.X.ScaleMAX = File.ReadLine()(0)
                Sf.X.Interval = File.ReadLine()(0)
                Sf.X.AutoInt = File.ReadLine()(0)
                Sf.X.Grid = File.ReadLine()(0)
                Sf.X.AutoUnit = File.ReadLine()(0)
                strTemp = File.ReadLine()
                Sf.X.Locked = strTemp(0)
                If UBound(strTemp) > 1 Then
                    Sf.XlbByColField.SID = strTemp(1)
                    Sf.XlbByColField.ColNr = strTemp(2)
                End If
                Sf.X.Unit = File.ReadLine()(1)
                Sf.YL.ScaleMIN = File.ReadLine()(0)
                Sf.YL.ScaleMAX = File.ReadLine()(0)
                Sf.YL.Interval = File.ReadLine()(0)
                Sf.YL.AutoInt = File.ReadLine()(0)
                Sf.YL.Grid = File.ReadLine()(0)
                Sf.YL.AutoUnit = File.ReadLine()(0)
                Sf.YL.Locked = File.ReadLine()(0)
                Sf.YL.Unit = File.ReadLine()(1)
                Sf.YR.ScaleMIN = File.ReadLine()(0)
                Sf.YR.ScaleMAX = File.ReadLine()(0)
                Sf.YR.Interval = File.ReadLine()(0)
                Sf.YR.AutoInt = File.ReadLine()(0)
                Sf.YR.Grid = File.ReadLine()(0)
                Sf.YR.AutoUnit = File.ReadLine()(0)
                Sf.YR.Locked = File.ReadLine()(0)
                Sf.YR.Unit = File.ReadLine()(1)
                Sf.ColByVal.ScaleMIN = File.ReadLine()(0)
                Sf.ColByVal.ScaleMAX = File.ReadLine()(0)
                Sf.ColByVal.AutoUnit = File.ReadLine()(0)
                Sf.ColByVal.Unit = File.ReadLine()(1)
                For n = 1 To 6
                    Ch = New cSChannel
                    Ch.fXS.SID = File.ReadLine()(0)
                    Ch.fXS.ColNr = File.ReadLine()(0)
                    Ch.fYS.SID = File.ReadLine()(0)
                    Ch.fYS.ColNr = File.ReadLine()(0)
                    Ch.fXE.SID = File.ReadLine()(0)
                    Ch.fXE.ColNr = File.ReadLine()(0)
                    Ch.fYE.SID = File.ReadLine()(0)
                    Ch.fYE.ColNr = File.ReadLine()(0)
                    Ch.fColByVal.SID = File.ReadLine()(0)
                    Ch.fColByVal.ColNr = File.ReadLine()(0)
                    Ch.fWidthByVal.SID = File.ReadLine()(0)
                    Ch.fWidthByVal.ColNr = File.ReadLine()(0)
                    Ch.AxisLeft = File.ReadLine()(0)
                    Ch.LineWidth = File.ReadLine()(0)
                    Ch.PtsWidth = File.ReadLine()(0)
                    Ch.StyleLines = File.ReadLine()(0)
                    Ch.StylePts = File.ReadLine()(0)
                    Ch.StyleFrame = File.ReadLine()(0)
                    strTemp = File.ReadLine
                    Ch.Col = Color.FromArgb(strTemp(0), strTemp(1), strTemp(2))
                    Ch.Active = File.ReadLine()(0)
                    Sf.SChannels(n - 1) = Ch
                Next
                ' Guide blocks exist only from version 3. The loop stops on the "GEND" line, which
                ' is thereby consumed before the next window begins.
                If FileVersion > 2 Then
                    Dim SG As cSGuide
                    While File.ReadLine()(0) = "G"
                        SG = New cSGuide
                        SG.GuideID = File.ReadLine()(0)
                        strTemp = File.ReadLine
                        SG.xSet = strTemp(0)
                        SG.xVal = strTemp(1)
                        strTemp = File.ReadLine
                        SG.ylSet = strTemp(0)
                        SG.ylVal = strTemp(1)
                        strTemp = File.ReadLine
                        SG.yrSet = strTemp(0)
                        SG.yrVal = strTemp(1)
                        strTemp = File.ReadLine
                        SG.ShowValues = strTemp(0)
                        SG.ShowCoords = strTemp(1)
                        strTemp = File.ReadLine
                        SG.MarkerStyle = strTemp(0)
                        SG.MarkerLeftAxis = strTemp(1)
                        strTemp = File.ReadLine
                        SG.Text = strTemp(1).Replace("\SC\", ";").Replace("\CRLF\", vbLf)
                        Sf.Guides.Add(SG)
                    End While
                End If
                SForms.Add(Sf)
            End While
        Catch ex As Exception
            File.Close()
            System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF
            Return False
        End Try
        File.Close()
        System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF

        ' For each loaded source whose path does not exist, the file name is first tried inside
        ' the session file's folder. If it is still missing, the user can browse for the file
        ' (Yes), keep the path (No) or abort (Cancel). Cancelling the browse dialog also aborts,
        ' and the running session is left unchanged.
        For n = 1 To 26
            If SSources(n - 1).Loaded Then
                'find file
                If Not System.IO.File.Exists(SSources(n - 1).sPath) Then SSources(n - 1).sPath = CurrentPath & Tools.fFILE(SSources(n - 1).sPath, True)
                If Not System.IO.File.Exists(SSources(n - 1).sPath) Then
                    Dim Answ As MsgBoxResult = MsgBox("File not found: " & Tools.fFILE(SSources(n - 1).sPath, True) & vbNewLine & vbNewLine & "Change Path?" & vbNewLine & vbNewLine & "Yes = Select new path and continue" & vbNewLine & "No = Continue with current path" & vbNewLine & "Cancel = Abort", MsgBoxStyle.YesNoCancel)
                    If Answ = vbYes Then
                        If MAIN.FileBrowser.OpenDialog(SSources(n - 1).sPath, False, "") Then
                            SSources(n - 1).sPath = MAIN.FileBrowser.Files(0)
                        Else
                            System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF
                            Return False
                        End If
                    ElseIf Answ = vbNo Then
                        'keep old path
                    Else
                        System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultDEF
                        Return False
                    End If
                End If
            End If
        Next
        ' The running session is replaced only after every source path has been resolved or
        ' accepted. LastSession is set first: the window title is taken from it inside SetSession.
        If Not AutoSaveSess Then MAIN.LastSession = Path
        SetSession(Caller)

        ' An autosave load is not added to the session history.
        If Not AutoSaveSess Then MAIN.SessionBrowser.UpdateHistory(Path)

        Return True
    End Function
End Class
