''' <summary>
''' Tells how a password is obtained. Nothing is bought here.
''' </summary>
Public Class FrmOfferRegister
    ''' <summary>
    ''' On close button.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
