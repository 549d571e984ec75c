<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPanel1
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPanel1))
        Me.TimerPosizione = New System.Timers.Timer()
        Me.Timer_TrovaHH = New System.Timers.Timer()
        Me.TimerLeggeHH = New System.Timers.Timer()
        Me.lblMyWins = New System.Windows.Forms.Label()
        Me.lblVPIPWins = New System.Windows.Forms.Label()
        Me.lblTotHands = New System.Windows.Forms.Label()
        Me.lblVPIPHands = New System.Windows.Forms.Label()
        CType(Me.TimerPosizione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Timer_TrovaHH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimerLeggeHH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerPosizione
        '
        Me.TimerPosizione.Interval = 50.0R
        Me.TimerPosizione.SynchronizingObject = Me
        '
        'Timer_TrovaHH
        '
        Me.Timer_TrovaHH.Interval = 600.0R
        Me.Timer_TrovaHH.SynchronizingObject = Me
        '
        'TimerLeggeHH
        '
        Me.TimerLeggeHH.Interval = 1500.0R
        Me.TimerLeggeHH.SynchronizingObject = Me
        '
        'lblMyWins
        '
        Me.lblMyWins.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(176, Byte), Integer))
        resources.ApplyResources(Me.lblMyWins, "lblMyWins")
        Me.lblMyWins.Name = "lblMyWins"
        '
        'lblVPIPWins
        '
        Me.lblVPIPWins.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(232, Byte), Integer))
        resources.ApplyResources(Me.lblVPIPWins, "lblVPIPWins")
        Me.lblVPIPWins.Name = "lblVPIPWins"
        '
        'lblTotHands
        '
        Me.lblTotHands.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.lblTotHands, "lblTotHands")
        Me.lblTotHands.Name = "lblTotHands"
        '
        'lblVPIPHands
        '
        Me.lblVPIPHands.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(226, Byte), Integer))
        resources.ApplyResources(Me.lblVPIPHands, "lblVPIPHands")
        Me.lblVPIPHands.Name = "lblVPIPHands"
        '
        'FrmPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.Controls.Add(Me.lblVPIPHands)
        Me.Controls.Add(Me.lblMyWins)
        Me.Controls.Add(Me.lblVPIPWins)
        Me.Controls.Add(Me.lblTotHands)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmPanel"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Bisque
        CType(Me.TimerPosizione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Timer_TrovaHH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimerLeggeHH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TimerPosizione As System.Timers.Timer
    Friend WithEvents Timer_TrovaHH As System.Timers.Timer
    Friend WithEvents TimerLeggeHH As System.Timers.Timer
    Friend WithEvents lblMyWins As System.Windows.Forms.Label
    Friend WithEvents lblVPIPWins As System.Windows.Forms.Label
    Friend WithEvents lblTotHands As System.Windows.Forms.Label
    Friend WithEvents lblVPIPHands As System.Windows.Forms.Label
End Class
