' Edits one networked display unit's settings and sends them back to it. The public fields must be
' set before the form loads, because Load splits them into the editor controls: the dotted
' address, the comma-separated MAC, the aux indices and a comma list of 20 flash values. Load also
' starts a background thread that animates the lamp of whichever colour group last took focus,
' reading the A to D values and the Solid box through ColourFocus. Apply packs the controls into
' one comma-delimited ASCII message framed by "*@#," and "#@*". It sends the message by UDP to
' port 11000 at the original address, and on success closes the form with the address, possibly
' edited, in ReturnString.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Public Class FlasherEditor

    Public IPAddr As String
    Public Display As String
    Public Version As String
    Public Battery As String
    Public Capabilities As String
    Public Timeouts As String
    Public Bright As String
    Public MAC As String
    Public BatteryType As Integer
    Public HeaderName As String
    ''' <summary>
    ''' Once True, ObjectVisible and CrossThread stop touching controls, so late flasher passes do
    ''' nothing visible while the form closes.
    ''' </summary>
    Public AbortProgram As Boolean = False
    Public ReturnString As String = Nothing
    ''' <summary>
    ''' Sent as its own field in the Apply message; nothing here changes it from 0.
    ''' </summary>
    Dim ResetTimeouts As Integer = 0
    Public InTimes As String
    ''' <summary>
    ''' Created with the form but started only in Load; FlasherThreadRun keeps its loop going.
    ''' </summary>
    Dim FlasherThread As New System.Threading.Thread(AddressOf FlasherRun)
    Dim FlasherThreadRun As Boolean
    Dim sleep As Integer = 0
    ''' <summary>
    ''' Pattern for the focused colour, copied from its controls on the UI thread each pass: A is
    ''' the flash count, B and C are the on and off times in ms, and D is the cycle length in
    ''' seconds.
    ''' </summary>
    Dim A As Integer = 0
    Dim B As Integer = 0
    Dim C As Integer = 0
    Dim D As Integer = 0
    ''' <summary>
    ''' Late-bound references to the focused colour's Solid box and lamp, set inside the Invoke in
    ''' FlasherRun and read on the flasher thread afterwards.
    ''' </summary>
    Dim Solid = Nothing
    Dim Light = Nothing
    Public Aux1 As Integer = 0
    Public Aux2 As Integer = 0
    Public Aux3 As Integer = 0
    Public Aux4 As Integer = 0
    ''' <summary>
    ''' Names offered in all four aux selectors; Load adds them in this order, so a stored aux value
    ''' is an index into this array.
    ''' </summary>
    Dim AuxTypes() As String = New SoftwareList().GetDisplayAUXTypes
    Public Extras As String
    ''' <summary>
    ''' Stays -1 until a colour group takes focus, and the flasher thread idles while it is -1.
    ''' </summary>
    Dim ColourFocus As Integer = -1


    ''' <summary>
    ''' Starts a new foreground thread on subtocall; the new thread is assigned only to the
    ''' parameter.
    ''' </summary>
    Sub NewInitialize(ByVal thread As System.Threading.Thread, ByVal subtocall As System.Threading.ThreadStart)
        Console.WriteLine("Thread reinitialized")
        thread = New System.Threading.Thread(subtocall)
        thread.IsBackground = False
        thread.Start()
    End Sub

    ''' <summary>
    ''' One loop pass animates the focused colour once, then control returns to the While test, so a
    ''' focus change takes effect at the start of the next pass.
    ''' </summary>
    Private Sub FlasherRun()
        While FlasherThreadRun
            Try
                ' Invoke blocks until the UI thread has run this delegate, so the control values
                ' are read on the UI thread and A to D are settled before the timing below uses
                ' them.
                Me.Invoke(Sub()
                              ' The focused colour's lamp and pattern are loaded for this pass.
                              If ColourFocus = 0 Then
                                  Light = GreenLight
                                  Solid = GreenSolid
                                  A = Convert.ToInt32(GreenA.Value)
                                  B = Convert.ToInt32(GreenB.Value)
                                  C = Convert.ToInt32(GreenC.Value)
                                  D = Convert.ToInt32(GreenD.Value)
                                  YellowLight.Visible = True
                                  RedLight.Visible = True
                                  WhiteLight.Visible = True
                              ElseIf ColourFocus = 1 Then
                                  Light = YellowLight
                                  Solid = YellowSolid
                                  A = Convert.ToInt32(YellowA.Value)
                                  B = Convert.ToInt32(YellowB.Value)
                                  C = Convert.ToInt32(YellowC.Value)
                                  D = Convert.ToInt32(YellowD.Value)
                                  GreenLight.Visible = True
                                  RedLight.Visible = True
                                  WhiteLight.Visible = True
                              ElseIf ColourFocus = 2 Then
                                  Light = RedLight
                                  Solid = RedSolid
                                  A = Convert.ToInt32(RedA.Value)
                                  B = Convert.ToInt32(RedB.Value)
                                  C = Convert.ToInt32(RedC.Value)
                                  D = Convert.ToInt32(RedD.Value)
                                  GreenLight.Visible = True
                                  YellowLight.Visible = True
                                  WhiteLight.Visible = True
                              ElseIf ColourFocus = 3 Then
                                  Light = WhiteLight
                                  Solid = WhiteSolid
                                  A = Convert.ToInt32(WhiteA.Value)
                                  B = Convert.ToInt32(WhiteB.Value)
                                  C = Convert.ToInt32(WhiteC.Value)
                                  D = Convert.ToInt32(WhiteD.Value)
                                  GreenLight.Visible = True
                                  YellowLight.Visible = True
                                  RedLight.Visible = True
                              End If
                          End Sub)
                ' -1 fails the range test, and Solid is Nothing until the first pass with a
                ' focused colour.
                If ColourFocus >= 0 And ColourFocus < 4 And Solid IsNot Nothing Then
                    ' Solid.checked is resolved at run time because Solid is declared without a
                    ' type.
                    If Solid.checked Then
                        ObjectVisible(Light, False)
                        ' A solid lamp hides for one cycle. With D = 2 and C = 300 that is 10 +
                        ' 2000 - 300 = 1710 ms.
                        sleep = 10 + (D * 1000 - C)
                        If sleep > 0 Then
                            Thread.Sleep(sleep)
                        End If
                    Else
                        ' Each flash shows the lamp for B + 1 ms and hides it for C + 1 ms; a zero
                        ' B or C skips that visibility change but still waits 1 ms. With A = 3, B
                        ' = 200, C = 300 the flashes take 3 × 502 = 1506 ms.
                        For i = 1 To A
                            sleep = B + 1
                            If B <> 0 Then ObjectVisible(Light, True)
                            Thread.Sleep(sleep)
                            sleep = C + 1
                            If C <> 0 Then ObjectVisible(Light, False)
                            Thread.Sleep(sleep)
                        Next
                        ' The remaining pause fills out the cycle. With D = 2 and C = 300 it waits
                        ' 1700 ms, and D * 1000 not above C skips the wait.
                        sleep = (D * 1000) - C
                        If sleep > 0 Then
                            Thread.Sleep(sleep)
                        End If
                    End If

                Else
                    ' No colour focused yet, so the loop polls twice a second instead of spinning.
                    Thread.Sleep(500)
                End If
            Catch ex As Exception
            End Try
        End While
        ' The While above ends only once FlasherThreadRun is False, so this branch runs only if
        ' the flag has been set True again since that test.
        If FlasherThreadRun = True Then
            NewInitialize(FlasherThread, AddressOf FlasherRun)
        End If
    End Sub

    ''' <summary>
    ''' Sets Visible on any control by late binding, marshalling to the UI thread when called from
    ''' the flasher thread; exceptions are swallowed.
    ''' </summary>
    Private Sub ObjectVisible(ByVal item As Object, ByVal Blank As Boolean)
        If AbortProgram = False Then
            Try
                If InvokeRequired Then
                    Invoke(Sub() item.Visible = Blank)
                Else
                    item.Visible = Blank
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' With Blank True only the current Image is disposed; otherwise the Image is disposed when
    ''' present and value becomes the BackgroundImage.
    ''' </summary>
    Private Sub CrossThread(item As Object, ByVal value As Object, ByVal Blank As Boolean)
        If AbortProgram = False Then
            Try
                If InvokeRequired Then
                    Invoke(Sub()
                               If Blank = True Then
                                   item.Image.Dispose()
                               Else
                                   If item.Image IsNot Nothing Then item.Image.Dispose()
                                   item.BackgroundImage = value
                               End If
                           End Sub)
                Else
                    If Blank = True Then
                        item.Image.Dispose()
                    Else
                        If item.Image IsNot Nothing Then item.Image.Dispose()
                        item.BackgroundImage = value
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The flasher thread starts first and idles at 500 ms per pass until a colour group takes
    ''' focus.
    ''' </summary>
    Private Sub FlasherEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FlasherThreadRun = True
        FlasherThread.Start()
        GreenLight.Visible = True
        Me.Text = HeaderName
        VersionValue.ReadOnly = True
        VersionValue.Text = Version
        BatteryValue.Text = Battery
        CapsValue.Text = Capabilities
        TimeoutLabel.Text = ("Qty: " & Timeouts)
        BatteryConfig.SelectedIndex = BatteryType

        Dim arrayMAC() As String
        ' MAC must hold at least six comma-separated parts and IPAddr at least four dot-separated
        ' parts, or the indexing below throws.
        arrayMAC = Split(MAC, ",")
        MAC1.Text = arrayMAC(0)
        MAC2.Text = arrayMAC(1)
        MAC3.Text = arrayMAC(2)
        MAC4.Text = arrayMAC(3)
        MAC5.Text = arrayMAC(4)
        MAC6.Text = arrayMAC(5)

        Dim arrayIP() As String
        arrayIP = Split(IPAddr, ".")
        IPAdd1.Text = arrayIP(0)
        IPAdd2.Text = arrayIP(1)
        IPAdd3.Text = arrayIP(2)
        IPAdd4.Text = arrayIP(3)

        For Each auxType In AuxTypes
            Aux1Selection.Items.Add(auxType)
            Aux2Selection.Items.Add(auxType)
            Aux3Selection.Items.Add(auxType)
            Aux4Selection.Items.Add(auxType)
        Next
        ' Only values past the end of the list fall back to the first entry; other values are used
        ' as the index directly.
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

        Dim arrayExtras() As String
        ' Extras holds five numbers per colour in the order green, yellow, red, white, each as A,
        ' B, C, D, Solid. That puts Solid at 4, 9, 14 and 19.
        arrayExtras = Split(Extras, ",")


        ' Holds indices 0 to 20, so up to 21 entries fit; entries that are absent stay 0 and are
        ' then clamped to each control's minimum.
        Dim extrasinteger(20) As Integer
        Dim index As Integer = 0
        For Each element In arrayExtras
            ' A part that fails to parse leaves 0, since TryParse writes 0 on failure, so "abc"
            ' becomes 0.
            Integer.TryParse(arrayExtras(index), extrasinteger(index))
            ' A negative entry becomes 1 before the per-control clamping, so "-5" ends as 1 or as
            ' that control's minimum if that is higher.
            If extrasinteger(index) < 0 Then extrasinteger(index) = 1
            ' Any value above 1000 is read as 100.
            If extrasinteger(index) > 1000 Then extrasinteger(index) = 100
            index += 1
        Next

        'Greens
        If extrasinteger(0) > GreenA.Maximum Then extrasinteger(0) = GreenA.Maximum
        If extrasinteger(0) < GreenA.Minimum Then extrasinteger(0) = GreenA.Minimum
        If extrasinteger(1) > GreenB.Maximum Then extrasinteger(1) = GreenB.Maximum
        If extrasinteger(1) < GreenB.Minimum Then extrasinteger(1) = GreenB.Minimum
        If extrasinteger(2) > GreenC.Maximum Then extrasinteger(2) = GreenC.Maximum
        If extrasinteger(2) < GreenC.Minimum Then extrasinteger(2) = GreenC.Minimum
        If extrasinteger(3) > GreenD.Maximum Then extrasinteger(3) = GreenD.Maximum
        If extrasinteger(3) < GreenD.Minimum Then extrasinteger(3) = GreenD.Minimum
        ' The Solid flags are forced to 0 or 1 because they are later assigned to Checked, where 0
        ' means unchecked and any other value checked.
        If extrasinteger(4) < 0 Then extrasinteger(4) = 0
        If extrasinteger(4) > 1 Then extrasinteger(4) = 1
        'Yellows
        If extrasinteger(5) > YellowA.Maximum Then extrasinteger(5) = YellowA.Maximum
        If extrasinteger(5) < YellowA.Minimum Then extrasinteger(5) = YellowA.Minimum
        If extrasinteger(6) > YellowB.Maximum Then extrasinteger(6) = YellowB.Maximum
        If extrasinteger(6) < YellowB.Minimum Then extrasinteger(6) = YellowB.Minimum
        If extrasinteger(7) > YellowC.Maximum Then extrasinteger(7) = YellowC.Maximum
        If extrasinteger(7) < YellowC.Minimum Then extrasinteger(7) = YellowC.Minimum
        If extrasinteger(8) > YellowD.Maximum Then extrasinteger(8) = YellowD.Maximum
        If extrasinteger(8) < YellowD.Minimum Then extrasinteger(8) = YellowD.Minimum
        If extrasinteger(9) < 0 Then extrasinteger(9) = 0
        If extrasinteger(9) > 1 Then extrasinteger(9) = 1
        'Reds
        If extrasinteger(10) > RedA.Maximum Then extrasinteger(10) = RedA.Maximum
        If extrasinteger(10) < RedA.Minimum Then extrasinteger(10) = RedA.Minimum
        If extrasinteger(11) > RedB.Maximum Then extrasinteger(11) = RedB.Maximum
        If extrasinteger(11) < RedB.Minimum Then extrasinteger(11) = RedB.Minimum
        If extrasinteger(12) > RedC.Maximum Then extrasinteger(12) = RedC.Maximum
        If extrasinteger(12) < RedC.Minimum Then extrasinteger(12) = RedC.Minimum
        If extrasinteger(13) > RedD.Maximum Then extrasinteger(13) = RedD.Maximum
        If extrasinteger(13) < RedD.Minimum Then extrasinteger(13) = RedD.Minimum
        If extrasinteger(14) < 0 Then extrasinteger(14) = 0
        If extrasinteger(14) > 1 Then extrasinteger(14) = 1
        'Whites
        If extrasinteger(15) > WhiteA.Maximum Then extrasinteger(15) = WhiteA.Maximum
        If extrasinteger(15) < WhiteA.Minimum Then extrasinteger(15) = WhiteA.Minimum
        If extrasinteger(16) > WhiteB.Maximum Then extrasinteger(16) = WhiteB.Maximum
        If extrasinteger(16) < WhiteB.Minimum Then extrasinteger(16) = WhiteB.Minimum
        If extrasinteger(17) > WhiteC.Maximum Then extrasinteger(17) = WhiteC.Maximum
        If extrasinteger(17) < WhiteC.Minimum Then extrasinteger(17) = WhiteC.Minimum
        If extrasinteger(18) > WhiteD.Maximum Then extrasinteger(18) = WhiteD.Maximum
        If extrasinteger(18) < WhiteD.Minimum Then extrasinteger(18) = WhiteD.Minimum
        If extrasinteger(19) < 0 Then extrasinteger(19) = 0
        If extrasinteger(19) > 1 Then extrasinteger(19) = 1
        'Greens
        GreenA.Value = extrasinteger(0)
        GreenB.Value = extrasinteger(1)
        GreenC.Value = extrasinteger(2)
        GreenD.Value = extrasinteger(3)
        ' Integer-to-Boolean conversion: the clamped 1 checks the box and 0 clears it.
        GreenSolid.Checked = extrasinteger(4)
        'Yellows
        YellowA.Value = extrasinteger(5)
        YellowB.Value = extrasinteger(6)
        YellowC.Value = extrasinteger(7)
        YellowD.Value = extrasinteger(8)
        YellowSolid.Checked = extrasinteger(9)
        'Reds
        RedA.Value = extrasinteger(10)
        RedB.Value = extrasinteger(11)
        RedC.Value = extrasinteger(12)
        RedD.Value = extrasinteger(13)
        RedSolid.Checked = extrasinteger(14)
        'Whites
        WhiteA.Value = extrasinteger(15)
        WhiteB.Value = extrasinteger(16)
        WhiteC.Value = extrasinteger(17)
        WhiteD.Value = extrasinteger(18)
        WhiteSolid.Checked = extrasinteger(19)
    End Sub

    Private Sub BatteryConfig_KeyPress(sender As Object, e As KeyPressEventArgs) Handles BatteryConfig.KeyPress
        ' Swallowing every key means the battery type can change only by choosing from the list.
        e.Handled = True
    End Sub


    Private Sub ResetTimeouts_Click(sender As Object, e As EventArgs) Handles ResetTimeoutsBTN.Click
    End Sub

    Private Sub CloseForm_Click(sender As Object, e As EventArgs) Handles CloseForm.Click
        ' Stopping the flag ends the flasher loop after its current pass.
        FlasherThreadRun = False
        ReturnString = IPAddr
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Rewrites each element of the argument, seen as an Integer array, into that array; for
    ''' Integer elements Nothing compares equal to 0, so zeros are written as 0 and the rest are
    ''' copied back unchanged.
    ''' </summary>
    Private Function AddNull(ByVal array As Object)
        Dim list = CType(array, Integer())
        Dim count As Integer = 0
        For Each element In array
            ' For an Integer, element = Nothing is the same test as element = 0.
            If element = Nothing Then
                list(count) = 0
            Else
                list(count) = element
            End If
            count += 1
        Next element
        Return list
    End Function

    Private Sub ApplyBTN_Click(sender As Object, e As EventArgs) Handles ApplyBTN.Click
        Dim BytesSent As Integer
        Dim udpClient As New UdpClient
        Dim sendBytes() As [Byte] = New [Byte](-1) {}
        Dim StringtoSend As String = Nothing
        ' Filled in the same order that Load parses Extras, so a value read from the unit and sent
        ' back keeps its position.
        Dim Extras(19) As Integer
        '1
        Extras(0) = GreenA.Value
        Extras(1) = GreenB.Value
        Extras(2) = GreenC.Value
        Extras(3) = GreenD.Value
        If GreenSolid.Checked = True Then : Extras(4) = 1 : Else : Extras(4) = 0 : End If
        '2
        Extras(5) = YellowA.Value
        Extras(6) = YellowB.Value
        Extras(7) = YellowC.Value
        Extras(8) = YellowD.Value
        If YellowSolid.Checked = True Then : Extras(9) = 1 : Else : Extras(9) = 0 : End If

        '3
        Extras(10) = RedA.Value
        Extras(11) = RedB.Value
        Extras(12) = RedC.Value
        Extras(13) = RedD.Value
        If RedSolid.Checked = True Then : Extras(14) = 1 : Else : Extras(14) = 0 : End If

        '4 
        Extras(15) = WhiteA.Value
        Extras(16) = WhiteB.Value
        Extras(17) = WhiteC.Value
        Extras(18) = WhiteD.Value
        If WhiteSolid.Checked = True Then : Extras(19) = 1 : Else : Extras(19) = 0 : End If

        'Verifies that no illegal characters have been entered for the data that is to be sent.
        If OnlyHexInString(MAC3.Text) = False Then
            ' Only parts 3 to 6 are checked here; parts 1 and 2 go through Val with an "&H" prefix
            ' below, and 3 to 6 through Convert.ToInt32 in base 16, so "1A" is sent as 26.
            MessageBox.Show("Part 3 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC4.Text) = False Then
            MessageBox.Show("Part 4 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC5.Text) = False Then
            MessageBox.Show("Part 5 of the Mac address is incorrect.")
        ElseIf OnlyHexInString(MAC6.Text) = False Then
            MessageBox.Show("Part 6 of the Mac address is incorrect.")
        Else
            'Assembling of the data to be sent
            StringtoSend = "*@#," & IPAdd1.Text & "," & IPAdd2.Text & "," & IPAdd3.Text & "," & IPAdd4.Text & "," & Val("&H" & MAC1.Text) & "," & Val("&H" & MAC2.Text) & "," & Val("&H" & MAC3.Text) & "," & Convert.ToInt32(MAC4.Text, 16) & "," & Convert.ToInt32(MAC5.Text, 16) & "," & Convert.ToInt32(MAC6.Text, 16) & "," & BatteryConfig.SelectedIndex & "," & ResetTimeouts & "," & "-" & "," & "-" & "," & "-" & "," & Aux1Selection.SelectedIndex & "," & Aux2Selection.SelectedIndex & "," & Aux3Selection.SelectedIndex & "," & Aux4Selection.SelectedIndex & "," & ArrayCompiler(Extras) & "#@*"
            ' The message holds four IP parts, six MAC bytes in decimal, the battery index,
            ' ResetTimeouts, three "-" fields, four aux indices and the 20 extras. ArrayCompiler
            ' leaves a trailing comma, so the message ends ",#@*".
            Try
                'Establishes the HostAddress to use for the UDP structure
                Dim hostAddress As IPAddress = IPAddress.Parse(IPAddr)
                '--Define Port
                Dim Port As Integer = 11000
                'Connects to the UDP interface to create a clean pathway for the messages to be sent to the IP address and port listed
                udpClient.Connect(hostAddress, Port)
                'Encodes the string into UDP compatible format
                sendBytes = Encoding.ASCII.GetBytes(StringtoSend)
                'Sends the data
                BytesSent = udpClient.Send(sendBytes, sendBytes.Length)
                ' Logs the byte count and the sent text to the console; ASCII gives one byte per
                ' character.
                Console.WriteLine("No of bytes send " & BytesSent)
                Console.WriteLine(Encoding.ASCII.GetString(sendBytes))
            Catch ex As Exception
                ' On a parse or send failure the error is shown and the form stays open with its
                ' edits, because Return skips the close below.
                Console.WriteLine(ex.Message)
                MessageBox.Show(ex.Message)
                udpClient.Close()
                Return
            End Try

            Dim arraya() As String
            arraya = Split(IPAddr, ".")

            Me.Invoke(Sub()
                      End Sub)
            ' The message went to the old address; the edited address is kept only after a
            ' successful send, so ReturnString carries the address the unit was told to use.
            If IPAdd1.Text & "." & IPAdd2.Text & "." & IPAdd3.Text & "." & IPAdd4.Text <> IPAddr Then
                IPAddr = IPAdd1.Text & "." & IPAdd2.Text & "." & IPAdd3.Text & "." & IPAdd4.Text
            End If
            ' Set before closing so that any flasher pass still running stops changing controls.
            AbortProgram = True
            ' The parameterless overload copies IPAddr into ReturnString and sets DialogResult,
            ' which closes a modal form and raises Closing.
            CloseForm_Click()
        End If
        ' A rejected MAC leaves the editor open for the part to be corrected.
        udpClient.Close()
    End Sub


    ''' <summary>
    ''' Joins each element's ToString with a comma after every element, so {5, 0, 1} gives "5,0,1,"
    ''' and an empty array gives "".
    ''' </summary>
    Public Function ArrayCompiler(ByVal Array As Object) As String
        Dim messagetoreturn As String = ""
        Dim delimiter As String
        delimiter = ","
        For Each element In Array
            messagetoreturn += element.ToString & delimiter
        Next
        Return messagetoreturn
    End Function

    Private Function ConvertToInteger(ByRef value As String) As Integer
        ' The ByRef parameter means an empty or Nothing argument is replaced with "0" in the
        ' caller's variable too, and the result is 0.
        If String.IsNullOrEmpty(value) Then value = "0"

        Dim result As Integer

        ' Text that is not a whole number within Integer range returns -1, so "abc" gives -1.
        If Integer.TryParse(value, result) Then
            Try
                result = Convert.ToInt32(value)
            Catch ex As FormatException
                result = -1
            End Try
        Else
            result = -1
        End If
        Return result
    End Function

    ''' <summary>
    ''' Accepts one or more hex digits and nothing else, so "0a" passes while "", "1G" and " 1A"
    ''' fail.
    ''' </summary>
    Function OnlyHexInString(ByVal test As String)
        ' For HEX bytes
        Return System.Text.RegularExpressions.Regex.IsMatch(test, "\A\b[0-9a-fA-F]+\b\Z")
    End Function

    Private Sub IPAdd1_Click(sender As Object, e As EventArgs) Handles IPAdd1.Click

    End Sub

    Private Sub IPAdd2_Click(sender As Object, e As EventArgs) Handles IPAdd2.Click

    End Sub

    Private Sub IPAdd3_Click(sender As Object, e As EventArgs) Handles IPAdd3.Click

    End Sub

    Private Sub IPAdd4_Click(sender As Object, e As EventArgs) Handles IPAdd4.Click

    End Sub

    Private Sub MAC3_Click(sender As Object, e As EventArgs) Handles MAC3.Click

    End Sub

    Private Sub MAC4_Click(sender As Object, e As EventArgs) Handles MAC4.Click

    End Sub

    Private Sub MAC5_Click(sender As Object, e As EventArgs) Handles MAC5.Click

    End Sub

    Private Sub MAC6_Click(sender As Object, e As EventArgs) Handles MAC6.Click

    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs)
        ' Escape closes the form and Enter runs Apply; ApplyBTN_Click uses neither sender nor e,
        ' so Nothing is passed for both.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            ApplyBTN_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub IP_KeyUp(sender As Object, e As KeyEventArgs) Handles IPAdd1.KeyUp, IPAdd2.KeyUp, IPAdd3.KeyUp, IPAdd4.KeyUp
    End Sub

    Private Sub IP_KeyPress(sender As Object, e As KeyPressEventArgs) Handles IPAdd1.KeyPress, IPAdd2.KeyPress, IPAdd3.KeyPress, IPAdd4.KeyPress
    End Sub

    Private Sub IP_LostFocus(sender As Object, e As EventArgs) Handles IPAdd1.LostFocus, IPAdd2.LostFocus, IPAdd3.LostFocus, IPAdd4.LostFocus
    End Sub

    Private Sub MAC_LostFocus(sender As Object, e As EventArgs) Handles MAC3.LostFocus, MAC4.LostFocus, MAC5.LostFocus, MAC6.LostFocus
    End Sub

    Private Sub GreenBox_GotFocus(sender As Object, e As EventArgs) Handles GreenA.GotFocus, GreenB.GotFocus, GreenC.GotFocus, GreenD.GotFocus, GreenSolid.GotFocus, GreenBox.GotFocus
        ' The flasher thread reads this on its next pass, so focusing any green control or the
        ' green box switches the animated lamp to green.
        ColourFocus = 0
    End Sub
    Private Sub YellowBox_GotFocus(sender As Object, e As EventArgs) Handles YellowA.GotFocus, YellowB.GotFocus, YellowC.GotFocus, YellowD.GotFocus, YellowSolid.GotFocus, YellowBox.GotFocus
        ColourFocus = 1
    End Sub
    Private Sub RedBox_GotFocus(sender As Object, e As EventArgs) Handles RedA.GotFocus, RedB.GotFocus, RedC.GotFocus, RedD.GotFocus, RedSolid.GotFocus, RedBox.GotFocus
        ColourFocus = 2
    End Sub
    Private Sub WhiteBox_GotFocus(sender As Object, e As EventArgs) Handles WhiteA.GotFocus, WhiteB.GotFocus, WhiteC.GotFocus, WhiteD.GotFocus, WhiteSolid.GotFocus, WhiteBox.GotFocus
        ColourFocus = 3
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one triggered by Apply, so ReturnString is always set and
    ''' the flasher loop is always told to stop.
    ''' </summary>
    Private Sub FlasherEditor_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        CloseForm_Click()
        FlasherThreadRun = False
        AbortProgram = True
    End Sub

    ''' <summary>
    ''' Also handles CloseForm.Click, alongside the two-argument handler above, and is the overload
    ''' Apply and Closing call directly.
    ''' </summary>
    Private Sub CloseForm_Click() Handles CloseForm.Click
        ReturnString = IPAddr
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
