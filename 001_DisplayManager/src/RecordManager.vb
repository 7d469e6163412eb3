' Creates empty track record files and stores the current run's track, length, class and run name.
' The fast-time functions return fixed values: False for an update and -1 for a check. The stored
' run info is read only by the check.
Imports System.Security
Imports System.Security.Cryptography
Imports Microsoft.Win32

Module RecordManager

    Private ReadOnly KeyName As String = Form1.KeyName
    Private ReadOnly FileLocation As String = Form1.RecordsFilelocation

    Private TrackName As String = ""
    Private TrackLength As String = ""
    Private ClassName As String = ""
    Private RunName As String = ""

    '''''''''''''''''''''''''Initialisses the track record files for a track

    Public Function RecordCreateTrack(Track As String, Distance As String) As Boolean

        ' A file is created only when both parts are non-empty and no file with that name exists,
        ' and True reports that it was created.
        If Track.Length > 0 And Distance.Length > 0 And Not My.Computer.FileSystem.FileExists(FileLocation & Track & "." & Distance & ".txt") Then
            ' Closing the returned stream releases the file so other code can open it straight
            ' away.
            System.IO.File.Create(FileLocation & Track & "." & Distance & ".txt").Close()
            Return True
        Else
            Return False
        End If

    End Function

    '''''''''''''''''''''''''It is record check time

    Public Function RecordUpdateFastTime(Time As String, CarDate As String, CarClass As String, Comment As String) As Boolean

        Return False

    End Function

    '''''''''''''''''''''''''It is record check time

    Public Function RecordCheckFastTime(Time As String) As Integer

        ' Both branches return -1.
        If TrackName <> "" And TrackLength <> "" And ClassName <> "" Then
            Return -1
        End If

        Return -1

    End Function

    ''' <summary>
    ''' Overwrites all four values on each call.
    ''' </summary>
    Public Sub UpdateRunInfo(_TrackName As String, _TrackLength As String, _ClassName As String, _RunName As String)

        TrackName = _TrackName
        TrackLength = _TrackLength
        ClassName = _ClassName
        RunName = _RunName

    End Sub

End Module
