' Declares user32 window functions and their constants. `FlashWindow` builds a `FLASHWINFO` from
' simple arguments and calls `FlashWindowEx`. The other imports (`AnimateWindow`, system menu,
' `SendMessage`, `LoadString`) are exposed directly. `AnimationMasks` combines the `AnimateWindow`
' direction, centre, hide, activate, slide and blend bits into ready-made flag values.
' `LoadString` is also used by the Kernel32 `GetSystemString` helper.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace PriteMex.NativeMethods.User32

Public Class NativeMethods

    ''' <summary>
    ''' The field order and types must match the native structure for marshalling, and `cbSize` must
    ''' hold its byte size.
    ''' </summary>
    Structure FLASHWINFO
        Public cbSize As UInteger
        Public hwnd As IntPtr
        Public dwFlags As FlashWindowFlags
        Public uCount As UInteger
        Public dwTimeout As UInteger
    End Structure

    <Flags()>
    Enum FlashWindowFlags As UInteger
        FLASHW_STOP = 0 'Stop flashing. The system restores the window to its original state.
        FLASHW_CAPTION = 1 'Flash the window caption.
        FLASHW_TRAY = 2 'Flash the taskbar button.
        FLASHW_ALL = 3 'Flash both the window caption and taskbar button.
        FLASHW_TIMER = 4 'Flash continuously, until the FLASHW_STOP flag is set.
        FLASHW_TIMERNOFG = 12 'Flash continuously until the window comes to the foreground.
    End Enum

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="FlashWindowEx", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function FlashWindowEx(ByRef fwInfo As FLASHWINFO) As Boolean
    End Function

    ''' <summary>
    ''' Flags are combined from the arguments. A count of 0 adds `FLASHW_TIMERNOFG`, so flashing
    ''' continues until the window reaches the foreground. Title bar plus tray with count 0 gives
    ''' 1|2|12 = 15. A zero handle or any exception returns False.
    ''' </summary>
    Public Shared Function FlashWindow(ByRef handle As IntPtr, ByVal FlashTitleBar As Boolean, ByVal FlashTray As Boolean, ByVal FlashCount As Integer) As Boolean
        If handle = Nothing Then
            Return False
        End If

        Try
            Dim fi As New FLASHWINFO
            fi.hwnd = handle
            If FlashTitleBar Then fi.dwFlags = fi.dwFlags Or FlashWindowFlags.FLASHW_CAPTION
            If FlashTray Then fi.dwFlags = fi.dwFlags Or FlashWindowFlags.FLASHW_TRAY
            fi.uCount = FlashCount
            If FlashCount = 0 Then
                fi.dwFlags = fi.dwFlags Or FlashWindowFlags.FLASHW_TIMERNOFG
            End If
            ' A zero timeout makes the system use the default cursor blink rate.
            fi.dwTimeout = 0
            ' `FlashWindowEx` checks `cbSize`, so it is set after the other fields from the
            ' marshalled size.
            fi.cbSize = Runtime.InteropServices.Marshal.SizeOf(fi)
            Return FlashWindowEx(fi)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' No explicit values are given, so `RollUp` is 0 and `None` is 18, in declaration order.
    ''' </summary>
    Public Enum AnimationType
        RollUp
        RollDown
        RollLeft
        RollRight
        RollUpLeft
        RollUpRight
        RollDownLeft
        RollDownRight

        SlideUp
        SlideDown
        SlideLeft
        SlideRight
        SlideUpLeft
        SlideUpRight
        SlideDownLeft
        SlideDownRight

        RollCenter
        Fade
        None
    End Enum

    ''' <summary>
    ''' The values use the `AnimateWindow` bits: &amp;H1/&amp;H2 for horizontal positive/negative,
    ''' &amp;H4/&amp;H8 for vertical positive/negative, &amp;H10 for centre, &amp;H10000 for hide,
    ''' &amp;H20000 for activate, &amp;H40000 for slide and &amp;H80000 for blend.
    ''' `SLIDE_DOWN_RIGHT_OUT` is therefore &amp;H50005.
    ''' </summary>
    Public Enum AnimationMasks
        ROLL_RIGHT_OUT = &H1 Or &H10000
        ROLL_LEFT_OUT = &H2 Or &H10000
        ROLL_DOWN_OUT = &H4 Or &H10000
        ROLL_DOWN_RIGHT_OUT = &H1 Or &H4 Or &H10000
        ROLL_DOWN_LEFT_OUT = &H2 Or &H4 Or &H10000
        ROLL_UP_OUT = &H8 Or &H10000
        ROLL_UP_RIGHT_OUT = &H1 Or &H8 Or &H10000
        ROLL_UP_LEFT_OUT = &H2 Or &H8 Or &H10000

        ROLL_CENTER_OUT = &H10 Or &H10000

        ''' <summary>
        ''' The direction bits are reused, with the name describing the apparent edge.
        ''' `ROLL_LEFT_IN` shares &amp;H1 with `ROLL_RIGHT_OUT` and differs only in activate versus
        ''' hide.
        ''' </summary>
        ROLL_LEFT_IN = &H1 Or &H20000
        ROLL_RIGHT_IN = &H2 Or &H20000
        ROLL_UP_IN = &H4 Or &H20000
        ROLL_UP_LEFT_IN = &H1 Or &H4 Or &H20000
        ROLL_UP_RIGHT_IN = &H2 Or &H4 Or &H20000
        ROLL_DOWN_IN = &H8 Or &H20000
        ROLL_DOWN_LEFT_IN = &H1 Or &H8 Or &H20000
        ROLL_DOWN_RIGHT_IN = &H2 Or &H8 Or &H20000

        ROLL_CENTER_IN = &H10 Or &H20000

        SLIDE_RIGHT_OUT = &H1 Or &H50000
        SLIDE_LEFT_OUT = &H2 Or &H50000
        SLIDE_DOWN_OUT = &H4 Or &H50000
        SLIDE_DOWN_RIGHT_OUT = &H1 Or &H4 Or &H50000
        SLIDE_DOWN_LEFT_OUT = &H2 Or &H4 Or &H50000
        SLIDE_UP_OUT = &H8 Or &H50000
        SLIDE_UP_RIGHT_OUT = &H1 Or &H8 Or &H50000
        SLIDE_UP_LEFT_OUT = &H2 Or &H8 Or &H50000

        SLIDE_CENTER_OUT = &H10 Or &H50000

        SLIDE_LEFT_IN = &H1 Or &H60000
        SLIDE_RIGHT_IN = &H2 Or &H60000
        SLIDE_UP_IN = &H4 Or &H60000
        SLIDE_UP_LEFT_IN = &H1 Or &H4 Or &H60000
        SLIDE_UP_RIGHT_IN = &H2 Or &H4 Or &H60000
        SLIDE_DOWN_IN = &H8 Or &H60000
        SLIDE_DOWN_LEFT_IN = &H1 Or &H8 Or &H60000
        SLIDE_DOWN_RIGHT_IN = &H2 Or &H8 Or &H60000

        SLIDE_CENTER_IN = &H10 Or &H60000

        ''' <summary>
        ''' Fades use blend with hide (&amp;H90000) or activate (&amp;HA0000) and take no direction
        ''' bits.
        ''' </summary>
        FADE_OUT = &H90000
        FADE_IN = &HA0000
    End Enum

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="AnimateWindow")> Public Shared Function AnimateWindow(ByVal Handler As IntPtr, ByVal Duration As Integer, ByVal AnimationType As Integer) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="GetSystemMenu", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function GetSystemMenu(ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="TrackPopupMenu", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function TrackPopupMenu(ByVal hMenu As IntPtr, ByVal wFlags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nReserved As Integer, ByVal hWnd As IntPtr, ByVal ignored As IntPtr) As Integer
    End Function

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="EnableMenuItem", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function EnableMenuItem(ByVal MenuHandler As IntPtr, ByVal ItemID As UInt32, ByVal Enabled As UInt32) As Boolean
    End Function

    ''' <summary>
    ''' The return value is the number of characters copied, and 0 means the string was not found.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="LoadString", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function LoadString(ByVal hInstance As IntPtr, ByVal uID As UInteger, ByVal lpBuffer As Text.StringBuilder, ByVal nBufferMax As Integer) As Integer
    End Function

    ''' <summary>
    ''' 274 is &amp;H112, the message a window receives for system-menu commands such as the `SC_*`
    ''' values below.
    ''' </summary>
    Public Const WM_SYSCOMMAND As Integer = 274
    Public Const TPM_LEFTALIGN As UInt32 = &H0
    Public Const TPM_CENTERALIGN As UInt32 = &H4
    Public Const TPM_RIGHTALIGN As UInt32 = &H8
    Public Const TPM_TOPALIGN As UInt32 = &H0
    Public Const TPM_VCENTERALIGN As UInt32 = &H10
    Public Const TPM_BOTTOMALIGN As UInt32 = &H20
    Public Const TPM_HORPOSANIMATION As UInt32 = &H400
    ''' <summary>
    ''' With this flag `TrackPopupMenu` returns the chosen command identifier instead of posting it
    ''' to the window.
    ''' </summary>
    Public Const TPM_RETURNCMD As Integer = &H100
    Public Const MF_ENABLED As UInt32 = &H0
    ''' <summary>
    ''' Passed as the last argument of `EnableMenuItem` to grey an item, and `MF_ENABLED` re-enables
    ''' it.
    ''' </summary>
    Public Const MF_GRAYED As UInt32 = &H1
    Public Const SC_SIZE As UInt32 = &HF000
    Public Const SC_MOVE As UInt32 = &HF010
    Public Const SC_MINIMIZE As UInt32 = &HF020
    Public Const SC_MAXIMIZE As UInt32 = &HF030
    Public Const SC_CLOSE As Integer = &HF060
    Public Const SC_RESTORE As UInt32 = &HF120
    ''' <summary>
    ''' These are `WM_NCHITTEST` results that tell the system which window edge or corner the cursor
    ''' is on, for resizing.
    ''' </summary>
    Public Const HTLEFT As Integer = 10
    Public Const HTRIGHT As Integer = 11
    Public Const HTTOP As Integer = 12
    Public Const HTTOPLEFT As Integer = 13
    Public Const HTTOPRIGHT As Integer = 14
    Public Const HTBOTTOM As Integer = 15
    Public Const HTBOTTOMLEFT As Integer = 16
    Public Const HTBOTTOMRIGHT As Integer = 17

End Class
End Namespace
