Imports System.Threading
Imports FenteTia

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        KeyName = "DisplayManager"
        ' The records server: an empty setting leaves the default server.
        ServerAddress = My.Settings.ServerAddress
        If ServerAddress = "" Then ServerAddress = DefaultSettings.GetPrimaryServerIP()
        ServerPort = My.Settings.ServerPort
        ' One records folder, read and written by the records editor, its import and server
        ' dialogs and ProcessRecords alike.
        Filelocation = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\FenteTia\" & KeyName & "\Records\"
        RecordsFilelocation = Filelocation
        If Not IO.Directory.Exists(Filelocation) Then IO.Directory.CreateDirectory(Filelocation)
        MyFunctions = {"Race Displays", "Manual Controller", "Secondary Timing", "Track Records", "Records Server",
            "Test Messages", "Tower Editor", "Light Control", "Event Builder", "Club Transponders", "Auto Time Trial",
            "Tower Qualifying", "Display Settings", "Device Reset", "Broadcast Address", "Tower Positions"}
        ' All off until Load reads the licence's features.
        MyFunctionsEnabled = CommonUses.FunctionNumberToBool(0)
        Dim Software As New SoftwareList
        DisplayTypes = Software.GetDisplayTypes()
        AuxOutputs = Software.GetDisplayAUXTypes()
        minVersionRequired = Software.GetMinDisplayVersion()
        PrimaryArray = {"", "", "", "", ""}
        SecondaryArray = {"", "", "", "", ""}
        PrimaryDriverDetails = New Dictionary(Of String, String)
        SecondaryDriverDetails = New Dictionary(Of Integer, String)
        PrimaryRacers = New Dictionary(Of String, String)
        SecondaryRacers = New Dictionary(Of String, String)
    End Sub

    ''' <summary>
    ''' Sets a label's text from any thread; off the UI thread the change is passed to the
    ''' control's own thread.
    ''' </summary>
    Private Sub UpdateText(ByVal Target As Control, ByVal Text As String)
        If Target.InvokeRequired Then
            Target.BeginInvoke(New Action(Of Control, String)(AddressOf UpdateText), Target, Text)
        Else
            Target.Text = Text
        End If
    End Sub

    ''' <summary>
    ''' Sets a picture box's image from any thread, in the same way as UpdateText.
    ''' </summary>
    Private Sub UpdateImage(ByVal Target As PictureBox, ByVal Picture As Image)
        If Target.InvokeRequired Then
            Target.BeginInvoke(New Action(Of PictureBox, Image)(AddressOf UpdateImage), Target, Picture)
        Else
            Target.Image = Picture
        End If
    End Sub
End Class
