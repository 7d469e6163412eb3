' Edits a networked controller's settings in a modal dialog. The caller fills the public fields,
' and Load splits the comma-separated MAC and the dotted IP into separate boxes. Apply checks the
' last four MAC parts, sends one ASCII frame by UDP to port 11000 at the address held in IPAddr,
' and then closes with OK. IPAddr stays the controller's known address until a send succeeds. Both
' LostFocus handlers fall back to it or to MAC when an entry is out of range, and the address the
' caller should use afterwards comes back in ReturnString.
Imports System.Net.Sockets
Imports System.Net
Imports System.Text.RegularExpressions.Regex

''' <summary>
''' The caller must set IPAddr, MAC, BatteryType and the display fields before showing the form,
''' because Load reads them only once.
''' </summary>
Public Class ManualControllerEditor

    ' IP address of current Controller.
    Public IPAddr As String
    ' Display
    Public Display As String
    ' Firmware version of Controller.
    Public Version As String
    ' Battery voltage level of Controller.
    Public Battery As String
    ' Capabilities of Controller
    Public Capabilities As String
    ' Qty of Time-outs.
    Public Timeouts As String
    ' Screen Brightness.
    Public Bright As String
    ' MAC address of Controller.
    Public MAC As String
    ' Type of battery connected to Controller 0-Mains;1-5V;2-12V;3-24V;
    Public BatteryType As Integer
    ' Controller name from table.
    Public HeaderName As String
    ' IP address returned to the caller.
    Public ReturnString As String = Nothing

    ' Variable to hold whether to clear Time-OutS 1-yes 0-no.
    Dim ResetTimeouts As Integer = 0

    Private Sub ManualControllerEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = HeaderName

        VersionValue.ReadOnly = True
        VersionValue.Text = Version
        BatteryValue.Text = Battery
        CapsValue.Text = Capabilities

        TimeoutLabel.Text = "Qty: " & Timeouts

        ' BatteryType is used directly as the list index, so it must lie from 0 to the item count
        ' minus one or the assignment throws.
        BatteryConfig.SelectedIndex = BatteryType

        ' MAC must hold at least six comma-separated parts, such as "00,1A,2B,3C,4D,5E", or the
        ' arrMAC indexing below throws; the parts are shown as given, so they are expected in hex.
        Dim arrMAC() As String = Split(MAC, ",")

        MAC1.Text = arrMAC(0)
        MAC2.Text = arrMAC(1)
        MAC3.Text = arrMAC(2)
        MAC4.Text = arrMAC(3)
        MAC5.Text = arrMAC(4)
        MAC6.Text = arrMAC(5)

        ' IPAddr must have at least four dotted parts for the same reason.
        Dim arrIPAdd() As String = Strings.Split(IPAddr, ".")

        IPAdd1.Text = arrIPAdd(0)
        IPAdd2.Text = arrIPAdd(1)
        IPAdd3.Text = arrIPAdd(2)
        IPAdd4.Text = arrIPAdd(3)

    End Sub

    ''' <summary>
    ''' It takes no parameters so Apply can call it directly, and it also handles the button click;
    ''' setting DialogResult on a modal form closes it and hands OK to the caller, who then reads
    ''' ReturnString.
    ''' </summary>
    Private Sub CloseForm_Click() Handles CloseForm.Click

        ReturnString = IPAddr
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BatteryConfig_KeyPress(sender As Object, e As KeyPressEventArgs) Handles BatteryConfig.KeyPress
        ' Discarding every typed character means the choice can only be changed from the list, so
        ' SelectedIndex names one of its items.
        e.Handled = True
    End Sub

    Private Sub ResetTimeouts_Click(sender As Object, e As EventArgs) Handles ResetTimeoutsBTN.Click
        ' The flag stays 1 until the form closes and reaches the controller only when Apply sends
        ' successfully.
        ResetTimeouts = 1
        TimeoutLabel.Text = "Qty: Reset"
    End Sub

    Private Sub CloseForm_Click(sender As Object, e As EventArgs) Handles CloseForm.Click

    End Sub
    Private Sub ApplyBTN_Click(sender As Object, e As EventArgs) Handles ApplyBTN.Click

        ' Create LAN communication object.
        Dim udpClient As New System.Net.Sockets.UdpClient
        ' Create MAC address array.
        Dim macByte As Byte()

        ' Construct MAC address array.
        ReDim macByte(-1)

        ' Create String for Sending.
        Dim senddata As String = Nothing

        ' MAC1 and MAC2 are not checked here and are sent through Val, while MAC3 to MAC6 must be
        ' pure hex digits; the first failing part is reported and nothing is sent.
        If OnlyHexInString(MAC3.Text) = False Then
            ' Verify MAC3
            MessageBox.Show("Part 3 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC4.Text) = False Then
            ' Verify MAC4
            MessageBox.Show("Part 4 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC5.Text) = False Then
            ' Verify MAC5
            MessageBox.Show("Part 5 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC6.Text) = False Then
            ' Verify MAC6
            MessageBox.Show("Part 6 of the Mac address is incorrect.")
        Else

            ' Concat string to send IP address, MAC address, Battery Level, Clear Time-Out's.
            senddata = "*@#," & IPAdd1.Text & "," & IPAdd2.Text & "," & IPAdd3.Text & "," & IPAdd4.Text _
                & "," & Val("&H" & MAC1.Text) & "," & Val("&H" & MAC2.Text) _
                        & "," & Val("&H" & MAC3.Text) & "," & Convert.ToInt32(MAC4.Text, 16) _
                        & "," & Convert.ToInt32(MAC5.Text, 16) & "," & Convert.ToInt32(MAC6.Text, 16) _
                        & "," & BatteryConfig.SelectedIndex & "," & ResetTimeouts & ",#@*"

            ' Message frame: "*@#,", four IP parts, six MAC bytes in decimal, battery index, reset
            ' flag, ",#@*". For example, MAC part "1A" goes out as 26. An error is shown and the
            ' dialog stays open.
            Try
                'Generate from IP address of Target.
                Dim HostIP As IPAddress = System.Net.IPAddress.Parse(IPAddr)
                'Call Target Device to test write to device.
                Dim port As Integer = 11000
                ' The frame goes to IPAddr, the controller's current address, not to the edited
                ' boxes, so a new IP is delivered where the device still listens. Connect only
                ' sets the default remote endpoint for UDP, and count is the number of bytes
                ' handed to the socket, not proof of receipt.
                udpClient.Connect(HostIP, port)
                Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(senddata)
                Dim count As Integer = udpClient.Send(bytes, bytes.Length)
                System.Console.WriteLine("No of bytes send " + count.ToString())
                System.Console.WriteLine(System.Text.Encoding.ASCII.GetString(bytes))
            Catch ex As Exception
                System.Console.WriteLine(ex.Message)
                MessageBox.Show(ex.Message)
                ' The client is closed here because Return skips the Close at the end of the
                ' method.
                udpClient.Close()
                Return
            End Try

            Dim arrIPAdd() As String = Strings.Split(IPAddr, ".")

            Me.Invoke(New MethodInvoker(Sub()
                                        End Sub))

            If IPAdd1.Text & "." & IPAdd2.Text & "." & IPAdd3.Text & "." & IPAdd4.Text <> IPAddr Then

                IPAddr = IPAdd1.Text & "." & IPAdd2.Text & "." & IPAdd3.Text & "." & IPAdd4.Text

            End If

            CloseForm_Click()

        End If

        ' A failed MAC check leaves the dialog open for the part to be corrected.
        udpClient.Close()

    End Sub

    ''' <summary>
    ''' Null or empty input writes "0" back into the caller's variable through ByRef and returns 0,
    ''' and text that Int32.TryParse rejects returns -1; the input "-1" also returns -1.
    ''' </summary>
    Private Function ConvertToInteger(ByRef value As String) As Integer

        If String.IsNullOrEmpty(value) Then

            value = "0"

        End If

        Dim i As Integer
        Dim integer_value As Integer

        If Int32.TryParse(value, integer_value) Then

            Try

                i = Convert.ToInt32(value)

            Catch ex As FormatException

                i = -1

            End Try

        Else

            i = -1

        End If

        Return i

    End Function

    Public Function OnlyHexInString(test As String) As Object
        ' Accepts one or more hex digits filling the whole string, so "" fails while "1FF" passes;
        ' the byte range is enforced separately in MAC_LostFocus.
        Return IsMatch(test, "\A\b[0-9a-fA-F]+\b\Z")

    End Function

    Private Sub IPAdd1_Click(sender As Object, e As EventArgs) Handles IPAdd1.Click

        ' It selects everything only when nothing is already selected, so a click-drag selection
        ' is kept.
        If IPAdd1.SelectionLength = 0 Then
            IPAdd1.SelectAll()
        End If

    End Sub

    Private Sub IPAdd2_Click(sender As Object, e As EventArgs) Handles IPAdd2.Click

        If IPAdd2.SelectionLength = 0 Then
            IPAdd2.SelectAll()
        End If

    End Sub

    Private Sub IPAdd3_Click(sender As Object, e As EventArgs) Handles IPAdd3.Click

        If IPAdd3.SelectionLength = 0 Then
            IPAdd3.SelectAll()
        End If

    End Sub

    Private Sub IPAdd4_Click(sender As Object, e As EventArgs) Handles IPAdd4.Click

        If IPAdd4.SelectionLength = 0 Then
            IPAdd4.SelectAll()
        End If

    End Sub

    Private Sub MAC3_Click(sender As Object, e As EventArgs) Handles MAC3.Click
        ' The whole part is selected on each click so that typing replaces the byte instead of
        ' appending to it.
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

    Private Sub Me_KeyDown(
    ByVal sender As Object, ByVal e As KeyEventArgs) _
 Handles Me.KeyDown

        ' Close on a modal form returns Cancel and leaves ReturnString as Nothing, so the caller
        ' keeps the old address.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

        If e.KeyCode = Keys.Enter Then
            ' Enter runs the same path as the Apply button; the handler never reads its arguments,
            ' so passing Nothing works.
            ApplyBTN_Click(Nothing, Nothing)
        End If


    End Sub

    Private Sub IP_KeyUp(sender As Object, e As KeyEventArgs) Handles IPAdd1.KeyUp, IPAdd2.KeyUp, IPAdd3.KeyUp, IPAdd4.KeyUp

        ' Typing "." jumps to the next box, and because IP_KeyPress rejects the period, it never
        ' lands in the text.
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            SendKeys.Send("{TAB}")
        End If

    End Sub

    ''' <summary>
    ''' Keys.Back converts to the backspace character, which is why deleting still works while all
    ''' other non-digit keystrokes are dropped.
    ''' </summary>
    Private Sub IP_KeyPress(sender As Object, e As KeyPressEventArgs) Handles IPAdd1.KeyPress, IPAdd2.KeyPress, IPAdd3.KeyPress, IPAdd4.KeyPress

        ' allow digits only
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = Convert.ToChar(Keys.Back))

    End Sub

    Private Sub IP_LostFocus(sender As Object, e As EventArgs) Handles IPAdd1.LostFocus, IPAdd2.LostFocus, IPAdd3.LostFocus, IPAdd4.LostFocus

        Dim num As Integer = 0

        ' ignore empty text or invalid number
        Int32.TryParse(sender.text, num)
        If num < 0 Or num > 254 Or sender.text = "" Then


            Dim arrIPAddr() As String = Strings.Split(IPAddr, ".")

            If sender Is IPAdd1 Then

                sender.Text = arrIPAddr(0)

            ElseIf sender Is IPAdd2 Then

                sender.Text = arrIPAddr(1)

            ElseIf sender Is IPAdd3 Then

                sender.Text = arrIPAddr(2)

            ElseIf sender Is IPAdd4 Then

                sender.Text = arrIPAddr(3)

            Else

                sender.text = "10"

            End If
        End If

    End Sub

    Private Sub MAC_LostFocus(sender As Object, e As EventArgs) Handles MAC3.LostFocus, MAC4.LostFocus, MAC5.LostFocus, MAC6.LostFocus

        Try
            Dim HasError As Boolean = False
            If sender.text = "" Then
                HasError = True
            Else
                ' With HexNumber, "FFFFFFFF" parses as -1 and is caught by the below-zero test,
                ' and "1FF" gives 511 and reverts; text that is not hex throws, and the Catch sets
                ' "AA".
                Dim number As Integer = Integer.Parse(sender.text, System.Globalization.NumberStyles.HexNumber)

                If number < 0 Or number > 255 Then
                    HasError = True
                End If
            End If
            If HasError = True Then

                ' The part reverts to the MAC string supplied by the caller, which nothing in this
                ' form reassigns.
                Dim arrMac() As String = Split(MAC, ",")

                If sender Is MAC3 Then
                    MAC3.Text = arrMac(2)
                ElseIf sender Is MAC4 Then
                    MAC4.Text = arrMac(3)
                ElseIf sender Is MAC5 Then
                    MAC5.Text = arrMac(4)
                ElseIf sender Is MAC6 Then
                    MAC6.Text = arrMac(5)
                Else

                    sender.text = "AA"

                End If

            End If

        Catch ex As Exception
            sender.text = "AA"
        End Try
    End Sub

End Class
