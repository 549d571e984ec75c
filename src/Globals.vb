Imports System.IO
Imports System.Text

''' <summary>
''' State shared by the start form, the panels and the dialogs, and the helpers they call.
''' </summary>
Public Module Globals
    ''' <summary>
    ''' Text that the title of the poker client's buy-in dialog holds.
    ''' </summary>
    Public Const BuyInTitle As String = "Buy-in"

    Private ReadOnly codeKey() As Byte = Encoding.ASCII.GetBytes("pswv-Reg-Key-17")
    Private ReadOnly passwordKey() As Byte = Encoding.ASCII.GetBytes("Viewer.Pass#Two")

    ''' <summary>
    ''' A window's rectangle in screen coordinates, as GetWindowRect fills it.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' The table window that the next panel follows; set before that panel is created.
    ''' </summary>
    Public PsWindowHandle As IntPtr

    ''' <summary>
    ''' Slot N holds the table window that FrmPanelN follows; a panel frees its slot when it closes.
    ''' </summary>
    Public PanelHandles(18) As IntPtr

    ''' <summary>
    ''' The program's own folder, ending in a separator; PSWINSVIEWER.log is written there.
    ''' </summary>
    Public LogFolder As String = Application.StartupPath & Path.DirectorySeparatorChar

    ''' <summary>
    ''' The poker client's hand history folder; searched with all its subfolders.
    ''' </summary>
    Public HandHistoryFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "PokerClient", "HandHistory")

    Public Licensed As Boolean = False
    Public PanelShown As Boolean
    Public GameType As Integer
    Public TotalProfit As Double
    Public GamesRead As Integer
    Public PendingShowModeUpdates As Integer
    Public PendingColorUpdates As Integer

    ''' <summary>
    ''' The title text of a window.
    ''' </summary>
    Public Function GetWindowTitle(ByVal hwnd As IntPtr) As String
        Dim title As New StringBuilder(256)
        NativeMethods.GetWindowText(hwnd, title, title.Capacity)
        Return title.ToString()
    End Function

    ''' <summary>
    ''' Brings a window to the front; False when that failed.
    ''' </summary>
    Public Function BringToTop(ByVal hwnd As IntPtr) As Boolean
        Return NativeMethods.SetForegroundWindow(hwnd)
    End Function

    ''' <summary>
    ''' True while a top-level window whose title holds BuyInTitle is open.
    ''' </summary>
    Public Function IsBuyInOpen() As Boolean
        For Each hwnd As IntPtr In TopLevelWindows()
            If GetWindowTitle(hwnd).Contains(BuyInTitle) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The top-level windows, stepped through with FindWindowEx (no class, no title); the next one
    ''' is asked for only when the caller moves on.
    ''' </summary>
    Public Iterator Function TopLevelWindows() As IEnumerable(Of IntPtr)
        Dim hwnd As IntPtr = NativeMethods.FindWindowEx(IntPtr.Zero, IntPtr.Zero, Nothing, Nothing)
        Do While hwnd <> IntPtr.Zero
            Yield hwnd
            hwnd = NativeMethods.FindWindowEx(IntPtr.Zero, hwnd, Nothing, Nothing)
        Loop
    End Function

    ''' <summary>
    ''' The icon the dialogs show. The program ships no art, so this is a blank placeholder.
    ''' </summary>
    Public Function GetAppIcon() As Icon
        Using blank As New Bitmap(16, 16)
            Return Icon.FromHandle(blank.GetHicon())
        End Using
    End Function

    ''' <summary>
    ''' The text's bytes XORed with the program's key, Base64-encoded.
    ''' </summary>
    Public Function XORWithKey(ByVal text As String) As String
        Return XorBase64(text, codeKey)
    End Function

    ''' <summary>
    ''' Records for this run that the password matched.
    ''' </summary>
    Public Sub XORWithKey()
        Status.IsRegistered = True
    End Sub

    ''' <summary>
    ''' The text's bytes XORed with the second key, Base64-encoded.
    ''' </summary>
    Public Function XOR2(ByVal text As String) As String
        Return XorBase64(text, passwordKey)
    End Function

    ''' <summary>
    ''' XORs the key with the text's bytes, repeated over the key's length when the text is shorter,
    ''' so the result is never shorter than the key and gives at least 12 Base64 characters.
    ''' </summary>
    Private Function XorBase64(ByVal text As String, ByVal key() As Byte) As String
        Dim data() As Byte = Encoding.UTF8.GetBytes(text)
        Dim result(Math.Max(data.Length, key.Length) - 1) As Byte
        For index As Integer = 0 To result.Length - 1
            result(index) = key(index Mod key.Length)
            If data.Length > 0 Then result(index) = result(index) Xor data(index Mod data.Length)
        Next
        Return Convert.ToBase64String(result)
    End Function
End Module
