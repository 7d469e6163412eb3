' Keeps lap-record files for a primary and a secondary track and updates the primary file when a
' faster time arrives. Callers first set each track's name and distance, then call
' LoadTrackRecordCheck to read the matching file into memory. CheckFastTime compares a new time
' against the loaded primary rows of the same class. If a time is accepted, it writes the rows
' back and reloads them. LoadTrackRecordClear and ReloadTracks reset this shared state.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows.Forms

Module ProcessRecords

    ''' <summary>
    ''' Copied from the form when the module is first used. Later changes to the form's value are
    ''' not seen here. File names are appended straight onto it, so it must already end with a path
    ''' separator.
    ''' </summary>
    Dim Filelocation As String = Form1.RecordsFilelocation
    Dim PrimaryTrack As String = ""
    Dim PrimaryDistance As Decimal = 0
    Dim SecondaryTrack As String = ""
    Dim SecondaryDistance As Decimal = 0

    'Declare variables for Primary Track Record
    Dim PrimaryFastTime As String = ""
    Dim PrimaryFastCar As String = ""
    Dim PrimaryRaceTime As String = ""
    Dim PrimaryRaceCar As String = ""
    Dim PrimaryTrackRecords As String() = {}
    Dim PrimaryTrackLoaded As Boolean = False

    'Declare variables for Secondary Track Record
    Dim SecondaryFastTime As String = ""
    Dim SecondaryFastCar As String = ""
    Dim SecondaryRaceTime As String = ""
    Dim SecondaryRaceCar As String = ""
    Dim SecondaryTrackRecords As String() = {}
    Dim SecondaryTrackLoaded As Boolean = False

    ''''''''''''''''''''''''''''''''''''''''''''Enable records
    Public TimeUpdateEnable As Boolean = True
    Public AutoTimeUpdateEnable As Boolean = False
    ''' <summary>
    ''' An index of 0 selects the primary track, and any other value selects the secondary track.
    ''' </summary>
    Sub LoadTrackRecordName(i As Integer, Track As String)

        If i = 0 Then
            PrimaryTrack = Track
        Else
            SecondaryTrack = Track
        End If

    End Sub

    Sub LoadTrackRecordLength(i As Integer, Distance As Decimal)

        If i = 0 Then
            PrimaryDistance = Distance
        Else
            SecondaryDistance = Distance
        End If

    End Sub

    ''' <summary>
    ''' Only the primary track (i = 0) is checked, and only once its file is loaded. The function
    ''' returns Nothing in every case, so the result shows only in the saved file.
    ''' </summary>
    Function CheckFastTime(i As Integer, Laps As Integer, FastTime As String, CarClass As String, Comment As String)

        If i = 0 And TimeUpdateEnable = True And PrimaryTrackLoaded = True Then
            Dim UpdateRecord = False
            Dim NewTrackRecord As New List(Of String)
            'Primary
            '0-laps,1-Time,2-Date,3-Class,4-Code
            For Each Record As String In PrimaryTrackRecords
                Dim RecordSplit = Record.Split(","c)

                ' Only lap-count "0" rows of the same class compete. A row of fewer than four comma
                ' fields, such as a blank line, holds no record and is kept as it is.
                If RecordSplit.Length > 3 AndAlso RecordSplit(0) = "0" AndAlso RecordSplit(3) = CarClass Then
                    ' A row is replaced when ReturnFaster, given the stored time and the new time,
                    ' yields the new time and the two strings differ, so an equal time never
                    ' replaces a row.
                    If uniFunctions.ReturnFaster(RecordSplit(1), FastTime) = FastTime And RecordSplit(1) <> FastTime Then
                        If AutoTimeUpdateEnable = True Then
                            ' The short date's "/" separators become "-", the separator CheckDate
                            ' splits on.
                            Dim TimeToSave As String = Date.Now.ToString("d")
                            TimeToSave = TimeToSave.Replace("/", "-")
                            ' The row is rebuilt from field 0 and the new values, so any fields
                            ' after the fifth are dropped.
                            Record = RecordSplit(0) & "," & FastTime & "," & TimeToSave & "," & CarClass & "," & Comment
                            UpdateRecord = True
                        Else
                            If MsgBox("New Record" & vbCrLf & "Car No: " & Comment & vbCrLf & FastTime & vbCrLf & "Would you like to accept new time?", MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal, "New Record") = MsgBoxResult.Yes Then
                                Dim TimeToSave As String = Date.Now.ToString("d")
                                TimeToSave = TimeToSave.Replace("/", "-")
                                Record = RecordSplit(0) & "," & FastTime & "," & TimeToSave & "," & CarClass & "," & Comment
                                UpdateRecord = True
                            End If
                        End If
                    End If
                End If

                NewTrackRecord.Add(Record)
            Next

            If UpdateRecord = True Then
                ' Every row, changed or not, is written back, so the file keeps its order and its
                ' blank lines.
                SaveArrayToFile(Filelocation & PrimaryTrack & "." & PrimaryDistance & ".txt", NewTrackRecord)
                ' Clearing the flag makes LoadTrackRecordCheck read the file again, so the
                ' in-memory rows match what was saved.
                PrimaryTrackLoaded = False
                'Secondary
                LoadTrackRecordCheck()
            End If
        Else
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Compares dash-separated dates with field 2 as the most significant part, then field 1, then
    ''' field 0. For example, record "4-7-9" and contender "5-7-9" give True. Equal dates, fewer
    ''' than three fields or a non-numeric part all give False.
    ''' </summary>
    Function CheckDate(record As String, contender As String)

        Try
            Dim recordsplit = record.Split("-"c)
            Dim contendersplit = contender.Split("-"c)

            If Integer.Parse(contendersplit(2)) > Integer.Parse(recordsplit(2)) Then
                Return True
            ElseIf Integer.Parse(contendersplit(2)) = Integer.Parse(recordsplit(2)) Then
                If Integer.Parse(contendersplit(1)) > Integer.Parse(recordsplit(1)) Then
                    Return True
                ElseIf Integer.Parse(contendersplit(1)) = Integer.Parse(recordsplit(1)) Then
                    If Integer.Parse(contendersplit(0)) > Integer.Parse(recordsplit(0)) Then
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    Sub ReloadTracks()

        PrimaryTrackLoaded = False
        SecondaryTrackLoaded = False
        LoadTrackRecordCheck()

    End Sub

    Sub LoadTrackRecordCheck()
        'Check data exists for both tracks and
        If PrimaryDistance <> 0 And PrimaryTrack <> "" And PrimaryTrackLoaded = False Then
            Dim PrimaryFileName = Filelocation & PrimaryTrack & "." & PrimaryDistance & ".txt"
            PrimaryTrackRecords = {}
            If My.Computer.FileSystem.FileExists(PrimaryFileName) Then
                PrimaryTrackRecords = System.IO.File.ReadAllLines(PrimaryFileName)
                PrimaryTrackLoaded = True
            End If

        End If


        ' Unlike the primary, the secondary file is read again on every call whenever it exists.
        If SecondaryDistance <> 0 And SecondaryTrack <> "" AndAlso System.IO.File.Exists(Filelocation & SecondaryTrack & "." & SecondaryDistance & ".txt") Then
            SecondaryTrackRecords = System.IO.File.ReadAllLines(Filelocation & SecondaryTrack & "." & SecondaryDistance & ".txt")
            SecondaryTrackLoaded = True
        End If

    End Sub

    ''' <summary>
    ''' Index values other than 0 or 1 change nothing.
    ''' </summary>
    Sub LoadTrackRecordClear(i As Integer)

        If i = 0 Then

            PrimaryDistance = 0
            PrimaryFastCar = ""
            PrimaryFastTime = ""
            PrimaryRaceTime = ""
            PrimaryRaceCar = ""
            PrimaryTrack = ""
            ' Clearing empties each element but keeps the array's length.
            Array.Clear(PrimaryTrackRecords, 0, PrimaryTrackRecords.Length)
            PrimaryTrackLoaded = False


        ElseIf i = 1 Then

            SecondaryDistance = 0
            SecondaryFastCar = ""
            SecondaryFastTime = ""
            SecondaryRaceTime = ""
            SecondaryRaceCar = ""
            SecondaryTrack = ""
            Array.Clear(SecondaryTrackRecords, 0, SecondaryTrackRecords.Length)
            SecondaryTrackLoaded = False
        End If

    End Sub

End Module
