/*
 * Scrolls a window to its end by sending it a vertical-scroll "page bottom" message through user32
 * SendMessage; prcDisplay calls it after appending text to the log box.
 */
using System;
using System.Runtime.InteropServices;

namespace DraraRen.Classes
{
    class clsInterop
    {
        [DllImport("user32", CharSet = CharSet.Auto)]
        public static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);

        public const int WM_VSCROLL = 0x115;
        public const int SB_PAGEBOTTOM = 7;

        public static void ScrollToBottom(IntPtr hWnd)
        {
            SendMessage(hWnd, WM_VSCROLL, (IntPtr)SB_PAGEBOTTOM, IntPtr.Zero);
        }
    }
}
