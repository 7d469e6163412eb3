' Turns incoming track and timing packets into the primary or secondary labels, flag images and
' shared arrays, and runs the per-device commands offered from the Displays list.
' EStringMessageManager and FStringMessageManager take a StringIn of 0 or 1 to pick the primary or
' secondary set of controls and fields. They write through UpdateText and UpdateImage and raise
' DataChanged for other code to act on. Right-clicking a row builds a menu whose Tags route
' through the three MenuChoice handlers to the editors or to SendShortMessage, which sends ASCII
' text over the shared udpClient2. Per-row actions act on Displays.FocusedItem, whose Text holds
' the device IP and whose sub-item 1 holds the device type.
Imports System.Threading
Imports FenteTia

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Towers are pinged on this port; every other send in this form uses SndPort.
    ''' </summary>
    Private Const TowerPort As Integer = 11011

    Private an As Bitmap

    ''' <summary>
    ''' Handles a track-information packet made of quoted key/value pairs: part 1 of the split on
    ''' double quotes is the key and part 3 the value. For the text "TRACKNAME","Oval" the split
    ''' gives '', 'TRACKNAME', ',', 'Oval', '', so the key is TRACKNAME and the value is Oval. The
    ''' packet needs at least four quote-delimited parts or the indexing throws.
    ''' </summary>
    Sub EStringMessageManager(ByVal EMessage As String, ByVal StringIn As Integer)

        Dim QuotedFields As String()
        QuotedFields = Split(EMessage, Chr(34))
        ' The label and the record are only touched when the new name differs from what is already
        ' shown, so a repeated packet changes nothing. A StringIn other than 0 or 1 skips both
        ' branches.
        If QuotedFields(1) = "TRACKNAME" Then
            If StringIn = 0 And PrimaryTrack.Text <> QuotedFields(3) Then
                UpdateText(PrimaryTrack, QuotedFields(3))
                ProcessRecords.LoadTrackRecordName(0, QuotedFields(3))
            ElseIf StringIn = 1 And SecondaryTrack.Text <> QuotedFields(3) Then
                UpdateText(SecondaryTrack, QuotedFields(3))
                ProcessRecords.LoadTrackRecordName(1, QuotedFields(3))
            End If
        ElseIf QuotedFields(1) = "TRACKLENGTH" Then
            ' The label is compared with the value plus " Km", the same text written to it. A
            ' value of 1.2 is shown as "1.2 Km", and the same 1.2 in the next packet is ignored.
            If StringIn = 0 And PrimaryTrackLength.Text <> QuotedFields(3) + " Km" Then
                UpdateText(PrimaryTrackLength, QuotedFields(3) + " Km")
                ' Convert.ToDecimal parses with the current culture and throws on text that isn't
                ' a number, after the label has already been updated.
                PrimaryLength = Convert.ToDecimal(QuotedFields(3))
                ProcessRecords.LoadTrackRecordLength(0, PrimaryLength)
            ElseIf StringIn = 1 And SecondaryTrackLength.Text <> QuotedFields(3) + " Km" Then
                UpdateText(SecondaryTrackLength, QuotedFields(3) + " Km")
                SecondaryLength = Convert.ToDecimal(QuotedFields(3))
                ProcessRecords.LoadTrackRecordLength(1, SecondaryLength)
            End If
        End If
        ' Runs after every packet, whatever the key and StringIn, including keys other than
        ' TRACKNAME and TRACKLENGTH.
        ProcessRecords.LoadTrackRecordCheck()
    End Sub

    ''' <summary>
    ''' Handles a live timing packet. The lap count comes from the second comma field, and four
    ''' values come from the quoted parts 1, 3, 5 and 7 of a split on double quotes. These go into
    ''' PrimaryArray or SecondaryArray (chosen by StringIn 0 or 1), the lap label and the flag
    ''' image, each updated only when it differs from what is stored.
    ''' </summary>
    Sub FStringMessageManager(ByVal FMessage As String, ByVal StringIn As Integer)

        '$DisplayPacket,Data1,Data2,Data3,Data4,Data5,<CR>  (This can be done with splitting the string with a comma "," which is converted to char 44
        '$DisplayPacket,15,Time,12.347,Speed,164,Laps,-,Time,12.409 (-1.212),<CR>
        Dim CommaFields As String()
        ' CommaFields(1) is the text after the first comma, for example 15 in the sample packet
        ' above.
        CommaFields = Split(FMessage, ",")
        Dim QuotedFields As String()
        ' Splitting on the quote character puts each quoted value at an odd index. For a,"X",b,"Y"
        ' the parts are 'a,', 'X', ',b,', 'Y', '', so X is at 1 and Y at 3. Eight parts are needed
        ' to reach index 7.
        QuotedFields = Split(FMessage, Chr(34))

        ' If any of the five slots differs, all five are rewritten at once, so the array always
        ' holds one whole packet. DataChanged is then set and PrimaryDC is set to 5.
        If StringIn = 0 And (PrimaryArray(0) <> CommaFields(1) Or PrimaryArray(1) <> QuotedFields(1) Or PrimaryArray(2) <> QuotedFields(3) Or PrimaryArray(3) <> QuotedFields(5) Or PrimaryArray(4) <> QuotedFields(7)) Then
            PrimaryArray(0) = CommaFields(1)
            PrimaryArray(1) = QuotedFields(1)
            PrimaryArray(2) = QuotedFields(3)
            PrimaryArray(3) = QuotedFields(5)
            PrimaryArray(4) = QuotedFields(7)
            DataChanged = True
            PrimaryDC = 5
        End If

        If StringIn = 1 And (SecondaryArray(0) <> CommaFields(1) Or SecondaryArray(1) <> QuotedFields(1) Or SecondaryArray(2) <> QuotedFields(3) Or SecondaryArray(3) <> QuotedFields(5) Or SecondaryArray(4) <> QuotedFields(7)) Then
            SecondaryArray(0) = CommaFields(1)
            SecondaryArray(1) = QuotedFields(1)
            SecondaryArray(2) = QuotedFields(3)
            SecondaryArray(3) = QuotedFields(5)
            SecondaryArray(4) = QuotedFields(7)
            ' A secondary change only raises DataChanged while PrimaryThread is not running;
            ' SecondaryDC is set to 5 either way.
            If PrimaryThread.IsAlive = False Then
                DataChanged = True
            End If
            SecondaryDC = 5
        End If

        ' The value 9999 in the lap field is shown as "Laps: --" instead of a number. Any other
        ' text, such as 15 from the sample packet, becomes "Laps: 15".
        If CommaFields(1) = "9999" Then
            If StringIn = 0 And PrimaryLaps.Text <> "Laps: --" Then
                UpdateText(PrimaryLaps, "Laps: --")
            ElseIf StringIn = 1 And SecondaryLaps.Text <> "Laps: --" Then
                UpdateText(SecondaryLaps, "Laps: --")
            End If
        Else
            If StringIn = 0 And PrimaryLaps.Text <> ("Laps: " + CommaFields(1)) Then
                UpdateText(PrimaryLaps, "Laps: " + CommaFields(1))
            ElseIf StringIn = 1 And SecondaryLaps.Text <> "Laps: " + CommaFields(1) Then
                UpdateText(SecondaryLaps, "Laps: " + CommaFields(1))
            End If
        End If

        ' The flag is the fourth quoted value, the same text stored in slot 4 of the array.
        ' PrimaryOldFlag or SecondaryOldFlag keeps the last one drawn, so the image is only
        ' replaced on a change.
        If PrimaryOldFlag <> QuotedFields(7) And StringIn = 0 Then
            ' Matches are exact six-character padded strings. Six spaces give purple, and "Red
            ' ", "Yellow" and "Green " give their colours. Any other text, including an unpadded
            ' "Red", falls through to black.
            If QuotedFields(7) = "      " Then
                UpdateImage(PrimaryFlag, My.Resources.purpleflag)
            ElseIf QuotedFields(7) = "Red   " Then
                UpdateImage(PrimaryFlag, My.Resources.redflag)
            ElseIf QuotedFields(7) = "Yellow" Then
                UpdateImage(PrimaryFlag, My.Resources.yellowflag)
            ElseIf QuotedFields(7) = "Green " Then
                UpdateImage(PrimaryFlag, My.Resources.greenflag)
            Else
                UpdateImage(PrimaryFlag, My.Resources.blackflag)
            End If
            PrimaryOldFlag = QuotedFields(7)
        ElseIf SecondaryOldFlag <> QuotedFields(7) And StringIn = 1 Then
            If QuotedFields(7) = "      " Then
                UpdateImage(SecondaryFlag, My.Resources.purpleflag)
            ElseIf QuotedFields(7) = "Red   " Then
                UpdateImage(SecondaryFlag, My.Resources.redflag)
            ElseIf QuotedFields(7) = "Yellow" Then
                UpdateImage(SecondaryFlag, My.Resources.yellowflag)
            ElseIf QuotedFields(7) = "Green " Then
                UpdateImage(SecondaryFlag, My.Resources.greenflag)
            Else
                UpdateImage(SecondaryFlag, My.Resources.blackflag)
            End If
            SecondaryOldFlag = QuotedFields(7)
        End If
    End Sub

    ''' <summary>
    ''' A double-click does nothing while DisplayThreadRun is False. Otherwise sub-item 1 of the
    ''' focused row, the device type, picks the editor.
    ''' </summary>
    Private Sub Displays_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Displays.DoubleClick
        If DisplayThreadRun = False Then
            Return
        End If

        If IsNothing(Displays.FocusedItem) Then
        Else
            ' TowerDisplay and ManualController rows share the manual controller editor. Race
            ' Display 2 rows get no editor, and every other type opens the display editor.
            If Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "TowerDisplay" Then
                OpenManualControllerEditor()
            ElseIf Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "ManualController" Then
                OpenManualControllerEditor()
            ElseIf Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "LightControl" Then
                OpenLightControlEditor()
            ElseIf Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "Race Display 2" Then
            Else
                OpenDisplayEditor()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sends message as ASCII over the shared udpClient2, first connecting it to IP and port, so
    ''' the client's default remote endpoint changes with each call. GLOIP and bytCommand are form
    ''' fields overwritten on each send. An address Parse rejects, or a failed send, is caught and
    ''' written only to the console, so callers get no sign of failure. Characters outside ASCII are
    ''' encoded as question marks.
    ''' </summary>
    Private Sub SendShortMessage(ByVal IP As String, ByVal message As String, ByVal port As Integer)

        Try
            GLOIP = System.Net.IPAddress.Parse(IP)
            udpClient2.Connect(GLOIP, port)
            bytCommand = System.Text.Encoding.ASCII.GetBytes(message)
            Dim intRet As Integer = udpClient2.Send(bytCommand, bytCommand.Length)
            Console.WriteLine("No of bytes send " & intRet)
            Console.WriteLine("DataOut:" & System.Text.Encoding.ASCII.GetString(bytCommand))

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Needs a focused row; its Text, the device IP, is sent the TBright command on SndPort.
    ''' SendTestMessage and ToggleBlank below work the same way with Test and TBlank.
    ''' </summary>
    Private Sub ToggleBrightness()
        Dim SelectedItem As ListViewItem = Displays.FocusedItem
        If Not SelectedItem Is Nothing Then
            SendShortMessage(Displays.Items(SelectedItem.Index).Text, "TBright", SndPort)
        Else
            MessageBox.Show("Please Select a display and try again")
        End If
    End Sub

    Private Sub SendTestMessage()
        Dim SelectedItem As ListViewItem = Displays.FocusedItem
        If Not SelectedItem Is Nothing Then
            SendShortMessage(Displays.Items(SelectedItem.Index).Text, "Test", SndPort)
        Else
            MessageBox.Show("Please Select a display and try again")
        End If
    End Sub

    Private Sub ToggleBlank()
        Dim SelectedItem As ListViewItem = Displays.FocusedItem
        If Not SelectedItem Is Nothing Then
            SendShortMessage(Displays.Items(SelectedItem.Index).Text, "TBlank", SndPort)
        Else
            MessageBox.Show("Please Select a display and try again")
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation before looking at the selection, then sends Reset to the focused row's
    ''' IP and removes the row. Because SendShortMessage swallows errors, the row is removed even
    ''' when the send fails.
    ''' </summary>
    Private Sub ResetDisplay()
        If MessageBox.Show("Are you sure you want to reset this Device?", "Danger Will Robinson", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
            Dim SelectedItem As ListViewItem = Displays.FocusedItem
            If Not SelectedItem Is Nothing Then
                SendShortMessage(Displays.Items(SelectedItem.Index).Text, "Reset", SndPort)
                If Not SelectedItem Is Nothing Then
                    Displays.Items.RemoveAt(SelectedItem.Index)
                Else
                    MessageBox.Show("Device no longer exists")
                End If
            Else
                MessageBox.Show("Please Select a Device and try again")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only drops the row from the list; nothing is sent to the device.
    ''' </summary>
    Private Sub RemoveDisplay()
        Dim SelectedItem As ListViewItem = Displays.FocusedItem
        If Not SelectedItem Is Nothing Then
            Displays.Items.RemoveAt(SelectedItem.Index)
        Else
            MessageBox.Show("Display no longer exists")
        End If
    End Sub

    ''' <summary>
    ''' A new menu is built on every right click, and its first, disabled item shows the device IP
    ''' as a heading. Each item's Tag is the case number read by its handler, so Tags must stay in
    ''' step with the Select Case in DisplaysMenuChoice, LightControlMenuChoice or
    ''' ManualControllerMenuChoice. The same number means a different action for each device type,
    ''' e.g. 3 is Remove for a light control but Send Test Message for a manual controller.
    ''' </summary>
    Private Sub Displays_MouseUp(sender As Object, e As MouseEventArgs) Handles Displays.MouseUp
        ' Only a right click builds a menu. While DisplayThreadRun is False every item is added
        ' but disabled, so the menu still lists the actions for that device type.
        If e.Button = MouseButtons.Right Then
            Dim DeviceMenu As New ContextMenuStrip
            ' With no focused row, no items are added, but Show is still called on the empty menu.
            If IsNothing(Displays.FocusedItem) Then
            Else
                If Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "TowerDisplay" Then
                    DeviceMenu.Items.Add(Displays.Items(Displays.FocusedItem.Index).Text).Enabled = False
                    Dim TemItem As ToolStripItem = DeviceMenu.Items.Add("Edit Tower")
                    ' Edit and Reset for a tower also need MyFunctionsEnabled(6), while Remove
                    ' needs only DisplayThreadRun. Tower items use Tags 2, 4 and 5 of
                    ' ManualControllerMenuChoice, so Select and Send Test Message (Tags 1 and 3)
                    ' are not offered.
                    If DisplayThreadRun = False Or MyFunctionsEnabled(6) = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 2
                    AddHandler TemItem.Click, AddressOf ManualControllerMenuChoice
                    TemItem = DeviceMenu.Items.Add("Remove Tower from List")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 4
                    AddHandler TemItem.Click, AddressOf ManualControllerMenuChoice
                    TemItem = DeviceMenu.Items.Add("Reset Tower IP and MAC")
                    If DisplayThreadRun = False Or MyFunctionsEnabled(6) = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 5
                    AddHandler TemItem.Click, AddressOf ManualControllerMenuChoice
                ElseIf Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "LightControl" Then
                    DeviceMenu.Items.Add(Displays.Items(Displays.FocusedItem.Index).Text).Enabled = False
                    Dim TemItem As ToolStripItem = DeviceMenu.Items.Add("Edit Light Control")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 2
                    AddHandler TemItem.Click, AddressOf LightControlMenuChoice
                    TemItem = DeviceMenu.Items.Add("Remove Controller from List")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 3
                    AddHandler TemItem.Click, AddressOf LightControlMenuChoice
                    TemItem = DeviceMenu.Items.Add("Reset Controller IP and MAC")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 4
                    AddHandler TemItem.Click, AddressOf LightControlMenuChoice
                ElseIf Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "ManualController" Then
                    DeviceMenu.Items.Add(Displays.Items(Displays.FocusedItem.Index).Text).Enabled = False
                    Dim TemItem As ToolStripItem = DeviceMenu.Items.Add("Select Manual Controller")
                    ' Select and Edit also depend on MyFunctionsEnabled(1), and Send Test Message
                    ' depends on MyFunctionsEnabled(5).
                    If DisplayThreadRun = False Or MyFunctionsEnabled(1) = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 1
                    AddHandler TemItem.Click, AddressOf ManualControllerMenuChoice
                    TemItem = DeviceMenu.Items.Add("Edit Manual Controller")
                    If DisplayThreadRun = False Or MyFunctionsEnabled(1) = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 2
                    AddHandler TemItem.Click, AddressOf ManualControllerMenuChoice
                    TemItem = DeviceMenu.Items.Add("Send Test Message")
                    If DisplayThreadRun = False Or MyFunctionsEnabled(5) = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 3
                    AddHandler TemItem.Click, AddressOf ManualControllerMenuChoice
                    TemItem = DeviceMenu.Items.Add("Remove Manual Controller from List")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 4
                    AddHandler TemItem.Click, AddressOf ManualControllerMenuChoice
                    TemItem = DeviceMenu.Items.Add("Reset Manual Controllers IP and MAC")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 5
                    AddHandler TemItem.Click, AddressOf ManualControllerMenuChoice
                ElseIf Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "Race Display 2" Then
                    DeviceMenu.Items.Add(Displays.Items(Displays.FocusedItem.Index).Text).Enabled = False
                    Dim TemItem As ToolStripItem = DeviceMenu.Items.Add("Toggle Brightness")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 1
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                    TemItem = DeviceMenu.Items.Add("Toggle Blank")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 2
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                    TemItem = DeviceMenu.Items.Add("Send Test Message")
                    If DisplayThreadRun = False Or MyFunctionsEnabled(5) = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 4
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                    TemItem = DeviceMenu.Items.Add("Remove Display from List")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 5
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                ElseIf Not Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "Race Display 2" Then
                    DeviceMenu.Items.Add(Displays.Items(Displays.FocusedItem.Index).Text).Enabled = False
                    Dim TemItem As ToolStripItem = DeviceMenu.Items.Add("Toggle Brightness")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 1
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                    TemItem = DeviceMenu.Items.Add("Toggle Blank")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 2
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                    TemItem = DeviceMenu.Items.Add("Edit Display")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 3
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                    TemItem = DeviceMenu.Items.Add("Send Test Message")
                    If DisplayThreadRun = False Or MyFunctionsEnabled(5) = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 4
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                    TemItem = DeviceMenu.Items.Add("Remove Display from List")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 5
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                    TemItem = DeviceMenu.Items.Add("Reset Display IP and MAC")
                    If DisplayThreadRun = False Then
                        TemItem.Enabled = False
                    End If
                    TemItem.Tag = 6
                    AddHandler TemItem.Click, AddressOf DisplaysMenuChoice
                End If
            End If
            ' e.Location is relative to Displays, which Show takes as the control to place the
            ' menu against.
            DeviceMenu.Show(Displays, e.Location)
        End If
    End Sub


    ''' <summary>
    ''' Maps Tags 1 to 6 to the display actions; a Tag outside that range does nothing.
    ''' </summary>
    Private Sub DisplaysMenuChoice(sender As Object, e As EventArgs)
        ' Items.Add with text on a ContextMenuStrip creates a ToolStripMenuItem, so this cast
        ' holds for the menus built in Displays_MouseUp.
        Select Case CInt(CType(sender, ToolStripMenuItem).Tag)

            Case 1
                ToggleBrightness()
            Case 2
                ToggleBlank()
            Case 3
                OpenDisplayEditor()
            Case 4
                SendTestMessage()
            Case 5
                RemoveDisplay()
            Case 6
                ResetDisplay()
        End Select
    End Sub

    ''' <summary>
    ''' Has no Case 1, because the light control menu starts at Tag 2. Remove and Reset reuse the
    ''' generic row actions.
    ''' </summary>
    Private Sub LightControlMenuChoice(sender As Object, e As EventArgs)
        Select Case CInt(CType(sender, ToolStripMenuItem).Tag)
            Case 2
                OpenLightControlEditor()
            Case 3
                RemoveDisplay()
            Case 4
                ResetDisplay()
        End Select
    End Sub

    ''' <summary>
    ''' Serves both the manual controller and the tower menus, so changing a Case here changes both.
    ''' </summary>
    Private Sub ManualControllerMenuChoice(sender As Object, e As EventArgs)
        Select Case CInt(CType(sender, ToolStripMenuItem).Tag)
            Case 1
                SelectController()
            Case 2
                OpenManualControllerEditor()
            Case 3
                SendTestMessage()
            Case 4
                RemoveDisplay()
            Case 5
                ResetDisplay()
        End Select
    End Sub

    ''' <summary>
    ''' Broadcasts Ping on SndPort and on TowerPort, so both ports receive it. It then sets
    ''' MCDCTimer to 10 and stores the focused row's IP in MCIPAdd. FocusedItem is read without a
    ''' check, which holds when this is called from the menu, since items are only added for a
    ''' focused row.
    ''' </summary>
    Private Sub SelectController()
        SendShortMessage(BroadcastAddress, "Ping", SndPort)
        SendShortMessage(BroadcastAddress, "Ping", TowerPort)
        MCDCTimer = 10
        MCIPAdd = Displays.Items(Displays.FocusedItem.Index).Text
    End Sub

    ''' <summary>
    ''' Opens only for rows that are neither ManualController nor TowerDisplay, copying sub-items 1
    ''' to 8 and 10 to 14 into the DisplayEditor; sub-item 9 isn't read. The dialog is modal and is
    ''' disposed by Using once it closes, and nothing is read back from it here.
    ''' </summary>
    Private Sub OpenDisplayEditor()

        If Not IsNothing(Displays.FocusedItem) AndAlso Not (Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "ManualController" Or Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "TowerDisplay") Then
            Using DisplayEditorItem As New DisplayEditor
                With DisplayEditorItem
                    .IPAddr = Displays.Items(Displays.FocusedItem.Index).Text
                    .Display = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text
                    .Version = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(2).Text
                    .Battery = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(3).Text
                    .Capabilities = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(4).Text
                    .Timeouts = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(5).Text
                    .Bright = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(6).Text
                    .MAC = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(7).Text
                    ' Sub-item 8 holds the battery type text. BatteryType1 to BatteryType4 map to
                    ' 0 to 3, and unknown text falls back to 0, the same as BatteryType1.
                    Select Case Displays.Items(Displays.FocusedItem.Index).SubItems.Item(8).Text
                        Case BatteryType1
                            .BatteryType = 0
                        Case BatteryType2
                            .BatteryType = 1
                        Case BatteryType3
                            .BatteryType = 2
                        Case BatteryType4
                            .BatteryType = 3
                        Case Else
                            .BatteryType = 0
                    End Select
                    .SwapCheck = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(10).Text
                    ' CInt throws on sub-item text that isn't numeric, such as a word, before the
                    ' dialog opens.
                    .Aux1 = CInt(Displays.Items(Displays.FocusedItem.Index).SubItems.Item(11).Text)
                    .Aux2 = CInt(Displays.Items(Displays.FocusedItem.Index).SubItems.Item(12).Text)
                    .Aux3 = CInt(Displays.Items(Displays.FocusedItem.Index).SubItems.Item(13).Text)
                    .Aux4 = CInt(Displays.Items(Displays.FocusedItem.Index).SubItems.Item(14).Text)
                End With
                DisplayEditorItem.ShowDialog()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Opens for ManualController and TowerDisplay rows only. It copies sub-items 1 to 8 and sets
    ''' HeaderName to the type plus " Editor", for example "TowerDisplay Editor".
    ''' </summary>
    Private Sub OpenManualControllerEditor()
        If Not IsNothing(Displays.FocusedItem) AndAlso (Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "ManualController" Or Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "TowerDisplay") Then
            Using ManualControllerItem As New ManualControllerEditor
                With ManualControllerItem
                    .IPAddr = Displays.Items(Displays.FocusedItem.Index).Text
                    .Display = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text
                    .Version = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(2).Text
                    .Battery = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(3).Text
                    .Capabilities = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(4).Text
                    .Timeouts = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(5).Text
                    .Bright = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(6).Text
                    .MAC = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(7).Text
                    .HeaderName = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text + " Editor"
                    Select Case Displays.Items(Displays.FocusedItem.Index).SubItems.Item(8).Text
                        Case BatteryType1
                            .BatteryType = 0
                        Case BatteryType2
                            .BatteryType = 1
                        Case BatteryType3
                            .BatteryType = 2
                        Case BatteryType4
                            .BatteryType = 3
                        Case Else
                            .BatteryType = 0
                    End Select
                End With
                ManualControllerItem.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Opens the FlasherEditor for LightControl rows only, copying sub-items 1 to 8 and 11 to 15.
    ''' The four Aux values go through CInt, and Extras comes from sub-item 15.
    ''' </summary>
    Private Sub OpenLightControlEditor()
        If Not IsNothing(Displays.FocusedItem) AndAlso Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text = "LightControl" Then
            Using LightControlitem As New FlasherEditor
                With LightControlitem
                    .IPAddr = Displays.Items(Displays.FocusedItem.Index).Text
                    .Display = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text
                    .Version = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(2).Text
                    .Battery = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(3).Text
                    .Capabilities = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(4).Text
                    .Timeouts = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(5).Text
                    .Bright = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(6).Text
                    .MAC = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(7).Text
                    .HeaderName = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(1).Text + " Editor"
                    .Aux1 = CInt(Displays.Items(Displays.FocusedItem.Index).SubItems.Item(11).Text)
                    .Aux2 = CInt(Displays.Items(Displays.FocusedItem.Index).SubItems.Item(12).Text)
                    .Aux3 = CInt(Displays.Items(Displays.FocusedItem.Index).SubItems.Item(13).Text)
                    .Aux4 = CInt(Displays.Items(Displays.FocusedItem.Index).SubItems.Item(14).Text)
                    .Extras = Displays.Items(Displays.FocusedItem.Index).SubItems.Item(15).Text
                    Select Case Displays.Items(Displays.FocusedItem.Index).SubItems.Item(8).Text
                        Case BatteryType1
                            .BatteryType = 0
                        Case BatteryType2
                            .BatteryType = 1
                        Case BatteryType3
                            .BatteryType = 2
                        Case BatteryType4
                            .BatteryType = 3
                        Case Else
                            .BatteryType = 0
                    End Select
                End With
                LightControlitem.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Sends Reset on SndPort to one typed address. Text that IPAddress.TryParse rejects sends
    ''' nothing and shows no message, and the row list isn't changed either way.
    ''' </summary>
    Private Sub ResetByIPToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ResetByIPToolStripMenuItem.Click
        Dim ResetIp As String

        ResetIp = InputBox("Enter an IP Address to have it reset to factory defaults.", "Reset IP Display", "192.168.10.0")
        Dim ParsedAddress As System.Net.IPAddress = Nothing
        If System.Net.IPAddress.TryParse(ResetIp, ParsedAddress) Then
            SendShortMessage(ResetIp, "Reset", SndPort)
        End If
    End Sub

    ''' <summary>
    ''' Two Yes answers in a row are needed before the broadcast Reset is sent; a No at either
    ''' prompt only shows a message.
    ''' </summary>
    Private Sub ResetAllConnectedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ResetAllConnectedToolStripMenuItem.Click
        Dim YesNo As Integer
        YesNo = MessageBox.Show("Are you sure you want to reset all the displays on the network?", "Danger Will Robinson", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If YesNo = DialogResult.No Then
            MessageBox.Show("Thank Jebus")
        ElseIf YesNo = DialogResult.Yes Then
            YesNo = MessageBox.Show("No one will help you if you screw things up!", "Your On Your Own!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            If YesNo = DialogResult.No Then
                MessageBox.Show("Your Lucky")
            ElseIf YesNo = DialogResult.Yes Then
                MessageBox.Show("OK. So Every display thats connected to the network has just been reset to factory defaults. Enjoy the headache. :)")
                ' Sent only on SndPort, not on TowerPort, and list rows are left in place. The
                ' message above is shown before the send happens.
                SendShortMessage(BroadcastAddress, "Reset", SndPort)
            End If
        End If
    End Sub

End Class
