<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResizeLStart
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
        Me.components = New System.ComponentModel.Container()
        Me.LCont = New System.Windows.Forms.Label()
        Me.TimerTables = New System.Windows.Forms.Timer(Me.components)
        Me.GridSettings = New System.Windows.Forms.PropertyGrid()
        Me.SuspendLayout()
        '
        'LCont
        '
        Me.LCont.Dock = System.Windows.Forms.DockStyle.Top
        Me.LCont.Name = "LCont"
        Me.LCont.Size = New System.Drawing.Size(260, 40)
        Me.LCont.Text = "0 panels open"
        Me.LCont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GridSettings
        '
        Me.GridSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSettings.Name = "GridSettings"
        Me.GridSettings.ToolbarVisible = False
        '
        'TimerTables
        '
        Me.TimerTables.Interval = 1000
        '
        'ResizeLStart
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(260, 400)
        Me.Controls.Add(Me.GridSettings)
        Me.Controls.Add(Me.LCont)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "ResizeLStart"
        Me.Text = "pswinsviewer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LCont As System.Windows.Forms.Label
    Friend WithEvents TimerTables As System.Windows.Forms.Timer
    Friend WithEvents GridSettings As System.Windows.Forms.PropertyGrid
End Class
