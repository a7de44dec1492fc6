Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' Application-wide state and helpers. My.MyApplication's Startup sets most of the fields.
''' </summary>
Public Module MAIN

    '------- Sources -------'
    ' Slot 0 is the custom (function) source, slots 1 to 26 are the sources A to Z.
    Public Source(26) As cSourceFile
    Public CustomSrc As cCustomSource
    Public PreConfig As Dictionary(Of String, cPreConfig)
    Public BGref As BackgroundWorker
    Public NothingLoaded As Boolean
    Public FirstSrc As String

    '------- Base config -------'
    Public MyPath As String
    Public FB_FilHisDir As String
    Public DecString As String
    Public Config As cConfig
    Public Themes As List(Of String)
    Public ColScale As cColScale
    Public Sepps(3) As String
    Public LastSepp As Integer
    Public LastHasUnits As Boolean
    Public PrevLines As Integer
    Public CmLnArDone As Boolean

    '------- Licence and updates -------'
    Public lic As pelvotec.cLicense
    Public LicChecked As Boolean
    Public Updater As cUpdater
    Public AppPath As String = Application.ExecutablePath
    Public App As String = "GRAPHi"
    Public MENSAdate As String
    Public MENSAlines(3) As String
    Public MENSAmenuOn As Boolean

    '------- File browsers -------'
    Public FileBrowser, SaveImageBrowser, SessionBrowser As cFileBrowser

    '------- Formating -------'
    Public StrFmtC, StrFmtL, StrFmtR, StrFmtVertC As StringFormat

    '------- Forms -------'
    Public GFORMS As Dictionary(Of Integer, F_Graph)
    Public SyncGraphsX, SyncGraphsYL, SyncGraphsYR As Dictionary(Of Integer, cGraph)
    Public FormID As Integer
    Public GuideID As Integer
    Public LastGuideShowValues, LastGuideShowCoords As Boolean
    Public Fieldpicker As New F_FieldPicker
    Public FieldpickerDual As New F_FieldPickerDual

    '------- Last channel -------'
    ' Until a channel is switched on, these are a new channel's values (colour off, lines, left axis).
    Public LastChFieldID, LastChXaxis As Integer
    Public LastChZaxis As Integer = -1
    Public LastChStylePts As Boolean
    Public LastChStyleLines As Boolean = True, LastChLeft As Boolean = True

    '------- Sessions -------'
    Public LastSession As String = ""
    Public AutoSavePath As String
    Public AutoSaveCloseLock As Boolean
    Public TimerAutoSave As Timer

#Region "Numbers"
    Public Function fRund(ByVal v As Double) As Integer
        Return CInt(Math.Round(v, 0, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' Snaps Value to a multiple of Interval, downwards or (RoundUp) upwards.
    ''' </summary>
    Public Function RoundToValue(ByVal Value As Single, ByVal Interval As Single, ByVal RoundUp As Boolean) As Single
        If RoundUp Then Return CSng(Math.Ceiling(Value / Interval) * Interval)
        Return CSng(Math.Floor(Value / Interval) * Interval)
    End Function

    ''' <summary>
    ''' Number format for axis labels with Dec decimals, e.g. "0.00" for 2.
    ''' </summary>
    Public Function fNumformat(ByVal ScaleMin As Single, ByVal ScaleMax As Single, ByVal Dec As Short) As String
        If Dec <= 0 Then Return "0"
        Return "0." & New String("0"c, Dec)
    End Function

    Public Function ValIsNothing(ByVal v As Single?) As Boolean
        Return Not v.HasValue
    End Function

    ''' <summary>
    ''' True if any of the values is Nothing.
    ''' </summary>
    Public Function ValIsNothing(ByVal v() As Single?) As Boolean
        Return v.Any(Function(x) Not x.HasValue)
    End Function

    Public Function DecFromSysIsPoint() As Boolean
        Return CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
    End Function

    ''' <summary>
    ''' Text box value as a row or column number; 0 for empty or non-numeric text.
    ''' </summary>
    Public Function TBval(ByVal s As String) As Integer
        If IsNumeric(s) Then Return CInt(s)
        Return 0
    End Function

    ''' <summary>
    ''' Index of a separator in Sepps; 0 (comma) if it is none of them.
    ''' </summary>
    Public Function SeppStrToInt(ByVal Sep As String) As Integer
        Return Math.Max(Array.IndexOf(Sepps, Sep), 0)
    End Function
#End Region

#Region "Forms"
    Public Sub DrawAllAll()
        For Each F As F_Graph In GFORMS.Values
            F.MyGRAPH.DrawAll()
        Next
    End Sub

    Public Sub SrcUpdateAll(ByVal SID As Short, ByVal Result As tSrcLoad)
        For Each F As F_Graph In GFORMS.Values
            F.SrcUpdate(SID, Result)
        Next
    End Sub

    ''' <summary>
    ''' Opens a new graph window with the next FormID. Only the first window registers itself in
    ''' its Load.
    ''' </summary>
    Public Sub AddForm()
        Dim F As New F_Graph
        FormID += 1
        F.MyID = FormID
        GFORMS.Add(FormID, F)
        F.Show()
    End Sub

    Public Sub RemoveForm(ByVal ID As Integer)
        GFORMS.Remove(ID)
        SyncGraphsX.Remove(ID)
        SyncGraphsYL.Remove(ID)
        SyncGraphsYR.Remove(ID)
    End Sub
#End Region

#Region "Sessions"
    Public Sub AutoSaveSession()
        Dim Sess As New cSession
        Sess.SaveInFile(AutoSavePath, True)
    End Sub

    ''' <summary>
    ''' Loads the autosave of the previous run. Startup has already flipped LastSessID for the
    ''' next run, so it names the file the previous run wrote.
    ''' </summary>
    Public Sub RestoreLastSession(ByRef Caller As F_Graph)
        Dim Sess As New cSession
        If Not Sess.LoadFromFile(Caller, MyPath & "config\LastSession" & Config.LastSessID & ".GRAPHi", True) Then
            MsgBox("Failed to load session!", MsgBoxStyle.Critical)
        End If
    End Sub

    Public Sub LoadPreConf()
        If NEMOversion Then NEMO_Init()
    End Sub
#End Region

End Module
