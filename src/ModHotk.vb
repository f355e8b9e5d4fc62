''' <summary>
''' Imports the user32 hot-key calls, which bind or release a system-wide key for a window under an
''' integer id.
''' </summary>
Module ModHotk
    '  声明 Win32 API 函数 RegisterHotKey / UnregisterHotKey
    Public Declare Function RegisterHotKey Lib "user32" Alias "RegisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Keys) As Boolean
    Public Declare Function UnRegisterHotKey Lib "user32" Alias "UnregisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
End Module
