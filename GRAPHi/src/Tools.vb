Imports System.IO

''' <summary>
''' Path helpers. A path may use the backslash or the slash as separator.
''' </summary>
Public Module Tools

    Private ReadOnly Seps() As Char = {"\"c, "/"c}

    ''' <summary>Extension without the dot.</summary>
    Public Function fEXT(ByVal Path As String) As String
        Dim i As Integer = Path.LastIndexOf(".")
        If i < Path.LastIndexOfAny(Seps) + 1 Then Return ""
        Return Path.Substring(i + 1)
    End Function

    ''' <summary>File name, with or without its extension.</summary>
    Public Function fFILE(ByVal Path As String, ByVal WithExt As Boolean) As String
        Dim Name As String = Path.Substring(Path.LastIndexOfAny(Seps) + 1)
        If WithExt OrElse Name.LastIndexOf(".") < 0 Then Return Name
        Return Name.Substring(0, Name.LastIndexOf("."))
    End Function

    ''' <summary>Folder with the trailing separator.</summary>
    Public Function fPATH(ByVal Path As String) As String
        Return Path.Substring(0, Path.LastIndexOfAny(Seps) + 1)
    End Function

    ''' <summary>
    ''' A source path saved in a session; a relative one is taken from the session's folder.
    ''' </summary>
    Public Function fFileRepl(ByVal SavedPath As String, ByVal SessionDir As String) As String
        If SavedPath.StartsWith("\") OrElse SavedPath.StartsWith("/") OrElse SavedPath.Contains(":") Then Return SavedPath
        Return SessionDir & SavedPath
    End Function

    ''' <summary>
    ''' Opens a document or web address with the desktop's opener. Mono's shell execute starts
    ''' none, so there xdg-open is called by name, with the path's backslashes turned.
    ''' </summary>
    Public Sub OpenWithShell(ByVal Target As String)
        If Type.GetType("Mono.Runtime") Is Nothing Then
            Process.Start(Target)
        Else
            Process.Start("xdg-open", """" & Target.Replace("\", "/") & """")
        End If
    End Sub

End Module

''' <summary>
''' Name and version of this assembly.
''' </summary>
Public Module ult

    Public ReadOnly Property AssyVer As String
        Get
            Return Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString(3)
        End Get
    End Property

    Public ReadOnly Property AssyName As String
        Get
            Return Reflection.Assembly.GetExecutingAssembly.GetName.Name
        End Get
    End Property

End Module
