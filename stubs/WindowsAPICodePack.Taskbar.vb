' Stands in for Microsoft.WindowsAPICodePack.Taskbar (the Windows 7 taskbar: thumbnail toolbar
' buttons and the progress shown on the taskbar button), which no package here provides and which
' has no taskbar to talk to outside Windows. It keeps what it is given; a button raises Click
' when PerformClick is called. Only the members the program calls are here.

Namespace Global.Microsoft.WindowsAPICodePack.Taskbar

    Public Enum TaskbarProgressBarState
        NoProgress = 0
        Indeterminate = 1
        Normal = 2
        [Error] = 4
        Paused = 8
    End Enum

    Public Class ThumbnailButtonClickedEventArgs
        Inherits EventArgs

        Public ReadOnly Property WindowHandle As IntPtr
        Public ReadOnly Property ThumbnailButton As ThumbnailToolBarButton

        Public Sub New(windowHandle As IntPtr, button As ThumbnailToolBarButton)
            Me.WindowHandle = windowHandle
            ThumbnailButton = button
        End Sub
    End Class

    Public Class ThumbnailToolBarButton
        Public Event Click As EventHandler(Of ThumbnailButtonClickedEventArgs)

        Public Property Icon As Icon
        Public Property Tooltip As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Friend WindowHandle As IntPtr

        Public Sub New(icon As Icon, tooltip As String)
            Me.Icon = icon
            Me.Tooltip = tooltip
        End Sub

        ' What a click on the button in the taskbar thumbnail would do.
        Public Sub PerformClick()
            If Enabled AndAlso Visible Then RaiseEvent Click(Me, New ThumbnailButtonClickedEventArgs(WindowHandle, Me))
        End Sub
    End Class

    Public Class ThumbnailToolBarManager
        Private ReadOnly buttons As New Dictionary(Of IntPtr, ThumbnailToolBarButton())

        Public Sub AddButtons(windowHandle As IntPtr, ParamArray buttons As ThumbnailToolBarButton())
            For Each b In buttons
                b.WindowHandle = windowHandle
            Next
            Me.buttons(windowHandle) = buttons
        End Sub

        ' The buttons added for a window, in their order on the toolbar.
        Public Function GetButtons(windowHandle As IntPtr) As ThumbnailToolBarButton()
            Dim found As ThumbnailToolBarButton() = Nothing
            buttons.TryGetValue(windowHandle, found)
            Return found
        End Function
    End Class

    Public Class TaskbarManager
        Public Shared ReadOnly Property Instance As New TaskbarManager
        Public ReadOnly Property ThumbnailToolBars As New ThumbnailToolBarManager

        Public ReadOnly Property ProgressState As TaskbarProgressBarState
        Public ReadOnly Property ProgressValue As Integer
        Public ReadOnly Property ProgressMaximum As Integer

        Public Sub SetProgressState(state As TaskbarProgressBarState)
            _ProgressState = state
        End Sub

        Public Sub SetProgressValue(currentValue As Integer, maximumValue As Integer)
            _ProgressValue = currentValue
            _ProgressMaximum = maximumValue
        End Sub
    End Class

End Namespace
