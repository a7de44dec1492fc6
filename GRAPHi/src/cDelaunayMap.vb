''' <summary>
''' Delaunay triangulation (Bowyer-Watson) of the (x, y, z) rows of a colour-by-value channel, for
''' the interpolated colour map. x and y are data values. They are scaled to the points' bounding
''' box before triangulating, so the triangle shapes follow the plot and not the units of the axes.
''' Intpol throws outside the convex hull.
''' </summary>
Public Class cDelaunayMap
    Private Class cTri
        Public A, B, C As Integer
        Public Cx, Cy, R2 As Double    'Circumcircle
    End Class

    Private xP As New List(Of Double)
    Private yP As New List(Of Double)
    Private zP As New List(Of Single)
    Private Seen As New HashSet(Of PointF)
    Private Tri As New List(Of cTri)
    Private xMin, xRange, yMin, yRange As Double
    Private G As Integer               'Bucket grid of G x G cells over the scaled points
    Private Cells() As List(Of cTri)   'Triangles whose bounding box touches each cell

    ''' <summary>
    ''' Rows with an empty value are skipped, and so are repeated (x, y) points: the first z stays.
    ''' </summary>
    Public Sub AddPoints(ByVal x As Single?, ByVal y As Single?, ByVal z As Single?)
        If Not (x.HasValue And y.HasValue And z.HasValue) Then Exit Sub
        If Not Seen.Add(New PointF(x.Value, y.Value)) Then Exit Sub
        xP.Add(x.Value)
        yP.Add(y.Value)
        zP.Add(z.Value)
    End Sub

    Public Sub Triangulate()
        Dim n As Integer = xP.Count
        Dim Bad As List(Of cTri)
        Dim Edges As List(Of Integer())
        Const M As Double = 1000

        If n = 0 Then Exit Sub
        xMin = xP.Min : xRange = xP.Max - xMin
        yMin = yP.Min : yRange = yP.Max - yMin
        For i As Integer = 0 To n - 1
            xP(i) = (xP(i) - xMin) / xRange
            yP(i) = (yP(i) - yMin) / yRange
        Next

        ' Super triangle around the unit square, as points n..n+2
        xP.AddRange({-M, 3 * M, -M})
        yP.AddRange({-M, -M, 3 * M})
        Tri.Clear()
        Tri.Add(NewTri(n, n + 1, n + 2))

        For p As Integer = 0 To n - 1
            ' Triangles whose circumcircle holds the point are removed; the hole is closed by
            ' connecting its outline (edges used by one removed triangle only) to the point.
            Dim px As Double = xP(p), py As Double = yP(p)
            Bad = Tri.FindAll(Function(t) (px - t.Cx) * (px - t.Cx) + (py - t.Cy) * (py - t.Cy) < t.R2)
            Edges = New List(Of Integer())
            For Each t As cTri In Bad
                For Each e As Integer() In {New Integer() {t.A, t.B}, New Integer() {t.B, t.C}, New Integer() {t.C, t.A}}
                    Dim k As Integer = Edges.FindIndex(Function(o) o(0) = e(1) And o(1) = e(0) Or o(0) = e(0) And o(1) = e(1))
                    If k >= 0 Then Edges.RemoveAt(k) Else Edges.Add(e)
                Next
            Next
            Tri.RemoveAll(Function(t) Bad.Contains(t))
            For Each e As Integer() In Edges
                Tri.Add(NewTri(e(0), e(1), p))
            Next
        Next

        Tri.RemoveAll(Function(t) t.A >= n Or t.B >= n Or t.C >= n)

        ' Bucket grid, so Intpol only tests the triangles near the point
        G = CInt(Math.Sqrt(Tri.Count)) + 1
        ReDim Cells(G * G - 1)
        For i As Integer = 0 To G * G - 1
            Cells(i) = New List(Of cTri)
        Next
        For Each t As cTri In Tri
            Dim xs() As Double = {xP(t.A), xP(t.B), xP(t.C)}, ys() As Double = {yP(t.A), yP(t.B), yP(t.C)}
            For i As Integer = Cell(xs.Min) To Cell(xs.Max)
                For j As Integer = Cell(ys.Min) To Cell(ys.Max)
                    Cells(i * G + j).Add(t)
                Next
            Next
        Next

    End Sub

    Private Function NewTri(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As cTri
        Dim t As New cTri With {.A = a, .B = b, .C = c}
        Dim ax As Double = xP(a), ay As Double = yP(a)
        Dim bx As Double = xP(b), by As Double = yP(b)
        Dim cx As Double = xP(c), cy As Double = yP(c)
        Dim d As Double = 2 * (ax * (by - cy) + bx * (cy - ay) + cx * (ay - by))

        t.Cx = ((ax * ax + ay * ay) * (by - cy) + (bx * bx + by * by) * (cy - ay) + (cx * cx + cy * cy) * (ay - by)) / d
        t.Cy = ((ax * ax + ay * ay) * (cx - bx) + (bx * bx + by * by) * (ax - cx) + (cx * cx + cy * cy) * (bx - ax)) / d
        t.R2 = (ax - t.Cx) * (ax - t.Cx) + (ay - t.Cy) * (ay - t.Cy)
        Return t
    End Function

    Private Function Cell(ByVal c As Double) As Integer
        Return Math.Max(0, Math.Min(G - 1, CInt(Math.Floor(c * G))))
    End Function

    ''' <summary>
    ''' z at (x, y), linear (barycentric) inside the triangle that holds the point.
    ''' </summary>
    Public Function Intpol(ByVal x As Single, ByVal y As Single) As Single
        Dim u As Double = (x - xMin) / xRange
        Dim v As Double = (y - yMin) / yRange
        Dim d, l1, l2, l3 As Double
        Const Eps As Double = 0.000000001

        For Each t As cTri In Cells(Cell(u) * G + Cell(v))
            d = (yP(t.B) - yP(t.C)) * (xP(t.A) - xP(t.C)) + (xP(t.C) - xP(t.B)) * (yP(t.A) - yP(t.C))
            l1 = ((yP(t.B) - yP(t.C)) * (u - xP(t.C)) + (xP(t.C) - xP(t.B)) * (v - yP(t.C))) / d
            l2 = ((yP(t.C) - yP(t.A)) * (u - xP(t.C)) + (xP(t.A) - xP(t.C)) * (v - yP(t.C))) / d
            l3 = 1 - l1 - l2
            If l1 >= -Eps And l2 >= -Eps And l3 >= -Eps Then
                Return CSng(l1 * zP(t.A) + l2 * zP(t.B) + l3 * zP(t.C))
            End If
        Next

        Throw New ArgumentOutOfRangeException("x, y", "Point outside the triangulation.")

    End Function
End Class
