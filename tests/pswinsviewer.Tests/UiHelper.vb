''' <summary>
''' Runs the message loop for the tests, and closes the program's modal dialogs as a user would.
''' </summary>
Friend Module UiHelper
    ''' <summary>
    ''' Pumps messages until the condition holds or the time runs out; returns the condition.
    ''' </summary>
    Friend Function PumpUntil(ByVal condition As Func(Of Boolean), ByVal milliseconds As Integer) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    ''' <summary>
    ''' Starts closing every FrmError that shows; the returned list collects their texts.
    ''' </summary>
    Friend Function CloseErrorDialogs(ByVal closer As Timer) As List(Of String)
        Dim texts As New List(Of String)
        closer.Interval = 100
        AddHandler closer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                    Dim dialog As pswinsviewer.FrmError = TryCast(form, pswinsviewer.FrmError)
                    If dialog IsNot Nothing AndAlso dialog.Visible Then
                        texts.Add(dialog.LblError.Text)
                        dialog.btnClose.PerformClick()
                    End If
                Next
            End Sub
        closer.Start()
        Return texts
    End Function
End Module
