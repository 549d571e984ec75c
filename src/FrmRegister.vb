Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleRenderer
Imports System.Runtime.InteropServices


Partial Public Class FrmRegister
    ''' <summary>
    ''' On paint panel.
    ''' </summary>
    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel1.Paint
        ' The rectangle spans the panel's full size, so the dark gray solid border is drawn along
        ' the panel's own edges.
        Dim rect As New Rectangle(0, 0, Panel1.Width, Panel1.Height)
        ControlPaint.DrawBorder(e.Graphics, rect, Color.DarkGray, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' On form closed.
    ''' </summary>
    Private Sub FrmRegister_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' On load form, graphics buttons...
    ''' </summary>
    Private Sub FrmRegister_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Confirm starts in the same disabled grey italic state that txtPassword_TextChanged uses,
        ' and becomes usable only once the password box holds exactly 12 characters.
        Me.btnConfirm.Enabled = False
        Me.btnConfirm.BackColor = Color.LightGray
        Me.btnConfirm.ForeColor = Color.Gray
        Me.btnConfirm.Font = New Font(Me.btnConfirm.Font, FontStyle.Italic)
        Me.Icon = GetAppIcon()
        ' Assigning a saved password raises txtPassword_TextChanged, so a saved 12-character
        ' password enables Confirm at once and focus moves to Cancel.
        If Not My.Settings.Password = String.Empty Then
            Me.txtPassword.Text = My.Settings.Password
            Me.btnCancel.Select()
        Else
            Me.txtPassword.Select()
        End If
        ' The user name goes through XORWithKey and is upper-cased. Its first 12 characters are
        ' kept, with =, /, *, + and - turned into A, 0, C, 6 and K. Substring throws if the
        ' upper-cased text is shorter than 12. The code is saved on every load, so
        ' btnConfirm_Click always compares against a current MyCode.
        My.Settings.MyCode = UCase(XORWithKey(My.Settings.UserName)).Substring(0, 12).Replace("="c, "A"c).Replace("/"c, "0"c).Replace("*"c, "C"c).Replace("+"c, "6"c).Replace("-"c, "K"c)
        My.Settings.Save()
        Me.TxtCode.Text = My.Settings.MyCode
    End Sub

    ''' <summary>
    ''' ON CANCEL button.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' On Confirm button.
    ''' </summary>
    Private Sub btnConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConfirm.Click
        ' Empty input only refocuses the box, while any length other than 12 also clears it.
        If (Me.txtPassword.Text = String.Empty) Then
            Me.txtPassword.Select()
            Return
        End If
        If (Me.txtPassword.Text.Length <> 12) Then
            Me.txtPassword.Text = String.Empty
            Me.txtPassword.Select()
            Return
        End If

        ' On a mismatch, FrmError is shown modally. Disposing its default instance lets My.Forms
        ' build a fresh one the next time it is used. Confirm stays disabled until the text
        ' changes again.
        If Not Status.PasswordMatches(My.Settings.MyCode, Me.txtPassword.Text) Then
            My.Forms.FrmError.pictureboxError.Image = SystemIcons.Error.ToBitmap
            My.Forms.FrmError.LblError.Text = GetTextSerialInvalid()
            My.Forms.FrmError.ShowDialog()
            My.Forms.FrmError.Dispose()
            Me.btnConfirm.Enabled = False
            Me.txtPassword.Select()
        Else
            XORWithKey()
            ' A matching password is saved so the next load can prefill it, and the OK result
            ' tells the caller that registration succeeded.
            My.Settings.Password = Me.txtPassword.Text
            My.Settings.Save()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' On text changed in text box.
    ''' </summary>
    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPassword.TextChanged
        ' Each edit first resets the button to disabled. Each new Font copies the current font and
        ' changes only its style.
        Me.btnConfirm.Enabled = False
        Me.btnConfirm.BackColor = Color.LightGray
        Me.btnConfirm.ForeColor = Color.Gray
        Me.btnConfirm.Font = New Font(Me.btnConfirm.Font, FontStyle.Italic)
        If Me.txtPassword.Text.Length <> 12 Then Return
        Me.btnConfirm.Enabled = True
        Me.btnConfirm.BackColor = Color.Gainsboro
        Me.btnConfirm.ForeColor = Color.Black
        Me.btnConfirm.Font = New Font(Me.btnConfirm.Font, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Button Buy, shows the offer dialog.
    ''' </summary>
    Private Sub btnBuy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuy.Click
        My.Forms.FrmOfferRegister.ShowDialog()
    End Sub
End Class
