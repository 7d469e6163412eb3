' Edits the network and hardware settings of one display and sends them to it in a single UDP
' packet. The caller fills the public fields before showing the dialog. The Load handler then
' splits those strings into the IP, MAC, capability and brightness controls and fills the combo
' boxes from SoftwareList. Apply checks the editable MAC parts and builds a comma-separated
' message between fixed markers. It sends that message, stores the edited address and closes with
' OK so the caller can read ReturnString. Key and focus handlers keep the IP boxes to digits in
' range and the combos to list choices.
Imports System
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

Public Class DisplayEditor
    ''' <summary>
    ''' Set by the caller before the form loads. MAC must hold six comma-separated parts and IPAddr
    ''' four dot-separated parts, or Load raises an index-out-of-range error when it fills the
    ''' boxes.
    ''' </summary>
    Public IPAddr, Display, Version, Battery, Capabilities, Timeouts, Bright, MAC As String
    Public BatteryType As Integer
    Public SwapCheck As String
    Dim SWL As New SoftwareList
    ''' <summary>
    ''' Filled when the form is constructed. The combos send list positions, not text, so the order
    ''' of these arrays decides the numbers that reach the display.
    ''' </summary>
    Dim DisplayTypes() As String = SWL.GetDisplayTypes
    Dim AuxTypes() As String = SWL.GetDisplayAUXTypes
    Dim BatteryTypes() As String = SWL.GetDisplayBatteryTypes
    Public ReturnString As String = Nothing
    ''' <summary>
    ''' Goes into the packet as the reset flag. It is 0 unless the reset button was pressed while
    ''' this dialog was open, and then it is 1.
    ''' </summary>
    Dim ResetTimeouts As Integer = 0
    ''' <summary>
    ''' Saved list positions for the four auxiliary combos. On load, a value past the end of the
    ''' list falls back to the first item.
    ''' </summary>
    Public Aux1 As Integer = 0
    Public Aux2 As Integer = 0
    Public Aux3 As Integer = 0
    Public Aux4 As Integer = 0
    Private Sub DisplayEditor_Load(sender As Object, e As EventArgs) Handles Me.Load
        BatteryConfig.Items.Clear()
        For Each item In BatteryTypes
            BatteryConfig.Items.Add(item)
        Next
        For Each item In DisplayTypes
            DisplayType.Items.Add(item)
        Next
        For Each item In AuxTypes
            Aux1Selection.Items.Add(item)
            Aux2Selection.Items.Add(item)
            Aux3Selection.Items.Add(item)
            Aux4Selection.Items.Add(item)
        Next
        VersionValue.ReadOnly = True
        DisplayLabel.Text = Display
        VersionValue.Text = Version
        ' Compares the major part, then the minor part, with the minimum. For example, version
        ' "2.3" against minimum "2.5" has equal majors and 3 < 5, so the box turns red and the
        ' auxiliary combos are disabled with no selection made.
        Dim versionParts() As String = Split(VersionValue.Text, ".")
        Dim minimumParts() As String = Split(SWL.GetMinDisplayVersion, ".")
        If CInt(versionParts(0)) < CInt(minimumParts(0)) Or (CInt(versionParts(0)) = CInt(minimumParts(0)) And CInt(versionParts(1)) < CInt(minimumParts(1))) Then
            VersionValue.BackColor = Color.Red
            Aux1Selection.Enabled = False
            Aux2Selection.Enabled = False
            Aux3Selection.Enabled = False
            Aux4Selection.Enabled = False
        Else
            If Aux1 >= Aux1Selection.Items.Count Then
                Aux1Selection.SelectedIndex = 0
            Else
                Aux1Selection.SelectedIndex = Aux1
            End If
            If Aux2 >= Aux2Selection.Items.Count Then
                Aux2Selection.SelectedIndex = 0
            Else
                Aux2Selection.SelectedIndex = Aux2
            End If
            If Aux3 >= Aux3Selection.Items.Count Then
                Aux3Selection.SelectedIndex = 0
            Else
                Aux3Selection.SelectedIndex = Aux3
            End If
            If Aux4 >= Aux4Selection.Items.Count Then
                Aux4Selection.SelectedIndex = 0
            Else
                Aux4Selection.SelectedIndex = Aux4
            End If
        End If


        BatteryValue.Text = Battery
        If SwapCheck = "Yes" Then
            SwapBox.Checked = True
        Else
            SwapBox.Checked = False
        End If

        Dim CapCount As Integer = 0
        ' Codes are separated by "-". An unlisted code is kept only if it parses as a number once
        ' any leading or trailing 'D' is trimmed, so "7D" shows as "7 Digits". Anything else is
        ' skipped.
        Dim codes() As String = Split(Capabilities, "-")
        For Each item In codes
            If item = "LC" Then
                Caps.Items.Add("Lap Counter")
            ElseIf item = "MC" Then
                Caps.Items.Add("Manual Controller")
            ElseIf item = "WL" Then
                Caps.Items.Add("Wireless")
            ElseIf item = "FD" Then
                Caps.Items.Add("Flag Driver")
            ElseIf item = "FT" Then
                Caps.Items.Add("Fast Time")
            ElseIf item = "PD" Then
                Caps.Items.Add("Position Display")
            ElseIf item = "TB" Then
                Caps.Items.Add("Tackle Box")
            ElseIf item = "LT" Then
                Caps.Items.Add("Lap Tower")
            ElseIf Integer.TryParse(item.Trim("D"c), CapCount) Then
                Caps.Items.Add(CapCount.ToString & " Digits")
            End If
        Next item
        TimeoutLabel.Text = "Qty: " & Timeouts
        ' BatteryType is used directly as a list position in the battery types from SoftwareList.
        BatteryConfig.SelectedIndex = BatteryType
        Dim MACs() As String = Split(MAC, ",")
        MAC1.Text = MACs(0)
        MAC2.Text = MACs(1)
        MAC3.Text = MACs(2)
        MAC4.Text = MACs(3)
        MAC5.Text = MACs(4)
        MAC6.Text = MACs(5)
        Dim IPAddrs() As String = Split(IPAddr, ".")
        IPAdd1.Text = IPAddrs(0)
        IPAdd2.Text = IPAddrs(1)
        IPAdd3.Text = IPAddrs(2)
        IPAdd4.Text = IPAddrs(3)
        ' ConvertToInteger returns -1 for text that is not an integer. So "128" selects PWM, "Yes"
        ' and "No" fall through to the two-level cases, and "0" or unknown text selects None.
        If (ConvertToInteger(Bright) > 0 And ConvertToInteger(Bright) < 256) Then
            BrigtnessSetting.SelectedIndex = BrigtnessSetting.FindString("PWM")
        ElseIf Bright = "Yes" Then
            BrigtnessSetting.SelectedIndex = BrigtnessSetting.FindString("2 Levels")
            BrightValue.Text = "High"
        ElseIf Bright = "No" Then
            BrigtnessSetting.SelectedIndex = BrigtnessSetting.FindString("2 Levels")
            BrightValue.Text = "Low"
        Else
            BrigtnessSetting.SelectedIndex = BrigtnessSetting.FindString("None")
        End If


        ' FindString matches by prefix. If no item starts with Display it returns -1, which leaves
        ' no type selected.
        DisplayType.SelectedIndex = DisplayType.FindString(Display)
    End Sub
    Private Sub CloseForm_Click() Handles CloseForm.Click
        ' By the time Apply calls this, IPAddr already holds the edited address, so the caller
        ' receives the new one.
        ReturnString = IPAddr
        DialogResult = DialogResult.OK 'Needed ot get the return string from main screen
    End Sub
    Private Sub DisplayType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DisplayType.KeyPress
        ' Swallowing every key stops typing in the combo, so a value can only come from the list.
        e.Handled = True
    End Sub
    Private Sub BrigtnessSetting_KeyPress(sender As Object, e As KeyPressEventArgs) Handles BrigtnessSetting.KeyPress
        e.Handled = True
    End Sub
    Private Sub BatteryConfig_KeyPress(sender As Object, e As KeyPressEventArgs) Handles BatteryConfig.KeyPress
        e.Handled = True
    End Sub
    Private Sub ResetTimeouts_Click(sender As Object, e As EventArgs) Handles ResetTimeoutsBTN.Click
        ' The count is not cleared here; only the flag sent on Apply changes.
        ResetTimeouts = 1
        TimeoutLabel.Text = "Qty: Reset"
    End Sub
    Private Sub CloseForm_Click(sender As Object, e As EventArgs) Handles CloseForm.Click

    End Sub
    Private Sub ApplyBTN_Click(sender As Object, e As EventArgs) Handles ApplyBTN.Click
        Dim udpClient As New UdpClient()
        Dim sendBuff() As Byte = New Byte() {}
        Dim sendMsg As String = Nothing

        Dim swap As Integer = 0
        ' Sent as 1 when the box is checked and 0 otherwise.
        If SwapBox.Checked = True Then swap = 1
        Dim numBytes As Integer

        ' Only parts 3 to 6 are checked, and only the first bad part is reported.
        If OnlyHexInString(MAC3.Text) = False Then
            MessageBox.Show("Part 3 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC4.Text) = False Then
            MessageBox.Show("Part 4 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC5.Text) = False Then
            MessageBox.Show("Part 5 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC6.Text) = False Then
            MessageBox.Show("Part 6 of the Mac address is incorrect.")
        Else
            'sendMsg is what is passed to the display
            sendMsg = "*@#," & IPAdd1.Text & "," & IPAdd2.Text & "," & IPAdd3.Text & "," & IPAdd4.Text & "," _
            & Val("&H" & MAC1.Text) & "," & Val("&H" & MAC2.Text) & "," & Convert.ToInt32(MAC3.Text, 16) & "," _
            & Convert.ToInt32(MAC4.Text, 16) & "," & Convert.ToInt32(MAC5.Text, 16) & "," & Convert.ToInt32(MAC6.Text, 16) & "," _
            & BatteryConfig.SelectedIndex & "," & ResetTimeouts & "," & BrigtnessSetting.SelectedIndex & "," _
            & DisplayType.SelectedIndex & "," & swap.ToString & "," & Aux1Selection.SelectedIndex & "," _
            & Aux2Selection.SelectedIndex & "," & Aux3Selection.SelectedIndex & "," & Aux4Selection.SelectedIndex & ",#@*"

            Try

                ' The packet goes to the address the board had when the dialog opened, not to the
                ' edited boxes. The new address only travels inside the payload. A send error is
                ' shown and the dialog stays open.
                Dim hostAddress As IPAddress = IPAddress.Parse(IPAddr)
                ' Fixed destination port for the settings packet.
                Dim port As Integer = 11000

                ' Connect on UDP only fixes the default remote endpoint, with no handshake, so
                ' Send below needs no address.
                udpClient.Connect(hostAddress, port)

                ' The payload is 19 comma-separated values between "*@#," and ",#@*". MAC parts
                ' are sent in decimal, so "1A" becomes 26, and the combo fields are list
                ' positions.
                sendBuff = Encoding.ASCII.GetBytes(sendMsg)

                'Sends the message
                numBytes = udpClient.Send(sendBuff, sendBuff.Length)
                ' Logs the byte count and the exact text for diagnosis.
                Console.WriteLine("No of bytes send " & numBytes)
                Console.WriteLine(Encoding.ASCII.GetString(sendBuff))

            Catch ex As Exception
                Console.WriteLine(ex.Message)
                MessageBox.Show(ex.Message)
                udpClient.Close()
                Return
            End Try

            Dim strParts() As String = Split(IPAddr, ".")

            Me.Invoke(Sub() ''Needed to update a form
                     End Sub)

            ' Runs only after a successful send, so a failed send keeps the old address for the
            ' next attempt.
            If (IPAdd1.Text & "." & IPAdd2.Text & "." & IPAdd3.Text & "." & IPAdd4.Text) <> IPAddr Then
                IPAddr = IPAdd1.Text & "." & IPAdd2.Text & "." & IPAdd3.Text & "." & IPAdd4.Text
            End If

            CloseForm_Click()
        End If
        ' A failed hex check leaves the dialog open for the part to be corrected.
        udpClient.Close()
    End Sub
    Private Function ConvertToInteger(ByRef value As String) As Integer
        ' Because value is ByRef, an empty argument is written back as "0". A blank Bright
        ' therefore becomes "0" after the brightness check.
        If String.IsNullOrEmpty(value) Then value = "0"
        Dim num As Integer
        If Integer.TryParse(value, num) Then
            Try

                ConvertToInteger = Convert.ToInt32(value)
            Catch ex As FormatException
                ConvertToInteger = -1
            End Try
        Else
            ConvertToInteger = -1
        End If
    End Function
    Function OnlyHexInString(ByVal test As String)
        ' Anchored at both ends with one or more hex digits required, so an empty box or one with
        ' spaces fails.
        Return Regex.IsMatch(test, "\A\b[0-9a-fA-F]+\b\Z")
    End Function
    Private Sub IPAdd1_Click(sender As Object, e As EventArgs) Handles IPAdd1.Click
        ' A selection made by dragging is kept; only a plain click selects the whole part.
        If IPAdd1.SelectionLength = 0 Then IPAdd1.SelectAll()
    End Sub
    Private Sub IPAdd2_Click(sender As Object, e As EventArgs) Handles IPAdd2.Click
        If IPAdd2.SelectionLength = 0 Then IPAdd2.SelectAll()
    End Sub
    Private Sub IPAdd3_Click(sender As Object, e As EventArgs) Handles IPAdd3.Click
        If IPAdd3.SelectionLength = 0 Then IPAdd3.SelectAll()
    End Sub
    Private Sub IPAdd4_Click(sender As Object, e As EventArgs) Handles IPAdd4.Click
        If IPAdd4.SelectionLength = 0 Then IPAdd4.SelectAll()
    End Sub
    Private Sub MAC3_Click(sender As Object, e As EventArgs) Handles MAC3.Click
        MAC3.SelectAll()
    End Sub
    Private Sub MAC4_Click(sender As Object, e As EventArgs) Handles MAC4.Click
        MAC4.SelectAll()
    End Sub
    Private Sub MAC5_Click(sender As Object, e As EventArgs) Handles MAC5.Click
        MAC5.SelectAll()
    End Sub
    Private Sub MAC6_Click(sender As Object, e As EventArgs) Handles MAC6.Click
        MAC6.SelectAll()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without sending or setting ReturnString.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Return Then
            ' Enter applies, which also closes the dialog once sent.
            ApplyBTN_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub IP_KeyUp(sender As Object, e As KeyEventArgs) Handles IPAdd1.KeyUp, IPAdd2.KeyUp, IPAdd3.KeyUp, IPAdd4.KeyUp
        ' A period from the keypad or the main keyboard moves to the next box, so an address can
        ' be typed as dotted text.
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub IP_KeyPress(sender As Object, e As KeyPressEventArgs) Handles IPAdd1.KeyPress, IPAdd2.KeyPress, IPAdd3.KeyPress, IPAdd4.KeyPress
        ' Only digits and backspace reach the box; the period is blocked here but still triggers
        ' the KeyUp tab.
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = System.Convert.ToChar((Keys.Back)))
    End Sub
    Private Sub IP_LostFocus(sender As Object, e As EventArgs) Handles IPAdd1.LostFocus, IPAdd2.LostFocus, IPAdd3.LostFocus, IPAdd4.LostFocus
        Dim num As Integer = 0
        ' Empty or unparsable text leaves num at 0, which counts as in range. A value above 254
        ' reverts to the matching part of the address the dialog opened with, so typing 300 in
        ' IPAdd2 restores the second part of IPAddr.
        Integer.TryParse(sender.text, num)
        If num < 0 Or num > 254 Then
            Dim strParts() As String = Split(IPAddr, ".")
            If sender Is IPAdd1 Then

                sender.Text = strParts(0)

            ElseIf sender Is IPAdd2 Then

                sender.Text = strParts(1)

            ElseIf sender Is IPAdd3 Then

                sender.Text = strParts(2)

            ElseIf sender Is IPAdd4 Then

                sender.Text = strParts(3)

            Else
                sender.text = "10"
            End If
        End If
    End Sub
End Class
