<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTotal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblGames = New System.Windows.Forms.Label()
        Me.lblProfit = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblGames
        '
        Me.lblGames.BackColor = System.Drawing.Color.Gainsboro
        Me.lblGames.Location = New System.Drawing.Point(1, 1)
        Me.lblGames.Name = "lblGames"
        Me.lblGames.Size = New System.Drawing.Size(50, 18)
        Me.lblGames.Text = "0"
        Me.lblGames.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProfit
        '
        Me.lblProfit.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(176, Byte), Integer))
        Me.lblProfit.Location = New System.Drawing.Point(52, 1)
        Me.lblProfit.Name = "lblProfit"
        Me.lblProfit.Size = New System.Drawing.Size(60, 18)
        Me.lblProfit.Text = "0.00"
        Me.lblProfit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmTotal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(113, 20)
        Me.Controls.Add(Me.lblGames)
        Me.Controls.Add(Me.lblProfit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmTotal"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblGames As System.Windows.Forms.Label
    Friend WithEvents lblProfit As System.Windows.Forms.Label
End Class
