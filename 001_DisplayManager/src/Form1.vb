' Holds the field state of a Windows Forms window that keeps two mirrored sets of members, one for
' a primary and one for a secondary source, each with its own thread, run flag, error counter, TCP
' client, network stream and connected flag. Alongside these are UDP clients, endpoints and
' receive threads on two fixed ports, colours and thresholds tied to a battery level, and arrays
' and dictionaries of text data for each source. Only declarations appear here, so every field
' starts at its type default: Nothing for references, False for flags and zero for numbers.
Imports System.Net.Sockets 'Required for the TcpListener and TcpClient classes
Imports System.IO 'Required for File reading
Imports System.Threading 'Required for Thread
Imports System.Net 'Required for IP Address Manipulation
Imports FenteTia

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <remarks> Variables</remarks>
    Public ReadOnly KeyName As String
    ''' <summary>
    ''' Being ReadOnly, KeyName, ServerAddress and ServerPort can only be assigned in an initializer
    ''' or a constructor of this class, and they stay fixed for the life of the form.
    ''' </summary>
    Public ReadOnly ServerAddress As String
    Public ReadOnly ServerPort As Integer
    Public Registration As RegPlug
    Private BatteryLevel As Integer
    Dim PrimaryThread As Thread
    Dim SecondaryThread As Thread
    Dim DisplayThread As Thread
    ''' <summary>
    ''' PrimaryThread and SecondaryThread each pair with a run flag and an error count, while
    ''' DisplayThread has only a run flag.
    ''' </summary>
    Dim PrimaryThreadRun As Boolean
    Dim SecondaryThreadRun As Boolean
    Dim PrimaryThreadErrorCount As Integer
    Dim SecondaryThreadErrorCount As Integer
    Dim DisplayThreadRun As Boolean
    Dim PrimaryNetworkStream As NetworkStream
    Dim PrimaryConnected As Boolean
    Dim SecondaryNetworkStream As NetworkStream
    Dim SecondaryConnected As Boolean
    Dim PrimarytcpClient As TcpClient
    Dim SecondarytcpClient As TcpClient
    Private PrimarySetPrefered As Boolean
    Private SecondarySetPrefered As Boolean
    Dim bytes As [Byte]()
    Dim data As String
    Dim PrimaryOldFlag As String
    Dim SecondaryOldFlag As String
    Public BatteryType1 As String
    Public BatteryType2 As String
    Public BatteryType3 As String
    Public BatteryType4 As String
    Public AbortProgram As Boolean
    Public InternalFlag As Integer
    Public InternalFlagLock As Boolean
    Public TickCount As Integer
    ''' <summary>
    ''' These array fields start as Nothing rather than as empty arrays, so reading Length or an
    ''' element before assignment throws a NullReferenceException.
    ''' </summary>
    Public DisplayTypes As String()
    Public AuxOutputs As String()
    Public MyFunctions As String()
    Public MyFunctionsEnabled As Boolean()
    Public Filelocation As String
    Public RecordsFilelocation As String
    Public VersionWarningUsed As Boolean
    Public minVersionRequired As String
    Private MinimiseToTaskbar As Boolean
    Private WindowsProductID As String
    Private LockNumber As Long
    Private PrimaryTowerArray() As String
    Private SecondaryTowerArray() As String
    Private PrimaryTowerArrayQual() As String
    Private SecondaryTowerArrayQual() As String
    Dim PrimaryTopSpeed As String
    Dim PrimaryLength As Decimal
    Dim SecondaryTopSpeed As String
    Dim SecondaryLength As Decimal
    Dim BlankTowerArray As String()
    Dim receivingUdpClient As UdpClient
    Private RemoteIpEndPoint As Net.IPEndPoint
    Private ThreadReceive As Thread
    ''' <summary>
    ''' RcvPort and SndPort are both 11000, as the trailing note requires, so changing one means
    ''' changing the other to match.
    ''' </summary>
    Const RcvPort As Integer = 11000 ' These two must be the same
    Const SndPort As Integer = 11000

    Public SiteEndPoint As Net.IPEndPoint
    Dim MCreceivingUdpClient As UdpClient
    Private MCRemoteIpEndPoint As Net.IPEndPoint
    Private MCThreadReceive As Thread
    ''' <summary>
    ''' MCRcvPort is 11001, one above RcvPort, so the MC receiving client and the client on 11000
    ''' bind different ports.
    ''' </summary>
    Const MCRcvPort As Integer = 11001

    Public MCSiteEndPoint As Net.IPEndPoint
    Public MCClient As UdpClient
    Private MCClientConnected As Boolean
    Private MCLapsIn As String
    Private MCFlagIn As String
    Private MCIPAdd As String
    Private MCDCTimer As Integer
    Private MCDCTimeout As Integer
    Private PrimaryDC As Integer
    Private SecondaryDC As Integer
    Private IsBlank As Boolean
    Private InternalLaps As Integer
    Private InternalDataChanged As String
    Private NumberofRacers As Integer

    Private DisplayOutThread As Thread
    Private DisplayOutThreadRun As Boolean
    Private DataChanged As Boolean
    Private PrimaryArray() As String
    Private PrimaryArrayRace() As String
    Private PrimaryArrayQual() As String
    ''' <summary>
    ''' PrimaryDriverDetails is keyed by String while SecondaryDriverDetails is keyed by Integer, so
    ''' any code that moves keys between the two must convert their type.
    ''' </summary>
    Private PrimaryDriverDetails As Dictionary(Of String, String)
    Private PrimaryDataChanged As String
    Private PrimaryString As String
    Private SecondaryArray() As String
    Private SecondaryArrayRace() As String
    Private SecondaryArrayQual() As String
    Private SecondaryDriverDetails As Dictionary(Of Integer, String)
    Private SecondaryDataChanged As String
    Private SecondaryString As String
    Private MLaps As String
    Private ManualDataChanged As String
    Private OldLaps As String
    Private ToDisplay As Integer
    ''' <summary>
    ''' Color is a structure, so these colour fields start as Color.Empty rather than Nothing until
    ''' they are assigned.
    ''' </summary>
    Private BlankColour As Color
    Private ManualControlColour As Color
    Private BatteryLowColour As Color
    Private BatteryMedColour As Color
    Private BatteryHighColour As Color
    Private BrightColour As Color
    ''' <summary>
    ''' Both thresholds start at 0, like BatteryLevel, until they are set.
    ''' </summary>
    Private BatteryLowThres As Integer
    Private BatteryHighThres As Integer
    Private BTN1Count As Integer
    Private BTN2Count As Integer
    Private BTN3Count As Integer
    Private BroadcastAddress As String
    Private MyIP As IPAddress

    Private InternalDisplayList As ListView
    Private udpClient2 As UdpClient

    Private PrimaryRacers As Dictionary(Of String, String)
    Private SecondaryRacers As Dictionary(Of String, String)
    Dim CheckThread As Thread
    Dim CheckStringIn As String
    Dim CheckLapTime As String
    Dim CheckClassList As String
    Dim CheckCar As String
    Dim CheckLaps As String
    Private PrimaryClassList As String
    Private SecondaryClassList As String
    Dim GLOIP As IPAddress
    Dim bytCommand As Byte()

    ''' <summary>
    ''' Holds the designer container for the form's components; as declared it is Nothing until
    ''' something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these menu items and check boxes, and reassigning
    ''' one of these fields moves its handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents MinimiseToTaskbarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisplaySettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrimaryPrefer As CheckBox
    Friend WithEvents PrimaryReconnect As CheckBox
    Friend WithEvents SecondaryPrefer As CheckBox
    Friend WithEvents SecondaryReconnect As CheckBox
End Class
