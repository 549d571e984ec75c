' Stand-in for the poker client (the host program), which can't be had here. It shows one table
' window and, beside it, the buy-in dialog that the client shows when a player sits down, and it
' writes that table's hand history file as hands are played: every 2 seconds the next line of a
' hands file. Closing the table window ends it.
'
'     mono PokerClient.exe "<table title>" <hands file> <hand history file>
Imports System.IO

''' <summary>
''' The stand-in client's start.
''' </summary>
Module PokerClient
    ''' <summary>
    ''' Text that the title of the buy-in dialog holds (the program looks for it).
    ''' </summary>
    Private Const BuyInTitle As String = "Buy-in"

    ''' <summary>
    ''' Opens the table window and the buy-in dialog, and deals the hands until the lines run out;
    ''' returns when the table window closes.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim hands As New Queue(Of String)(File.ReadAllLines(args(1)))
        Dim historyFile As String = Path.GetFullPath(args(2))
        Directory.CreateDirectory(Path.GetDirectoryName(historyFile))

        Dim table As New Form() With {.Text = args(0), .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(100, 100, 800, 600)}
        Dim buyIn As New Form() With {.Text = BuyInTitle, .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(920, 100, 300, 200)}
        Dim dealer As New Timer() With {.Interval = 2000}
        AddHandler dealer.Tick,
            Sub()
                If hands.Count = 0 Then
                    dealer.Stop()
                Else
                    File.AppendAllText(historyFile, hands.Dequeue() & vbCrLf)
                End If
            End Sub
        AddHandler table.Shown, Sub() buyIn.Show()

        dealer.Start()
        Application.Run(table)
    End Sub
End Module
