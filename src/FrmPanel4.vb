Partial Public Class FrmPanel4
    ''' <summary>
    ''' Default constructor.
    ''' </summary>
    Public Sub New()
        ' Required for Windows Form Designer support.
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' On closing events
    ''' </summary>
    Protected Overrides Sub FrmPanelFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Globals.PanelHandles(4) = IntPtr.Zero
        Me.Dispose()
    End Sub
End Class
