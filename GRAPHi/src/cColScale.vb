Imports System.IO
Imports System.Globalization

''' <summary>
''' Colour scale for colour-by-value channels and the colour bar. The stops come from
''' config\ColorScale.csv, one "position,R,G,B" line each, positions ascending from 0 (minimum of
''' the colour axis) to 1 (maximum). Lines starting with # are comments. Between stops the colour is
''' interpolated linearly; outside the first and last stop their colours are kept.
''' </summary>
Public Class cColScale
    Private Pos As New List(Of Single)
    Private Col As New List(Of Color)

    ''' <summary>
    ''' False if the file cannot be read or holds no stop.
    ''' </summary>
    Public Function Load(ByVal Path As String) As Boolean
        Dim s() As String

        Pos.Clear()
        Col.Clear()

        Try
            For Each Line As String In File.ReadAllLines(Path)
                Line = Line.Trim
                If Line = "" OrElse Line.StartsWith("#") Then Continue For
                s = Line.Split(","c)
                Pos.Add(Single.Parse(s(0), CultureInfo.InvariantCulture))
                Col.Add(Color.FromArgb(CInt(s(1)), CInt(s(2)), CInt(s(3))))
            Next
        Catch ex As Exception
            Pos.Clear()
            Col.Clear()
            Return False
        End Try

        Return Pos.Count > 0

    End Function

    ''' <summary>
    ''' Norm is the value normalised to the colour axis (0 = minimum, 1 = maximum). Without a loaded
    ''' scale the colour is gray, as for values the channel cannot colour.
    ''' </summary>
    Public Function GetColor(ByVal Norm As Single) As Color
        Dim f As Single
        Dim c0, c1 As Color

        If Pos.Count = 0 Then Return Color.Gray
        ' Also catches NaN (zero-width colour axis).
        If Not (Norm > Pos(0)) Then Return Col(0)

        For i As Integer = 1 To Pos.Count - 1
            If Norm <= Pos(i) Then
                f = (Norm - Pos(i - 1)) / (Pos(i) - Pos(i - 1))
                c0 = Col(i - 1)
                c1 = Col(i)
                Return Color.FromArgb(CInt(c0.R + f * (CInt(c1.R) - c0.R)), CInt(c0.G + f * (CInt(c1.G) - c0.G)), CInt(c0.B + f * (CInt(c1.B) - c0.B)))
            End If
        Next

        Return Col(Pos.Count - 1)

    End Function
End Class
