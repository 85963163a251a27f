' Wraps user32 calls and window-message constants for Windows Forms code that changes a window's
' system menu or sends raw messages to it. It also has helpers that pack two 16-bit values into
' one 32-bit message parameter. SysMenuControlsHide chains GetSystemMenu, EnableMenuItem,
' GetMenuItemCount, RemoveMenu and DrawMenuBar on the same window handle, while the other members
' stand alone.
Imports System.Windows.Forms

Public Class clsWin32

    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal msg As UInt32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    Public Declare Function GetSystemMenu Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    Public Declare Function EnableMenuItem Lib "user32.dll" (ByVal hMenu As IntPtr, ByVal uIDEnableItem As Integer, ByVal uEnable As Integer) As Boolean
    Public Declare Function RemoveMenu Lib "user32.Dll" (ByVal hMenu As IntPtr, ByVal nPosition As Integer, ByVal wFlags As Integer) As IntPtr
    Public Declare Function GetMenuItemCount Lib "User32.Dll" (ByVal hMenu As IntPtr) As Integer
    Public Declare Function DrawMenuBar Lib "User32.Dll" (ByVal hwnd As IntPtr) As IntPtr
    Public Declare Function ReleaseCapture Lib "User32.Dll" () As Long

    Public Const MF_GRAYED = &H1
    Public Const MF_DISABLED = &H2
    Public Const MF_BYPOSITION = &H400
    Public Const MF_REMOVE = &H1000
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const WM_LBUTTONDOWN As Integer = &H201
    Public Const WM_SYSKEYDOWN As Integer = &H104
    Public Const WM_MOVING As Integer = &H216
    Public Const WM_ENTERSIZEMOVE As Integer = &H231
    Public Const HTCAPTION = 2L
    Public Const WM_NCHITTEST As Integer = &H84
    Public Const HTCLIENT As Integer = &H1I
    Public Const WM_LBUTTONDBLCLK As Integer = &HA3
    Public Const WM_UPDATEUISTATE As Integer = &H128

    Public Const CP_NOCLOSE_BUTTON As Integer = &H200
    Public Const SC_CLOSE As Integer = &HF060
    Public Const SC_MINIMIZE As Integer = &HF020
    Public Const SC_RESTORE As Integer = &HF120
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const UIS_SET As Integer = 1
    Public Const UIS_CLEAR As Integer = 2
    Public Const WM_CHANGEUISTATE As Integer = &H127
    Public Const UISF_HIDEFOCUS As Integer = &H1

    ''' <summary>
    ''' Keeps only the low 15 bits, so the result lies between 0 and 32767 and always fits an Int16.
    ''' </summary>
    Private Shared Function IntLoWord(ByVal word As Int32) As Int16
        Return CType(word And &H7FFF, Int16)
    End Function

    Public Shared Sub SysMenuControlsHide(ByVal hWnd As IntPtr)
        ' Passing False returns the window's own copy of the system menu instead of resetting it
        ' to the default.
        Dim iMenu As IntPtr = GetSystemMenu(hWnd, False)
        If iMenu <> IntPtr.Zero Then
            ' Grays Close by its command ID, not by position, so it works wherever the item sits.
            EnableMenuItem(iMenu, SC_CLOSE, MF_GRAYED)
            Dim menuItemCount As Integer = GetMenuItemCount(iMenu)
            If menuItemCount > 0 Then
                ' Positions are zero-based, so with 7 items this removes position 6 and then 5;
                ' removing the last one first keeps the second index valid.
                RemoveMenu(iMenu, menuItemCount - 1, MF_REMOVE Or MF_BYPOSITION)
                RemoveMenu(iMenu, menuItemCount - 2, MF_REMOVE Or MF_BYPOSITION)
                ' Redraws the menu bar so the removals show at once.
                DrawMenuBar(hWnd)
            End If
        End If
    End Sub

    Public Shared Function MakeParam(ByVal loWord As Int32, ByVal hiWord As Int32) As Int32
        ' Places hiWord in the upper 16 bits and the low 16 bits of loWord below it; for loWord 10
        ' and hiWord 2 this gives 131072 Or 10 = 131082.
        Return (hiWord << 16) Or (loWord And &HFFFF)
    End Function

    Public Shared Function MakeLong(ByVal wLow As Integer, ByVal wHigh As Integer) As Integer
        Dim lwLow As Integer = IntLoWord(wLow)
        Dim lwHigh As Integer = IntLoWord(wHigh)
        ' Multiplying by 65536 shifts the high part up 16 bits; for wLow 5 and wHigh 3 this gives
        ' 196608 Or 5 = 196613.
        Dim lwH As Integer = (65536 * lwHigh)
        Dim lwResult As Integer = lwLow Or lwH
        Return lwResult
    End Function
End Class
