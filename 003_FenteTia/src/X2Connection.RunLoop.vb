Imports MylapsSDK
Imports MylapsSDK.Objects
Imports MylapsSDK.MylapsSDKLibrary
Imports System.Threading

Partial Public Class X2Connection
    ''' <summary>
    ''' Runs on X2Thread, started by Connect. Subscribes every handler before connecting, so the
    ''' connection states arrive in order. Each pass applies what the public calls queued, drives
    ''' the pit exit outputs, sends a changed flag and the queued single-car flags, and commits.
    ''' </summary>
    Private Sub RunLoop()
        Try
            _sdk = SDK.CreateSDK(_AppName)
            _mta = _sdk.CreateMTA()
            _mta.SubscribeToObjectData(MTAOBJECTDATA.CONNECTIONSTATE, AddressOf NotifyConnectionState)
            _mta.SubscribeToObjectData(MTAOBJECTDATA.CONNECTION, AddressOf NotifyConnection)
            _mta.SubscribeToObjectData(MTAOBJECTDATA.SYSTEMSETUP, AddressOf NotifySystemSetup)
            _mta.SubscribeToObjectData(MTAOBJECTDATA.DEVICE, AddressOf NotifyDevice)
            _mta.SubscribeToObjectData(MTAOBJECTDATA.LOOP, AddressOf NotifyLoop)
            _mta.SubscribeToObjectData(MTAOBJECTDATA.IOTERMINAL, AddressOf NotifyIOTerminal)
            LocalEventData = _mta.CreateEventData()
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.PASSING, AddressOf NotifyPassing)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.PASSINGTRIGGER, AddressOf NotifyPassingTrigger)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.CANMESSAGE, AddressOf NotifyCANMessage)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.CANMESSAGE, AddressOf NotifyMessageReceived)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.RFTRANSPONDERSPEEDINFO, AddressOf NotifyRfTransponderSpeedInfo)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.RFTRANSPONDERGPSINFO, AddressOf NotifyRfTransponderGpsInfo)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.RFTRANSPONDERGPSINFO, AddressOf NotifyHomeGPS)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.LOOPTRIGGER, AddressOf NotifyLoopTrigger)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.DRIVERINFO, AddressOf NotifyDriverInfo)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.TRANSPONDERSTATUS, AddressOf NotifyTransponderStatus)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.IOEVENT, AddressOf NotifyIOEvent)
            LocalEventData.SubscribeToEventData(MTAEVENTDATA.IOSTATUS, AddressOf NotifyIOStatus)
            ' A refused connection calls CloseX2 from NotifyConnectionState, which ends the loop.
            _mta.Connect(_ServerIP, _ServerUser, _ServerPass)
        Catch ex As Exception
            SendError(ex, EventLogEntryType.Error)
            X2ThreadRunning = False
        End Try
        While X2ThreadRunning
            Try
                SyncLock (SetSportNumberSyncLock)
                    If SetSportNumber <> SetSportNumberOld And _mta.SystemSetupContainer.CurrentSystemSetup IsNot Nothing Then
                        _mta.SystemSetupContainer.CurrentSystemSetup.SetSport(SetSportNumber)
                        SetSportNumberOld = SetSportNumber
                    End If
                End SyncLock
                SyncLock (DeviceUpdateListSyncLock)
                    For Each SD As SetupDevice In DeviceUpdateList
                        _mta.DeviceContainer.Update(SD._Device, SD._Loop, SD._IOTerminal)
                    Next
                    DeviceUpdateList.Clear()
                End SyncLock
                SyncLock (IOListSyncLock)
                    For Each TI As TempIOTerminal In IOAddList
                        _mta.IOTerminalContainer.Insert(New IOTerminal With {.ID = TI.ID, .Name = TI.Name, .Description = TI.Description})
                    Next
                    For Each TI As TempIOTerminal In IORemoveList
                        _mta.IOTerminalContainer.Remove(TI.ID)
                    Next
                    IOAddList.Clear()
                    IORemoveList.Clear()
                End SyncLock
                SyncLock (LoopListSyncLock)
                    For Each TL As TempLoop In LoopAddList
                        _mta.LoopContainer.Insert(New [Loop] With {.ID = TL.ID, .Name = TL.Name, .Description = TL.Description, .TwoWayID = TL.TwoWayID})
                    Next
                    For Each TL As TempLoop In LoopRemoveList
                        _mta.LoopContainer.Remove(TL.ID)
                    Next
                    LoopAddList.Clear()
                    LoopRemoveList.Clear()
                End SyncLock
                ' Each pit exit light's output is on until its EndTime, and is sent only when that
                ' changes. OutputLastSet starts True, so the first pass switches every light off.
                SyncLock (PitExitLock)
                    For i As Integer = 0 To 3
                        Dim OnNow As Boolean = EndTime(i) > Now
                        If PitExit(i) And OnNow <> OutputLastSet(i) Then
                            SendAllOutputs(_mta, PitExitIO(i), OnNow)
                            OutputLastSet(i) = OnNow
                        End If
                    Next
                End SyncLock
                SyncLock (OrbitsFlagLock)
                    If OrbitsFlag <> OrbitsFlagOld Then
                        SendAllFlags(OrbitsFlag)
                        OrbitsFlagOld = OrbitsFlag
                    End If
                    ' A caller sets ForceSet to send a flag to every active transponder whatever the
                    ' enable settings; it is cleared once sent.
                    If ForceSet <> "" Then
                        ForceAllFlags(ForceSet)
                        ForceSet = ""
                    End If
                End SyncLock
                ' The single-car lists are swapped for new ones, so SingleCarFlagQueue can go on
                ' adding while these are sent.
                Dim Whites As List(Of RfTransponder) = WhiteFlagList
                WhiteFlagList = New List(Of RfTransponder)
                For Each Transponder As RfTransponder In Whites
                    ForceAFlag("White ", Transponder)
                Next
                Dim Finishes As List(Of RfTransponder) = FinishFlagList
                FinishFlagList = New List(Of RfTransponder)
                For Each Transponder As RfTransponder In Finishes
                    ForceAFlag("Finish", Transponder)
                Next
                LocalEventData.CommitChanges()
            Catch ex As Exception
                SendError(ex, EventLogEntryType.Error)
            End Try
            Thread.Sleep(20)
        End While
        CloseX2()
    End Sub
    ''' <summary>
    ''' The first live GPS fix becomes the home position that ReadHomeGPS returns.
    ''' </summary>
    Private Sub NotifyHomeGPS(ByVal nType As MDP_NOTIFY_TYPE, ByVal rfTransponderGpsInfoList As List(Of RfTransponderGpsInfo), ByVal eventData As EventData)
        If nType = MDP_NOTIFY_TYPE.CDP And Not GPSHomeUpdated And rfTransponderGpsInfoList.Count > 0 Then
            SyncLock (GPSLock)
                HomeLat = rfTransponderGpsInfoList(0).Latitude
                HomeLong = rfTransponderGpsInfoList(0).Longitude
            End SyncLock
            GPSHomeUpdated = True
        End If
    End Sub
End Class
