''' <summary>
''' How many panels are open and whether this run is registered.
''' </summary>
Public NotInheritable Class Status
    ''' <summary>
    ''' Panels open now; each panel adds itself on load and takes itself off on closing.
    ''' </summary>
    Public Shared OpenPanels As Integer

    ''' <summary>
    ''' True once the password matched, at start (ResizeLStart) or in FrmRegister.
    ''' </summary>
    Public Shared IsRegistered As Boolean

    Private Sub New()
    End Sub

    ''' <summary>
    ''' True when the password is the one that goes with the code shown in FrmRegister.
    ''' </summary>
    Public Shared Function PasswordMatches(ByVal code As String, ByVal password As String) As Boolean
        Return UCase(XOR2(code)).Substring(0, 12).Replace("="c, "A"c).Replace("/"c, "K"c).Replace("*"c, "C"c).Replace("+"c, "6"c).Replace("-"c, "K"c).Replace("0"c, "O"c) = UCase(password)
    End Function
End Class
