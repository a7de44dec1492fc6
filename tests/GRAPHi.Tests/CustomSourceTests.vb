Imports System.IO
Imports Xunit
Imports GRAPHi

''' <summary>
''' Tests cCustomArray formulas over columns of source A, which LoadSourceA reads from a small CSV
''' into MAIN.Source(1). Calc reloads A before each evaluation. [A00n±k] is read by the tests as
''' column n of A, k rows down or up. The dialog test reaches the same formulas through the main
''' window and then removes its array so source 0 is left as before.
''' </summary>
Public Class CustomSourceTests

    ' Source A from a small CSV: column 1 = 1, 2, 3, 4; column 2 = 10, 20, (empty), 40.
    Private Sub LoadSourceA()
        Dim Path As String = IO.Path.GetTempFileName()
        File.WriteAllLines(Path, {"x,y", "1,10", "2,20", "3,", "4,40"})
        ' S.Sepp = 0 selects this entry of MAIN.Sepps, so the separator must be set first.
        MAIN.Sepps(0) = ","
        Dim S As New cSourceFile(1, False)
        S.Path = Path
        S.Sepp = 0
        S.HasHeader = True
        S.HeaderRow = 1
        S.FirstRow = 2
        S.ReadToEnd = True
        S.Col = 2
        Assert.True(S.Load(False))
        File.Delete(Path)
        S.Init = True
        MAIN.Source(1) = S
    End Sub

    Private Function Calc(ByVal Formula As String, Optional ByVal Acc As Boolean = False) As cCustomArray
        LoadSourceA()
        Dim CA As New cCustomArray(New cCustomSource)
        CA.FunctionStr = Formula
        CA.Accumulate = Acc
        CA.LoadVals()
        Return CA
    End Function

    <Fact>
    Public Sub FormulaIsEvaluatedPerRow()
        ' Row 1: 1 is not > 1, so 1; row 2: 20·2 = 40; row 3: y is empty, so Nothing; row 4: 40·2
        ' = 80.
        Dim CA As cCustomArray = Calc("If([A001+0] > 1, [A002+0] * 2, [A001+0])")
        Assert.Equal(New Single?() {1, 40, Nothing, 80}, CA.Values.ToArray())
        Assert.True(CA.Loaded)
        Assert.False(CA.Changed)
        Assert.True(CA(1))
        Assert.False(CA(2))
        CA.FunctionStr = "[A001+0]"
        ' Setting FunctionStr marks the array changed and not loaded, so LoadVals must run again.
        Assert.True(CA.Changed)
        Assert.False(CA.Loaded)
    End Sub

    <Fact>
    Public Sub FunctionAddedInTheDialogBecomesAFieldOfSourceF()
        Dim F As F_Graph = GRAPHiApp.Start()
        LoadSourceA()
        MAIN.SrcUpdateAll(1, tSrcLoad.Loaded)
        ' The handler is set up first because the click below opens F_CustomSrc modally and does
        ' not return until it closes.
        GRAPHiApp.OnDialog(Of F_CustomSrc)(Sub(D)
                                                D.BtChAdd.PerformClick()
                                                D.TbHead.Text = "Double"
                                                D.TbFunctString.Text = "[A002+0]*2"
                                                D.OK_Button.PerformClick()
                                            End Sub)
        F.SourceBox.SelectedIndex = 0
        F.CMsrcEdit.PerformClick()
        ' The new array is the last one, and its field number in source 0 equals the array count.
        Dim Col As Integer = MAIN.CustomSrc.Arrays.Count
        Assert.Equal("Double", MAIN.Source(0).GetHeader(Col))
        Assert.Equal(New Single?() {20, 40, Nothing, 80}, MAIN.Source(0).GetCol(Col))
        ' Reloading A recomputes the function.
        File.WriteAllLines(MAIN.Source(1).Path, {"x,y", "1,1", "2,2", "3,3", "4,4"})
        F.TsBtReload.PerformClick()
        Assert.Equal(New Single?() {2, 4, 6, 8}, MAIN.Source(0).GetCol(Col))
        ' Removes the added array and rebuilds source 0 so later tests see the usual fields.
        MAIN.CustomSrc.Arrays.RemoveAt(Col - 1)
        MAIN.Source(0).SetCustom()
    End Sub

    <Fact>
    Public Sub AccumulateGivesRunningSum()
        ' The sum runs 10, 10+20 = 30, then Nothing for the empty row, then 30+40 = 70, so the
        ' empty row adds nothing but does not reset the sum.
        Assert.Equal(New Single?() {10, 30, Nothing, 70}, Calc("[A002+0]", True).Values.ToArray())
    End Sub

    <Fact>
    Public Sub RowOffsetsReadNeighbourRows()
        ' Rows whose neighbour lies outside the column give Nothing.
        Assert.Equal(New Single?() {Nothing, 31, 42, Nothing}, Calc("[A001+1] * 10 + [A001-1]").Values.ToArray())
    End Sub

    <Fact>
    Public Sub MissingColumnOrBadFormulaGiveNothing()
        ' Column 5 does not exist and the second formula has an unclosed bracket; both still give
        ' one empty value per source row.
        For Each Formula As String In {"[A005+0] * 2", "[A001+0] * (2"}
            Dim CA As cCustomArray = Calc(Formula)
            Assert.Equal(4, CA.Values.Count)
            Assert.All(CA.Values, Sub(v) Assert.False(v.HasValue))
        Next
    End Sub
End Class
