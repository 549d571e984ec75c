Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The Win32 (user32) calls the program makes on Windows. Elsewhere the build takes
''' stubs/NativeMethods.vb instead.
''' </summary>
Friend NotInheritable Class NativeMethods
    ''' <summary>
    ''' Laid out sequentially so that it is passed by value as the two Integers, X then Y, that the
    ''' native WindowFromPoint takes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure POINT
        Public X As Integer
        Public Y As Integer
    End Structure

    ''' <summary>
    ''' Private constructor: the class has only shared members and is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The SetWindowLongPtr export exists only in 64-bit user32, so the wrapper below calls it only
    ''' when pointers are 8 bytes wide.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SetWindowLongPtr")>
    Private Shared Function SetWindowLongPtr64(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' 32-bit user32 exports only SetWindowLong; declaring the value as IntPtr lets both imports
    ''' share one signature.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SetWindowLong")>
    Private Shared Function SetWindowLong32(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Sets a window value; index -8 sets the owner window. Returns the previous value.
    ''' </summary>
    Friend Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As IntPtr
        ' IntPtr.Size is 8 in a 64-bit process and 4 in a 32-bit one.
        If IntPtr.Size = 8 Then Return SetWindowLongPtr64(hWnd, nIndex, dwNewLong)
        Return SetWindowLong32(hWnd, nIndex, dwNewLong)
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As Globals.RECT) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    ''' <summary>
    ''' Kept private because it takes the POINT structure; callers use the two-Integer wrapper
    ''' below.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="WindowFromPoint")>
    Private Shared Function WindowFromPointNative(ByVal point As POINT) As IntPtr
    End Function

    ''' <summary>
    ''' The window under a screen point.
    ''' </summary>
    Friend Shared Function WindowFromPoint(ByVal x As Integer, ByVal y As Integer) As IntPtr
        Return WindowFromPointNative(New POINT With {.X = x, .Y = y})
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function IsIconic(ByVal hWnd As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function GetForegroundWindow() As IntPtr
    End Function

    ''' <summary>
    ''' Unicode marshalling fills the StringBuilder with wide characters; nMaxCount counts the
    ''' terminating null, so GetWindowTitle's 256 yields at most 255 characters.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Friend Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    ''' <summary>
    ''' With a Zero parent it walks the top-level windows, and Nothing for class and title matches
    ''' any window; Globals.TopLevelWindows passes the previous handle as hwndChildAfter to step on.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Friend Shared Function FindWindowEx(ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    End Function
End Class
