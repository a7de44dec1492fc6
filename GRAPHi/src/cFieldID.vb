''' <summary>
''' Points at one column of a source by index pair: SID picks the entry in MAIN.Source and ColNr the
''' column, where -1 means unset. The properties ask that source for the column's name, header and
''' unit, and return an empty string while unset or not loaded.
''' </summary>
Public Class cFieldID

    Public SID As Integer = -1
    Public ColNr As Integer = -1

#Region "Properties"
    Public ReadOnly Property Name
        Get
            ' OrElse stops before MAIN.Source(SID) is indexed with a negative SID.
            If SID < 0 OrElse Not MAIN.Source(SID).Loaded OrElse ColNr < 0 Then
                Return ""
            Else
                ' The prefix is "f" for SID 0 and "A" for SID 1, so SID 2 with header "Temp" gives
                ' "[B]Temp".
                Return "[" & "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(SID, 1) & "]" & Header
            End If
        End Get
    End Property

    Public ReadOnly Property Header
        Get
            If SID >= 0 AndAlso ColNr >= 0 AndAlso MAIN.Source(SID).Loaded AndAlso ColNr <= MAIN.Source(SID).Col Then
                Return MAIN.Source(SID).GetHeader(ColNr)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Unit
        Get
            If SID < 0 OrElse Not MAIN.Source(SID).Loaded OrElse ColNr < 0 Then
                Return ""
            Else
                Return MAIN.Source(SID).GetUnit(ColNr)
            End If
        End Get
    End Property
#End Region

    Public Sub New()
    End Sub

    Public Sub SetBySrc(ByVal SrcID As Integer, ByVal ColID As Integer)
        SID = SrcID
        ColNr = ColID
    End Sub

End Class
