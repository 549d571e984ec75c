' Overlays a small panel on the window whose handle is Globals.PsWindowHandle and keeps a running
' total of the user's net amount, hand count and VPIP figures, read from a text file in
' Globals.HandHistoryFolder whose path contains the window's table name. Load sets this form's
' owner, runs the licence checks, records the lengths of matching recent files and starts
' Timer_TrovaHH. That timer picks the first matching file written after startTime, sets
' readPosition, stops itself and starts TimerLeggeHH. From then on, TimerLeggeHH calls
' ReadNewHands each tick; ReadNewHands hands each new line of text to ParseHand, which uses
' ReadHeroResult and ReadSummaryWinnings to price the hand. TimerPosizione keeps the panel at an
' offset stored in 800-wide units, and the mouse handlers drag the panel and save a new offset.
' The shared instance state (myWins, readPosition, checkpoint, isDragging) is touched by the
' timers, the handlers and closing.
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports System.Text
Imports System.Timers
Imports System.Reflection

Public Class FrmPanel1
    ''' <summary>
    ''' Index passed to SetWindowLong to make psHandle the owner of this form; the previous owner it
    ''' returns is put back before the Close calls in Load, ShowLicenceError and
    ''' TimerPosizione_Elapsed.
    ''' </summary>
    Private Const GWL_HWNDPARENT As Integer = -8

    ''' <summary>
    ''' Captured when the form is constructed; every rectangle, foreground and owner call in this
    ''' form uses this handle.
    ''' </summary>
    Private ReadOnly psHandle As IntPtr = Globals.PsWindowHandle
    Private hhFilePath As String
    Private hhFileName As String
    Private heroSeatPrefix As String
    Private windowTitle As String
    Private tableName As String
    ''' <summary>
    ''' Timer_TrovaHH only accepts a file whose LastWriteTime is later than this instant, so a
    ''' matching file that has not been written since the form was created is never chosen.
    ''' </summary>
    Private startTime As DateTime = Now 'per controllare quando è stata modificata l'ultima volta la HH
    ''' <summary>
    ''' Splits a block of text into lines in ParseHand and DetectGameType.
    ''' </summary>
    Private lineSeparators() As String = {"***********"}
    Private psRect As Globals.RECT
    Private previousParent As IntPtr
    Private isClosing As Boolean
    ''' <summary>
    ''' Progress marker written into every error log entry to show which step failed; the timers and
    ''' handlers all write it, so it holds the last value set by any of them.
    ''' </summary>
    Private checkpoint As Integer
    ''' <summary>
    ''' Byte offset in hhFilePath up to which text has already been consumed; ReadNewHands reads
    ''' from here to the end and then advances it.
    ''' </summary>
    Private readPosition As Long
    ''' <summary>
    ''' Each key array is indexed by Globals.GameType, which DetectGameType sets to 0 to 3; a result
    ''' of 9 makes ReadNewHands return before ParseHand runs, so the index is in range here.
    ''' </summary>
    Private ReadOnly holeCardsKeys() As String = {"Seat 1 is the", ": posts small blind", ": posts big blind", "Seat 9 is the"}
    Private ReadOnly flopKeys() As String = {"ante ", "straddle:", "straddle: this hand is live", "rake: $"}
    Private ReadOnly turnKeys() As String = {": raises ", ": calls ", ": bets ", ": checks"}
    Private ReadOnly riverKeys() As String = {": ", ": ", ": ", ": "}
    Private ReadOnly showdownKeys() As String = {" res.  ", " res.  ", " res.  ", " res.  "}
    Private ReadOnly summaryKeys() As String = {") flop", ") flop", ") flop", ") flop"}
    Private ReadOnly raiseKeys() As String = {", and is all in ", ", and is all in ", ", and is all in ", ", and is all in "}
    Private ReadOnly raiseToKeys() As String = {") mucked", ") mucked", ") mucked", ") mucked"}
    Private ReadOnly returnedKeys() As String = {") collected", ") collected", ") collected", ") collected"}
    Private ReadOnly seatKeys() As String = {") collected", ") showed", ") showed", ") showed"}
    Private ReadOnly foldKeys() As String = {"collected (5)", "Summary", "Summary", "showed (5)"}
    ''' <summary>
    ''' Net total for this panel; each hand's result is also added to Globals.TotalProfit, so
    ''' clearing it must subtract it from that total first, as ReadNewHands does.
    ''' </summary>
    Private myWins As Double
    ''' <summary>
    ''' Set by ReadHeroResult when the hero puts in more than the posted blinds before the flop;
    ''' ParseHand clears it before each hand.
    ''' </summary>
    Private vpipHand As Boolean
    ''' <summary>
    ''' Width of the target window divided by 800; the saved offsets MyWinsX and MyWinsY are in
    ''' 800-wide units. Example: a 1200 px wide window gives 1.5, so MyWinsX 100 places the panel
    ''' 150 px from its left edge.
    ''' </summary>
    Private panelScale As Double
    Private totalHands As Integer
    Private vpipHands As Integer
    Private vpipWins As Integer
    ''' <summary>
    ''' Incremented on each TimerLeggeHH tick and wrapped back to 1 after 100; FormClosing waits for
    ''' it to become at least 1.
    ''' </summary>
    Private tickCount As Integer
    ''' <summary>
    ''' Parallel to recentFileLengths: the same index holds a file path and that file's length when
    ''' the form loaded.
    ''' </summary>
    Private recentFiles As New System.Collections.ObjectModel.Collection(Of String)
    Private recentFileLengths As New System.Collections.ObjectModel.Collection(Of Long)
    ''' <summary>
    ''' Shared by the form and label mouse handlers; dragX and dragY hold the grab point inside the
    ''' control that received MouseDown.
    ''' </summary>
    Private isDragging As Boolean
    Private dragX As Integer
    Private dragY As Integer

    '============================================================================================================================================
    '============================================================ PANELLO ===============================================================
    '============================================================================================================================================
    Protected Overridable Sub FrmPanelFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears this panel's slot in Globals.PanelHandles before the instance is disposed.
        Globals.PanelHandles(1) = IntPtr.Zero
        Dispose() 'RIMUOVE L'ISTANZA DELL'OGGETTO Me alla chiusura dello stesso per alleggerire l'utilizzo della RAM
    End Sub

    '============================================================================================================================================
    '================================================== TIMER E VARIE PER MINIMIZZA/MASSIMIZZA ==================================================
    '============================================================================================================================================
    Private Sub FrmPanel_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' isClosing is only set in Finally, so a second FormClosing call returns here without
        ' decrementing OpenPanels twice.
        If Me.isClosing Then Return 'la chiusura può essere chiamata 2 volte
        Try
            Me.Visible = False
            ' Mirrors the increment in Load and refreshes the open-panel count shown on
            ' ResizeLStart.
            Status.OpenPanels -= 1 'diminuisce il numero di PS aperti (uno in meno)
            My.Forms.ResizeLStart.LCont.Text = Texts.TimeStamp() & "***********" & Status.OpenPanels.ToString(CultureInfo.CurrentCulture) & Texts.PanelsSuffix() 'mostra quanti pannelli sono aperti
            Me.checkpoint = 901

            ' Stops the positioning and file-search timers before waiting below, so neither acts
            ' on the closing form.
            Me.TimerPosizione.Stop()
            Me.Timer_TrovaHH.Stop()
            ' While reading is active, tickCount is set to 0 and messages are pumped until a
            ' TimerLeggeHH tick sets it to 1 or more, or myWins grows, so at least one more read
            ' can finish before the total is logged.
            If Me.TimerLeggeHH.Enabled Then
                Me.tickCount = 0
                Dim lastWins As Double = Me.myWins
                Do Until Me.tickCount >= 1 Or Me.myWins > lastWins
                    Application.DoEvents()
                Loop
            End If

            ' Appends one log line per closing with the table name and the final total.
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName & " - minimized - " & Now.ToString("dd/MM/yyyy @ HH:mm:ss", CultureInfo.CurrentCulture) & " - " & Me.myWins.ToString("0.00", CultureInfo.CurrentCulture))
            End Using
            Me.TimerLeggeHH.Stop()
        Catch ex As Exception
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName)
                logWriter.WriteLine("Error Form_Closing " & Now.ToString(CultureInfo.CurrentCulture))
                logWriter.WriteLine("Error Form_Closing " & Me.checkpoint & "***********" & ex.Message)
                logWriter.WriteLine("**************************************************************************")
            End Using
        Finally
            ' Set in Finally so the guard above applies even when the steps above threw.
            Me.isClosing = True
        End Try
    End Sub

    Private Sub FrmPanel_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Me.checkpoint = 200

            ' Keeps the form invisible during setup; FrmPanel_Shown sets Opacity again once the
            ' panel has been placed.
            Me.Opacity = 0

            ' Counts this panel; FormClosing decrements it, and the licence checks below branch on
            ' this count.
            Status.OpenPanels += 1 'aumenta il numero di PS aperti (uno in più)
            My.Forms.ResizeLStart.LCont.Text = Texts.TimeStamp() & "***********" & Status.OpenPanels.ToString(CultureInfo.CurrentCulture) & Texts.PanelsSuffix() 'mostra quanti pannelli sono aperti

            ' Non-breaking spaces (Chr(160)) are turned into spaces so the " - " search below
            ' matches the title text.
            Me.windowTitle = Globals.GetWindowTitle(Me.psHandle).Replace(Chr(160), " ") 'TROVO E SALVO IL TITOLO DELLA FINESTRA

            ' The table name is the title text before the first " - "; for a title "Table One -
            ' 0.10/0.25" it is "Table One". With no " - ", IndexOf returns -1, Substring throws
            ' and the Catch below logs it.
            Me.tableName = Me.windowTitle.Substring(0, Me.windowTitle.IndexOf(" - ", StringComparison.OrdinalIgnoreCase))

            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window Present " & Me.tableName & " - load - " & Now.ToString("dd/MM/yyyy @ HH:mm:ss", CultureInfo.CurrentCulture))
            End Using

            Me.checkpoint = 202
            ' Makes the target window this form's owner; the previous owner is kept so it can be
            ' restored before closing.
            Me.previousParent = NativeMethods.SetWindowLong(Me.Handle, GWL_HWNDPARENT, Me.psHandle)

            Me.checkpoint = 204
            ' When licensed but IsBuyInOpen is False: warning dialog, stored password cleared and
            ' saved, owner restored, then this form and ResizeLStart close.
            If Globals.Licensed AndAlso (Not Globals.IsBuyInOpen()) Then
                My.Forms.FrmError.pictureboxError.Image = SystemIcons.Exclamation.ToBitmap()
                My.Forms.FrmError.LblError.Text = Messages.BuyInWarning()
                My.Forms.FrmError.ShowDialog()
                My.Settings.Password = String.Empty
                My.Settings.Save()
                NativeMethods.SetWindowLong(Me.Handle, GWL_HWNDPARENT, Me.previousParent)
                Me.Close() 'CHIUDO IL FORM
                My.Forms.ResizeLStart.Close()
                Return
            End If

            Me.lblMyWins.Text = Me.myWins.ToString("0.00", CultureInfo.CurrentCulture)

            Me.lblVPIPWins.Text = Space(1) & Texts.VpipWinsCaption() & Space(1)
            ' When not yet licensed, the first panel (count 0 or 1) copies Licensed from
            ' Status.IsRegistered; any further panel shows the licence error and closes both
            ' forms.
            If Globals.Licensed = False Then
                Select Case Status.OpenPanels
                    Case 0, 1
                        Globals.Licensed = Status.IsRegistered
                    Case Else
                        My.Forms.FrmError.pictureboxError.Image = SystemIcons.Error.ToBitmap()
                        My.Forms.FrmError.LblError.Text = Messages.LicenceError()
                        My.Forms.FrmError.ShowDialog()
                        NativeMethods.SetWindowLong(Me.Handle, GWL_HWNDPARENT, Me.previousParent)
                        Me.Close() 'CHIUDO IL FORM
                        My.Forms.ResizeLStart.Close()
                        Return
                End Select
            End If

            ' Runs before Timer_TrovaHH starts, so the recorded lengths describe the files as they
            ' were before this panel started reading.
            Me.LoadRecentFiles() 'TROVO I FILE LOG RECENTI

            ' For an unregistered status the count text picks the branch; the "1" and Else
            ' branches both end Load through ShowLicenceError.
            If Status.IsRegistered = False Then
                Select Case Status.OpenPanels.ToString(CultureInfo.InvariantCulture)
                    Case "1"
                        Me.ShowLicenceError()
                        Return
                    Case "A"
                        Globals.Licensed = Status.IsRegistered
                    Case Else
                        Me.ShowLicenceError()
                        Return
                End Select
            End If

            Me.Timer_TrovaHH.Start()

            Thread.Sleep(200)

            ' A failed GetWindowRect means the target window no longer exists; the owner is
            ' restored and the form closes without positioning.
            If NativeMethods.GetWindowRect(Me.psHandle, Me.psRect) = False Then 'SE NON RIESCO AD OTTENERE QUESTO DATO VUOL DIRE CHE QUESTO PS E STATO CHIUSO MENTRE VENIVA APERTO
                Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                    logWriter.WriteLine("PS Window " & Me.tableName)
                    logWriter.WriteLine("Window immediatly closed!!! " & Me.tableName)
                    logWriter.WriteLine("**************************************************************************")
                End Using
                NativeMethods.SetWindowLong(Me.Handle, GWL_HWNDPARENT, Me.previousParent)
                Me.Close() 'CHIUDO IL FORM
                Return
            End If

            ' Scale is taken from the target's current width before the first full placement,
            ' which sets position, label layout and colours.
            Me.panelScale = (Me.psRect.Right - Me.psRect.Left) / 800
            Me.UpdatePanel(True, True, True)

        Catch ex As Exception
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName)
                logWriter.WriteLine("Error Form_Load (" & Me.checkpoint & "): " & ex.Message)
                logWriter.WriteLine("**************************************************************************")
            End Using
        End Try
    End Sub

    Private Sub FrmPanel_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            Me.checkpoint = 206
            ' A second BringToTop attempt is made when the first returns False.
            If Globals.BringToTop(Me.psHandle) = False Then Globals.BringToTop(Me.psHandle) 'MOSTRO IL PROGRAMMA IN TOP ALLA FINESTRA DI PS

            Me.checkpoint = 208
            ' Finds the window at the point just above and left of the panel's corner; if that is
            ' some window other than the target, it is brought to the top as well.
            Dim target As IntPtr = NativeMethods.WindowFromPoint(Me.Left - 2, Me.Top - 2)
            If target <> Me.psHandle Then
                If Globals.BringToTop(target) = False Then Globals.BringToTop(target)
            End If

            Me.checkpoint = 209
            Me.Opacity = 100

            ' Opacity is raised and Globals.PanelShown set only after the windows are ordered;
            ' TimerPosizione starts last, so positioning ticks never run on a hidden form.
            Globals.PanelShown = True

            Me.TimerPosizione.Start()
        Catch ex As Exception
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName)
                logWriter.WriteLine("Error FrmPanel_Shown (" & Me.checkpoint & "): " & ex.Message)
                logWriter.WriteLine("**************************************************************************")
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Records every .txt file under the folder tree whose path contains the table name followed by
    ''' " - " and that was written in the last 28 hours, together with its current length.
    ''' Timer_TrovaHH starts reading such a file at that length, so hands already in it are not
    ''' counted; a 5000-byte file is read from byte 5000.
    ''' </summary>
    Private Sub LoadRecentFiles() 'TROVO I FILE LOG RECENTI
        Me.checkpoint = 211

        For Each filePath As String In My.Computer.FileSystem.GetFiles(Globals.HandHistoryFolder, FileIO.SearchOption.SearchAllSubDirectories, "*.txt")
            If filePath.Contains(Me.tableName & " - ") Then
                Me.checkpoint = 212
                Dim info As New FileInfo(filePath)
                If Now.Subtract(info.LastWriteTime).TotalHours < 28 Then
                    Me.recentFiles.Add(filePath)
                    Me.recentFileLengths.Add(info.Length)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each tick takes the first matching file (table name followed by " - ") written after
    ''' startTime; the scan order of GetFiles decides which one wins when several qualify.
    ''' </summary>
    Private Sub Timer_TrovaHH_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles Timer_TrovaHH.Elapsed
        Me.checkpoint = 210
        If Me.isClosing Then Return
        Try
            For Each filePath As String In My.Computer.FileSystem.GetFiles(Globals.HandHistoryFolder, FileIO.SearchOption.SearchAllSubDirectories, "*.txt")
                If filePath.Contains(Me.tableName & " - ") Then
                    Me.checkpoint = 214
                    Dim info As New FileInfo(filePath)
                    If info.LastWriteTime > Me.startTime Then
                        Me.hhFilePath = filePath
                        Me.hhFileName = info.Name
                        Exit For
                    End If
                End If
            Next

            Me.checkpoint = 216
            ' A Nothing string equals String.Empty in Visual Basic, so this also returns when no
            ' file has been chosen yet.
            If Me.hhFilePath = String.Empty Then Return

            ' A file not seen at load time, for example one created afterwards, is read from the
            ' start; a file seen at load time is read from its length then.
            Me.readPosition = 0

            If Me.recentFiles.Count > 0 Then
                For index As Integer = 0 To Me.recentFiles.Count - 1
                    If Me.recentFiles(index) = Me.hhFilePath Then
                        Me.readPosition = Me.recentFileLengths(index)
                        Exit For
                    End If
                Next
            End If

            Me.checkpoint = 220

            ' Stops the search before the first read, so only TimerLeggeHH reads from here on and
            ' hhFilePath stays fixed.
            Me.Timer_TrovaHH.Stop()

            Me.ReadNewHands() 'LEGGO LE ULTIME COSE INSERITE NEL FILE
            Me.TimerLeggeHH.Start()

        Catch ex As TargetInvocationException
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName)
                logWriter.WriteLine("Error FrmPanel_TimePers " & Now.ToString(CultureInfo.CurrentCulture))
                logWriter.WriteLine("Old file = " & Me.hhFilePath)
                logWriter.WriteLine("Error FrmPanel_TimePers (" & Me.checkpoint & "): " & ex.ToString())
                logWriter.WriteLine("**************************************************************************")
            End Using
        Catch ex As Exception
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName)
                logWriter.WriteLine("Error FrmPanel_TimePers " & Now.ToString(CultureInfo.CurrentCulture))
                logWriter.WriteLine("Old file = " & Me.hhFilePath)
                logWriter.WriteLine("Error FrmPanel_TimePers (" & Me.checkpoint & "): " & ex.Message)
                logWriter.WriteLine("**************************************************************************")
            End Using
        End Try
    End Sub

    Private Sub TimerLeggeHH_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles TimerLeggeHH.Elapsed
        Me.ReadNewHands()
        ' FormClosing resets this to 0 and waits for it to reach 1; wrapping after 100 keeps it
        ' small, and any tick still sets it to 1 or more.
        Me.tickCount += 1
        If Me.tickCount > 100 Then Me.tickCount = 1 'solo per non esagerare con i numeri e per evitare overflow
    End Sub

    Private Sub ReadNewHands() 'LEGGO LE ULTIME COSE INSERITE NEL FILE 
        Dim message As String = String.Empty
        Me.checkpoint = 222
        ' Starts at the current position, so a file that cannot be opened is read from the same
        ' place on the next tick.
        Dim fileLength As Long = Me.readPosition

        Try
            ' The first open only reads the length; FileShare.ReadWrite lets the file be opened
            ' while another process still has it open for writing.
            Using lengthStream As New FileStream(Me.hhFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                fileLength = lengthStream.Length
            End Using

            ' With no new bytes, Return still runs Finally, which sets readPosition to this
            ' length; if the file got shorter, readPosition moves back to the new end.
            If fileLength <= Me.readPosition Then Return
            ' The length is read again in the second open, so bytes appended during this 80 ms
            ' pause are also read.
            Thread.Sleep(80) 'QUI ASPETTO UN PO

            ' Nothing is read until the file opens again.
            fileLength = Me.readPosition
            Using hhStream As New FileStream(Me.hhFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                fileLength = hhStream.Length
                Me.checkpoint = 224
                ' Reads only the bytes after readPosition, up to the end of the file.
                hhStream.Seek(Me.readPosition, SeekOrigin.Begin)
                Dim reader As New StreamReader(hhStream)

                message = reader.ReadToEnd().Trim()
                message = message.Replace(Chr(160), " ")
            End Using

            ' The game type comes from the last piece of the new text; 9 shows an error and closes
            ' ResizeLStart, and Finally still advances readPosition so the same text is not
            ' checked again.
            Globals.GameType = Me.DetectGameType(message)
            If Globals.GameType = 9 Then
                My.Forms.FrmError.pictureboxError.Image = SystemIcons.Exclamation.ToBitmap()
                My.Forms.FrmError.LblError.Text = "Error: " & Messages.WrongHandHistory()
                My.Forms.FrmError.ShowDialog()

                My.Forms.ResizeLStart.Close()

                Return
            End If

            Dim handCount As Integer = 0
            ' Each line ending in CRLF is parsed separately and the text after the last CRLF is
            ' parsed after the loop. Example: "A\r\nB\r\nC" gives ParseHand("A") and
            ' ParseHand("B") here (handCount 2), then ParseHand("C").
            Do While message.Trim().Contains(vbCrLf)
                Application.DoEvents()
                handCount += 1
                Me.ParseHand(message.Substring(0, message.IndexOf(vbCrLf)).Trim())
                message = message.Substring(message.IndexOf(vbCrLf) + 2).Trim()
            Loop

            ' More than 3 lines in one read resets every counter and removes this panel's total
            ' from Globals.TotalProfit; the reset comes after the loop, so only the final
            ' ParseHand call below counts toward the new totals.
            If handCount > 3 Then
                Globals.TotalProfit -= Me.myWins
                Me.myWins = 0
                Me.totalHands = 0
                Me.vpipHands = 0
                Me.vpipWins = 0
                Me.vpipHand = False
                Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                    logWriter.WriteLine("PS Window " & Me.tableName)
                    logWriter.WriteLine("Error FrmPanel_Tick " & Now.ToString(CultureInfo.CurrentCulture))
                    logWriter.WriteLine("Error or Double Message Reading Hh. Lines number " & handCount.ToString(CultureInfo.CurrentCulture))
                    logWriter.WriteLine("Old file = " & Me.hhFileName)
                    logWriter.WriteLine("**************************************************************************")
                End Using
            End If
            Me.ParseHand(message.Trim())
        Catch ex As Exception
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName)
                logWriter.WriteLine("Error FrmPanel_Tick " & Now.ToString(CultureInfo.CurrentCulture))
                logWriter.WriteLine("Error FrmPanel_Tick (" & Me.checkpoint & "): " & ex.Message)
                logWriter.WriteLine("Old file = " & Me.hhFileName)
                logWriter.WriteLine(message.Trim())
                logWriter.WriteLine("**************************************************************************")
            End Using
        Finally
            ' Advancing in Finally means an error or an early return never causes the same bytes
            ' to be read twice; a failed open leaves the position where it was.
            Me.readPosition = fileLength 'RICORDA FINO A DOVE E' STATO LETTO IL FILE
        End Try
    End Sub

    Private Sub ParseHand(ByVal hand As String)
        ' Static locals in an instance method keep their values between calls for this form
        ' instance; gameChecked makes the game check below run only on the first hand.
        Static gameChecked As Boolean = False
        ' Holds the number of the last hand parsed; the starting text only needs to differ from a
        ' real hand number.
        Static lastHand As New StringBuilder("LLLL") 'cache per ricordare l'ultima hand evasa
        Static isHoldem As Boolean = True

        ' Empty input, such as an empty final piece from ReadNewHands, is ignored without touching
        ' any counter.
        If hand = String.Empty Then Return

        Dim handNumber As String = String.Empty
        Dim lines() As String

        Try
            Me.checkpoint = 230

            lines = hand.Split(Me.lineSeparators, StringSplitOptions.RemoveEmptyEntries)

            Me.checkpoint = 234

            ' The first hand decides the game kind: a first line containing "NL Hold'em" polls
            ' every 1500 ms, or stops reading and marks the label yellow when unregistered; any
            ' other game polls every 2000 ms.
            If gameChecked = False Then
                gameChecked = True
                'qui capisco che tipo di gioco e
                If lines(0).Contains("NL Hold'em") Then
                    isHoldem = True
                    If Status.IsRegistered = False Then
                        Me.lblMyWins.BackColor = Color.Yellow
                        Me.TimerLeggeHH.Stop()
                        Return
                    Else
                        Me.TimerLeggeHH.Interval = 1500
                    End If
                Else
                    isHoldem = False
                    Me.TimerLeggeHH.Interval = 2000 'GLI SNG IMPIEGANO PIU TEMPO
                End If
            End If

            ' Checked on every hand, so losing the licence while running stops reading for the
            ' hold'em case.
            If Globals.Licensed = False AndAlso isHoldem = True Then
                Me.lblMyWins.BackColor = Color.Yellow
                Me.TimerLeggeHH.Stop()
                Return
            End If

            Me.checkpoint = 236
            ' The hand number is the last space-separated word of the first line before its first
            ' ":", with "Stage #" removed. Example: "Hand 12345: ..." yields "12345".
            handNumber = lines(0).Substring(0, lines(0).IndexOf(":", StringComparison.OrdinalIgnoreCase)).Trim()
            handNumber = handNumber.Substring(handNumber.LastIndexOf(" ", StringComparison.Ordinal)).Replace("Stage #", String.Empty).Trim()

            ' Only the previous hand number is kept, so this catches the same hand arriving twice
            ' in a row but not an older repeat.
            If handNumber = lastHand.ToString() Then 'SE E' UGUALE SIGNIFICA CHE L'HO GIA EVASA IN UN AGGIORNAMENTO PRECEDENTE
                Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                    logWriter.WriteLine("PS Window " & Me.tableName)
                    logWriter.WriteLine("Double Message Caught by HwF " & Now.ToString(CultureInfo.CurrentCulture))
                    logWriter.WriteLine("Old file = " & Me.hhFileName)
                    logWriter.WriteLine("Same hand x2 = " & handNumber)
                    logWriter.WriteLine("**************************************************************************")
                End Using
                Return
            End If
            lastHand.Clear()
            lastHand.Append(handNumber)

            Me.checkpoint = 240
            Dim holeCardsIndex As Integer = 0
            ' Scanning starts at index 2; if no line contains the game's key, holeCardsIndex stays
            ' 0 and the street scan below starts at the first line.
            For index As Integer = 2 To lines.Length - 1
                If lines(index).Contains(Me.holeCardsKeys(Globals.GameType)) Then
                    holeCardsIndex = index
                    Exit For
                End If
            Next

            Me.checkpoint = 244

            Me.checkpoint = 246

            Dim flopIndex As Integer = 0
            Dim turnIndex As Integer = 0
            Dim riverIndex As Integer = 0
            Dim showdownIndex As Integer = 0
            Dim summaryIndex As Integer = 0

            ' The first line containing each street key sets that index; the first line containing
            ' the summary key sets summaryIndex and ends the scan. Without a summary line,
            ' summaryIndex stays 0.
            For index As Integer = holeCardsIndex To lines.Length - 1
                If flopIndex = 0 Then
                    If lines(index).Contains(Me.flopKeys(Globals.GameType)) Then
                        flopIndex = index
                    End If
                End If

                If turnIndex = 0 Then
                    If lines(index).Contains(Me.turnKeys(Globals.GameType)) Then
                        turnIndex = index
                    End If
                End If

                If riverIndex = 0 Then
                    If lines(index).Contains(Me.riverKeys(Globals.GameType)) Then
                        riverIndex = index
                    End If
                End If

                If showdownIndex = 0 Then
                    If lines(index).Contains(Me.showdownKeys(Globals.GameType)) Then
                        showdownIndex = index
                    End If
                End If

                If lines(index).Contains(Me.summaryKeys(Globals.GameType)) Then
                    summaryIndex = index
                    Exit For
                End If
            Next

            Me.checkpoint = 250

            ' A street that was not found takes summaryIndex, and ReadHeroResult stops when a
            ' street index equals summaryIndex, so later streets add nothing.
            If flopIndex = 0 Then flopIndex = summaryIndex
            If turnIndex = 0 Then turnIndex = summaryIndex
            If riverIndex = 0 Then riverIndex = summaryIndex
            If showdownIndex = 0 Then showdownIndex = summaryIndex

            ' The hero's seat prefix is the text before ":" on the first seat line containing
            ' UserName; with no such line the prefix from an earlier hand is kept, and
            ' ReadSummaryWinnings uses it.
            For index As Integer = 1 To flopIndex - 1
                If lines(index).StartsWith(Me.seatKeys(Globals.GameType), StringComparison.Ordinal) AndAlso lines(index).Contains(My.Settings.UserName) Then
                    Me.heroSeatPrefix = lines(index).Substring(0, lines(index).IndexOf(":", StringComparison.Ordinal))
                    Exit For
                End If
            Next

            If Status.IsRegistered = False AndAlso isHoldem Then
                Me.lblMyWins.BackColor = Color.Yellow
                Me.TimerLeggeHH.Stop()
                Return
            End If

            Me.checkpoint = 254

            ' Cleared here because ReadHeroResult only ever sets it to True.
            Me.vpipHand = False

            ' Result is the betting total plus the summary winnings, each rounded to 2 decimals.
            ' Example: -1.50 from betting and 3.25 collected give 1.75.
            Dim handResult As Double = Math.Round(Me.ReadHeroResult(lines, holeCardsIndex, flopIndex, turnIndex, riverIndex, showdownIndex, summaryIndex), 2)
            handResult += Math.Round(Me.ReadSummaryWinnings(lines, summaryIndex), 2) 'legge le vincite del riepilogo

            Me.SuspendLayout()

            Me.checkpoint = 256
            Me.myWins += handResult 'Aggiungo guadagno letto a totale

            Me.lblMyWins.Text = Me.myWins.ToString("0.00", CultureInfo.CurrentCulture)

            ' Yellow marks a stopped or failed panel and is left as it is; the -0.00009 threshold
            ' lets a tiny negative rounding residue such as -0.00001 still get the plus colour.
            If Me.lblMyWins.BackColor <> Color.Yellow Then
                If Me.myWins >= -0.00009 Then
                    Me.lblMyWins.BackColor = My.Settings.MyWinsPlusColor
                Else
                    Me.lblMyWins.BackColor = My.Settings.MyWinsMinusColor
                End If
            End If

            Me.checkpoint = 258

            Me.totalHands += 1

            Me.lblTotHands.Text = Me.totalHands.ToString("0", CultureInfo.CurrentCulture)
            If Me.vpipHand Then
                Me.vpipHands += 1
                Me.lblVPIPHands.Text = Me.vpipHands.ToString("0", CultureInfo.CurrentCulture)
                If handResult > 0 Then
                    Me.vpipWins += 1
                End If
                ' The win ratio is shown only after 4 or more VPIP hands: exactly 1 shows
                ' FullVpipWins, below 0.1 shows one decimal (1 of 12 gives "8.3%"), otherwise
                ' whole percent (5 of 7 gives "71%").
                If Me.vpipHands > 3 Then
                    Dim ratio As Double = Me.vpipWins / Me.vpipHands
                    If ratio = 1 Then
                        Me.lblVPIPWins.Text = Texts.FullVpipWins() 'CIOE' 100% DI VPIPWINS
                    Else
                        If ratio < 0.1 Then
                            Me.lblVPIPWins.Text = ratio.ToString("0.0%", CultureInfo.CurrentCulture)
                        Else
                            Me.lblVPIPWins.Text = ratio.ToString("0%", CultureInfo.CurrentCulture)
                        End If
                    End If
                End If
            End If

            ' Global counters are updated per hand and FrmTotal redraws from them.
            Globals.GamesRead += 1 ' Numero giochi letti dall'avvio
            Globals.TotalProfit += handResult 'Profitto Totale
            My.Forms.FrmTotal.ShowTotals()

            Me.ResumeLayout()

            Me.checkpoint = 260
            Return
        Catch ex As Exception
            ' Any parsing error turns the label yellow, which ApplyColors and the colour update
            ' above then leave alone, and logs the whole hand text.
            Me.lblMyWins.BackColor = Color.Yellow
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName)
                logWriter.WriteLine("Error FrmPanel_Parsing " & Now.ToString(CultureInfo.CurrentCulture))
                logWriter.WriteLine("Error FrmPanel_Tick (" & Me.checkpoint & "): " & ex.Message)
                logWriter.WriteLine("Old file = " & Me.hhFileName)
                logWriter.WriteLine("Parsing = " & handNumber)
                logWriter.WriteLine(hand.Trim())
                logWriter.WriteLine("**************************************************************************")
            End Using
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first index from 0 to 3 whose seatKeys entry begins the last piece of text, so
    ''' repeated entries resolve to the lower index; 9 when none matches or the check throws.
    ''' </summary>
    Private Function DetectGameType(ByVal text As String) As Integer
        Dim parts() As String = text.Split(Me.lineSeparators, StringSplitOptions.RemoveEmptyEntries)
        Dim lastPart As String = parts(parts.Length - 1)

        Try
            For index As Integer = 0 To 3
                If lastPart.StartsWith(Me.seatKeys(index), StringComparison.Ordinal) Then
                    Return index
                End If
            Next
            Return 9
        Catch ex As Exception
            Return 9
        End Try
    End Function

    ''' <summary>
    ''' Adds up the hero's money street by street, money put in being negative and money returned
    ''' positive. The first hero line with a currency amount between index 4 and the hole-cards line
    ''' gives the posted blinds; "$" is replaced by "€" so one check covers both signs. For GameType
    ''' 1 the hero prefix is UserName plus " :" and the returned suffix ends with ".".
    ''' </summary>
    Private Function ReadHeroResult(ByVal lines() As String, ByVal holeCardsIndex As Integer, ByVal flopIndex As Integer, ByVal turnIndex As Integer, ByVal riverIndex As Integer, ByVal showdownIndex As Integer, ByVal summaryIndex As Integer) As Double
        Dim blinds As Double
        Dim amountText As String
        Dim flopTotal, total As Double
        Dim heroAction As String
        Dim preflopTotal As Double
        Dim returnedSuffix As String = Me.returnedKeys(Globals.GameType) & My.Settings.UserName

        If Globals.GameType = 1 Then returnedSuffix &= "."

        heroAction = My.Settings.UserName

        If Globals.GameType = 1 Then
            heroAction &= " :"
        Else
            heroAction &= ":"
        End If

        Me.checkpoint = 260
        Dim riverTotal, turnTotal As Double

        For index As Integer = 4 To holeCardsIndex - 1
            If lines(index).StartsWith(heroAction, StringComparison.Ordinal) Then
                amountText = lines(index).Substring(heroAction.Length).Replace("$"c, "€"c)
                If amountText.Contains("€") Then
                    amountText = ExtractNumber(amountText)
                    If Double.TryParse(amountText, NumberStyles.Any, NumberFormatInfo.InvariantInfo, blinds) Then
                        blinds = Math.Round(blinds, 2)
                        Exit For
                    End If
                    Me.LogParseError(lines(index), amountText)
                    Exit For
                End If
            End If
        Next
        ' The street total starts at minus the blinds; when no amount is found, blinds stays 0.
        preflopTotal -= blinds

        Me.checkpoint = 262

        ' Per hero line: the fold key ends the hand with the total so far; the raise key resets
        ' the street total to 0 and keeps only the text from the raiseTo key, so that amount
        ' replaces earlier money on this street; lines ending with the returned suffix add money
        ' back.
        For index As Integer = holeCardsIndex + 1 To flopIndex - 1
            If lines(index).StartsWith(heroAction, StringComparison.Ordinal) Then
                amountText = lines(index).Substring(heroAction.Length)

                If amountText.Contains(Me.foldKeys(Globals.GameType)) Then
                    Return preflopTotal
                End If

                If amountText.Contains(Me.raiseKeys(Globals.GameType)) Then
                    preflopTotal = 0
                    amountText = amountText.Substring(amountText.IndexOf(Me.raiseToKeys(Globals.GameType), StringComparison.Ordinal))
                End If

                preflopTotal -= Me.ReadAmount(amountText)

                ' VPIP means more than the blinds went in before the flop. Example: blinds 0.50
                ' gives -0.50, a call of 1.00 gives -1.50, which is below -0.50.
                If preflopTotal < -blinds Then
                    Me.vpipHand = True
                End If

            ElseIf lines(index).EndsWith(returnedSuffix, StringComparison.Ordinal) Then
                preflopTotal += Me.ReadAmounts(lines(index).Replace(returnedSuffix, String.Empty), False)
            End If
        Next

        total = preflopTotal
        Me.checkpoint = 264

        ' When no flop was found its index equals summaryIndex, so the preflop total is the whole
        ' result; the turn and river checks below work the same way.
        If flopIndex = summaryIndex Then Return total

        ' Same rules as preflop, applied to the lines between the flop and turn markers, collected
        ' in flopTotal.
        For index As Integer = flopIndex + 1 To turnIndex - 1
            If lines(index).StartsWith(heroAction, StringComparison.Ordinal) Then
                amountText = lines(index).Substring(heroAction.Length)

                If amountText.Contains(Me.foldKeys(Globals.GameType)) Then
                    Return total + flopTotal
                End If

                If amountText.Contains(Me.raiseKeys(Globals.GameType)) Then
                    flopTotal = 0
                    amountText = amountText.Substring(amountText.IndexOf(Me.raiseToKeys(Globals.GameType), StringComparison.Ordinal))
                End If

                flopTotal -= Me.ReadAmount(amountText)

            ElseIf lines(index).EndsWith(returnedSuffix, StringComparison.Ordinal) Then
                flopTotal += Me.ReadAmounts(lines(index).Replace(returnedSuffix, String.Empty), False)
            End If
        Next

        total += flopTotal

        If turnIndex = summaryIndex Then Return total

        ' Turn lines, up to the river marker, collected in turnTotal with the same fold, raise and
        ' returned rules.
        For index As Integer = turnIndex + 1 To riverIndex - 1
            If lines(index).StartsWith(heroAction, StringComparison.Ordinal) Then
                amountText = lines(index).Substring(heroAction.Length)

                If amountText.Contains(Me.foldKeys(Globals.GameType)) Then
                    Return total + turnTotal
                End If

                If amountText.Contains(Me.raiseKeys(Globals.GameType)) Then
                    turnTotal = 0
                    amountText = amountText.Substring(amountText.IndexOf(Me.raiseToKeys(Globals.GameType), StringComparison.Ordinal))
                End If

                turnTotal -= Me.ReadAmount(amountText)

            ElseIf lines(index).EndsWith(returnedSuffix, StringComparison.Ordinal) Then
                turnTotal += Me.ReadAmounts(lines(index).Replace(returnedSuffix, String.Empty), False)
            End If
        Next

        total += turnTotal

        If riverIndex = summaryIndex Then Return total

        ' River lines run up to the showdown marker, which falls back to summaryIndex when absent.
        For index As Integer = riverIndex + 1 To showdownIndex - 1
            If lines(index).StartsWith(heroAction, StringComparison.Ordinal) Then
                amountText = lines(index).Substring(heroAction.Length)

                If amountText.Contains(Me.foldKeys(Globals.GameType)) Then
                    Return total + riverTotal
                End If

                If amountText.Contains(Me.raiseKeys(Globals.GameType)) Then
                    riverTotal = 0
                    amountText = amountText.Substring(amountText.IndexOf(Me.raiseToKeys(Globals.GameType), StringComparison.Ordinal))
                End If

                riverTotal -= Me.ReadAmount(amountText)

            ElseIf lines(index).EndsWith(returnedSuffix, StringComparison.Ordinal) Then
                riverTotal += Me.ReadAmounts(lines(index).Replace(returnedSuffix, String.Empty), False)
            End If
        Next

        total += riverTotal

        Return total
    End Function

    ''' <summary>
    ''' After the summary line, the first line starting with the hero's seat prefix gives the
    ''' winnings: every currency amount after the prefix is summed, and a line with no currency sign
    ''' adds nothing. Example: " won €2.00 and €1.00" gives 3.00.
    ''' </summary>
    Private Function ReadSummaryWinnings(ByVal lines() As String, ByVal summaryIndex As Integer) As Double
        Dim amountText As String
        Dim winnings As Double

        For index As Integer = summaryIndex + 1 To lines.Length - 1 'DOPO LA LINEA DEL RIEPILOGO
            If lines(index).StartsWith(Me.heroSeatPrefix, StringComparison.Ordinal) Then
                amountText = lines(index).Substring(Me.heroSeatPrefix.Length).Replace("$"c, "€"c)
                If Not amountText.Contains("€") Then Exit For
                winnings += Me.ReadAmounts(amountText, True)
                Exit For
            End If
        Next
        Return winnings
    End Function

    ''' <summary>
    ''' Takes the first amount after a currency sign, rounded to 2 decimals and parsed with
    ''' invariant culture so "." is the decimal point; no sign or a failed parse (which is logged)
    ''' returns 0.
    ''' </summary>
    Private Function ReadAmount(ByVal line As String) As Double 'legge i soldi della linea
        line = line.Replace("$"c, "€"c)
        Dim numberText As String
        Dim amount As Double
        If line.Contains("€") Then
            numberText = ExtractNumber(line)
            If Double.TryParse(numberText, NumberStyles.Any, NumberFormatInfo.InvariantInfo, amount) Then
                amount = Math.Round(amount, 2)
            Else
                Me.LogParseError(line, numberText)
            End If
        End If
        Return amount
    End Function

    ''' <summary>
    ''' UserName is removed first so digits inside the name are not read as money. With sumAll,
    ''' every currency sign yields one amount and the text is cut just past that sign before the
    ''' next pass, so "€1.50 then €2" sums to 3.50; without it, only one amount is read.
    ''' </summary>
    Private Function ReadAmounts(ByVal line As String, ByVal sumAll As Boolean) As Double
        line = line.Replace(My.Settings.UserName, String.Empty).Replace("$"c, "€"c)
        Dim numberText As String
        Dim amount, total As Double

        If sumAll Then
            Do While line.Contains("€")
                Application.DoEvents()
                numberText = ExtractNumber(line)
                If Double.TryParse(numberText, NumberStyles.Any, NumberFormatInfo.InvariantInfo, amount) Then
                    amount = Math.Round(amount, 2)
                    total += amount
                Else
                    Me.LogParseError(line, numberText)
                End If

                line = line.Substring(line.IndexOf("€", StringComparison.Ordinal) + 1)
            Loop

            Return total
        End If

        numberText = ExtractNumber(line)
        If Double.TryParse(numberText, NumberStyles.Any, NumberFormatInfo.InvariantInfo, amount) Then
            amount = Math.Round(amount, 2)
        Else
            Me.LogParseError(line, numberText)
        End If

        Return amount
    End Function

    ''' <summary>
    ''' For GameType 1 the amount is the word just before the first " €"; otherwise the text after
    ''' the first "€". Collection starts at the first digit, continues through digits and dots, and
    ''' stops at the first other character, so "€12.50 to" gives "12.50"; no digit gives "0".
    ''' </summary>
    Private Shared Function ExtractNumber(ByVal line As String) As String
        Dim digits As New StringBuilder
        Dim current As Char
        Select Case Globals.GameType
            Case 1
                line = line.Substring(0, line.IndexOf(" €", StringComparison.Ordinal)).Trim()
                line = line.Substring(line.LastIndexOf(" ", StringComparison.Ordinal) + 1)
            Case Else
                line = line.Substring(line.IndexOf("€", StringComparison.Ordinal) + 1)
        End Select

        For Each current In line
            If IsNumeric(current) Then
                digits.Append(current)
            End If
            If digits.Length > 0 Then
                If current = "."c Then
                    digits.Append(current)
                ElseIf IsNumeric(current) = False Then
                    Exit For
                End If
            End If
        Next

        If digits.Length = 0 Then Return "0"

        Return digits.ToString()
    End Function

    ''' <summary>
    ''' Appends the raw text and the extracted value to the log so amounts that failed to parse can
    ''' be traced.
    ''' </summary>
    Private Sub LogParseError(ByVal line As String, ByVal value As String)
        Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
            logWriter.WriteLine("PS Window " & Me.tableName)
            logWriter.WriteLine("Parse error: " & line & " - " & value, CultureInfo.InvariantCulture)
            logWriter.WriteLine("**************************************************************************")
        End Using
    End Sub

    '============================================================================================================================================
    '================================================= POSIZIONANDO IL PANNELLO AD INIZIO PS ====================================================
    '============================================================================================================================================
    Private Sub UpdatePanel(ByVal posizione As Boolean, ByVal showMode As Boolean, ByVal colori As Boolean)
        ' The three flags choose which parts run, so TimerPosizione can reposition without redoing
        ' layout or colours. Position is the window's origin plus the offset times panelScale:
        ' Left 200, MyWinsX 100 and scale 1.5 give 350. Errors are discarded.
        Try
            Me.SuspendLayout()

            If posizione Then
                Me.Left = Me.psRect.Left + CInt(My.Settings.MyWinsX * Me.panelScale)
                Me.Top = Me.psRect.Top + CInt(My.Settings.MyWinsY * Me.panelScale)
            End If

            If showMode Then Me.ArrangeLabels()
            If colori Then Me.ApplyColors()

            Me.ResumeLayout()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' All labels are first parked at 180 and the form width set to 30; then each of the first four
    ''' ShowMode characters places one label (A myWins, B VPIPWins, C TotHands, D VPIPHands, "0"
    ''' none) at the current width, or at 1 for the first, and the width grows to that label's right
    ''' edge plus 1. ShowMode needs at least four characters.
    ''' </summary>
    Private Sub ArrangeLabels()
        Me.lblMyWins.Left = 180
        Me.lblVPIPWins.Left = 180
        Me.lblVPIPHands.Left = 180
        Me.lblTotHands.Left = 180
        Me.Width = 30

        Dim labelLeft As Integer

        For position As Integer = 0 To 3

            If position = 0 Then
                labelLeft = 1
            Else
                labelLeft = Me.Width
            End If

            Select Case My.Settings.ShowMode.Substring(position, 1)
                Case "A"
                    Me.lblMyWins.Left = labelLeft
                    Me.Width = Me.lblMyWins.Right + 1
                Case "C"
                    Me.lblTotHands.Left = labelLeft
                    Me.Width = Me.lblTotHands.Right + 1
                Case "B"
                    Me.lblVPIPWins.Left = labelLeft
                    Me.Width = Me.lblVPIPWins.Right + 1
                Case "D"
                    Me.lblVPIPHands.Left = labelLeft
                    Me.Width = Me.lblVPIPHands.Right + 1
                Case "0"

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Yellow on the wins label is kept, as in ParseHand; every control whose name starts with
    ''' "lbl" gets the saved font style with its own family and size.
    ''' </summary>
    Private Sub ApplyColors()
        If Me.lblMyWins.BackColor <> Color.Yellow Then
            If Me.myWins >= -0.00009 Then
                Me.lblMyWins.BackColor = My.Settings.MyWinsPlusColor
            Else
                Me.lblMyWins.BackColor = My.Settings.MyWinsMinusColor
            End If
        End If

        Me.lblTotHands.BackColor = My.Settings.TotHandsColor
        Me.lblVPIPHands.BackColor = My.Settings.VPIPHandsColor
        Me.lblVPIPWins.BackColor = My.Settings.VPIPWinsColor

        Me.BackColor = My.Settings.BorderColor

        For Each ctrl As Control In Me.Controls
            If Strings.Left(ctrl.Name, 3) = "lbl" Then
                ctrl.Font = New Font(ctrl.Font.FontFamily, ctrl.Font.Size, My.Settings.LblFontStyle)
            End If
        Next
    End Sub

    Private Sub TimerPosizione_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles TimerPosizione.Elapsed 'ROUTINE POSIZIONAMENTO PANNELLO
        Try
            ' A minimized target window is skipped, so the panel keeps its last place.
            If NativeMethods.IsIconic(Me.psHandle) Then Return

            ' A failed GetWindowRect means the target window is gone: this timer stops, the owner
            ' is restored and the panel closes.
            If NativeMethods.GetWindowRect(Me.psHandle, Me.psRect) = False Then 'ottiene la posizione della finestra di PS
                Me.TimerPosizione.Stop()
                NativeMethods.SetWindowLong(Me.Handle, GWL_HWNDPARENT, Me.previousParent)
                Me.Close() 'CHIUDO IL FORM
                Return
            End If

            ' Scale is recomputed every tick, so a resized target window moves the panel to the
            ' same relative place.
            Me.panelScale = (Me.psRect.Right - Me.psRect.Left) / 800

            ' The panel moves only when its actual Left or Top differs from the computed place,
            ' avoiding needless layout work on each tick.
            If Me.Left <> Me.psRect.Left + CInt(My.Settings.MyWinsX * Me.panelScale) Then 'Posizione x del pannello informazioni
                Me.UpdatePanel(True, False, False)
            ElseIf Me.Top <> Me.psRect.Top + CInt(My.Settings.MyWinsY * Me.panelScale) Then 'Posizione y del pannello informazioni
                Me.UpdatePanel(True, False, False)
            End If

            ' The Globals counters are shared, and each tick consumes at most one pending update,
            ' label layout before colours.
            If Globals.PendingShowModeUpdates > 0 Then
                Globals.PendingShowModeUpdates -= 1
                Me.UpdatePanel(False, True, False)
            ElseIf Globals.PendingColorUpdates > 0 Then
                Globals.PendingColorUpdates -= 1
                Me.UpdatePanel(False, False, True)
            End If

        Catch ex As Exception
            Using logWriter As New StreamWriter(Globals.LogFolder & "PSWINSVIEWER.log", True)
                logWriter.WriteLine("PS Window " & Me.tableName)
                logWriter.WriteLine("Error FormPosition_TimePers " & Now.ToString(CultureInfo.CurrentCulture))
                logWriter.WriteLine("Error FormPosition_TimePers (" & Me.checkpoint & "): " & ex.Message)
                logWriter.WriteLine("**************************************************************************")
            End Using
        End Try
    End Sub

    '============================================================================================================================================
    '============================================= MOVIMENTO PANNELLO CON MOUSE =================================================================
    '============================================================================================================================================
    Private Sub FrmPanel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' The positioning timer is stopped during a drag, or it would move the panel back to its
        ' saved place.
        Me.isDragging = True
        Me.dragX = e.X
        Me.dragY = e.Y
        Me.TimerPosizione.Stop()
    End Sub

    Private Sub FrmPanel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        ' Moves with the right button held are ignored.
        If e.Button = Windows.Forms.MouseButtons.Right Then Return
        If Me.isDragging = True Then
            ' New location is the old one plus the cursor's move from the grab point, so the
            ' grabbed point stays under the cursor.
            Me.Location = New Point((Me.Location.X + e.X) - Me.dragX, (Me.Location.Y + e.Y) - Me.dragY)
            Me.Refresh()
        End If
    End Sub

    Private Sub FrmPanel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        Me.isDragging = False
        ' The offset is saved in 800-wide units; both X and Y are divided by the window width,
        ' matching UpdatePanel, which scales both by panelScale. Example: width 1600 and the panel
        ' 400 px right of the window give MyWinsX 200.
        If NativeMethods.GetWindowRect(Me.psHandle, Me.psRect) Then 'ottiene la posizione della finestra di PS
            My.Settings.MyWinsX = CInt(((Me.Left - Me.psRect.Left) * 800) / (Me.psRect.Right - Me.psRect.Left))
            My.Settings.MyWinsY = CInt(((Me.Top - Me.psRect.Top) * 800) / (Me.psRect.Right - Me.psRect.Left))
            My.Settings.Save()
        End If

        ' After a drag the panel stays topmost, the target window is brought forward if it is not
        ' already in front, and positioning resumes.
        If Me.TopMost = False Then Me.TopMost = True
        If NativeMethods.GetForegroundWindow() <> Me.psHandle Then Globals.BringToTop(Me.psHandle)

        Me.TimerPosizione.Start()
    End Sub

    ''' <summary>
    ''' Same as the form's MouseDown; e.X and e.Y are relative to this label, and the matching
    ''' MouseMove uses the same label coordinates.
    ''' </summary>
    Private Sub lblMyWins_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblMyWins.MouseDown
        Me.isDragging = True 'SONO IN MOVIMENTO CON IL MOUSE SULLA FINESTRA
        Me.dragX = e.X ' POSIZIONE DOVE HO CLIKKATO
        Me.dragY = e.Y ' POSIZIONE DOVE HO CLIKKATO
        Me.TimerPosizione.Stop() 'FERMO IL TIMER POSIZIONE
    End Sub

    Private Sub lblMyWins_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblMyWins.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Right Then Return
        If Me.isDragging = True Then 'SONO IN MOVIMENTO
            Me.Location = New Point((Me.Location.X + e.X) - Me.dragX, (Me.Location.Y + e.Y) - Me.dragY)
            Me.Refresh()
        End If
    End Sub

    Private Sub lblMyWins_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblMyWins.MouseUp
        ' Saves the offset in the same 800-wide units as the form's MouseUp.
        Me.isDragging = False 'NON SONO PIU' IN MOVIMENTO
        If NativeMethods.GetWindowRect(Me.psHandle, Me.psRect) Then 'ottiene la posizione della finestra di PS
            My.Settings.MyWinsX = CInt(((Me.Left - Me.psRect.Left) * 800) / (Me.psRect.Right - Me.psRect.Left))
            My.Settings.MyWinsY = CInt(((Me.Top - Me.psRect.Top) * 800) / (Me.psRect.Right - Me.psRect.Left))
            My.Settings.Save()
        End If
        If Me.TopMost = False Then Me.TopMost = True
        If NativeMethods.GetForegroundWindow() <> Me.psHandle Then Globals.BringToTop(Me.psHandle)

        Me.TimerPosizione.Start()
    End Sub

    ''' <summary>
    ''' Shows the licence error, restores the previous owner and closes this form and ResizeLStart;
    ''' callers in Load return right after.
    ''' </summary>
    Private Sub ShowLicenceError() 'BLOCCO IL PROGRAMMA QUANDO NON HO TROVATO IL NUMERO DI SERIE
        Dim errorText As String = Messages.LicenceError()

        My.Forms.FrmError.pictureboxError.Image = SystemIcons.Error.ToBitmap()
        My.Forms.FrmError.LblError.Text = errorText
        My.Forms.FrmError.ShowDialog()

        NativeMethods.SetWindowLong(Me.Handle, GWL_HWNDPARENT, Me.previousParent)

        Me.Close() 'CHIUDO IL FORM
        My.Forms.ResizeLStart.Close()
    End Sub

    ''' <summary>
    ''' Dragging from this label works the same way as dragging the form.
    ''' </summary>
    Private Sub lblTotHands_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblTotHands.MouseDown
        Me.isDragging = True
        Me.dragX = e.X
        Me.dragY = e.Y
        Me.TimerPosizione.Stop()
    End Sub

    ''' <summary>
    ''' Dragging from this label works the same way as dragging the form.
    ''' </summary>
    Private Sub lblVPIPWins_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblVPIPWins.MouseDown
        Me.isDragging = True
        Me.dragX = e.X
        Me.dragY = e.Y
        Me.TimerPosizione.Stop()
    End Sub

    ''' <summary>
    ''' Right-button moves are ignored; coordinates are relative to this label, as in its MouseDown.
    ''' </summary>
    Private Sub lblTotHands_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblTotHands.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Right Then Return
        If Me.isDragging = True Then
            Me.Location = New Point((Me.Location.X + e.X) - Me.dragX, (Me.Location.Y + e.Y) - Me.dragY)
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Right-button moves are ignored; coordinates are relative to this label, as in its MouseDown.
    ''' </summary>
    Private Sub lblVPIPWins_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblVPIPWins.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Right Then Return
        If Me.isDragging = True Then
            Me.Location = New Point((Me.Location.X + e.X) - Me.dragX, (Me.Location.Y + e.Y) - Me.dragY)
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Saves the dragged offset in 800-wide units and restarts positioning, like the form's
    ''' MouseUp.
    ''' </summary>
    Private Sub lblTotHands_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblTotHands.MouseUp
        Me.isDragging = False
        If NativeMethods.GetWindowRect(Me.psHandle, Me.psRect) Then 'ottiene la posizione della finestra di PS
            My.Settings.MyWinsX = CInt(((Me.Left - Me.psRect.Left) * 800) / (Me.psRect.Right - Me.psRect.Left))
            My.Settings.MyWinsY = CInt(((Me.Top - Me.psRect.Top) * 800) / (Me.psRect.Right - Me.psRect.Left))
            My.Settings.Save()
        End If

        If Me.TopMost = False Then Me.TopMost = True

        If NativeMethods.GetForegroundWindow() <> Me.psHandle Then Globals.BringToTop(Me.psHandle)
        Me.TimerPosizione.Start()
    End Sub

    ''' <summary>
    ''' Saves the dragged offset in 800-wide units and restarts positioning, like the form's
    ''' MouseUp.
    ''' </summary>
    Private Sub lblVPIPWins_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblVPIPWins.MouseUp
        Me.isDragging = False
        If NativeMethods.GetWindowRect(Me.psHandle, Me.psRect) Then 'ottiene la posizione della finestra di PS
            My.Settings.MyWinsX = CInt(((Me.Left - Me.psRect.Left) * 800) / (Me.psRect.Right - Me.psRect.Left))
            My.Settings.MyWinsY = CInt(((Me.Top - Me.psRect.Top) * 800) / (Me.psRect.Right - Me.psRect.Left))
            My.Settings.Save()
        End If
        If Me.TopMost = False Then Me.TopMost = True

        If NativeMethods.GetForegroundWindow() <> Me.psHandle Then Globals.BringToTop(Me.psHandle)
        Me.TimerPosizione.Start()
    End Sub

End Class
