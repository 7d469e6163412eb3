' Stand-in for the X2 SDK's SDK, MTA (a connection to an X2 server) and EventData, with the plain
' in-memory X2Server they connect to: a caller makes one at an address, gives it users and objects,
' and feeds it events; every connected event data subscriber receives them.
Imports MylapsSDK.Containers
Imports MylapsSDK.MylapsSDKLibrary
Imports MylapsSDK.Objects

''' <summary>
''' Connections find in-memory servers through a shared table keyed by address, so a server must be
''' constructed before Connect names its address; otherwise Connect reports the establish failure
''' and returns False. Until authentication succeeds, an MTA's containers read a private empty
''' server that no address reaches; after that they read the found server's containers directly. A
''' connection receives events only after both CreateEventData and a successful Connect, because
''' Feed walks the attached connections and skips any without an event data, and a second
''' CreateEventData replaces the first. Committed CAN messages go to the owner's server, which
''' records them and passes them back through Feed to every attached connection with event data, the
''' sender included.
''' </summary>
Public Class SDK
    Public ReadOnly AppName As String
    Private Sub New(ByVal AppName As String)
        Me.AppName = AppName
    End Sub
    Public Shared Function CreateSDK(ByVal AppName As String) As SDK
        Return New SDK(AppName)
    End Function
    Public Function CreateMTA() As Objects.MTA
        Return New Objects.MTA(Me)
    End Function
End Class

''' <summary>
''' An X2 server held in memory. A new server at an address replaces the one there before.
''' </summary>
Public Class X2Server
    Private Shared ReadOnly Servers As New Dictionary(Of String, X2Server)
    ''' <summary>User name to password.</summary>
    Public ReadOnly Users As New Dictionary(Of String, String)
    Public ReadOnly DeviceContainer As New DeviceContainer
    Public ReadOnly LoopContainer As New ObjectContainer(Of [Loop])
    Public ReadOnly IOTerminalContainer As New IOTerminalContainer
    Public ReadOnly TransponderContainer As New ObjectContainer(Of Transponder)
    Public ReadOnly RfTransponderContainer As New ObjectContainer(Of RfTransponder)
    Public ReadOnly CompetitorContainer As New ObjectContainer(Of Competitor)
    Public ReadOnly SystemSetupContainer As New SystemSetupContainer
    ''' <summary>Every CAN message committed to this server, in order.</summary>
    Public ReadOnly CANMessages As New List(Of CANMessage)
    Private ReadOnly Clients As New List(Of MTA)

    ''' <summary>A server no address reaches: what an MTA holds before it connects.</summary>
    Friend Sub New()
    End Sub
    Public Sub New(ByVal Address As String)
        SyncLock Servers
            Servers(Address) = Me
        End SyncLock
    End Sub
    Friend Shared Function Find(ByVal Address As String) As X2Server
        SyncLock Servers
            Return If(Servers.ContainsKey(Address), Servers(Address), Nothing)
        End SyncLock
    End Function
    Friend Sub Attach(ByVal Client As MTA)
        SyncLock Clients
            Clients.Add(Client)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Hands Data (a list, or one object for the single-object kinds) to every connected event data
    ''' subscriber of that kind, with the notify type given.
    ''' </summary>
    Public Sub Feed(ByVal What As MTAEVENTDATA, ByVal NotifyType As MDP_NOTIFY_TYPE, ByVal Data As Object)
        Dim Targets As List(Of MTA)
        SyncLock Clients
            Targets = New List(Of MTA)(Clients)
        End SyncLock
        For Each Client In Targets
            If Client.EventData IsNot Nothing Then Client.EventData.Notify(What, NotifyType, Data)
        Next
    End Sub
    Friend Sub Commit(ByVal Messages As List(Of CANMessage))
        SyncLock CANMessages
            CANMessages.AddRange(Messages)
        End SyncLock
        Feed(MTAEVENTDATA.CANMESSAGE, MDP_NOTIFY_TYPE.CDP, Messages)
    End Sub
End Class

Namespace Objects
    Public Delegate Sub NotifyDelegate(Of TData, TSubject)(ByVal nType As MDP_NOTIFY_TYPE, ByVal Data As TData, ByVal Subject As TSubject)
    Public Delegate Sub NotifyMessageReceivedDelegate(ByVal nType As MDP_NOTIFY_TYPE, ByVal Messages As List(Of CANMessage))
    Public Delegate Sub NotifyConnectionDelegate(ByVal Connected As Boolean, ByVal Subject As MTA)
    Public Delegate Sub NotifyConnectionStateDelegate(ByVal State As CONNECTIONSTATE, ByVal Subject As MTA)

    ''' <summary>
    ''' A connection to an X2 server. Its containers are the server's once connected.
    ''' </summary>
    Public Class MTA
        Public ReadOnly SDK As SDK
        Private _Server As New X2Server
        Private ReadOnly Subscribers As New Dictionary(Of MTAOBJECTDATA, [Delegate])
        Friend EventData As EventData

        Friend Sub New(ByVal Owner As SDK)
            SDK = Owner
        End Sub
        Friend ReadOnly Property Server As X2Server
            Get
                Return _Server
            End Get
        End Property
        Public ReadOnly Property DeviceContainer As DeviceContainer
            Get
                Return _Server.DeviceContainer
            End Get
        End Property
        Public ReadOnly Property LoopContainer As ObjectContainer(Of [Loop])
            Get
                Return _Server.LoopContainer
            End Get
        End Property
        Public ReadOnly Property IOTerminalContainer As IOTerminalContainer
            Get
                Return _Server.IOTerminalContainer
            End Get
        End Property
        Public ReadOnly Property TransponderContainer As ObjectContainer(Of Transponder)
            Get
                Return _Server.TransponderContainer
            End Get
        End Property
        Public ReadOnly Property RfTransponderContainer As ObjectContainer(Of RfTransponder)
            Get
                Return _Server.RfTransponderContainer
            End Get
        End Property
        Public ReadOnly Property CompetitorContainer As ObjectContainer(Of Competitor)
            Get
                Return _Server.CompetitorContainer
            End Get
        End Property
        Public ReadOnly Property SystemSetupContainer As SystemSetupContainer
            Get
                Return _Server.SystemSetupContainer
            End Get
        End Property

        Public Sub SubscribeToObjectData(ByVal What As MTAOBJECTDATA, ByVal Handler As NotifyConnectionStateDelegate)
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToObjectData(ByVal What As MTAOBJECTDATA, ByVal Handler As NotifyConnectionDelegate)
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToObjectData(ByVal What As MTAOBJECTDATA, ByVal Handler As NotifyDelegate(Of List(Of SystemSetup), MTA))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToObjectData(ByVal What As MTAOBJECTDATA, ByVal Handler As NotifyDelegate(Of List(Of Device), MTA))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToObjectData(ByVal What As MTAOBJECTDATA, ByVal Handler As NotifyDelegate(Of List(Of [Loop]), MTA))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToObjectData(ByVal What As MTAOBJECTDATA, ByVal Handler As NotifyDelegate(Of List(Of IOTerminal), MTA))
            Subscribe(What, Handler)
        End Sub
        Private Sub Subscribe(ByVal What As MTAOBJECTDATA, ByVal Handler As [Delegate])
            SyncLock Subscribers
                Subscribers(What) = Handler
            End SyncLock
        End Sub
        Public Sub UnsubscribeFromObjectData(ByVal What As MTAOBJECTDATA)
            SyncLock Subscribers
                Subscribers.Remove(What)
            End SyncLock
        End Sub
        Private Sub Raise(ByVal What As MTAOBJECTDATA, ByVal ParamArray Args() As Object)
            Dim Handler As [Delegate] = Nothing
            SyncLock Subscribers
                Subscribers.TryGetValue(What, Handler)
            End SyncLock
            If Handler IsNot Nothing Then Handler.DynamicInvoke(Args.Concat({Me}).ToArray())
        End Sub

        ''' <summary>
        ''' The event data that the server's events and this connection's CAN messages go through.
        ''' </summary>
        Public Function CreateEventData() As EventData
            EventData = New EventData(Me)
            Return EventData
        End Function

        ''' <summary>
        ''' Reports each connection state in order as it is reached. Once authenticated, it reports
        ''' the connection and then the server's system setups, devices, loops and IO terminals.
        ''' </summary>
        Public Function Connect(ByVal Address As String, ByVal User As String, ByVal Password As String) As Boolean
            Raise(MTAOBJECTDATA.CONNECTIONSTATE, CONNECTIONSTATE.CONNECTIONSTATE_ESTABLISHING)
            Dim Found As X2Server = X2Server.Find(Address)
            If Found Is Nothing Then
                Raise(MTAOBJECTDATA.CONNECTIONSTATE, CONNECTIONSTATE.CONNECTIONSTATE_ESTABLISH_FAILED)
                Return False
            End If
            Raise(MTAOBJECTDATA.CONNECTIONSTATE, CONNECTIONSTATE.CONNECTIONSTATE_ESTABLISHED)
            Dim Known As String = Nothing
            If User Is Nothing OrElse Not Found.Users.TryGetValue(User, Known) OrElse Known <> Password Then
                Raise(MTAOBJECTDATA.CONNECTIONSTATE, CONNECTIONSTATE.CONNECTIONSTATE_AUTHENTICATE_FAILED)
                Return False
            End If
            _Server = Found
            Found.Attach(Me)
            Raise(MTAOBJECTDATA.CONNECTIONSTATE, CONNECTIONSTATE.CONNECTIONSTATE_AUTHENTICATED)
            Raise(MTAOBJECTDATA.CONNECTION, True)
            Raise(MTAOBJECTDATA.SYSTEMSETUP, MDP_NOTIFY_TYPE.CDP, SystemSetupContainer.All)
            Raise(MTAOBJECTDATA.DEVICE, MDP_NOTIFY_TYPE.CDP, DeviceContainer.All)
            Raise(MTAOBJECTDATA.LOOP, MDP_NOTIFY_TYPE.CDP, LoopContainer.All)
            Raise(MTAOBJECTDATA.IOTERMINAL, MDP_NOTIFY_TYPE.CDP, IOTerminalContainer.All)
            Return True
        End Function
    End Class

    Public Class EventData
        Private ReadOnly Owner As MTA
        Private ReadOnly Subscribers As New Dictionary(Of MTAEVENTDATA, List(Of [Delegate]))
        Public ReadOnly CANMessageContainer As New CANMessageContainer

        Friend Sub New(ByVal Owner As MTA)
            Me.Owner = Owner
        End Sub

        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of List(Of Passing), EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of List(Of PassingTrigger), EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of List(Of CANMessage), EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyMessageReceivedDelegate)
            Subscribe(What, New NotifyDelegate(Of List(Of CANMessage), EventData)(Sub(nType, Messages, Subject) Handler(nType, Messages)))
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of List(Of RfTransponderSpeedInfo), EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of List(Of RfTransponderGpsInfo), EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of LoopTrigger, EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of List(Of DriverInfo), EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of TransponderStatus, EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of List(Of IOEvent), EventData))
            Subscribe(What, Handler)
        End Sub
        Public Sub SubscribeToEventData(ByVal What As MTAEVENTDATA, ByVal Handler As NotifyDelegate(Of IOStatus, EventData))
            Subscribe(What, Handler)
        End Sub
        ''' <summary>A kind may have several subscribers; each receives every notification.</summary>
        Private Sub Subscribe(ByVal What As MTAEVENTDATA, ByVal Handler As [Delegate])
            SyncLock Subscribers
                If Not Subscribers.ContainsKey(What) Then Subscribers(What) = New List(Of [Delegate])
                Subscribers(What).Add(Handler)
            End SyncLock
        End Sub
        Public Sub UnsubscribeFromEventData(ByVal What As MTAEVENTDATA)
            SyncLock Subscribers
                Subscribers.Remove(What)
            End SyncLock
        End Sub
        Friend Sub Notify(ByVal What As MTAEVENTDATA, ByVal NotifyType As MDP_NOTIFY_TYPE, ByVal Data As Object)
            Dim Handlers As New List(Of [Delegate])
            SyncLock Subscribers
                If Subscribers.ContainsKey(What) Then Handlers.AddRange(Subscribers(What))
            End SyncLock
            For Each Handler In Handlers
                Handler.DynamicInvoke(NotifyType, Data, Me)
            Next
        End Sub

        ''' <summary>
        ''' Sends the inserted CAN messages to the server, which hands them to every CAN message
        ''' subscriber.
        ''' </summary>
        Public Sub CommitChanges()
            Dim Messages As List(Of CANMessage) = CANMessageContainer.Take()
            If Messages.Count > 0 Then Owner.Server.Commit(Messages)
        End Sub
    End Class
End Namespace
