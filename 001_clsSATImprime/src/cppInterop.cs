/*
 * Declares kernel32 functions that load a native library at run time, look up an exported function
 * by name, and unload it.
 */
using System;
using System.Runtime.InteropServices;

public class cppInterop
{
    /// <summary>
    /// Returns IntPtr.Zero on failure, and SetLastError lets Marshal.GetLastWin32Error read the
    /// cause.
    /// </summary>
    [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Ansi)]
    public static extern IntPtr LoadLibrary([MarshalAs(UnmanagedType.LPStr)] string lpLibFileName);

    [DllImport("kernel32.dll", CharSet = CharSet.Ansi, SetLastError = true)]
    public static extern IntPtr GetProcAddress(IntPtr hModule, [MarshalAs(UnmanagedType.LPStr)] string lpProcName);

    [DllImport("kernel32.dll", CharSet = CharSet.Ansi, SetLastError = true)]
    public static extern bool FreeLibrary(IntPtr hModule);

}
