Option Explicit On
Option Strict On

''' <summary>
''' User32 imports for reading and moving the cursor in screen coordinates and for simulated button
''' presses.
''' </summary>
Module mdlMouseClick

    ''' <summary> Defines constants that can be used to specify the input 
    ''' parameter(s) for mouse_event() </summary>
    <Flags()> Public Enum MouseEventFlags As UInteger
        ''' <summary> The left button is down </summary>
        MOUSEEVENTF_LEFTDOWN = &H2
        ''' <summary> The left button is up</summary>
        MOUSEEVENTF_LEFTUP = &H4
        ''' <summary> The middle button is down</summary>
        MOUSEEVENTF_MIDDLEDOWN = &H20
        ''' <summary> The middle button is up</summary>
        MOUSEEVENTF_MIDDLEUP = &H40
        ''' <summary> The right button is down</summary>
        MOUSEEVENTF_RIGHTDOWN = &H8
        ''' <summary> The right button is up</summary>
        MOUSEEVENTF_RIGHTUP = &H10

    End Enum

    Public Declare Auto Function SetCursorPos Lib "User32.dll" (X As Integer, Y As Integer) As Boolean

    ''' <summary>
    ''' Point has the same two 32-bit integer layout as the native POINT it fills.
    ''' </summary>
    Public Declare Auto Function GetCursorPos Lib "User32.dll" (ByRef lpPoint As System.Drawing.Point) As Boolean

    ''' <summary>
    ''' Combine MouseEventFlags values for dwFlags, for example LEFTDOWN then LEFTUP for a click.
    ''' </summary>
    Public Declare Sub mouse_event Lib "User32.dll" (dwFlags As UInteger, dx As UInteger, dy As UInteger, dwData As UInteger, dwExtraInfo As UInteger)

End Module
