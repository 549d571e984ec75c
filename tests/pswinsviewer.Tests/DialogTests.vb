Imports pswinsviewer

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The register and quick-info dialogs.
''' </summary>
Public Class DialogTests
    <Fact>
    Public Sub RegisterDialogShowsCodeAndRefusesWrongPassword()
        ' Tests run one at a time (parallelisation is off for the assembly) because they share
        ' My.Settings, Status and Globals.
        Dim settings = pswinsviewer.My.Settings
        Status.IsRegistered = False
        ' An empty user name gives a baseline code; the code for "hero" must differ from it, so
        ' the code depends on the user name.
        settings.UserName = String.Empty
        Using other As New FrmRegister()
            other.Show()
            Dim otherCode As String = other.TxtCode.Text
            other.Close()

            settings.UserName = "hero"
            Using register As New FrmRegister(), closer As New Timer()
                register.Show()
                Assert.Equal(12, register.TxtCode.Text.Length)
                Assert.Equal(settings.MyCode, register.TxtCode.Text)
                Assert.NotEqual(otherCode, register.TxtCode.Text)

                ' Eleven characters keep Confirm disabled and twelve enable it, matching the
                ' code's length.
                register.txtPassword.Text = "ABCDEFGHIJK"
                Assert.False(register.btnConfirm.Enabled)
                register.txtPassword.Text = "ABCDEFGHIJKL"
                Assert.True(register.btnConfirm.Enabled)

                ' The closer timer is set up before the click so that the modal error dialog the
                ' click raises gets closed and its text collected.
                Dim shown As List(Of String) = CloseErrorDialogs(closer)
                register.btnConfirm.PerformClick()
                Assert.Equal({Messages.GetTextSerialInvalid()}, shown)
                Assert.False(Status.IsRegistered)
                ' After a refused password, Confirm is expected to be disabled again.
                Assert.False(register.btnConfirm.Enabled)
                register.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub QuickInfoTickedSavesDoNotShow()
        Dim settings = pswinsviewer.My.Settings
        settings.ShowInfoQuick = True
        Dim info As New FrmQuickInfo()
        info.Show()
        Assert.False(info.chkShow.Checked)
        ' Ticking the box and closing should save ShowInfoQuick as False; Reload then reads back
        ' what was actually saved.
        info.chkShow.Checked = True
        info.btnClose.PerformClick()
        settings.Reload()
        Assert.False(settings.ShowInfoQuick)
        ' Settings never set keep their defaults through the save.
        Assert.Equal(4, settings.ShowMode.Length)
        ' Color.Empty here would mean the colour was written as an empty value;
        ' MySettings_SettingsSaving is what prevents that.
        Assert.False(settings.MyWinsPlusColor.IsEmpty)
    End Sub
End Class
