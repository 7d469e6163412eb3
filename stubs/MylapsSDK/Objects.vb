' Stand-in for the X2 SDK's library enums, the objects an X2 server holds or reports, and the
' containers that hold them (in memory, shared by every connection to one X2Server).
Imports MylapsSDK.MylapsSDKLibrary
Imports MylapsSDK.Objects

Namespace MylapsSDKLibrary
    ''' <summary>
    ''' CDP is live data; CDP_SIM is simulated data.
    ''' </summary>
    Public Enum MDP_NOTIFY_TYPE
        CDP
        CDP_SIM
    End Enum
    Public Enum MTAOBJECTDATA
        CONNECTIONSTATE
        CONNECTION
        SYSTEMSETUP
        DEVICE
        [LOOP]
        IOTERMINAL
    End Enum
    Public Enum MTAEVENTDATA
        PASSING
        PASSINGTRIGGER
        CANMESSAGE
        RFTRANSPONDERSPEEDINFO
        RFTRANSPONDERGPSINFO
        LOOPTRIGGER
        DRIVERINFO
        TRANSPONDERSTATUS
        IOEVENT
        IOSTATUS
    End Enum
    Public Enum CONNECTIONSTATE
        CONNECTIONSTATE_ESTABLISHING
        CONNECTIONSTATE_ESTABLISH_FAILED
        CONNECTIONSTATE_ESTABLISHED
        CONNECTIONSTATE_AUTHENTICATE_FAILED
        CONNECTIONSTATE_AUTHENTICATED
        CONNECTIONSTATE_LOST
        CONNECTIONSTATE_RECONNECTING
        CONNECTIONSTATE_LOGOFF
    End Enum
    Public Enum RFTRANSPONDERSTATUS
        RFTRANSPONDERSTATUS_INACTIVE
        RFTRANSPONDERSTATUS_ACTIVE
    End Enum
    Public Enum IO_OUTPUT_STATE
        Low
        High
    End Enum
End Namespace

Namespace Objects
    ''' <summary>
    ''' What every object a container holds has: the ID it is found, replaced and removed by.
    ''' UInt32.MaxValue means none yet; the container gives one on Insert.
    ''' </summary>
    Public MustInherit Class X2Object
        Public ID As UInt32 = UInt32.MaxValue
    End Class
    Public Class Device
        Inherits X2Object
        Public Name As String = ""
        ''' <summary>The loop and IO terminal the device was last updated with.</summary>
        Public LoopID As UInt32 = UInt32.MaxValue
        Public IOTerminalID As UInt32 = UInt32.MaxValue
    End Class
    Public Class [Loop]
        Inherits X2Object
        Public Name As String = ""
        Public Description As String = ""
        Public TwoWayID As UInt32 = UInt32.MaxValue
    End Class
    Public Class IOTerminal
        Inherits X2Object
        Public Name As String = ""
        Public Description As String = ""
        Public IsOnline As Boolean
        ''' <summary>The outputs selected by OutputSelection are at OutputState.</summary>
        Public OutputSelection As Byte
        Public OutputState As IO_OUTPUT_STATE
    End Class
    Public Class Transponder
        Inherits X2Object
        Public Label As String = ""
    End Class
    Public Class RfTransponder
        Inherits X2Object
        Public Status As RFTRANSPONDERSTATUS
        Public Function GetStatus() As RFTRANSPONDERSTATUS
            Return Status
        End Function
    End Class
    Public Class Competitor
        Inherits X2Object
        Public FirstName As String = ""
        Public LastName As String = ""
        Public Number As String = ""
        ''' <summary>Transponder IDs.</summary>
        Public MainTransponder As UInt32 = UInt32.MaxValue
        Public BackupTransponder As UInt32 = UInt32.MaxValue
    End Class
    Public Class SystemSetup
        Inherits X2Object
        Private _Sport As Byte
        Public Function GetSport() As Byte
            Return _Sport
        End Function
        Public Sub SetSport(ByVal Sport As Byte)
            _Sport = Sport
        End Sub
    End Class

    Public Class Passing
        Public LoopID As UInt32
        Public TransponderID As UInt32
    End Class
    Public Class IOEvent
        Public IOTerminalID As UInt32
        Public Channel As Integer
        Public IsInputChange As Boolean
        Public IsEdgeRising As Boolean
        Public Function GetChannel() As Integer
            Return Channel
        End Function
    End Class
    Public Class RfTransponderGpsInfo
        Public TransponderID As UInt32
        Public Latitude As Double
        Public Longitude As Double
    End Class
    Public Class RfTransponderSpeedInfo
    End Class
    Public Class PassingTrigger
    End Class
    Public Class LoopTrigger
    End Class
    Public Class DriverInfo
    End Class
    Public Class TransponderStatus
    End Class
    Public Class IOStatus
    End Class
    ''' <summary>
    ''' A message for the CAN bus of a car's transponder, sent by committing an event data.
    ''' </summary>
    Public MustInherit Class CANMessage
    End Class
End Namespace

Namespace Containers
    Public Class ObjectContainer(Of T As X2Object)
        Protected ReadOnly Items As New List(Of T)
        Public Function All() As List(Of T)
            SyncLock Items
                Return New List(Of T)(Items)
            End SyncLock
        End Function
        Public Function Find(ByVal ID As UInt32) As T
            SyncLock Items
                Return Items.Find(Function(I) I.ID = ID)
            End SyncLock
        End Function
        ''' <summary>
        ''' Replaces the object of the same ID, or gives one past the highest held.
        ''' </summary>
        Public Sub Insert(ByVal Item As T)
            SyncLock Items
                If Item.ID = UInt32.MaxValue Then
                    Item.ID = If(Items.Count = 0, 1UI, Items.Max(Function(I) I.ID) + 1UI)
                End If
                Items.RemoveAll(Function(I) I.ID = Item.ID)
                Items.Add(Item)
            End SyncLock
        End Sub
        Public Sub Remove(ByVal ID As UInt32)
            SyncLock Items
                Items.RemoveAll(Function(I) I.ID = ID)
            End SyncLock
        End Sub
    End Class

    Public Class DeviceContainer
        Inherits ObjectContainer(Of Device)
        ''' <summary>
        ''' Stores the device, attached to the loop and IO terminal given (Nothing keeps its own).
        ''' </summary>
        Public Sub Update(ByVal D As Device, ByVal L As [Loop], ByVal I As IOTerminal)
            If L IsNot Nothing Then D.LoopID = L.ID
            If I IsNot Nothing Then D.IOTerminalID = I.ID
            Insert(D)
        End Sub
    End Class

    Public Class IOTerminalContainer
        Inherits ObjectContainer(Of IOTerminal)
        Public Sub SetIOTerminalOutputState(ByVal Terminal As IOTerminal, ByVal Selection As Byte, ByVal State As IO_OUTPUT_STATE)
            Terminal.OutputSelection = Selection
            Terminal.OutputState = State
        End Sub
    End Class

    Public Class SystemSetupContainer
        Inherits ObjectContainer(Of SystemSetup)
        ''' <summary>The first system setup held, or Nothing.</summary>
        Public ReadOnly Property CurrentSystemSetup As SystemSetup
            Get
                Return All.FirstOrDefault
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds inserted messages until the event data commits them.
    ''' </summary>
    Public Class CANMessageContainer
        Private ReadOnly Items As New List(Of CANMessage)
        Public Sub Insert(ByVal Message As CANMessage)
            SyncLock Items
                Items.Add(Message)
            End SyncLock
        End Sub
        Friend Function Take() As List(Of CANMessage)
            SyncLock Items
                Take = New List(Of CANMessage)(Items)
                Items.Clear()
            End SyncLock
        End Function
    End Class
End Namespace
