' Handles keyboard input and activation for the graph form. Activation moves focus to PictureBox1
' and keeps MeFocused in step with whether the form is active. KeyDown runs Control shortcuts for
' window, session and clipboard commands right away. Digit and function keys are first turned into
' a group code and a number, adjusted for Shift, then dispatched in a second step.
Imports System.ComponentModel
Imports System.Math

Partial Public Class F_Graph
    Inherits System.Windows.Forms.Form

    Private Sub F_Graph_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        PictureBox1.Focus()
        MeFocused = True
    End Sub


    Private Sub F_Graph_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        MeFocused = False
    End Sub


    Private Sub F_Graph_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' idx picks the action group and mn the 1-based number; keys without a channel action
        ' leave idx at -1, which ends the handler.
        Dim mn As Integer
        Dim idx As Integer = -1

        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape acts only while WinSet is on.
                If MyGRAPH.WinSet Then
                    MyGRAPH.WinSet = False
                    MyGRAPH.DrawAll()
                End If
            Case Keys.W
                If e.Control Then Me.Close()
            Case Keys.N
                If e.Control Then MAIN.AddForm()
            Case Keys.A
                If e.Control Then AddSourceFile()
            Case Keys.C
                If e.Control Then GraphToClipboard() : Exit Sub
            Case Keys.S
                If e.Control Then
                    ' Stopping and restarting the autosave timer around the manual save restarts
                    ' its interval.
                    MAIN.TimerAutoSave.Stop()
                    SaveSession(False)
                    MAIN.TimerAutoSave.Start()
                End If
            Case Keys.O
                If e.Control Then OpenSession()
            Case Keys.Q
                If e.Control Then QuitGRAPHi()
            Case Keys.Space
                PanelMenuShowHide()
            Case Keys.D1
                idx = 0
                mn = 1
            Case Keys.D2
                idx = 0
                mn = 2
            Case Keys.D3
                idx = 0
                mn = 3
            Case Keys.D4
                idx = 0
                mn = 4
            Case Keys.D5
                idx = 0
                mn = 5
            Case Keys.D6
                idx = 0
                mn = 6
            Case Keys.F1
                idx = 2
                mn = 1
            Case Keys.F2
                idx = 2
                mn = 2
            Case Keys.F3
                idx = 2
                mn = 3
            Case Keys.F4
                idx = 2
                mn = 4
        End Select

        ' Shift moves digits from group 0 to 1 and function keys from 2 to 3; for example,
        ' Shift+D3 gives idx 1 and mn 3, which toggles ChCheckBox(3).
        Select Case idx
            Case 0
                If e.Shift Then idx = 1
            Case 2
                If e.Shift Then idx = 3
        End Select

        Select Case idx
            Case -1 : Exit Sub
            Case 0 : ChXmenu(CShort(mn))
            Case 1 : ChCheckBox(mn).Checked = Not (ChCheckBox(mn).Checked)

            Case 2

            Case 3 : LoadSrc(CShort(mn), "", False)
        End Select


    End Sub

End Class
