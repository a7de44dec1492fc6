''' <summary>
''' Dialog for a new guide (cGraph.SetGuide) or an existing one (cGraph.EditGuide). MyGuide is
''' changed in place, and only on OK; Cancel leaves it as it was.
''' </summary>
Public Class F_Guide

    Public EditGuide As Boolean
    Public MyGuide As cGuide
    Public DeleteMe As Boolean

    Private Sub F_Guide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DeleteMe = False
        If EditGuide Then
            Me.Text = "Edit Guide"
        Else
            Me.Text = "Add Guide"
        End If
        ' Deleting only makes sense for a guide that is already in the list.
        Delete_Button.Visible = EditGuide

        ChXset.Checked = MyGuide.xSet
        ChYLset.Checked = MyGuide.ylSet
        ChYRset.Checked = MyGuide.yrSet
        ' Enabled is also set directly, because setting Checked to its current value raises no
        ' CheckedChanged event.
        TbX.Enabled = MyGuide.xSet
        TbYL.Enabled = MyGuide.ylSet
        TbYR.Enabled = MyGuide.yrSet
        TbX.Text = CStr(MyGuide.xVal)
        TbYL.Text = CStr(MyGuide.ylVal)
        TbYR.Text = CStr(MyGuide.yrVal)

        ChShowValues.Checked = MyGuide.ShowValues
        ChShowCoords.Checked = MyGuide.ShowCoords
        ChMarker.Checked = MyGuide.MarkerStyle
        CbMarkerAxis.Enabled = MyGuide.MarkerStyle
        If MyGuide.MarkerLeftAxis Then
            CbMarkerAxis.SelectedIndex = 0
        Else
            CbMarkerAxis.SelectedIndex = 1
        End If
        ' The guide keeps line breaks as vbLf (as sessions store them), the text box needs vbCrLf.
        TbText.Text = MyGuide.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A value that is not a number keeps the dialog open and the guide unchanged.
        If ChXset.Checked And Not IsNumeric(TbX.Text) Then Exit Sub
        If ChYLset.Checked And Not IsNumeric(TbYL.Text) Then Exit Sub
        If ChYRset.Checked And Not IsNumeric(TbYR.Text) Then Exit Sub

        ' Values of an unticked axis are not read, so they stay as they were.
        MyGuide.xSet = ChXset.Checked
        If ChXset.Checked Then MyGuide.xVal = CSng(TbX.Text)
        MyGuide.ylSet = ChYLset.Checked
        If ChYLset.Checked Then MyGuide.ylVal = CSng(TbYL.Text)
        MyGuide.yrSet = ChYRset.Checked
        If ChYRset.Checked Then MyGuide.yrVal = CSng(TbYR.Text)
        MyGuide.ShowValues = ChShowValues.Checked
        MyGuide.ShowCoords = ChShowCoords.Checked
        MyGuide.MarkerStyle = ChMarker.Checked
        MyGuide.MarkerLeftAxis = (CbMarkerAxis.SelectedIndex = 0)
        MyGuide.Text = TbText.Text.Replace(vbCrLf, vbLf)

        ' The next new guide starts with these choices (cGraph.SetGuide).
        MAIN.LastGuideShowValues = ChShowValues.Checked
        MAIN.LastGuideShowCoords = ChShowCoords.Checked

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns OK with DeleteMe set; the caller removes the guide. Edits in the boxes are not
    ''' applied.
    ''' </summary>
    Private Sub Delete_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delete_Button.Click
        DeleteMe = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ChXset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChXset.CheckedChanged
        TbX.Enabled = ChXset.Checked
    End Sub

    Private Sub ChYLset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChYLset.CheckedChanged
        TbYL.Enabled = ChYLset.Checked
    End Sub

    Private Sub ChYRset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChYRset.CheckedChanged
        TbYR.Enabled = ChYRset.Checked
    End Sub

    Private Sub ChMarker_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChMarker.CheckedChanged
        CbMarkerAxis.Enabled = ChMarker.Checked
    End Sub
End Class
