' Stand-in for src/NativeMethods.vb: the Win32 (user32) calls the program makes on Windows, done
' here on X11 (libX11.so.6) for Mono, because Windows DLLs can't be had on this platform. A handle
' is an X window id; a child window (Mono's Form.Handle is one) stands for its top-level window.
' There is no window manager under Xvfb, so the owner relation (WM_TRANSIENT_FOR) is kept in
' stacking order by SetForegroundWindow itself.
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The calls of src/NativeMethods.vb, on an X display.
''' </summary>
Friend NotInheritable Class NativeMethods
    Private Const LibX11 As String = "libX11.so.6"
    Private Const GWL_HWNDPARENT As Integer = -8
    Private Const IsUnmapped As Integer = 0
    Private Const IsViewable As Integer = 2
    Private Const RevertToParent As Integer = 2

    <StructLayout(LayoutKind.Sequential)>
    Private Structure XWindowAttributes
        Public x, y, width, height, border_width, depth As Integer
        Public visual, root As IntPtr
        Public [class], bit_gravity, win_gravity, backing_store As Integer
        Public backing_planes, backing_pixel As IntPtr
        Public save_under As Integer
        Public colormap As IntPtr
        Public map_installed, map_state As Integer
        Public all_event_masks, your_event_mask, do_not_propagate_mask As IntPtr
        Public override_redirect As Integer
        Public screen As IntPtr
    End Structure

    Private Shared xDisplay As IntPtr

    Private Sub New()
    End Sub

    <DllImport(LibX11)> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <DllImport(LibX11)> Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function
    <DllImport(LibX11)> Private Shared Function XQueryTree(ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XFree(ByVal data As IntPtr) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XFetchName(ByVal display As IntPtr, ByVal w As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XGetWindowAttributes(ByVal display As IntPtr, ByVal w As IntPtr, ByRef attributes As XWindowAttributes) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XGetInputFocus(ByVal display As IntPtr, ByRef focus As IntPtr, ByRef revertTo As Integer) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XSetInputFocus(ByVal display As IntPtr, ByVal w As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XRaiseWindow(ByVal display As IntPtr, ByVal w As IntPtr) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XGetTransientForHint(ByVal display As IntPtr, ByVal w As IntPtr, ByRef owner As IntPtr) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XSetTransientForHint(ByVal display As IntPtr, ByVal w As IntPtr, ByVal owner As IntPtr) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XInternAtom(ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport(LibX11)> Private Shared Function XDeleteProperty(ByVal display As IntPtr, ByVal w As IntPtr, ByVal atom As IntPtr) As Integer
    End Function
    <DllImport(LibX11)> Private Shared Function XSync(ByVal display As IntPtr, ByVal discard As Boolean) As Integer
    End Function

    ''' <summary>
    ''' A second connection beside Mono's own. Mono's X11 driver is started first, so that its
    ''' error handler (which prints and goes on) is in place before the first call here.
    ''' </summary>
    Private Shared ReadOnly Property Display As IntPtr
        Get
            If xDisplay = IntPtr.Zero Then
                Dim unused As Rectangle = Screen.PrimaryScreen.Bounds
                xDisplay = XOpenDisplay(IntPtr.Zero)
            End If
            Return xDisplay
        End Get
    End Property

    ''' <summary>
    ''' The top-level windows, bottom of the stacking order first.
    ''' </summary>
    Private Shared Function TopLevelWindows() As IntPtr()
        Dim root, parent, children As IntPtr
        Dim count As Integer
        If XQueryTree(Display, XDefaultRootWindow(Display), root, parent, children, count) = 0 Then Return New IntPtr() {}
        Dim windows(count - 1) As IntPtr
        If count > 0 Then
            Marshal.Copy(children, windows, 0, count)
            XFree(children)
        End If
        Return windows
    End Function

    ''' <summary>
    ''' The top-level window that holds a window (the window itself when it is one).
    ''' </summary>
    Private Shared Function TopLevel(ByVal hWnd As IntPtr) As IntPtr
        Dim rootWindow As IntPtr = XDefaultRootWindow(Display)
        Dim root, parent, children As IntPtr
        Dim count As Integer
        Do While hWnd <> IntPtr.Zero AndAlso hWnd <> rootWindow
            If XQueryTree(Display, hWnd, root, parent, children, count) = 0 Then Exit Do
            If children <> IntPtr.Zero Then XFree(children)
            If parent = rootWindow Then Exit Do
            hWnd = parent
        Loop
        Return hWnd
    End Function

    Private Shared Function TryGetAttributes(ByVal hWnd As IntPtr, ByRef attributes As XWindowAttributes) As Boolean
        If hWnd = IntPtr.Zero Then Return False
        Return XGetWindowAttributes(Display, hWnd, attributes) <> 0
    End Function

    ''' <summary>
    ''' Index -8 records the owner (WM_TRANSIENT_FOR) and returns the previous one.
    ''' </summary>
    Friend Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As IntPtr
        If nIndex <> GWL_HWNDPARENT Then Return IntPtr.Zero
        Dim window As IntPtr = TopLevel(hWnd)
        Dim previous As IntPtr
        If XGetTransientForHint(Display, window, previous) = 0 Then previous = IntPtr.Zero
        If dwNewLong = IntPtr.Zero Then
            XDeleteProperty(Display, window, XInternAtom(Display, "WM_TRANSIENT_FOR", False))
        Else
            XSetTransientForHint(Display, window, TopLevel(dwNewLong))
        End If
        XSync(Display, False)
        Return previous
    End Function

    ''' <summary>
    ''' The window's screen rectangle; False when the window is gone.
    ''' </summary>
    Friend Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As Globals.RECT) As Boolean
        Dim attributes As XWindowAttributes
        If Not TryGetAttributes(TopLevel(hWnd), attributes) Then Return False
        lpRect.Left = attributes.x
        lpRect.Top = attributes.y
        lpRect.Right = attributes.x + attributes.width + 2 * attributes.border_width
        lpRect.Bottom = attributes.y + attributes.height + 2 * attributes.border_width
        Return True
    End Function

    ''' <summary>
    ''' The top-most mapped top-level window under the point; Zero when there is none.
    ''' </summary>
    Friend Shared Function WindowFromPoint(ByVal x As Integer, ByVal y As Integer) As IntPtr
        Dim windows() As IntPtr = TopLevelWindows()
        Dim attributes As XWindowAttributes
        For index As Integer = windows.Length - 1 To 0 Step -1
            If TryGetAttributes(windows(index), attributes) AndAlso attributes.map_state = IsViewable AndAlso
                x >= attributes.x AndAlso x < attributes.x + attributes.width AndAlso
                y >= attributes.y AndAlso y < attributes.y + attributes.height Then
                Return windows(index)
            End If
        Next
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' True while the window is unmapped.
    ''' </summary>
    Friend Shared Function IsIconic(ByVal hWnd As IntPtr) As Boolean
        Dim attributes As XWindowAttributes
        Return TryGetAttributes(TopLevel(hWnd), attributes) AndAlso attributes.map_state = IsUnmapped
    End Function

    ''' <summary>
    ''' The top-level window with the input focus.
    ''' </summary>
    Friend Shared Function GetForegroundWindow() As IntPtr
        Dim focus As IntPtr
        Dim revertTo As Integer
        XGetInputFocus(Display, focus, revertTo)
        ' 0 is None and 1 is PointerRoot: no window has the focus.
        If focus.ToInt64() <= 1 Then Return IntPtr.Zero
        Return TopLevel(focus)
    End Function

    ''' <summary>
    ''' The window's title (WM_NAME) into lpString; returns its length.
    ''' </summary>
    Friend Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
        Dim name As IntPtr
        lpString.Length = 0
        If hWnd = IntPtr.Zero OrElse XFetchName(Display, TopLevel(hWnd), name) = 0 OrElse name = IntPtr.Zero Then Return 0
        Dim title As String = Marshal.PtrToStringAnsi(name)
        XFree(name)
        If title.Length > nMaxCount - 1 Then title = title.Substring(0, nMaxCount - 1)
        lpString.Append(title)
        Return title.Length
    End Function

    ''' <summary>
    ''' Raises and focuses the window, then raises the windows it owns above it; False when the
    ''' window is gone.
    ''' </summary>
    Friend Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
        Dim window As IntPtr = TopLevel(hWnd)
        Dim attributes As XWindowAttributes
        If Not TryGetAttributes(window, attributes) Then Return False
        XRaiseWindow(Display, window)
        If attributes.map_state = IsViewable Then XSetInputFocus(Display, window, RevertToParent, IntPtr.Zero)
        Dim owner As IntPtr
        For Each other As IntPtr In TopLevelWindows()
            If XGetTransientForHint(Display, other, owner) <> 0 AndAlso owner = window Then XRaiseWindow(Display, other)
        Next
        XSync(Display, False)
        Return True
    End Function

    ''' <summary>
    ''' With no parent, the next top-level window after hwndChildAfter (the first when that is
    ''' Zero); Zero after the last. Class and title are not matched: the program passes Nothing.
    ''' </summary>
    Friend Shared Function FindWindowEx(ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
        Dim windows() As IntPtr = TopLevelWindows()
        ' IndexOf gives -1 for Zero (no window has that id), so the first window comes next.
        Dim nextIndex As Integer = Array.IndexOf(windows, hwndChildAfter) + 1
        If nextIndex = 0 AndAlso hwndChildAfter <> IntPtr.Zero OrElse nextIndex >= windows.Length Then Return IntPtr.Zero
        Return windows(nextIndex)
    End Function
End Class
