Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports pswinsviewer

''' <summary>
''' A panel over a table window, shown as the start form shows it.
''' </summary>
Public Class PanelTests
    Implements IDisposable

    ''' <summary>
    ''' Test data for "hero"; together with Hand2, the panel is expected to show 2 hands, 0.13
    ''' profit and 1 VPIP hand.
    ''' </summary>
    Private Const Hand1 As String = "Game #1001: NL Hold'em 0.01/0.02***********) collected hero: seat 3***********villain: seat 4***********table info***********hero: posts €0.02***********Seat 1 is the button***********hero:calls €0.04***********ante flop***********hero:bets €0.10***********villain: raises***********hero:calls €0.20***********x res.  y***********) flop summary***********) collected hero: won €0.50"
    ''' <summary>
    ''' Appended a second time later on, to check that a hand already read does not raise the count.
    ''' </summary>
    Private Const Hand2 As String = "Game #1002: NL Hold'em 0.01/0.02***********) collected hero: seat 3***********villain: seat 4***********table info***********hero: posts $0.01***********Seat 1 is the button***********hero:folds collected (5)***********ante flop***********) flop summary***********) collected hero: lost"

    ''' <summary>
    ''' Each test gets its own temporary folder, so hand history files do not carry over between
    ''' tests; Dispose deletes it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "pswv-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Stands in for a table window; its title "Alpha - 0.01/0.02" passes IsTableTitle.
    ''' </summary>
    Private ReadOnly table As New Form()
    Private start As ResizeLStart

    ''' <summary>
    ''' The shared state in Globals and Status is reset here because every test changes it.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Me.folder)
        ' Points the panel's hand history search at the temporary folder.
        Globals.HandHistoryFolder = Me.folder
        Globals.Licensed = False
        Globals.GamesRead = 0
        Globals.TotalProfit = 0
        Status.OpenPanels = 0
        pswinsviewer.My.Settings.UserName = "hero"
        Me.table.Text = "Alpha - 0.01/0.02"
        Me.table.StartPosition = FormStartPosition.Manual
        Me.table.SetBounds(100, 100, 800, 600)
        Me.table.Show()
        ' The condition never holds, so this only pumps messages for 300 ms, letting the table
        ' window appear before a test looks for it.
        PumpUntil(Function() False, 300)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the start form stops its table search; start stays Nothing in tests that never
        ' call ShowStartForm.
        If Me.start IsNot Nothing Then Me.start.Close()
        Me.table.Close()
        ' A panel closes itself once its table is gone.
        PumpUntil(Function() ShownPanels().Count = 0, 3000)
        Me.table.Dispose()
        ' The recursive delete also removes the hand history files the test wrote.
        Directory.Delete(Me.folder, True)
    End Sub

    ''' <summary>
    ''' What the start form does for a table window: fill slot 1, then create and show FrmPanel1.
    ''' </summary>
    Private Function OpenPanel() As FrmPanel1
        ' Slot 1 and PsWindowHandle are set before the panel is constructed, in the same order
        ' TimerTables_Tick uses.
        Globals.PanelHandles(1) = Me.table.Handle
        Globals.PsWindowHandle = Me.table.Handle
        Dim panel As New FrmPanel1()
        panel.Show()
        Return panel
    End Function

    <Fact>
    Public Sub UnregisteredPanelShowsLicenceErrorAndCloses()
        Status.IsRegistered = False
        Using closer As New Timer()
            ' The closer is started before the panel opens, so the modal licence error shown while
            ' the panel loads is closed and recorded.
            Dim shown As List(Of String) = CloseErrorDialogs(closer)
            Dim panel As FrmPanel1 = Me.OpenPanel()
            Assert.True(PumpUntil(Function() panel.IsDisposed, 5000))
            Assert.Equal({Messages.LicenceError()}, shown)
            Assert.Equal(IntPtr.Zero, Globals.PanelHandles(1))
            Assert.Equal(0, Status.OpenPanels)
        End Using
    End Sub

    <Fact>
    Public Sub RegisteredPanelCountsAppendedHandsOnce()
        Dim settings = pswinsviewer.My.Settings
        ' Puts ShowMode back to its declared default, since another test may have saved a
        ' different order.
        settings.ShowMode = CStr(settings.Properties("ShowMode").DefaultValue)
        Status.IsRegistered = True
        Dim panel As FrmPanel1 = Me.OpenPanel()
        Assert.True(PumpUntil(Function() panel.Visible AndAlso panel.Opacity = 1, 5000))
        ' Under the default ShowMode, lblMyWins sits at x = 1 and lblTotHands follows with a
        ' 1-pixel gap.
        Assert.Equal(1, panel.lblMyWins.Left)
        Assert.Equal(panel.lblMyWins.Right + 1, panel.lblTotHands.Left)

        Dim file As String = Path.Combine(Me.folder, "HH20261216 Alpha - 0.01-0.02 - NL Hold'em.txt")
        IO.File.AppendAllText(file, Hand1 & vbCrLf & Hand2 & vbCrLf)
        ' Allows up to 10 s because the panel picks up new lines on its own schedule.
        Assert.True(PumpUntil(Function() panel.lblTotHands.Text = "2", 10000))
        Assert.Equal(0.13.ToString("0.00", CultureInfo.CurrentCulture), panel.lblMyWins.Text)
        Assert.Equal("1", panel.lblVPIPHands.Text)

        IO.File.AppendAllText(file, Hand2 & vbCrLf)
        ' Gives the panel time to read the repeated Hand2; the count must stay at 2.
        PumpUntil(Function() False, 4000)
        Assert.Equal("2", panel.lblTotHands.Text)

        ' Ticks that cannot open the file while it is moved away keep the read position.
        IO.File.Move(file, file & ".away")
        PumpUntil(Function() False, 2000)
        IO.File.Move(file & ".away", file)
        PumpUntil(Function() False, 4000)
        Assert.Equal("2", panel.lblTotHands.Text)

        ' The panel is expected to feed the shared totals: GamesRead 2 and TotalProfit 0.13.
        Dim totals As FrmTotal = pswinsviewer.My.MyProject.Forms.FrmTotal
        Assert.Equal("2", totals.lblGames.Text)
        Assert.Equal(0.13.ToString("0.00", CultureInfo.CurrentCulture), totals.lblProfit.Text)
        panel.Close()
        ' Close runs the closing handlers at once, so OpenPanels is already back to 0 here.
        Assert.Equal(0, Status.OpenPanels)
        Assert.EndsWith("***********0" & Texts.PanelsSuffix(), pswinsviewer.My.MyProject.Forms.ResizeLStart.LCont.Text)
    End Sub

    ''' <summary>
    ''' Shows the start form as the program does, cancelling its register dialog, then registers by
    ''' the test's own call.
    ''' </summary>
    Private Function ShowStartForm() As ResizeLStart
        pswinsviewer.My.Settings.ShowTotWins = False
        pswinsviewer.My.Settings.ShowInfoQuick = False
        Me.start = pswinsviewer.My.MyProject.Forms.ResizeLStart
        ' Load shows FrmRegister modally when the saved password does not match; this timer
        ' presses Cancel every 100 ms so that Show can return.
        Using closer As New Timer() With {.Interval = 100}
            AddHandler closer.Tick,
                Sub()
                    For Each register As FrmRegister In Application.OpenForms.OfType(Of FrmRegister).ToList()
                        register.btnCancel.PerformClick()
                    Next
                End Sub
            closer.Start()
            Me.start.Show()
        End Using
        ' Registering after the dialog lets the panels created by later timer ticks pass the
        ' licence check.
        Status.IsRegistered = True
        Return Me.start
    End Function

    ''' <summary>
    ''' The panels that have finished showing and are not closing.
    ''' </summary>
    Private Shared Function ShownPanels() As List(Of FrmPanel1)
        ' Panels that are still appearing or are closing are excluded by requiring Visible and
        ' Opacity 1.
        Return Application.OpenForms.OfType(Of FrmPanel1).Where(Function(panel) panel.Visible AndAlso panel.Opacity = 1).ToList()
    End Function

    ''' <summary>
    ''' Types a value into the start form's settings grid, on the setting's row, and presses Enter.
    ''' </summary>
    Private Shared Sub EditSetting(ByVal start As ResizeLStart, ByVal name As String, ByVal value As String)
        ' Climbs from the selected row to the grid's root item.
        Dim root As GridItem = start.GridSettings.SelectedGridItem
        Do While root.Parent IsNot Nothing
            root = root.Parent
        Loop
        ' The rows stand under their categories.
        start.GridSettings.SelectedGridItem = root.GridItems.Cast(Of GridItem)().SelectMany(Function(category) category.GridItems.Cast(Of GridItem)()).First(Function(row) row.Label = name)
        ' Collects every nested control breadth-first, to reach the grid's in-place edit box.
        Dim controls As New List(Of Control) From {start.GridSettings}
        Dim index As Integer = 0
        Do While index < controls.Count
            controls.AddRange(controls(index).Controls.Cast(Of Control)())
            index += 1
        Loop
        Dim box As TextBox = controls.OfType(Of TextBox)().First(Function(control) control.Visible)
        box.Text = value
        ' &H100 is WM_KEYDOWN; feeding Enter to the edit box commits the value, which raises
        ' PropertyValueChanged and saves the setting.
        Dim enter As Message = Message.Create(box.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
        box.PreProcessMessage(enter)
    End Sub

    <Fact>
    Public Sub StartFormOpensPanelsOverTablesThatFollowThem()
        Dim beta As New Form() With {.Text = "Beta - 0.02/0.05", .StartPosition = FormStartPosition.Manual}
        beta.SetBounds(300, 150, 800, 600)
        ' Its title has " - " but no "/" after it, so IsTableTitle rejects it and no panel should
        ' appear for it.
        Dim lobby As New Form() With {.Text = "Lobby - 3 tables"}
        ' The poker client's buy-in dialog; without it a second panel is refused.
        Dim buyIn As New Form() With {.Text = Globals.BuyInTitle}
        For Each window As Form In {beta, lobby, buyIn}
            window.Show()
        Next

        Dim start As ResizeLStart = ShowStartForm()
        Assert.True(PumpUntil(Function() ShownPanels().Count = 2, 10000))
        ' About two more timer ticks, to confirm that neither the lobby nor the buy-in dialog gets
        ' a third panel.
        PumpUntil(Function() False, 2500)
        Assert.Equal(2, Status.OpenPanels)
        ' The exact type tells the slots apart: FrmPanel2 is found through OfType(Of FrmPanel1),
        ' so it derives from it.
        Dim first As FrmPanel1 = ShownPanels().Single(Function(panel) panel.GetType() Is GetType(FrmPanel1))
        Dim second As FrmPanel1 = ShownPanels().Single(Function(panel) panel.GetType() Is GetType(FrmPanel2))
        Assert.True(Me.table.Bounds.Contains(first.Location))
        Assert.True(beta.Bounds.Contains(second.Location))

        Dim before As Point = second.Location
        ' Moving beta by (40, 30) should move its panel by the same offset.
        beta.Location = New Point(beta.Left + 40, beta.Top + 30)
        Assert.True(PumpUntil(Function() second.Location = New Point(before.X + 40, before.Y + 30), 3000))

        ' Closing one table must free only its own slot, 1, and leave slot 2 in use.
        Me.table.Close()
        Assert.True(PumpUntil(Function() first.IsDisposed, 3000))
        Assert.Equal(IntPtr.Zero, Globals.PanelHandles(1))
        Assert.NotEqual(IntPtr.Zero, Globals.PanelHandles(2))

        For Each window As Form In {beta, lobby, buyIn}
            window.Close()
        Next
        Assert.True(PumpUntil(Function() second.IsDisposed, 3000))
    End Sub

    <Fact>
    Public Sub ShowModeEditedOnStartFormRearrangesOpenPanel()
        Dim settings = pswinsviewer.My.Settings
        ' With "AC00", lblMyWins comes first; "CA00" below puts lblTotHands first.
        settings.ShowMode = "AC00"
        Dim start As ResizeLStart = ShowStartForm()
        Assert.True(PumpUntil(Function() ShownPanels().Count = 1, 10000))
        Dim panel As FrmPanel1 = ShownPanels().Single()
        Assert.Equal(1, panel.lblMyWins.Left)

        EditSetting(start, "ShowMode", "CA00")
        Assert.True(PumpUntil(Function() panel.lblTotHands.Left = 1 AndAlso panel.lblMyWins.Left = panel.lblTotHands.Right + 1, 3000))
        ' The edit sets one pending update per open panel (1 here); the panel applying it brings
        ' the count back to 0.
        Assert.Equal(0, Globals.PendingShowModeUpdates)
        settings.Reload()
        Assert.Equal("CA00", settings.ShowMode)

    End Sub

    <Fact>
    Public Sub ColourEditedOnStartFormRecoloursOpenPanel()
        Dim settings = pswinsviewer.My.Settings
        ' Restores the colour's declared default by parsing its default string, so the check on
        ' the next line starts from a known colour.
        settings.MyWinsPlusColor = CType(New ColorConverter().ConvertFromInvariantString(CStr(settings.Properties("MyWinsPlusColor").DefaultValue)), Color)
        Dim start As ResizeLStart = ShowStartForm()
        Assert.True(PumpUntil(Function() ShownPanels().Count = 1, 10000))
        Dim panel As FrmPanel1 = ShownPanels().Single()
        Assert.NotEqual(Color.Blue, panel.lblMyWins.BackColor)

        EditSetting(start, "MyWinsPlusColor", "Blue")
        Assert.True(PumpUntil(Function() panel.lblMyWins.BackColor = Color.Blue, 3000))
        Assert.Equal(0, Globals.PendingColorUpdates)

    End Sub

    <Fact>
    Public Sub BuyInDialogIsFoundWhileOpen()
        ' This assumes that no other open window's title holds BuyInTitle.
        Assert.False(Globals.IsBuyInOpen())
        ' The title only has to contain BuyInTitle, not equal it.
        Dim dialog As New Form() With {.Text = "Alpha " & Globals.BuyInTitle}
        dialog.Show()
        Assert.True(PumpUntil(Function() Globals.IsBuyInOpen(), 3000))
        dialog.Close()
        dialog.Dispose()
        Assert.True(PumpUntil(Function() Not Globals.IsBuyInOpen(), 3000))
    End Sub
End Class
