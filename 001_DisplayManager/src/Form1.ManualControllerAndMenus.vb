Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports FenteTia

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts the manual controller receiver on MCRcvPort.
    ''' </summary>
    Private Sub ManualController_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Seconds a chosen controller may stay quiet before it is shown disconnected.
        MCDCTimeout = 10
        NotifyIcon1.Icon = Icon
        Try
            MCreceivingUdpClient = New UdpClient(MCRcvPort)
            MCThreadReceive = New Thread(AddressOf MCReceiveMessages)
            MCThreadReceive.IsBackground = True
            MCThreadReceive.Start()
        Catch ex As SocketException
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closing the socket ends the receive thread.
    ''' </summary>
    Private Sub ManualController_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If MCreceivingUdpClient IsNot Nothing Then MCreceivingUdpClient.Close()
    End Sub

    ''' <summary>
    ''' A hand controller sends "MC,Laps,Flag" in ASCII to MCRcvPort, e.g. "MC,12,Green"; the flag
    ''' is Green, Yellow, Red or None. Only packets from the controller chosen in the list (MCIPAdd)
    ''' are taken, and each one restarts the MCDCTimer countdown.
    ''' </summary>
    Private Sub MCReceiveMessages()
        MCRemoteIpEndPoint = New IPEndPoint(IPAddress.Any, 0)
        Do
            Dim MCData As String()
            Try
                MCData = Split(System.Text.Encoding.ASCII.GetString(MCreceivingUdpClient.Receive(MCRemoteIpEndPoint)), ",")
            Catch ex As Exception
                Return
            End Try
            If MCData.Length = 3 AndAlso MCData(0) = "MC" AndAlso MCRemoteIpEndPoint.Address.ToString = MCIPAdd Then
                MCDCTimer = MCDCTimeout
                ' Only a change raises DataChanged, so the output thread sends it to the displays.
                If MCLapsIn <> MCData(1) Or MCFlagIn <> MCData(2) Then
                    MCLapsIn = MCData(1)
                    MCFlagIn = MCData(2)
                    UpdateText(MCLaps, "Laps: " + MCLapsIn)
                    UpdateText(MCFlag, MCFlagIn)
                    DataChanged = True
                End If
                If Not MCClientConnected Then ShowMCConnected(True)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Shows the chosen controller connected, in the ManualControlColour, or disconnected.
    ''' </summary>
    Private Sub ShowMCConnected(ByVal Connected As Boolean)
        MCClientConnected = Connected
        If GroupBox4.InvokeRequired Then
            GroupBox4.BeginInvoke(New Action(Of Boolean)(AddressOf ShowMCConnected), Connected)
        ElseIf Connected Then
            MCConnected.Text = "Connected"
            MCIPAddr.Text = "IP Addr: " & MCIPAdd
            MCToolStrip.Text = "Manual Controller: Connected"
            GroupBox4.BackColor = ManualControlColour
        Else
            MCConnected.Text = "Disconnected"
            MCIPAddr.Text = "IP Addr: "
            MCToolStrip.Text = "Manual Controller: Disconnected"
            GroupBox4.ResetBackColor()
        End If
    End Sub

    ''' <summary>
    ''' Called once a second by SecondTick: when MCDCTimer runs out the controller is shown
    ''' disconnected, and its next packet connects it again.
    ''' </summary>
    Private Sub MCDCCountdown()
        If MCDCTimer > 0 Then
            MCDCTimer -= 1
            If MCDCTimer = 0 Then ShowMCConnected(False)
        End If
    End Sub

    Private Sub MCDCBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MCDCBTN.Click
        ' With no chosen IP no packet is taken until a controller is selected again.
        MCIPAdd = ""
        MCDCTimer = 0
        ShowMCConnected(False)
    End Sub

    Private Sub DisplaySettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DisplaySettingsToolStripMenuItem.Click
        Using SettingsForm As New Display_Settings
            SettingsForm.ShowDialog()
            ' returnstring is set only when the settings were saved.
            If SettingsForm.returnstring = "1" Then
                LoadSettings()
                If MCClientConnected Then GroupBox4.BackColor = ManualControlColour
            End If
        End Using
    End Sub

    Private Sub EventBuilderToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EventBuilderToolStripMenuItem.Click
        Using Builder As New EventBuilder
            Builder.ShowDialog()
        End Using
    End Sub

    Private Sub TrackRecordsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TrackRecordsToolStripMenuItem.Click
        Using Records As New TrackRecords
            Records.ShowDialog()
        End Using
    End Sub

    Private Sub RegisterNowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegisterNowToolStripMenuItem.Click
        Using RegForm As New RegInput
            RegForm.ShowDialog()
            ' OK only when the dialog closed holding a valid key.
            If RegForm.returnstring = DialogResult.OK Then
                MyFunctionsEnabled = CommonUses.FunctionNumberToBool(RegForm.features)
            End If
        End Using
    End Sub

    Private Sub InfomationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InfomationToolStripMenuItem.Click
        Using InfoForm As New Infomation
            InfoForm.Registration = Registration
            InfoForm.ShowDialog()
            ' Abort means a temporary licence was deleted, so the program must not go on.
            If InfoForm.returnstring = DialogResult.Abort Then
                AbortProgram = True
                Close()
            End If
        End Using
    End Sub

    Private Sub ViewHelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewHelpToolStripMenuItem.Click
        uniFunctions.AccessHelp()
    End Sub

    Private Sub RequestFeatureToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RequestFeatureToolStripMenuItem.Click
        uniFunctions.RequestFeature()
    End Sub

    Private Sub RegistrationKeyRequestToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegistrationKeyRequestToolStripMenuItem.Click
        uniFunctions.RequestKey()
    End Sub

    Private Sub ReportAnIssueToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReportAnIssueToolStripMenuItem.Click
        uniFunctions.ReportBugs()
    End Sub

    ''' <summary>
    ''' Starts the updater from the licence folder, where the splash screen copied it.
    ''' </summary>
    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        Process.Start(IO.Path.Combine(Registration._FileLocation, "AutoUpdater.exe"))
    End Sub

    Private Sub ClearDefaultsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearDefaultsToolStripMenuItem.Click
        ' The records server login is stored encrypted, so it is cleared to an encrypted empty string.
        My.Settings.ServerRecordsUsername = Encryption.Encrypt("", "")
        My.Settings.ServerRecordsPassword = Encryption.Encrypt("", "")
    End Sub

    Private Sub MinimiseToTaskbarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MinimiseToTaskbarToolStripMenuItem.Click
        MinimiseToTaskbar = Not MinimiseToTaskbar
        MinimiseToTaskbarToolStripMenuItem.Checked = MinimiseToTaskbar
    End Sub

    ''' <summary>
    ''' With Minimise to Taskbar on, a minimised window is hidden and only the tray icon stays.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        If MinimiseToTaskbar And WindowState = FormWindowState.Minimized Then
            Hide()
        End If
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles NotifyIcon1.DoubleClick
        Show()
        WindowState = FormWindowState.Normal
    End Sub

End Class
