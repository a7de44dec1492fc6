''' <summary>
''' A dialog that edits one part of a cGraph: the x axis, the left or right y axis, or the colour
''' scale of the z legend, chosen by AreaID. AreaID has to be set before the form loads, because the
''' Load handler reads it to fill the fields from the graph and to enable only the controls that
''' apply. OK parses the fields back into the same graph object, and for the three axes it ends with
''' the matching Sync...send call. Cancel closes without writing anything. X-axis labels can come
''' from a data column picked through MAIN.Fieldpicker, which goes into the XlbField copy and
''' reaches the graph only on OK.
''' </summary>
Public Class F_AxisOpt

    ''' <summary>
    ''' The graph passed to the constructor, which OK writes into directly, so accepted changes are
    ''' already in the caller's graph when the dialog closes.
    ''' </summary>
    Private MyGraph As cGraph
    ''' <summary>
    ''' Set through AreaID; Load and OK both branch on it, so it must not change between showing and
    ''' confirming.
    ''' </summary>
    Private MyAreaID As tArea
    ''' <summary>
    ''' Working copy of the x-label column; a ColNr below zero means no column is chosen, as set by
    ''' RbLbNum_CheckedChanged and tested in RbLbByCol_Click.
    ''' </summary>
    Private XlbField As New cFieldID

    Public Sub New(ByRef Graph As cGraph)
        
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyGraph = Graph
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A value that is not a number keeps the dialog open and the graph unchanged; the colour
        ' scale has no interval to read.
        If Not IsNumeric(TBmin.Text) Or Not IsNumeric(TBmax.Text) Then Exit Sub
        ' For the colour scale Load leaves TBint blank, so the interval check must be skipped
        ' there or OK could never succeed.
        If MyAreaID <> tArea.zLeg And Not IsNumeric(TBint.Text) Then Exit Sub

        ' From here on no check can stop the dialog; every branch writes its values and the form
        ' closes.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Select Case MyAreaID
            Case tArea.xAxis
                MyGraph.xScaleMIN(True) = CSng(TBmin.Text)
                MyGraph.xScaleMAX(True) = CSng(TBmax.Text)
                MyGraph.xInterval = CSng(TBint.Text)
                MyGraph.xAutoInt = CBautoInt.Checked
                MyGraph.xGrid = CBlines.Checked
                MyGraph.xAutoUnit = CbAutoUnit.Checked
                ' XlabelField is overwritten only when column labels are chosen; with numeric
                ' labels the graph keeps its old field and just turns XlabelByCol off.
                If RbLbByCol.Checked Then
                    MyGraph.XlabelField.SetBySrc(XlbField.SID, XlbField.ColNr)
                    MyGraph.XlabelByCol = True
                Else
                    MyGraph.XlabelByCol = False
                End If
                ' With auto unit on, whatever is typed in TbUnit is ignored and SetUnits is called
                ' instead.
                If CbAutoUnit.Checked Then
                    MyGraph.SetUnits()
                Else
                    MyGraph.xUnit = TbUnit.Text
                End If
                MyGraph.xLocked = CbLocked.Checked
                ' The sync call comes after every x setting, including the lock flag, has been
                ' written.
                MyGraph.SyncXsend()
            Case tArea.ylAxis
                MyGraph.yLeft.yScaleMIN(True) = CSng(TBmin.Text)
                MyGraph.yLeft.yScaleMAX(True) = CSng(TBmax.Text)
                MyGraph.yLeft.Interval = CSng(TBint.Text)
                MyGraph.yLeft.AutoInt = CBautoInt.Checked
                MyGraph.yLeft.Grid = CBlines.Checked
                MyGraph.yLeft.AutoUnit = CbAutoUnit.Checked
                If CbAutoUnit.Checked Then
                    MyGraph.SetUnits()
                Else
                    MyGraph.yLeft.Unit = TbUnit.Text
                End If
                MyGraph.yLeft.Locked = CbLocked.Checked
                MyGraph.SyncYLsend()
            Case tArea.yrAxis
                MyGraph.yRight.yScaleMIN(True) = CSng(TBmin.Text)
                MyGraph.yRight.yScaleMAX(True) = CSng(TBmax.Text)
                MyGraph.yRight.Interval = CSng(TBint.Text)
                MyGraph.yRight.AutoInt = CBautoInt.Checked
                MyGraph.yRight.Grid = CBlines.Checked
                MyGraph.yRight.AutoUnit = CbAutoUnit.Checked
                If CbAutoUnit.Checked Then
                    MyGraph.SetUnits()
                Else
                    MyGraph.yRight.Unit = TbUnit.Text
                End If
                MyGraph.yRight.Locked = CbLocked.Checked
                MyGraph.SyncYRsend()
            ' The colour scale has no interval, grid or lock, and this branch ends without
            ' SetUnits or a sync call.
            Case tArea.zLeg
                MyGraph.zScaleMIN = CSng(TBmin.Text)
                MyGraph.zScaleMAX = CSng(TBmax.Text)
                If Not CbAutoUnit.Checked Then
                    MyGraph.zUnit = TbUnit.Text
                End If
                MyGraph.zAutoUnit = CbAutoUnit.Checked
        End Select
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub F_AxisOpt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim AutoInt As Boolean
        Dim AutoUnit As Boolean

        Select Case MyAreaID
            Case tArea.xAxis
                Me.Text = "X Axis"
                TBmin.Text = CStr(MyGraph.xScaleMIN)
                TBmax.Text = CStr(MyGraph.xScaleMAX)
                TBint.Text = CStr(MyGraph.xInterval)
                AutoInt = MyGraph.xAutoInt
                AutoUnit = MyGraph.xAutoUnit
                CBlines.Checked = MyGraph.xGrid
                CBlines.Enabled = True
                CBautoInt.Enabled = True
                TbUnit.Text = MyGraph.xUnit
                CbLocked.Enabled = True
                CbLocked.Checked = MyGraph.xLocked
                GrLabel.Enabled = True
                ' Copies the graph's label field, so picking a column here leaves the graph
                ' untouched until OK.
                XlbField.SetBySrc(MyGraph.XlabelField.SID, MyGraph.XlabelField.ColNr)
                If MyGraph.XlabelByCol Then
                    RbLbByCol.Checked = True
                    LbLbByCol.Text = XlbField.Name
                Else
                    ' Checking this fires RbLbNum_CheckedChanged, which resets XlbField to ColNr
                    ' -1 even if the graph still holds a column.
                    RbLbNum.Checked = True
                End If
            Case tArea.ylAxis
                Me.Text = "Left Y Axis"
                TBmin.Text = CStr(MyGraph.yLeft.yScaleMIN)
                TBmax.Text = CStr(MyGraph.yLeft.yScaleMAX)
                TBint.Text = CStr(MyGraph.yLeft.Interval)
                AutoInt = MyGraph.yLeft.AutoInt
                AutoUnit = MyGraph.yLeft.AutoUnit
                CBlines.Checked = MyGraph.yLeft.Grid
                CBlines.Enabled = True
                CBautoInt.Enabled = True
                TbUnit.Text = MyGraph.yLeft.Unit
                CbLocked.Enabled = True
                CbLocked.Checked = MyGraph.yLeft.Locked
                GrLabel.Enabled = False
            Case tArea.yrAxis
                Me.Text = "Right Y Axis"
                TBmin.Text = CStr(MyGraph.yRight.yScaleMIN)
                TBmax.Text = CStr(MyGraph.yRight.yScaleMAX)
                TBint.Text = CStr(MyGraph.yRight.Interval)
                AutoInt = MyGraph.yRight.AutoInt
                AutoUnit = MyGraph.yRight.AutoUnit
                CBlines.Checked = MyGraph.yRight.Grid
                CBlines.Enabled = True
                CBautoInt.Enabled = True
                TbUnit.Text = MyGraph.yRight.Unit
                CbLocked.Enabled = True
                CbLocked.Checked = MyGraph.yRight.Locked
                GrLabel.Enabled = False
            Case tArea.zLeg
                Me.Text = "Z Axis - Color Scale"
                TBmin.Text = CStr(MyGraph.zScaleMIN)
                TBmax.Text = CStr(MyGraph.zScaleMAX)
                ' The interval is cleared and AutoInt forced on, so the shared tail below disables
                ' TBint for the colour scale.
                TBint.Text = ""
                AutoInt = True
                AutoUnit = MyGraph.zAutoUnit
                CBlines.Checked = False
                CBlines.Enabled = False
                CBautoInt.Enabled = False
                TbUnit.Text = MyGraph.zUnit
                CbLocked.Enabled = False
                CbLocked.Checked = False
                GrLabel.Enabled = False
        End Select

        ' Enabled is set here as well as in the CheckedChanged handlers, because assigning an
        ' unchanged Checked value raises no event.
        CBautoInt.Checked = AutoInt
        TBint.Enabled = Not AutoInt
        CbAutoUnit.Checked = AutoUnit
        TbUnit.Enabled = Not AutoUnit

    End Sub

    Private Sub CBautoInt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBautoInt.CheckedChanged
        TBint.Enabled = Not CBautoInt.Checked
    End Sub

    Private Sub CbAutoUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbAutoUnit.CheckedChanged
        TbUnit.Enabled = Not CbAutoUnit.Checked
    End Sub

    Public Property AreaID() As tArea
        Get
            Return MyAreaID
        End Get
        Set(ByVal value As tArea)
            MyAreaID = value
        End Set
    End Property

    Private Sub RbLbNum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbLbNum.CheckedChanged
        If RbLbNum.Checked Then
            LbLbByCol.Text = "-"
            XlbField.SetBySrc(0, -1)
        End If
    End Sub

    ''' <summary>
    ''' Handled on Click rather than CheckedChanged, so the picker opens on every click, even when
    ''' the button is already checked, and not when Load checks it. The picker starts at the current
    ''' column, or at source 1, column 1 when none is set. If it is cancelled with ColNr -1, the
    ''' dialog falls back to numeric labels; if it is cancelled with an existing column, that column
    ''' is kept.
    ''' </summary>
    Private Sub RbLbByCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbLbByCol.Click
        If XlbField.ColNr < 0 Then
            MAIN.Fieldpicker.PickedField.SID = 1
            MAIN.Fieldpicker.PickedField.ColNr = 1
        Else
            MAIN.Fieldpicker.PickedField.SID = XlbField.SID
            MAIN.Fieldpicker.PickedField.ColNr = XlbField.ColNr
        End If

        If MAIN.Fieldpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            LbLbByCol.Text = MAIN.Fieldpicker.PickedField.Name
            XlbField.SetBySrc(MAIN.Fieldpicker.PickedField.SID, MAIN.Fieldpicker.PickedField.ColNr)
        ElseIf XlbField.ColNr < 0 Then
            RbLbNum.Checked = True
        End If
    End Sub
End Class
