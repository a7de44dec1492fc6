''' <summary>
''' One log point: an X value with left and right Y values that start empty.
''' </summary>
Public Class cLogEntry
    Public Xval As Single = 0
    Public YLval As System.Nullable(Of Single) = New System.Nullable(Of Single)
    Public YRval As System.Nullable(Of Single) = New System.Nullable(Of Single)

    Public MyID As Integer
    Public PathID As Integer

    Public Sub New()

    End Sub
End Class
