Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports GRAPHi

''' <summary>
''' Starts GRAPHi in the test process the way My.Application does: Startup, then the main form.
''' The licence check is taken as done (MAIN.LicChecked) before the first window loads.
''' </summary>
Public Module GRAPHiApp

    Private MainWindow As F_Graph

    ' What the first window showed right after the start, before any test changed it.
    Public StartTitle As String
    Public StartScreenShown As Boolean
    Public StartLastCh As Object()

    Private ReadOnly Property MyApp As Object
        Get
            Return GetType(F_Graph).Assembly.GetType("GRAPHi.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        End Get
    End Property

    Private Function CallApp(ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Return GetType(WindowsFormsApplicationBase).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MyApp, Args)
    End Function

    ''' <summary>
    ''' The first window, started once for all tests.
    ''' </summary>
    Public Function Start() As F_Graph
        If MainWindow Is Nothing Then
            CallApp("OnStartup", New StartupEventArgs(New ReadOnlyCollection(Of String)(New String() {})))
            MAIN.LicChecked = True
            CallApp("OnCreateMainForm")
            MainWindow = GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(MyApp)
            MainWindow.Show()
            Pump()
            StartTitle = MainWindow.Text
            StartScreenShown = MainWindow.PictureBox2.Visible
            StartLastCh = {MAIN.LastChXaxis, MAIN.LastChZaxis, MAIN.LastChStyleLines, MAIN.LastChStylePts, MAIN.LastChLeft}
            Return MainWindow
        End If
        ' Each later test gets a new window on an empty program: the open windows close, the
        ' sources are removed and the function source is back to one new array.
        For Each W As F_Graph In MAIN.GFORMS.Values.ToList()
            W.Close()
        Next
        For i As Short = 1 To 26
            MAIN.Source(i).Remove()
        Next
        MAIN.CustomSrc.Arrays.Clear()
        MAIN.CustomSrc.Arrays.Add(New cCustomArray(MAIN.CustomSrc))
        MAIN.Source(0).SetCustom()
        MAIN.AddForm()
        Pump()
        Return MAIN.GFORMS(MAIN.FormID)
    End Function

    ''' <summary>
    ''' Runs Action on the first visible open form of type T (a modal dialog included) as soon as it
    ''' shows, from a timer on the UI thread. Call it before the code that opens the dialog.
    ''' </summary>
    Public Sub OnDialog(Of T As Form)(ByVal Action As Action(Of T), Optional ByVal Where As Func(Of T, Boolean) = Nothing)
        Dim Tm As New Timer With {.Interval = 50}
        Dim Ticks As Integer = 0
        AddHandler Tm.Tick, Sub()
                                Dim F As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso (Where Is Nothing OrElse Where(x)))
                                Ticks += 1
                                If F IsNot Nothing Then
                                    Tm.Stop()
                                    Action(F)
                                ElseIf Ticks = 200 Then
                                    ' After 10 s the wait ends, and a dialog of that type still open
                                    ' is closed, so a failing test cannot hang the run.
                                    Tm.Stop()
                                    Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal)?.Close()
                                End If
                            End Sub
        Tm.Start()
    End Sub

    ''' <summary>
    ''' Answers the next message box with its default button; the returned list gets its text.
    ''' </summary>
    Public Function AnswerMessageBox() As List(Of String)
        Dim Texts As New List(Of String)
        OnDialog(Of Form)(Sub(F)
                              Texts.Add(CStr(F.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)))
                              F.Close()
                          End Sub, Function(F) F.GetType.Name = "MessageBoxForm")
        Return Texts
    End Function

    ''' <summary>
    ''' Puts the stand-ins of stubs/bin first on the PATH, writing to a new empty log; returns its path.
    ''' </summary>
    Public Function UseStubs() As String
        Dim Log As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("GRAPHI_STUB_LOG", Log)
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/bin")) & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Log
    End Function

    ''' <summary>
    ''' The lines the stand-ins wrote to Log, once there are Count of them (or after 5 s).
    ''' </summary>
    Public Function StubLines(ByVal Log As String, ByVal Count As Integer) As String()
        For i = 1 To 50
            If File.ReadAllLines(Log).Length >= Count Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return File.ReadAllLines(Log)
    End Function

    ''' <summary>
    ''' Lets queued window messages and events run.
    ''' </summary>
    Public Sub Pump()
        For i = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

End Module
