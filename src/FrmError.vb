''' <summary>
''' The modal message: an icon, a text and a button that closes it.
''' </summary>
Public Class FrmError
    ''' <summary>
    ''' On close button.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
