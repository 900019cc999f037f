' Flashes a form's caption, taskbar button or both through FlashWindowEx, filling a FlashInfo with
' its marshalled size, the mode flags, the window handle, the flash count and an 80 ms rate.
Imports System.Runtime.InteropServices

''' <summary>
''' Flashes a window in the taskbar.
''' </summary>
Partial Public Class WindowFlasher
    Private Declare Function FlashWindowEx Lib "user32.dll" (ByRef pwfi As FlashInfo) As Boolean

    Public Sub FlashWindow(ByVal target As Form, ByVal mode As FlashMode, ByVal count As UInteger)
        Dim info As FlashInfo
        info.Size = Marshal.SizeOf(info)
        info.Flags = CUInt(mode)
        info.Timeout = 80
        info.Window = target.Handle
        info.FlashCount = count
        FlashWindowEx(info)
    End Sub

    ''' <summary>What FlashWindowEx flashes (FLASHWINFO flags)</summary>
    Public Enum FlashMode As UInteger
        [Stop] = 0
        Caption = 1
        Tray = 2
        All = 3
        Timer = 4
        TimerNoForeground = 12
    End Enum

    ''' <summary>
    ''' Field order and types follow FLASHWINFO, since the structure is passed to user32 as it is.
    ''' </summary>
    Public Structure FlashInfo
        Public Size As Integer
        Public Window As IntPtr
        Public Flags As UInteger
        Public FlashCount As UInteger
        Public Timeout As UInteger
    End Structure
End Class
