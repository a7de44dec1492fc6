''' <summary>
''' The function source shown as " f | Functions" (slot 0). Column i of Source(0) is Arrays(i - 1).
''' </summary>
Public Class cCustomSource
    Public Arrays As New List(Of cCustomArray)

    ''' <summary>
    ''' Highest row index over all arrays; -1 while no array holds values.
    ''' </summary>
    Public ReadOnly Property ArDimMax() As Integer
        Get
            Dim DimMax As Integer = -1
            For Each CA As cCustomArray In Arrays
                DimMax = Math.Max(DimMax, CA.Values.Count - 1)
            Next
            Return DimMax
        End Get
    End Property
End Class
