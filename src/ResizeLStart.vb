Imports System.IO

''' <summary>
''' The main window. Its label shows how many panels are open, and its grid edits the settings;
''' closing it ends the program. While it is open, it lays a panel over each table window of the
''' poker client.
''' </summary>
Public Class ResizeLStart
    ''' <summary>
    ''' Checks the saved password, asks for one when it does not match, opens the totals and
    ''' quick-info windows as the settings say, shows the settings for editing, then starts looking
    ''' for table windows.
    ''' </summary>
    Private Sub ResizeLStart_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Status.IsRegistered = Status.PasswordMatches(My.Settings.MyCode, My.Settings.Password)
        If Not Status.IsRegistered Then My.Forms.FrmRegister.ShowDialog()

        If My.Settings.ShowTotWins Then
            My.Forms.FrmTotal.Left = My.Settings.TotX
            My.Forms.FrmTotal.Show()
        End If

        If My.Settings.ShowInfoQuick Then
            My.Forms.FrmQuickInfo.ShowFileCount(Me.CountHandHistoryFiles())
            My.Forms.FrmQuickInfo.Show()
        End If

        Me.GridSettings.SelectedObject = My.Settings
        Me.TimerTables.Start()
    End Sub

    ''' <summary>
    ''' Saves a setting changed in the grid. A new show mode, colour or font style is handed to the
    ''' open panels: one pending update for each.
    ''' </summary>
    Private Sub GridSettings_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles GridSettings.PropertyValueChanged
        My.Settings.Save()
        Select Case e.ChangedItem.PropertyDescriptor.Name
            Case "ShowMode"
                Globals.PendingShowModeUpdates = Status.OpenPanels
            Case "MyWinsPlusColor", "MyWinsMinusColor", "TotHandsColor", "VPIPHandsColor", "VPIPWinsColor", "BorderColor", "LblFontStyle"
                Globals.PendingColorUpdates = Status.OpenPanels
        End Select
    End Sub

    ''' <summary>
    ''' Once a second, steps through the top-level windows; each table window that no slot of
    ''' Globals.PanelHandles holds gets the first free slot N and a new FrmPanelN over it. A table
    ''' with no free slot waits for one.
    ''' </summary>
    Private Sub TimerTables_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerTables.Tick
        ' Stopped while panels open: a panel's load may show a modal dialog, and this timer would
        ' tick again inside it. A panel may also close this form, which ends the search.
        Me.TimerTables.Stop()
        For Each hwnd As IntPtr In Globals.TopLevelWindows()
            If Me.IsDisposed Then Exit For
            If IsTableTitle(Globals.GetWindowTitle(hwnd)) AndAlso Array.IndexOf(Globals.PanelHandles, hwnd) < 0 Then
                Dim slot As Integer = Array.IndexOf(Globals.PanelHandles, IntPtr.Zero, 1)
                If slot < 0 Then Exit For
                Globals.PanelHandles(slot) = hwnd
                Globals.PsWindowHandle = hwnd
                ' The panel classes are named by their slot: FrmPanel1 to FrmPanel18.
                Dim panelType As Type = GetType(FrmPanel1).Assembly.GetType(GetType(FrmPanel1).Namespace & ".FrmPanel" & slot)
                CType(Activator.CreateInstance(panelType), Form).Show()
            End If
        Next
        If Not Me.IsDisposed Then Me.TimerTables.Start()
    End Sub

    ''' <summary>
    ''' True for a title of the shape FrmPanel1 reads: a table name, " - ", then the stakes, which
    ''' hold a "/" (as in "Alpha - 0.01/0.02").
    ''' </summary>
    Private Shared Function IsTableTitle(ByVal title As String) As Boolean
        title = title.Replace(Chr(160), " ")
        Dim separator As Integer = title.IndexOf(" - ", StringComparison.Ordinal)
        Return separator > 0 AndAlso title.IndexOf("/"c, separator + 3) > 0
    End Function

    ''' <summary>
    ''' The hand history files (*.txt, subfolders included); 0 while the folder does not exist.
    ''' </summary>
    Private Function CountHandHistoryFiles() As Integer
        If Not Directory.Exists(Globals.HandHistoryFolder) Then Return 0
        Return My.Computer.FileSystem.GetFiles(Globals.HandHistoryFolder, FileIO.SearchOption.SearchAllSubDirectories, "*.txt").Count
    End Function
End Class
