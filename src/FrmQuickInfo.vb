Imports System.Globalization
Partial Public Class FrmQuickInfo
    ''' <summary>
    ''' On Form Closed
    ''' </summary>
    Private Sub FrmQuickInfoClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' On Form Closing
    ''' </summary>
    Private Sub FrmQuickInfoClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.ShowInfoQuick = Not (Me.chkShow.Checked)
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Sets number of files viewed.
    ''' </summary>
    Friend Sub ShowFileCount(ByVal numfiles As Integer)
        Me.lblNumfiles.Text = numfiles.ToString(CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' On Form Load
    ''' </summary>
    Private Sub FrmQuickInfoLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Icon = GetAppIcon()
        Me.chkShow.Checked = Not My.Settings.ShowInfoQuick
    End Sub

    ''' <summary>
    ''' On close
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
