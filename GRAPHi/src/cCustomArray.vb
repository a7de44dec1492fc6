Imports System.Text.RegularExpressions
Imports NCalc

''' <summary>
''' One function channel of the custom source. FunctionStr is an NCalc expression in which
''' references [Xnnn+d] (source letter, 3-digit column, row offset) stand for the value of that
''' column at row i + d. LoadVals evaluates it for every row.
''' </summary>
Public Class cCustomArray
    Private MyParent As cCustomSource
    Public Header As String = "New"
    Public Unit As String = "[]"
    Private sFunctionStr As String = ""
    Private bAccumulate As Boolean = False
    Public Changed As Boolean = False
    Private bLoaded As Boolean = False
    Public Values As New List(Of Single?)

    ' [B007+0]: 1 = source letter, 2 = column, 3 = sign ("+", "-" or "+-"), 4 = offset
    Private Shared ReadOnly RefPattern As New Regex("\[([A-Z])(\d{3})(\+-|\+|-)(\d+)\]")

    Public Sub New(ByVal Parent As cCustomSource)
        MyParent = Parent
    End Sub

    ''' <summary>
    ''' A new formula marks the array changed and its values outdated until LoadVals runs.
    ''' </summary>
    Public Property FunctionStr() As String
        Get
            Return sFunctionStr
        End Get
        Set(ByVal value As String)
            sFunctionStr = value
            Changed = True
            bLoaded = False
        End Set
    End Property

    ''' <summary>
    ''' Running sum of the values. A different setting outdates the values like a new formula.
    ''' </summary>
    Public Property Accumulate() As Boolean
        Get
            Return bAccumulate
        End Get
        Set(ByVal value As Boolean)
            If value <> bAccumulate Then Changed = True : bLoaded = False
            bAccumulate = value
        End Set
    End Property

    Public ReadOnly Property Loaded() As Boolean
        Get
            Return bLoaded
        End Get
    End Property

    ''' <summary>
    ''' True if the formula refers to source SID (1 = A ... 26 = Z).
    ''' </summary>
    Default Public ReadOnly Property UsesSource(ByVal SID As Integer) As Boolean
        Get
            For Each M As Match In RefPattern.Matches(sFunctionStr)
                If Asc(M.Groups(1).Value) - 64 = SID Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Evaluates the formula for rows 0 to the longest referenced column. A row gives Nothing
    ''' if a referenced value is empty, outside its column or its source is not loaded, or if
    ''' the formula cannot be evaluated.
    ''' </summary>
    Public Sub LoadVals()
        Dim Cols As New Dictionary(Of String, Single?())   'key = parameter name, e.g. "B007+0"
        Dim Offsets As New Dictionary(Of String, Integer)
        Dim ArDim As Integer = -1
        Dim SID, j As Integer
        Dim Ar() As Single?

        For Each M As Match In RefPattern.Matches(sFunctionStr)
            Dim Name As String = M.Value.Substring(1, M.Length - 2)
            If Cols.ContainsKey(Name) Then Continue For
            SID = Asc(M.Groups(1).Value) - 64
            Ar = Nothing
            If MAIN.Source(SID).Loaded Then
                Ar = MAIN.Source(SID).GetCol(CInt(M.Groups(2).Value))
                ArDim = Math.Max(ArDim, UBound(Ar))
            End If
            Cols.Add(Name, Ar)
            Offsets.Add(Name, CInt(M.Groups(4).Value) * If(M.Groups(3).Value.Contains("-"), -1, 1))
        Next

        ' NCalc reads [B007+0] as the parameter "B007+0"; function names in any case ("If").
        Dim Expr As New Expression(sFunctionStr)
        Expr.Options = ExpressionOptions.IgnoreCaseAtBuiltInFunctions
        Dim FormulaOK As Boolean = Not Expr.HasErrors()

        Dim Sum As Single = 0
        Dim RowOK As Boolean
        Dim v As Single?
        Dim Result As Object
        Values = New List(Of Single?)
        For i As Integer = 0 To ArDim
            v = Nothing
            RowOK = FormulaOK
            If RowOK Then
                For Each Name As String In Cols.Keys
                    Ar = Cols(Name)
                    j = i + Offsets(Name)
                    If Ar Is Nothing OrElse j < 0 OrElse j > UBound(Ar) OrElse Not Ar(j).HasValue Then RowOK = False : Exit For
                    Expr.Parameters(Name) = CDbl(Ar(j).Value)
                Next
            End If
            If RowOK Then
                Try
                    Result = Expr.Evaluate()
                    If Result IsNot Nothing Then v = CSng(Result)
                Catch ex As Exception
                    v = Nothing
                End Try
            End If
            If Accumulate And v.HasValue Then
                Sum += v.Value
                v = Sum
            End If
            Values.Add(v)
        Next

        bLoaded = True
        Changed = False
    End Sub
End Class
