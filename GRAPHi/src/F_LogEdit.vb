''' <summary>
''' Dialog whose OK and Cancel buttons set DialogResult before closing, so a ShowDialog caller sees
''' which was pressed; each of two check boxes enables its text box only while checked.
''' </summary>
Public Class F_LogEdit

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ChYLset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChYLset.CheckedChanged
        ' Runs on every toggle, so TbYL follows ChYLset both ways.
        TbYL.Enabled = ChYLset.Checked
    End Sub

    Private Sub ChYRset_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChYRset.CheckedChanged
        TbYR.Enabled = ChYRset.Checked
    End Sub
End Class
