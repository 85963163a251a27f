''' <summary>
''' Declares kernel32 functions to load a native DLL at runtime, look up an exported function's
''' address and release the module.
''' </summary>
Public Class cppInterop

    Declare Function LoadLibrary Lib "kernel32.dll" Alias "LoadLibraryA" (ByVal lpFileName As String) As IntPtr
    Declare Function GetProcAddress Lib "kernel32.dll" Alias "GetProcAddress" (ByVal hModule As IntPtr, ByVal procName As String) As IntPtr
    Declare Function FreeLibrary Lib "kernel32.dll" (ByVal hModule As IntPtr) As Integer

End Class
