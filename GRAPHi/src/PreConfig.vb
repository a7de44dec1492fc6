''' <summary>
''' Holds the options used when loading data: header, units, first and last row positions, a column,
''' a separator index and several flags, plus a list of per-channel plot settings. The constructor
''' sets every number to zero and every flag to False, and the channel list starts empty.
''' </summary>
Public Class cPreConfig 'Preconfig options for loading data

    Public AutoConfig, StopAtE, CleanC As Boolean
    Public HeaderRow, UnitsRow, FirstRow As Int16, LastRow As Integer, Col As Int16
    Public SeppID As Int16

    Public ChConfig As New List(Of cChConfig)

    Public Sub New()
        AutoConfig = False
        HeaderRow = 0
        UnitsRow = 0
        FirstRow = 0
        LastRow = 0
        SeppID = 0
        Col = 0
        StopAtE = False
        CleanC = False
    End Sub
End Class

Public Class cChConfig
    Public Xcol, Ycol, XendCol, YendCol As Integer
    Public Lines, Points, Frame, Activate, AxisLeft As Boolean
    Public LineWidth, PointsWidth, WidthByValCol, ColByValCol As Int16

    ''' <summary>
    ''' Column references, including the width-by-value and colour-by-value columns, start at -1,
    ''' while line drawing and the left axis start on and all other flags start off.
    ''' </summary>
    Public Sub New()
        Xcol = -1
        Ycol = -1
        XendCol = -1
        YendCol = -1
        Lines = True
        Points = False
        Frame = False
        LineWidth = 0
        PointsWidth = 0
        WidthByValCol = -1
        ColByValCol = -1
        Activate = False
        AxisLeft = True
    End Sub
End Class
