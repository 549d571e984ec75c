''' <summary>
''' Texts of the error dialog (FrmError).
''' </summary>
Public Module Messages
    ''' <summary>
    ''' Shown when a further table opens without the poker client's buy-in dialog.
    ''' </summary>
    Public Function BuyInWarning() As String
        Return "A table was opened without the buy-in dialog. Register again to go on."
    End Function

    ''' <summary>
    ''' Shown when a panel opens and the program is not registered.
    ''' </summary>
    Public Function LicenceError() As String
        Return "This copy is not registered. Enter your password in the register dialog."
    End Function

    ''' <summary>
    ''' Shown after "Error: " when a hand history is in a form the panel does not read.
    ''' </summary>
    Public Function WrongHandHistory() As String
        Return "the hand history is not in a form this program reads."
    End Function

    ''' <summary>
    ''' Shown when the password does not match the code.
    ''' </summary>
    Public Function GetTextSerialInvalid() As String
        Return "The password is not valid for this code."
    End Function
End Module
