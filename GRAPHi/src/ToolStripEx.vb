Namespace ToolStripExtensions

    ''' <summary>
    ''' A ToolStrip that can take the first click on an inactive window (ClickThrough) and shows
    ''' no hover highlight while its window is inactive (SuppressHighlighting).
    ''' </summary>
    Public Class ToolStripEx
        Inherits ToolStrip

        Private Const WM_MOUSEMOVE As Integer = &H200
        Private Const WM_MOUSEACTIVATE As Integer = &H21
        Private Const MA_ACTIVATE As Integer = 1
        Private Const MA_ACTIVATEANDEAT As Integer = 2

        Public Property ClickThrough As Boolean
        Public Property SuppressHighlighting As Boolean = True

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            ' Without an active window the mouse move is dropped, so no button lights up.
            If m.Msg = WM_MOUSEMOVE AndAlso SuppressHighlighting AndAlso Form.ActiveForm IsNot FindForm() Then Return
            MyBase.WndProc(m)
            If m.Msg = WM_MOUSEACTIVATE AndAlso ClickThrough AndAlso m.Result = CType(MA_ACTIVATEANDEAT, IntPtr) Then
                m.Result = CType(MA_ACTIVATE, IntPtr)
            End If
        End Sub

    End Class

End Namespace
