Imports System.Windows.Forms
Imports Xunit
Imports GRAPHi

Public Class GuideDialogTests

    ' The dialog's controls are Friend, so the tests reach them by name.
    Private Function Ctl(ByVal F As Form, ByVal Name As String) As Control
        ' Find also searches nested containers and the first match is taken; a name that no
        ' control has throws on the index.
        Return F.Controls.Find(Name, True)(0)
    End Function

    Private Function NewGuide() As cGuide
        Dim G As New cGuide(Nothing, Nothing, 0)
        ' The known starting values (x = 5, left y = 7) let the tests see whether OK or Cancel
        ' wrote to the guide.
        G.xSet = True
        G.xVal = 5
        G.ylSet = True
        G.ylVal = 7
        Return G
    End Function

    Private Function OpenDialog(ByVal G As cGuide, ByVal Edit As Boolean) As F_Guide
        Dim F As New F_Guide()
        ' Both properties are set before Show, so the Load that Show runs finds them; EditGuide
        ' decides whether Delete is shown.
        F.EditGuide = Edit
        F.MyGuide = G
        F.Show() 'runs Load, and makes the buttons clickable
        Return F
    End Function

    <Fact>
    Public Sub OkStoresTypedValuesAndRefusesNonNumbers()
        Dim G As cGuide = NewGuide()
        Dim F As F_Guide = OpenDialog(G, False)
        Assert.False(Ctl(F, "Delete_Button").Visible)
        Ctl(F, "TbX").Text = "abc"
        CType(Ctl(F, "OK_Button"), Button).PerformClick()
        ' A value that does not parse keeps the dialog open and leaves xVal at 5.
        Assert.True(F.Visible)
        Assert.Equal(5.0!, G.xVal)

        Ctl(F, "TbX").Text = "12"
        Ctl(F, "TbYL").Text = "-3"
        CType(Ctl(F, "ChShowCoords"), CheckBox).Checked = False
        CType(Ctl(F, "ChMarker"), CheckBox).Checked = True
        ' The CrLf typed here comes back in the guide's Text as a bare Lf.
        Ctl(F, "TbText").Text = "A" & vbCrLf & "B"
        CType(Ctl(F, "OK_Button"), Button).PerformClick()

        Assert.Equal(DialogResult.OK, F.DialogResult)
        Assert.Equal(12.0!, G.xVal)
        Assert.Equal(-3.0!, G.ylVal)
        Assert.False(G.ShowCoords)
        Assert.True(G.MarkerStyle)
        Assert.Equal("A" & vbLf & "B", G.Text)
        ' The coordinate choice is also kept in the shared MAIN.LastGuideShowCoords.
        Assert.False(MAIN.LastGuideShowCoords)
        Assert.False(F.DeleteMe)
    End Sub

    <Fact>
    Public Sub DeleteSetsDeleteMe()
        Dim G As cGuide = NewGuide()
        Dim F As F_Guide = OpenDialog(G, True)
        Assert.True(Ctl(F, "Delete_Button").Visible)
        CType(Ctl(F, "Delete_Button"), Button).PerformClick()
        ' Delete closes with OK, not Cancel, so a caller must read DeleteMe to tell a deletion
        ' from an edit.
        Assert.Equal(DialogResult.OK, F.DialogResult)
        Assert.True(F.DeleteMe)
    End Sub

    <Fact>
    Public Sub CancelLeavesGuideUnchanged()
        Dim G As cGuide = NewGuide()
        G.Text = "T"
        Dim F As F_Guide = OpenDialog(G, True)
        Ctl(F, "TbX").Text = "99"
        CType(Ctl(F, "ChYLset"), CheckBox).Checked = False
        Ctl(F, "TbText").Text = "changed"
        ' Cancel drops the typed X, the cleared checkbox and the new text alike.
        CType(Ctl(F, "Cancel_Button"), Button).PerformClick()
        Assert.Equal(DialogResult.Cancel, F.DialogResult)
        Assert.Equal(5.0!, G.xVal)
        Assert.True(G.ylSet)
        Assert.Equal("T", G.Text)
        Assert.False(F.DeleteMe)
    End Sub
End Class
