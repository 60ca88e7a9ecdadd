''' <summary>
''' A ListView that raises Scroll when it scrolls, by the bar, the wheel or the keys, so that two
''' lists can scroll together.
''' </summary>
Friend Class ListViewScroll
    Inherits ListView

    Public Event Scroll As EventHandler

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_VSCROLL As Integer = &H115
    Private Const WM_MOUSEWHEEL As Integer = &H20A

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg = WM_VSCROLL OrElse m.Msg = WM_MOUSEWHEEL OrElse m.Msg = WM_KEYDOWN Then RaiseEvent Scroll(Me, EventArgs.Empty)
    End Sub
End Class
