Imports System.Net
Imports System.Net.Sockets
Imports System.Drawing
Imports Display_Manager

''' <summary>
''' The main window's display side, created behind the licence check (no Registration, so every
''' licensed function stays off), against the device stand-in that stubs/devices/run-with-devices.sh
''' starts at 10.11.0.2 (race display), .3 (tower), .4 (light control) and .5 (manual controller).
''' </summary>
Public Class DisplayTests

    ''' <summary>
    ''' Expected values are read from the default settings, so these tests follow whatever the
    ''' configured thresholds, colours and counts are.
    ''' </summary>
    Private Shared ReadOnly Settings As Display_Manager.My.MySettings = Display_Manager.My.MySettings.Default

    Private Shared Function Received() As String
        ' DEVICES_LOG names the device process's output file. FileShare.ReadWrite lets the file be
        ' opened while that process keeps writing to it, and the whole log is read each time.
        Using Reader As New StreamReader(New FileStream(Environment.GetEnvironmentVariable("DEVICES_LOG"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return Reader.ReadToEnd()
        End Using
    End Function

    ''' <summary>Pumps the window until Condition holds, for at most Seconds.</summary>
    Private Shared Function WaitFor(Condition As Func(Of Boolean), Optional Seconds As Double = 5) As Boolean
        ' The tests run on the window's thread, so DoEvents must pump its messages for handlers,
        ' timers and invokes to run while this waits.
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Now < Until
            Application.DoEvents()
            If Condition() Then Return True
            Threading.Thread.Sleep(20)
        End While
        ' The condition is checked once more after the deadline, so a state reached during the
        ' last sleep still counts.
        Return Condition()
    End Function

    ''' <summary>True once a device has printed Line since the log was Mark characters long.</summary>
    Private Shared Function Gets(Mark As Integer, Line As String) As Boolean
        ' Only text after Mark is searched, so lines printed by earlier steps or tests cannot
        ' satisfy the check. For example, with Mark 1200, only characters from index 1200 onward
        ' are searched.
        Return WaitFor(Function() Received().Substring(Mark).Contains(Line))
    End Function

    Private Shared Function OpenWindow() As Form1
        Dim Window As New Form1
        Window.Show()
        ' Ping makes the devices answer. The window then holds at least four rows, one for each
        ' device.
        Window.PingBTN.PerformClick()
        Assert.True(WaitFor(Function() Window.Displays.Items.Count >= 4))
        Return Window
    End Function

    ''' <summary>
    ''' Answers the modal boxes in turn: "Yes" clicks that button, "10.11.0.4|OK" types the address
    ''' into the box's text field first.
    ''' </summary>
    Private Shared Function Answer(ParamArray Replies As String()) As Timer
        ' Each string is one reply, consumed in order, one per modal box.
        Return Answer(New Queue(Of String)(Replies))
    End Function

    Private Shared Function Answer(Queue As Queue(Of String)) As Timer
        ' The timer's ticks run on the window's thread, so they still fire inside a modal box's
        ' own message loop while PerformClick is blocked on it.
        Dim Answerer As New Timer With {.Interval = 100}
        AddHandler Answerer.Tick, Sub()
                                      Dim Box As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                      ' One reply is used per tick. Once the queue is empty, later
                                      ' boxes are left open, and the closer in the calling test
                                      ' has to deal with them.
                                      If IsNothing(Box) OrElse Queue.Count = 0 Then Return
                                      Dim Reply As String() = Queue.Dequeue().Split("|"c)
                                      Dim Controls As List(Of Control) = AllControls(Box)
                                      If Reply.Length = 2 Then Controls.OfType(Of TextBox).First().Text = Reply(0)
                                      ' Ampersands are stripped because button texts may carry
                                      ' mnemonic markers. First throws if no button has the
                                      ' reply's text.
                                      Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Reply.Last()).PerformClick()
                                  End Sub
        ' Callers start this before the click that opens the box, because that click does not
        ' return until the box closes. The Using block then disposes the timer.
        Answerer.Start()
        Return Answerer
    End Function

    Private Shared Function AllControls(Parent As Control) As List(Of Control)
        Dim Found As New List(Of Control)
        ' Depth-first walk: each child is followed by all of its own descendants, so controls
        ' nested in panels are found too.
        For Each Child As Control In Parent.Controls
            Found.Add(Child)
            Found.AddRange(AllControls(Child))
        Next
        Return Found
    End Function

    <Fact>
    Public Sub LoadStartsTheDisplaySideAndClosingEndsIt()
        ' The window is opened without OpenWindow so that the state right after Show, before any
        ' ping, is what gets checked.
        Dim Window As New Form1
        Window.Show()
        Assert.Equal("Set " & Settings.Set1BTNCount, Window.Set1BTN.Text)
        Assert.Equal("BC IP: 10.11.0.255", Window.IPAddrToolStrip.Text)
        Assert.Equal("DisplayIn: Running", Window.DisplayInToolStrip.Text)
        Assert.Equal("DisplayOut: Running", Window.DisplayOutToolStrip.Text)
        ' With no licence the licensed functions stay off.
        Assert.False(Window.SendTestMessageToolStripMenuItem.Enabled)
        ' The close must release the display port. Otherwise binding UDP 11000 below throws, and
        ' the next test's window cannot listen.
        Window.Close()
        ' The display port is free again for the next window.
        Using Port As New UdpClient(11000)
        End Using
    End Sub

    <Fact>
    Public Sub PingListsTheDevicesWithTheirDetailsAndColours()
        Dim Window As Form1 = OpenWindow()
        Try
            ' The tower answers on its own port; it keeps these details through a reset.
            Dim Tower As ListViewItem = Window.Displays.Items("10.11.0.3")
            ' Range(1, 4) reads subitems 1 to 4 of the tower row, Range(6, 3) reads 6 to 8, and
            ' Range(10, 5) reads 10 to 14.
            Assert.Equal({"TowerDisplay", "1.2.0", "45", "LT-PD"}, Enumerable.Range(1, 4).Select(Function(i) Tower.SubItems(i).Text).ToArray())
            Assert.Equal({"No", "00,04,A3,0A,00,03", Settings.BatteryType1}, Enumerable.Range(6, 3).Select(Function(i) Tower.SubItems(i).Text).ToArray())
            Assert.Equal({"No", "0", "0", "0", "0"}, Enumerable.Range(10, 5).Select(Function(i) Tower.SubItems(i).Text).ToArray())
            ' The light control's subitem 15 holds its 20 comma-separated values.
            Assert.Equal(20, Window.Displays.Items("10.11.0.4").SubItems(15).Text.Split(","c).Length)
            ' Batteries above, between and below the thresholds.
            Assert.Equal(Settings.BatteryHighColour, Window.Displays.Items("10.11.0.2").SubItems(3).BackColor)
            Assert.Equal(Settings.BatteryMedColour, Tower.SubItems(3).BackColor)
            Assert.Equal(Settings.BatteryLowColour, Window.Displays.Items("10.11.0.4").SubItems(3).BackColor)
            ' All Bright and All Dull reach the display, and its next answer updates its row in place.
            Dim Mark As Integer = Received().Length
            Window.AllBrightBTN.PerformClick()
            Assert.True(Gets(Mark, "10.11.0.2 RaceDisplay got: Bright"))
            ' A ping after each command makes the display answer. Its row then shows the new
            ' state, checked on column 6.
            Window.PingToolStripMenuItem.PerformClick()
            Assert.True(WaitFor(Function() Window.Displays.Items("10.11.0.2").SubItems(6).BackColor = Settings.BrightColour))
            Window.AllDullBTN.PerformClick()
            Assert.True(Gets(Mark, "10.11.0.2 RaceDisplay got: Dull"))
            Window.PingToolStripMenuItem.PerformClick()
            Assert.True(WaitFor(Function() Window.Displays.Items("10.11.0.2").SubItems(6).Text = "No"))
            Assert.NotEqual(Settings.BrightColour, Window.Displays.Items("10.11.0.2").SubItems(6).BackColor)
            ' Answers update the existing rows in place, so the count stays at four.
            Assert.Equal(4, Window.Displays.Items.Count)
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AnOldDeviceWarnsOnceAndASilentOneDropsOff()
        Dim Window As Form1 = OpenWindow()
        Try
            ' A device older than the minimum version that answers twice, from this host, then never
            ' again: one warning is shown and answered.
            Dim Replies As New Queue(Of String)({"OK", "OK"})
            ' Binding loopback port 0 takes any free port, so the packets arrive from the loopback
            ' address and create a row keyed by it. The queue holds two replies, so a second
            ' warning would also be answered and would leave the queue empty.
            Using Answerer As Timer = Answer(Replies), Once As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
                Dim Old As Byte() = System.Text.Encoding.ASCII.GetBytes("$Device|Laps|1.1.0|50|LC|0|No|00,04,A3,0A,00,09|0|No|0|0|0|0|")
                Once.Send(Old, Old.Length, "127.0.0.1", 11000)
                ' The row must exist and the first warning must have used one reply.
                Assert.True(WaitFor(Function() Window.Displays.Items.ContainsKey("127.0.0.1") AndAlso Replies.Count = 1))
                Once.Send(Old, Old.Length, "127.0.0.1", 11000)
                ' The result is ignored on purpose: this only gives a second warning one second to
                ' appear.
                WaitFor(Function() Replies.Count = 0, 1)
            End Using
            ' One reply is left, so exactly one warning was shown.
            Assert.Equal(1, Replies.Count)
            ' The tick count is raised and the refresher sped up so that the refresh which removes
            ' the silent loopback row runs within the wait.
            Window.TickCount += 10
            Window.DisplayRefresher.Interval = 100
            Assert.True(WaitFor(Function() Not Window.Displays.Items.ContainsKey("127.0.0.1") AndAlso Window.Displays.Items.Count = 4))
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EachCommandReachesTheDevices()
        Dim Window As Form1 = OpenWindow()
        Try
            Dim Mark As Integer = Received().Length
            Using Answerer As Timer = Answer("10.11.0.4|OK")
                ' Reset by address asks for the address; the answer types the light control's
                ' address and clicks OK.
                Window.ResetByIPToolStripMenuItem.PerformClick()
            End Using
            Assert.True(Gets(Mark, "10.11.0.4 LightControl got: Reset"))
            ' The reset must reach only the addressed device.
            Assert.False(Received().Substring(Mark).Contains("10.11.0.2 RaceDisplay got: Reset"))
            Using Answerer As Timer = Answer("Yes", "Yes", "OK")
                ' Reset all connected asks twice for confirmation and then shows a box to
                ' acknowledge, hence "Yes", "Yes", "OK".
                Window.ResetAllConnectedToolStripMenuItem.PerformClick()
            End Using
            Assert.True(Gets(Mark, "10.11.0.2 RaceDisplay got: Reset"))

            Using Answerer As Timer = Answer("10.11.0.5|OK")
                ' The forced address replaces the broadcast address, so the following ping reaches
                ' only the manual controller.
                Window.ForceBroadcastToolStripMenuItem.PerformClick()
            End Using
            Assert.Equal("BC IP: 10.11.0.5", Window.IPAddrToolStrip.Text)
            Mark = Received().Length
            Window.PingBTN.PerformClick()
            Assert.True(Gets(Mark, "10.11.0.5 ManualController got: Ping"))
            Assert.False(Received().Substring(Mark).Contains("10.11.0.2 RaceDisplay got: Ping"))
            ' Clearing restores the default broadcast address in the status strip.
            Window.ClearBroadcastAddressToolStripMenuItem.PerformClick()
            Assert.Equal("BC IP: 10.11.0.255", Window.IPAddrToolStrip.Text)
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EachEditorsApplyReachesItsDevice()
        Dim Window As Form1 = OpenWindow()
        Try
            Dim Mark As Integer = Received().Length
            ' OnDoubleClick is protected, so it is called through reflection. Double-clicking
            ' opens the editor for the focused row.
            Dim OnDoubleClick = GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' The race display's editor shows the display type it answered with; another is applied.
            Dim Shown As String = Nothing
            Window.Displays.FocusedItem = Window.Displays.Items("10.11.0.2")
            Using Editor As New Timer With {.Interval = 100}
                AddHandler Editor.Tick, Sub()
                                            Dim Open As FenteTia.DisplayEditor = Application.OpenForms.OfType(Of FenteTia.DisplayEditor)().FirstOrDefault(Function(f) f.Visible)
                                            ' Shown is set on the first visit, so the editor is
                                            ' driven only once even if later ticks still see it.
                                            If Open Is Nothing OrElse Shown IsNot Nothing Then Return
                                            Shown = Open.DisplayType.Text
                                            ' FindString finds the item beginning with "Race
                                            ' Time". Apply then sends the frame and closes the
                                            ' editor.
                                            Open.DisplayType.SelectedIndex = Open.DisplayType.FindString("Race Time")
                                            Open.ApplyBTN.PerformClick()
                                        End Sub
                Editor.Start()
                ' The Using block ends only after this call returns, so the timer stays alive for
                ' as long as the editor is open.
                OnDoubleClick.Invoke(Window.Displays, {EventArgs.Empty})
            End Using
            ' The editor first showed the type the race display reported when pinged.
            Assert.Equal("Laps", Shown)
            For Each Device As String In {"10.11.0.3", "10.11.0.4"}
                Window.Displays.FocusedItem = Window.Displays.Items(Device)
                ' The tower and light control editors open boxes that are answered with the
                ' "Reset" button and then the "Apply" button, in that order.
                Using Answerer As Timer = Answer("Reset", "Apply")
                    OnDoubleClick.Invoke(Window.Displays, {EventArgs.Empty})
                End Using
            Next
            ' Each frame goes to its own device with its address and MAC: the tower's ends after the
            ' reset flag, the light control's carries its patterns.
            Assert.True(Gets(Mark, "10.11.0.2 RaceDisplay got: *@#,10,11,0,2,0,4,163,10,0,2,"))
            ' Each frame carries the device's MAC in decimal. The tower's 00,04,A3,0A,00,03
            ' becomes 0,4,163,10,0,3, followed here by 0,1 and the end marker.
            Assert.True(Gets(Mark, "10.11.0.3 TowerDisplay got: *@#,10,11,0,3,0,4,163,10,0,3,0,1,#@*"))
            Assert.True(Gets(Mark, "10.11.0.4 LightControl got: *@#,10,11,0,4,0,4,163,10,0,4,"))
            ' The light control's pattern part is three dashes followed by 24 numbers, each ending
            ' in a comma, before the end marker.
            Assert.Matches(",-,-,-,(\d+,){24}#@\*", Received().Substring(Mark))
            Window.PingToolStripMenuItem.PerformClick()
            ' After a ping, the race display reports its new type in column 1.
            Assert.True(WaitFor(Function() Window.Displays.Items("10.11.0.2").SubItems(1).Text = "Race Time"))
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheTowersMenuRemovesIt()
        Dim Window As Form1 = OpenWindow()
        Try
            ' Right-clicks the tower and clicks Item on the menu that opens, found among mono's tool strips.
            Dim Choose = Sub(Item As String)
                             Window.Displays.FocusedItem = Window.Displays.Items("10.11.0.3")
                             ' OnMouseUp is called through reflection with a right-button event,
                             ' which opens the row's context menu.
                             GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Window.Displays, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                             ' The open menu is found through mono's private static list of weak
                             ' references to tool strips. The last visible ContextMenuStrip is the
                             ' one just opened.
                             Dim Strips As List(Of WeakReference) = GetType(ToolStripManager).GetField("toolstrips", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
                             Strips.Select(Function(w) w.Target).OfType(Of ContextMenuStrip)().Last(Function(m) m.Visible).Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = Item).PerformClick()
                         End Sub
            Dim Mark As Integer = Received().Length
            Choose("Remove Tower from List")
            ' The row disappears at once, before any device answers.
            Assert.False(Window.Displays.Items.ContainsKey("10.11.0.3"))
            Window.PingBTN.PerformClick()
            ' The next ping adds the tower back, because it still answers.
            Assert.True(WaitFor(Function() Window.Displays.Items.ContainsKey("10.11.0.3")))
            ' Removing the tower from the list must not send it the Test command.
            Assert.DoesNotContain("10.11.0.3 TowerDisplay got: Test", Received().Substring(Mark))
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AnEditorStaysOpenToCorrectABadMacPart()
        Dim Window As Form1 = OpenWindow()
        Try
            Dim Mark As Integer = Received().Length
            Dim OnDoubleClick = GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            For Each Device As String In {"10.11.0.2", "10.11.0.3", "10.11.0.4"}
                ' Apply with MAC part 3 not hex shows a message; then the part is put back and
                ' Apply clicked again.
                Dim Given As String = Nothing, Shown As Modal = Nothing
                Window.Displays.FocusedItem = Window.Displays.Items(Device)
                Using Editor As New Timer With {.Interval = 100}
                    AddHandler Editor.Tick, Sub()
                                                Dim Open As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                                If Open Is Nothing Then Return
                                                Dim Controls As List(Of Control) = AllControls(Open)
                                                Dim Part As Control = Controls.First(Function(c) c.Name = "MAC3")
                                                ' On the first tick, MAC part 3 is saved and
                                                ' replaced with "G", which is not hex, and the next
                                                ' box is watched before Apply is clicked. On the
                                                ' second tick the saved text is restored and Apply
                                                ' is clicked again.
                                                If Given Is Nothing Then Given = Part.Text : Part.Text = "G" : Shown = Modal.WatchNext() Else Part.Text = Given
                                                Controls.OfType(Of Button).First(Function(b) b.Name = "ApplyBTN").PerformClick()
                                            End Sub
                    Editor.Start()
                    ' This returns only once the editor closes after the valid Apply.
                    OnDoubleClick.Invoke(Window.Displays, {EventArgs.Empty})
                End Using
                ' Shown holds the message from the invalid Apply, checked separately for each
                ' device.
                Assert.Contains("Part 3 of the Mac address is incorrect.", Shown.Text)
            Next
            ' Only the corrected Apply reaches each device, with the MAC it had before.
            Assert.True(Gets(Mark, "10.11.0.2 RaceDisplay got: *@#,10,11,0,2,0,4,163,10,0,2,"))
            Assert.True(Gets(Mark, "10.11.0.3 TowerDisplay got: *@#,10,11,0,3,0,4,163,10,0,3,"))
            Assert.True(Gets(Mark, "10.11.0.4 LightControl got: *@#,10,11,0,4,0,4,163,10,0,4,"))
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheChosenSourceReachesTheDisplays()
        Dim Window As Form1 = OpenWindow()
        Try
            ' Racers - 1 commas leave one empty field per racer slot. For example, with 5 racers
            ' Blank is ",,,,".
            Dim Blank As String = New String(","c, Settings.Racers - 1)
            ' The display packet is fed straight into the message handler as source 0, the source
            ' Set Primary selects. Quotes and the trailing space in "Green " are dropped in the
            ' output.
            Window.FStringMessageManager("$DisplayPacket,15,""12.347"",""164"",""12.409"",""Green """, 0)
            Dim Mark As Integer = Received().Length
            ' Choosing Primary sends the packet's values, turns the output label to Primary and
            ' colours the button.
            Window.SetPrimaryBTN.PerformClick()
            Assert.True(Gets(Mark, "10.11.0.2 RaceDisplay got: $RaceData|15|12.347|164|12.409|Green|" & Blank & vbLf))
            Assert.Equal("Output: Primary", Window.MCOutput.Text)
            Assert.Equal(Color.LimeGreen, Window.SetPrimaryBTN.BackColor)
            ' Switching to Internal sends the internal laps, 0 here, with empty time and flag
            ' fields, and clears the Primary button's colour.
            Window.SetInternalBTN.PerformClick()
            Assert.True(Gets(Mark, "10.11.0.2 RaceDisplay got: $RaceData|0|||||" & Blank & vbLf))
            Assert.Equal(Color.Transparent, Window.SetPrimaryBTN.BackColor)
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InternalLapsAndFlagsChangeWhatTheDisplaysReceive()
        Dim Window As Form1 = OpenWindow()
        Try
            Window.SetInternalBTN.PerformClick()
            Dim Mark As Integer = Received().Length
            ' Set2 loads its configured count, and Plus1 adds one. For example, a Set2 count of 20
            ' gives "$RaceData|21||||Green|" after the green flag.
            Window.Set2BTN.PerformClick()
            Window.Plus1BTN.PerformClick()
            Window.GreenFlagBTN.PerformClick()
            Assert.True(Gets(Mark, "got: $RaceData|" & (Settings.Set2BTNCount + 1) & "||||Green|"))
            Assert.Equal((Settings.Set2BTNCount + 1).ToString, Window.InternalLapsLabel.Text)
            ' Laps stop at 0.
            For i As Integer = 1 To 5
                ' Five steps of -10 take any count here down to 0, where it stops rather than
                ' going negative.
                Window.Minus10BTN.PerformClick()
            Next
            Window.Plus10BTN.PerformClick()
            Window.Minus1BTN.PerformClick()
            ' From 0, +10 and then -1 give 9, sent with the red flag.
            Window.RedFlagBTN.PerformClick()
            Assert.True(Gets(Mark, "got: $RaceData|9||||Red|"))
            Assert.Equal("9", Window.InternalLapsLabel.Text)
            ' Nothing but blank while blanked, then the data again.
            Mark = Received().Length
            Window.BlankBTN.PerformClick()
            ' While blanked, the +1 is still counted, taking laps to 10, but only the blank frame
            ' is sent.
            Window.Plus1BTN.PerformClick()
            Assert.True(Gets(Mark, "got: $RaceData|Blank" & vbLf))
            Assert.Equal(Settings.BlankDisplayColour, Window.Displays.Items("10.11.0.2").SubItems(0).BackColor)
            ' No frame with 10 laps went out during the blank.
            Assert.False(Received().Substring(Mark).Contains("$RaceData|10|"))
            Window.UnBlankBTN.PerformClick()
            ' Unblanking sends the data again, now with the 10 laps counted while blanked.
            Assert.True(Gets(Mark, "got: $RaceData|10||||Red|"))
        Finally
            Window.Close()
        End Try
    End Sub
End Class
