Imports System.IO

''' <summary>
''' The main window. Its label shows how many panels are open; closing it ends the program.
''' </summary>
Public Class ResizeLStart
    ''' <summary>
    ''' Checks the saved password, asks for one when it does not match, and opens the totals and
    ''' quick-info windows as the settings say.
    ''' </summary>
    Private Sub ResizeLStart_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Status.IsRegistered = Status.PasswordMatches(My.Settings.MyCode, My.Settings.Password)
        If Not Status.IsRegistered Then My.Forms.FrmRegister.ShowDialog()

        If My.Settings.ShowTotWins Then
            My.Forms.FrmTotal.Left = My.Settings.TotX
            My.Forms.FrmTotal.Show()
        End If

        If My.Settings.ShowInfoQuick Then
            My.Forms.FrmQuickInfo.FrmQuickInfo(Me.CountHandHistoryFiles())
            My.Forms.FrmQuickInfo.Show()
        End If
    End Sub

    ''' <summary>
    ''' The hand history files (*.txt, subfolders included); 0 while the folder does not exist.
    ''' </summary>
    Private Function CountHandHistoryFiles() As Integer
        If Not Directory.Exists(Globals.HandHistoryFolder) Then Return 0
        Return My.Computer.FileSystem.GetFiles(Globals.HandHistoryFolder, FileIO.SearchOption.SearchAllSubDirectories, "*.txt").Count
    End Function
End Class
