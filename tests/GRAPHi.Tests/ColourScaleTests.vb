Imports System.IO
Imports Xunit
Imports GRAPHi

''' <summary>
''' Tests cColScale, which turns a position into a colour between stops read from a CSV file, and
''' cDelaunayMap, which triangulates (x, y, z) points and interpolates z; apart from the shipped
''' scale, each test writes or adds its own input.
''' </summary>
Public Class ColourScaleTests

    Private Shared Function Argb(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        Return Color.FromArgb(r, g, b).ToArgb()
    End Function

    <Fact>
    Public Sub GetColor_InterpolatesBetweenStopsAndClamps()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "GRAPHi_ColourScaleTests.csv")
        ' Stops at 0, 0.5 and 1; Load is expected to accept the first line, which starts with #.
        File.WriteAllLines(Path, {"# position,R,G,B", "0,0,0,0", "0.5,100,200,50", "1,200,0,250"})
        Dim CS As New cColScale
        Assert.True(CS.Load(Path))

        Assert.Equal(Argb(0, 0, 0), CS.GetColor(0).ToArgb())
        Assert.Equal(Argb(200, 0, 250), CS.GetColor(1).ToArgb())
        ' 0.25 is halfway between the stops at 0 and 0.5, so each channel is their mean, giving
        ' 50, 100, 25; 0.75 likewise gives 150, 100, 150.
        Assert.Equal(Argb(50, 100, 25), CS.GetColor(0.25).ToArgb())
        Assert.Equal(Argb(150, 100, 150), CS.GetColor(0.75).ToArgb())
        ' Positions below 0 or above 1 take the colour of the nearest end stop.
        Assert.Equal(Argb(0, 0, 0), CS.GetColor(-3).ToArgb())
        Assert.Equal(Argb(200, 0, 250), CS.GetColor(7).ToArgb())
    End Sub

    <Fact>
    Public Sub Load_ShippedScaleRunsGreenToRed_MissingFileFails()
        Dim CS As New cColScale
        Assert.True(CS.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config", "ColorScale.csv")))
        ' Only the direction is checked (green above red at 0, red above green at 1), not exact
        ' colours.
        Assert.True(CS.GetColor(0).G > CS.GetColor(0).R)
        Assert.True(CS.GetColor(1).R > CS.GetColor(1).G)
        Assert.False(New cColScale().Load(Path.Combine(Path.GetTempPath(), "GRAPHi_no_such_scale.csv")))
    End Sub

    <Fact>
    Public Sub Intpol_TriangleValuesAndOutsideHull()
        ' z = 2x + 3y; the row with an empty value must be skipped.
        Dim DM As New cDelaunayMap
        DM.AddPoints(0, 0, 0)
        DM.AddPoints(4, 0, 8)
        DM.AddPoints(1, Nothing, 100)
        DM.AddPoints(0, 2, 6)
        DM.Triangulate()

        Assert.Equal(8.0, DM.Intpol(4, 0), 4)
        ' (1, 0.5) lies inside the triangle (0,0), (4,0), (0,2), so 2·1 + 3·0.5 = 3.5 shows the
        ' point with z 100 took no part.
        Assert.Equal(3.5, DM.Intpol(1, 0.5), 4)
        ' (3, 2) and (-1, 0) are outside that triangle, where Intpol is expected to throw.
        Assert.ThrowsAny(Of Exception)(Function() DM.Intpol(3, 2))
        Assert.ThrowsAny(Of Exception)(Function() DM.Intpol(-1, 0))
    End Sub

    <Fact>
    Public Sub Intpol_GridCoversWholeHull()
        ' 5 x 5 grid, x 0..100 and y 0..1 (different units), z = x + 100y: any triangulation of it
        ' gives the plane, up to the hull edges.
        Dim DM As New cDelaunayMap
        For i As Integer = 0 To 4
            For j As Integer = 0 To 4
                ' x = 25i and 100y = 25j, so z equals x + 100y at every node.
                DM.AddPoints(25 * i, j / 4, 25 * i + 25 * j)
            Next
        Next
        DM.Triangulate()

        For Each P As Single() In {New Single() {0, 0}, New Single() {100, 1}, New Single() {50, 0.5}, New Single() {12.5, 0},
                                   New Single() {100, 0.3}, New Single() {37, 0.81}, New Single() {0.5, 0.99}}
            Assert.Equal(P(0) + 100 * P(1), DM.Intpol(P(0), P(1)), 2)
        Next
    End Sub

End Class
