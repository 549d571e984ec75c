Imports System.Globalization

''' <summary>
''' The running total for all tables: hands read and profit since the start.
''' </summary>
Public Class FrmTotal
    ''' <summary>
    ''' Shows Globals.GamesRead and Globals.TotalProfit.
    ''' </summary>
    Friend Sub ShowTotals()
        Me.lblGames.Text = Globals.GamesRead.ToString(CultureInfo.CurrentCulture)
        Me.lblProfit.Text = Globals.TotalProfit.ToString("0.00", CultureInfo.CurrentCulture)
    End Sub
End Class
