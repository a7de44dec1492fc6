Imports System.IO

''' <summary>
''' Open and save dialogs that remember the chosen files and keep a history of the last 10 paths,
''' saved per browser name in FB_FilHisDir.
''' </summary>
Public Class cFileBrowser

    Public Extensions() As String
    Public Files() As String = {}
    Public FileHistory(9) As String

    Private MyName As String
    Private OpenDlg As New OpenFileDialog
    Private SaveDlg As New SaveFileDialog

    ''' <summary>
    ''' The two options are not used.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal Opt1 As Boolean, ByVal Opt2 As Boolean)
        MyName = Name
        For i = 0 To 9
            FileHistory(i) = ""
        Next
        Try
            Dim Lines() As String = File.ReadAllLines(HistoryPath)
            For i = 0 To Math.Min(Lines.Length, 10) - 1
                FileHistory(i) = Lines(i)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private ReadOnly Property HistoryPath As String
        Get
            Return FB_FilHisDir & MyName & ".txt"
        End Get
    End Property

    Private Sub Prepare(ByVal Dlg As FileDialog, ByVal InitialPath As String, ByVal Title As String)
        Dim Filter As String = ""
        If Extensions IsNot Nothing Then
            For Each Ext As String In Extensions
                Filter &= UCase(Ext) & " (*." & Ext & ")|*." & Ext & "|"
            Next
            Dlg.DefaultExt = Extensions(0)
        End If
        Dlg.Filter = Filter & "All files (*.*)|*.*"
        Dlg.Title = Title
        If InitialPath <> "" Then
            Dlg.InitialDirectory = Tools.fPATH(InitialPath)
            Dlg.FileName = Tools.fFILE(InitialPath, True)
        Else
            Dlg.FileName = ""
        End If
    End Sub

    ''' <summary>
    ''' Shows the open dialog; on OK the chosen files are in Files.
    ''' </summary>
    Public Function OpenDialog(ByVal InitialPath As String, ByVal MultiSelect As Boolean, ByVal Title As String) As Boolean
        Prepare(OpenDlg, InitialPath, Title)
        OpenDlg.Multiselect = MultiSelect
        If OpenDlg.ShowDialog() <> DialogResult.OK Then Return False
        Files = OpenDlg.FileNames
        Return True
    End Function

    ''' <summary>
    ''' Shows the save dialog; on OK the chosen file is Files(0).
    ''' </summary>
    Public Function SaveDialog(ByVal InitialPath As String, ByVal OverwritePrompt As Boolean, ByVal Title As String) As Boolean
        Prepare(SaveDlg, InitialPath, Title)
        SaveDlg.OverwritePrompt = OverwritePrompt
        If SaveDlg.ShowDialog() <> DialogResult.OK Then Return False
        Files = {SaveDlg.FileName}
        Return True
    End Function

    ''' <summary>
    ''' Puts Path at the top of the history.
    ''' </summary>
    Public Sub UpdateHistory(ByVal Path As String)
        Dim L As New List(Of String)(FileHistory)
        L.Remove(Path)
        L.Insert(0, Path)
        For i = 0 To 9
            FileHistory(i) = L(i)
        Next
    End Sub

    ''' <summary>
    ''' Saves the history.
    ''' </summary>
    Public Sub Close()
        Try
            File.WriteAllLines(HistoryPath, FileHistory)
        Catch ex As Exception
        End Try
    End Sub

End Class
