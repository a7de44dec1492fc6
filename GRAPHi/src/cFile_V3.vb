Imports System.IO

''' <summary>
''' Line-oriented reader and writer of delimited text files (data, sessions, themes, changelog).
''' </summary>
Public Class cFile_V3

    Private Reader As StreamReader
    Private Writer As StreamWriter
    Private Sep As String
    Private SkipComments, StopAtE As Boolean
    Private NextLine As String

    ''' <summary>
    ''' SkipComments passes over lines starting with "!"; StopAtE ends the file at the first empty
    ''' line.
    ''' </summary>
    Public Function OpenRead(ByVal Path As String, ByVal Sep As String, ByVal SkipComments As Boolean, ByVal StopAtE As Boolean) As Boolean
        Close()
        Try
            Reader = New StreamReader(New FileStream(Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), Text.Encoding.Default, True)
        Catch ex As Exception
            Return False
        End Try
        Me.Sep = Sep
        Me.SkipComments = SkipComments
        Me.StopAtE = StopAtE
        ReadAhead()
        Return True
    End Function

    Private Sub ReadAhead()
        Do
            NextLine = Reader.ReadLine()
        Loop While SkipComments AndAlso NextLine IsNot Nothing AndAlso NextLine.StartsWith("!")
        If StopAtE AndAlso NextLine = "" Then NextLine = Nothing
    End Sub

    Public ReadOnly Property EndOfFile As Boolean
        Get
            Return NextLine Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' The next line split at the separator, trailing empty fields kept; an empty array at the
    ''' end of the file.
    ''' </summary>
    Public Function ReadLine() As String()
        If EndOfFile Then Return New String() {}
        Dim Fields() As String = NextLine.Split({Sep}, StringSplitOptions.None)
        ReadAhead()
        Return Fields
    End Function

    Public Function OpenWrite(ByVal Path As String, ByVal Sep As String, ByVal Append As Boolean) As Boolean
        Close()
        Try
            Writer = New StreamWriter(Path, Append)
        Catch ex As Exception
            Return False
        End Try
        Me.Sep = Sep
        Return True
    End Function

    Public Sub WriteLine(ByVal ParamArray Fields() As Object)
        Writer.WriteLine(String.Join(Sep, Fields))
    End Sub

    Public Sub Close()
        If Reader IsNot Nothing Then Reader.Close()
        If Writer IsNot Nothing Then Writer.Close()
        Reader = Nothing
        Writer = Nothing
        NextLine = Nothing
    End Sub

End Class
