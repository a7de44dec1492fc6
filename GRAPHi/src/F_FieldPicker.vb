''' <summary>
''' A dialog for choosing one column from a source: the left list holds a functions entry at index 0
''' and the lettered sources at 1 to 26, choosing one fills the right list with that source's
''' headers and units, and confirming stores the two indices in PickedField. A caller can set
''' PickedField before showing the form to preselect a field, then read it after an OK result.
''' </summary>
Public Class F_FieldPicker
    Public PickedField As New cFieldID

    Private Sub F_FieldPicker_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Source
        lbSrc.Items.Clear()

        'Field
        lvField.Items.Clear()

        lbSrc.Items.Add(" f | Functions")
        For j = 1 To 26
            ' Substring starts at j, so the leading "f" is skipped and j = 1 gives "A", keeping
            ' list index j in step with Source(j).
            lbSrc.Items.Add(" " & "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(j, 1) & " | " & Source(j).ShortName)
        Next

        If PickedField.SID > -1 And PickedField.SID < lbSrc.Items.Count Then
            ' Changing SelectedIndex raises lbSrc_SelectedIndexChanged, which fills lvField, so
            ' the column check below sees the new items.
            lbSrc.SelectedIndex = PickedField.SID
            If PickedField.ColNr > -1 And PickedField.ColNr < lvField.Items.Count Then lvField.Items(PickedField.ColNr).Selected = True
        Else
            lbSrc.SelectedIndex = 1
        End If
    End Sub

    Private Sub F_FieldPicker_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        lvField.Focus()
        If lvField.SelectedItems.Count > 0 Then lvField.SelectedItems(0).EnsureVisible()
    End Sub

    Private Sub lbSrc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbSrc.SelectedIndexChanged
        Dim lvi As ListViewItem, s As cSourceFile, j As Integer, ci As Integer
        ' The old column position is kept across a source change; for example, column 5 on a
        ' source whose last column is 2 falls to Case Else and selects index 2.
        If lvField.SelectedIndices.Count > 0 Then ci = lvField.SelectedIndices(0) Else ci = -1
        lvField.Items.Clear()

        j = lbSrc.SelectedIndex
        If j < 0 Then Exit Sub
        s = Source(j)
        If s.Loaded Then
            ' Col is treated as the last column index, so Col + 1 rows are added; a source that is
            ' not loaded leaves the list empty.
            For i = 0 To s.Col
                lvi = New ListViewItem
                lvi.Text = s.GetHeader(i)
                lvi.SubItems.Add(s.GetUnit(i))
                lvField.Items.Add(lvi)
            Next
        End If

        If lvField.Items.Count > 0 Then
            Select Case ci
                Case -1
                    lvField.Items(0).Selected = True
                Case Is < lvField.Items.Count
                    lvField.Items(ci).Selected = True
                Case Else
                    lvField.Items(lvField.Items.Count - 1).Selected = True
            End Select
        End If
        If lvField.SelectedItems.Count > 0 Then lvField.SelectedItems(0).EnsureVisible()
        lvField.Focus()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        IsOK()
    End Sub

    Private Sub lvField_DoubleClick(sender As Object, e As EventArgs) Handles lvField.DoubleClick
        IsOK()
    End Sub

    Private Sub IsOK()
        ' This guard keeps SelectedIndices(0) below from failing, for example on a double-click
        ' with no row selected.
        If lvField.SelectedIndices.Count = 0 Then
            MsgBox("No field selected!")
            Exit Sub
        End If

        PickedField.SetBySrc(lbSrc.SelectedIndex, lvField.SelectedIndices(0))
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
