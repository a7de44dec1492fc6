''' <summary>
''' User settings, kept as "name;value" lines in config\Config.txt.
''' </summary>
Public Class cConfig

    ''' <summary>
    ''' ConfigLD and ConfigSV find settings by reflection over the public fields, so each public
    ''' field is stored under its own name. Renaming one loses its saved value, and a new one is
    ''' saved without further code.
    ''' </summary>
    Public LastWidth As Integer = 1004
    Public LastHeight As Integer = 644
    Public WidthScale As Integer = 100
    Public HeightScale As Integer = 100
    Public LastSessID As Integer = 0
    Public LastUpdateDay As String = ""
    Public initColTheme As String = ""
    Public initMPIcoords As Boolean = True
    Public initMPIguidelines As Boolean = False
    Public initMPIpickVal As Boolean = True
    ' -1 follows the system for both.
    Public DefSepp As Integer = -1
    Public DefDec As Integer = -1
    Public FontSize As Short = 8
    Public InstDraw As Boolean = True
    Public DefLineW As Single = 1
    Public DefPtsW As Single = 3
    ' High score of the snake game.
    Public Test As Integer = 0

    Private ReadOnly Property FilePath As String
        Get
            Return MAIN.MyPath & "config\Config.txt"
        End Get
    End Property

    ''' <summary>
    ''' Reads the settings; names that are missing or unknown keep their defaults.
    ''' </summary>
    Public Sub ConfigLD()
        Dim F As New cFile_V3
        ' Lines starting with "!" are skipped. If the file cannot be opened, all fields keep their
        ' defaults.
        If Not F.OpenRead(FilePath, ";", True, False) Then Exit Sub
        While Not F.EndOfFile
            Dim Line() As String = F.ReadLine()
            Dim Field = Me.GetType.GetField(Line(0))
            ' The name match is case-sensitive, and a line without ";" has only one field, so both
            ' are skipped.
            If Field IsNot Nothing AndAlso Line.Length > 1 Then
                Try
                    ' The invariant culture matches how ConfigSV writes, e.g. DefLineW 1.5 as
                    ' "1.5". A value that does not convert leaves the field unchanged.
                    Field.SetValue(Me, Convert.ChangeType(Line(1), Field.FieldType, Globalization.CultureInfo.InvariantCulture))
                Catch ex As Exception
                End Try
            End If
        End While
        F.Close()
    End Sub

    Public Sub ConfigSV()
        Dim F As New cFile_V3
        If Not F.OpenWrite(FilePath, ";", False) Then Exit Sub
        For Each Field In Me.GetType.GetFields()
            F.WriteLine(Field.Name, Convert.ToString(Field.GetValue(Me), Globalization.CultureInfo.InvariantCulture))
        Next
        F.Close()
    End Sub

End Class
