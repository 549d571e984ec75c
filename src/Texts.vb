Imports System.Globalization

''' <summary>
''' Texts that the panels show.
''' </summary>
Public NotInheritable Class Texts
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The time now, put before the open-panel count.
    ''' </summary>
    Public Shared Function TimeStamp() As String
        Return Now.ToString("HH:mm:ss", CultureInfo.CurrentCulture)
    End Function

    ''' <summary>
    ''' The words after the open-panel count.
    ''' </summary>
    Public Shared Function PanelsSuffix() As String
        Return " panels open"
    End Function

    ''' <summary>
    ''' What lblVPIPWins shows before four VPIP hands.
    ''' </summary>
    Public Shared Function VpipWinsCaption() As String
        Return "VW%"
    End Function

    ''' <summary>
    ''' What lblVPIPWins shows when every VPIP hand was won.
    ''' </summary>
    Public Shared Function FullVpipWins() As String
        Return "100%"
    End Function
End Class
