''' <summary>
''' Lets the user choose one field for the X axis and one for the Y axis, each as a source (entry 0
''' for functions, 1 to 26 for sources A to Z) plus a column of that source. The caller sets
''' PickedFieldX and PickedFieldY before showing the form. Load uses them to preselect, and IsOK
''' writes the chosen source and column indices back into them before closing with OK. Changing a
''' source refills that axis' column list and keeps the old column position where it fits. While the
''' other axis has nothing or its first column selected, that axis follows the new source too,
''' except during Load, when EventLock blocks this.
''' </summary>
Public Class F_FieldPickerDual

    ''' <summary>
    ''' Read at Load to preselect, and overwritten by IsOK only when both axes have a selection.
    ''' </summary>
    Public PickedFieldX As cFieldID = New cFieldID
    Public PickedFieldY As cFieldID = New cFieldID
    ''' <summary>
    ''' True while Load fills both lists, so the source handlers don't copy one axis' source into
    ''' the other.
    ''' </summary>
    Public EventLock As Boolean


    Private Sub F_FieldPickerDual_Load(sender As Object, e As EventArgs) Handles Me.Load
        EventLock = True

        ' An axis at column 0 takes the other axis' source; if both are at 0, only X changes, to
        ' Y's source.
        If PickedFieldX.ColNr = 0 Then
            PickedFieldX.SID = PickedFieldY.SID
        ElseIf PickedFieldY.ColNr = 0 Then
            PickedFieldY.SID = PickedFieldX.SID
        End If

        lbSrcX.Items.Clear()
        lvFieldX.Items.Clear()
        lbSrcX.Items.Add(" f | Functions")
        For i = 1 To 26
            ' Substring(i, 1) skips the leading "f", so i = 1 gives "A" and i = 26 gives "Z", and
            ' list index i matches Source(i).
            lbSrcX.Items.Add(" " & "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(i, 1) & " | " & Source(i).ShortName)
        Next i
        If PickedFieldX.SID > -1 And PickedFieldX.SID < lbSrcX.Items.Count Then
            ' Setting the index raises lbSrcX_SelectedIndexChanged, which fills lvFieldX, so the
            ' column count checked next is that of the chosen source.
            lbSrcX.SelectedIndex = PickedFieldX.SID
            If PickedFieldX.ColNr > -1 And PickedFieldX.ColNr < lvFieldX.Items.Count Then
                lvFieldX.Items(PickedFieldX.ColNr).Selected = True
            End If
        Else
            ' An out-of-range source falls back to source A, not to Functions.
            lbSrcX.SelectedIndex = 1
        End If

        lbSrcY.Items.Clear()
        lvFieldY.Items.Clear()
        lbSrcY.Items.Add(" f | Functions")
        For i = 1 To 26
            lbSrcY.Items.Add(" " & "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(i, 1) & " | " & Source(i).ShortName)
        Next i
        If PickedFieldY.SID > -1 And PickedFieldY.SID < lbSrcY.Items.Count Then
            lbSrcY.SelectedIndex = PickedFieldY.SID
            If PickedFieldY.ColNr > -1 And PickedFieldY.ColNr < lvFieldY.Items.Count Then
                lvFieldY.Items(PickedFieldY.ColNr).Selected = True
            End If
        Else
            lbSrcY.SelectedIndex = 1
        End If

        EventLock = False
    End Sub

    Private Sub F_FieldPickerDual_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Both group boxes share the height left after 102 pixels; with Height 502 each gets 200,
        ' and GroupBoxY starts at 12 + 200 + 5 = 217, leaving a 5 pixel gap.
        GroupBoxX.Height = (Me.Height - 102) / 2

        GroupBoxY.Location = New System.Drawing.Point(12, 12 + (Me.Height - 102) / 2 + 5)
        GroupBoxY.Height = (Me.Height - 102) / 2
    End Sub

    Private Sub F_FieldPickerDual_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If lvFieldX.SelectedItems.Count > 0 Then
            lvFieldX.SelectedItems(0).EnsureVisible()
        End If
        If lvFieldY.SelectedItems.Count > 0 Then
            lvFieldY.SelectedItems(0).EnsureVisible()
        End If


        ' Y gets focus last, after both selections have been scrolled into view.
        lvFieldY.Focus()
    End Sub

    Private Sub lbSrcX_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbSrcX.SelectedIndexChanged
        Dim oItem As ListViewItem
        Dim oOldIndexX As Integer
        Dim oOldIndexY As Integer

        ' The selected positions are taken before the list is cleared; -1 means nothing was
        ' selected.
        If lvFieldX.SelectedIndices.Count > 0 Then
            oOldIndexX = lvFieldX.SelectedIndices.Item(0)
        Else
            oOldIndexX = -1
        End If
        If lvFieldY.SelectedIndices.Count > 0 Then
            oOldIndexY = lvFieldY.SelectedIndices.Item(0)
        Else
            oOldIndexY = -1
        End If

        lvFieldX.Items.Clear()
        Dim iSrc As Integer = lbSrcX.SelectedIndex
        ' With no source selected, the column list stays empty.
        If iSrc < 0 Then
            Exit Sub
        End If
        Dim SrcX As cSourceFile = Source(iSrc)

        'FILL COL SPEC TABLE
        Dim i As Integer 'COUNTER
        If SrcX.Loaded = True Then
            ' Col is the last column index, so Col + 1 rows are added; an unloaded source leaves
            ' the list empty.
            For i = 0 To SrcX.Col
                oItem = New System.Windows.Forms.ListViewItem
                oItem.Text = SrcX.GetHeader(i)
                oItem.SubItems.Add(SrcX.GetUnit(i))
                lvFieldX.Items.Add(oItem)
            Next i
        End If

        If lvFieldX.Items.Count > 0 Then
            ' Keeps the old row when the new source has it, else picks the last row; old row 5
            ' with three columns selects row 2, and no old selection selects row 0.
            Select Case oOldIndexX
                Case -1
                    lvFieldX.Items(0).Selected = True
                Case Is < lvFieldX.Items.Count
                    lvFieldX.Items(oOldIndexX).Selected = True
                Case Else
                    lvFieldX.Items(lvFieldX.Items.Count - 1).Selected = True
            End Select
        End If
        ' Y follows X's source only when Y had no selection or its first column, and never during
        ' Load.
        If oOldIndexY < 1 And lbSrcY.Items.Count > 0 And EventLock = False Then 'CHECK Y ALSO
            lbSrcY.SelectedIndex = lbSrcX.SelectedIndex
        End If

        If lvFieldX.SelectedItems.Count > 0 Then
            lvFieldX.SelectedItems(0).EnsureVisible()
        End If
        lvFieldX.Focus()
    End Sub

    ''' <summary>
    ''' Mirrors lbSrcX_SelectedIndexChanged with the axes swapped, so X follows Y under the same
    ''' rule.
    ''' </summary>
    Private Sub lbSrcY_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbSrcY.SelectedIndexChanged
        Dim oItem As ListViewItem
        Dim oOldIndexX As Integer
        Dim oOldIndexY As Integer

        If lvFieldX.SelectedIndices.Count > 0 Then
            oOldIndexX = lvFieldX.SelectedIndices.Item(0)
        Else
            oOldIndexX = -1
        End If
        If lvFieldY.SelectedIndices.Count > 0 Then
            oOldIndexY = lvFieldY.SelectedIndices.Item(0)
        Else
            oOldIndexY = -1
        End If

        lvFieldY.Items.Clear()
        Dim iSrc As Integer = lbSrcY.SelectedIndex
        If iSrc < 0 Then
            Exit Sub
        End If

        Dim SrcY As cSourceFile = Source(iSrc)

        'FILL COL SPEC TABLE
        Dim i As Integer 'COUNTER
        If SrcY.Loaded = True Then
            For i = 0 To SrcY.Col
                oItem = New System.Windows.Forms.ListViewItem
                oItem.Text = SrcY.GetHeader(i)
                oItem.SubItems.Add(SrcY.GetUnit(i))
                lvFieldY.Items.Add(oItem)
            Next i
        End If

        If lvFieldY.Items.Count > 0 Then
            Select Case oOldIndexY
                Case -1
                    lvFieldY.Items(0).Selected = True
                Case Is < lvFieldY.Items.Count
                    lvFieldY.Items(oOldIndexY).Selected = True
                Case Else
                    lvFieldY.Items(lvFieldY.Items.Count - 1).Selected = True
            End Select
        End If
        If oOldIndexX < 1 And lbSrcX.Items.Count > 0 And EventLock = False Then 'CHECK X ALSO
            lbSrcX.SelectedIndex = lbSrcY.SelectedIndex
        End If

        If lvFieldY.SelectedItems.Count > 0 Then
            lvFieldY.SelectedItems(0).EnsureVisible()
        End If
        lvFieldY.Focus()
    End Sub


    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        IsOK()
    End Sub

    Private Sub lvFieldX_DoubleClick(sender As Object, e As EventArgs) Handles lvFieldX.DoubleClick
        IsOK()
    End Sub
    Private Sub lvFieldY_DoubleClick(sender As Object, e As EventArgs) Handles lvFieldY.DoubleClick
        IsOK()
    End Sub

    Private Sub IsOK()
        ' Both axes need a selection; otherwise a message is shown and the picked fields keep
        ' their values.
        If lvFieldX.SelectedIndices.Count = 0 Or lvFieldY.SelectedIndices.Count = 0 Then
            MsgBox("Select fields for both axes!")
            Exit Sub
        End If

        ' The list box index is the source index and the list view index is the column index,
        ' matching the order the items were added in.
        PickedFieldX.SetBySrc(lbSrcX.SelectedIndex, lvFieldX.SelectedIndices.Item(0))
        PickedFieldY.SetBySrc(lbSrcY.SelectedIndex, lvFieldY.SelectedIndices.Item(0))

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hovering over a column list gives it focus without a click.
    ''' </summary>
    Private Sub lvFieldX_MouseEnter(sender As Object, e As EventArgs) Handles lvFieldX.MouseEnter
        lvFieldX.Focus()
    End Sub

    Private Sub lvFieldY_MouseEnter(sender As Object, e As EventArgs) Handles lvFieldY.MouseEnter
        lvFieldY.Focus()
    End Sub
End Class
