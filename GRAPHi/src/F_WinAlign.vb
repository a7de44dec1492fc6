''' <summary>
''' Radit okna
''' </summary>
Public Class F_WinAlign

    ''' <summary>
    ''' Loads the saved scale factors into the two spinners. Setting NumericUpDown.Value throws if
    ''' the stored number falls outside the control's Minimum and Maximum.
    ''' </summary>
    Private Sub F_WinAlign_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        NumHscale.Value = MAIN.Config.HeightScale
        NumWscale.Value = MAIN.Config.WidthScale
    End Sub
    ''' <summary>
    ''' FormClosing runs on every way out (each button, Escape, the title-bar close), so edited
    ''' scale values are saved even when the dialog is cancelled. CInt rounds half to even, so 2.5
    ''' becomes 2.
    ''' </summary>
    Private Sub F_WinAlign_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        MAIN.Config.HeightScale = CInt(NumHscale.Value)
        MAIN.Config.WidthScale = CInt(NumWscale.Value)
    End Sub

    ''' <summary>
    ''' Style and Pos are set only by the layout buttons. After a Cancel close they keep whatever
    ''' values they held before.
    ''' </summary>
    Public Style As tAlignStyle
    Public Pos As tAlignPos

    ''' <summary>
    ''' The buttons pair each style with its matching positions: horz2 with Top or Bottom, vert2
    ''' with Left or Right, and quad with one of the four corners.
    ''' </summary>
    Private Sub But2Top_Click(sender As System.Object, e As System.EventArgs) Handles But2Top.Click
        Style = tAlignStyle.horz2 : Pos = tAlignPos.Top
        ' Setting OK before closing is what makes ShowDialog return OK, which tells the caller
        ' that Style and Pos are fresh.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub But2Bottom_Click(sender As System.Object, e As System.EventArgs) Handles But2Bottom.Click
        Style = tAlignStyle.horz2 : Pos = tAlignPos.Bottom
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub But2Left_Click(sender As System.Object, e As System.EventArgs) Handles But2Left.Click
        Style = tAlignStyle.vert2 : Pos = tAlignPos.Left
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub But2Right_Click(sender As System.Object, e As System.EventArgs) Handles But2Right.Click
        Style = tAlignStyle.vert2 : Pos = tAlignPos.Right
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub But4LT_Click(sender As System.Object, e As System.EventArgs) Handles But4LT.Click
        Style = tAlignStyle.quad : Pos = tAlignPos.LeftTop
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub But4RT_Click(sender As System.Object, e As System.EventArgs) Handles But4RT.Click
        Style = tAlignStyle.quad : Pos = tAlignPos.RightTop
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub But4LB_Click(sender As System.Object, e As System.EventArgs) Handles But4LB.Click
        Style = tAlignStyle.quad : Pos = tAlignPos.LeftBot
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub But4RB_Click(sender As System.Object, e As System.EventArgs) Handles But4RB.Click
        Style = tAlignStyle.quad : Pos = tAlignPos.RightBot
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub F_WinAlign_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Cancel leaves Style and Pos untouched, so the caller should ignore them here.
            DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
        End If
    End Sub
End Class
