' Lets the user pick a .txt file, then parses a tab-separated competitor file into CompetitorsList
' rows. OpenTextFile supplies the path that ReadCompetitorsAsListOfCompetitorsList expects. Both
' return Nothing instead of throwing, so callers must check for Nothing.
Imports System.IO
Public Module OTSOpenFile
    ''' <summary>
    ''' No return type is declared, so this returns Object: the chosen path as a String, or Nothing
    ''' on cancel or error.
    ''' </summary>
    Public Function OpenTextFile(ByVal Title As String)
        Try
            Dim dialog As OpenFileDialog = New OpenFileDialog()

            ' Clearing FileName is what makes the empty check below detect a cancel, since the
            ' ShowDialog result is ignored.
            dialog.FileName = ""
            dialog.Filter = "Text File (*.txt)|*.txt"
            dialog.Title = Title
            dialog.DefaultExt = "txt"
            dialog.InitialDirectory = Environment.ExpandEnvironmentVariables("%Userprofile%/Desktop/")
            dialog.ShowDialog()

            If (dialog.FileName = "") Then

                Return Nothing
            End If
            Return dialog.FileName
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Function ReadCompetitorsAsListOfCompetitorsList(ByVal FileLocation As String) As List(Of CompetitorsList)
        ' In VB a Nothing string equals "", so both an empty path and Nothing return Nothing
        ' without opening anything.
        If (FileLocation = "") Then
            Return Nothing
        End If
        Try

            Dim words As String() = New String() {}
            Dim separators As String() = New String() {ControlChars.Tab}
            Dim list = New List(Of CompetitorsList)()

            Using reader = New StreamReader(FileLocation)

                While reader.Peek() <> -1


                    ' Removes every double quote and then splits on tabs. For example,
                    ' "12"<tab>"A" becomes {"12","A"}. Each data row must have at least 16 fields.
                    ' A shorter row, including a blank line, throws here on the index and makes
                    ' the whole read return Nothing.
                    words = reader.ReadLine().Replace("""", "").Split(ControlChars.Tab)

                    Dim competitor As New CompetitorsList
                    Dim keepRow As Boolean = True

                    ' Only a first field of exactly "No" is treated as the header and skipped.
                    If words(0) <> "No" Then 'A Header line
                        If words(0) <> "" Then
                            competitor.Number = words(0)
                        Else
                            ' A row with no number is dropped, but its remaining fields are still
                            ' parsed, so a malformed dropped row can still abort the read.
                            keepRow = False
                        End If

                        If words(1) <> "" Then
                            competitor.CarClass = words(1)
                        End If

                        If words(2) <> "" Then
                            competitor.FirstName = words(2)
                        End If

                        If words(3) <> "" Then
                            competitor.LastName = words(3)
                        End If

                        If words(4) <> "" Then
                            competitor.CarReg = words(4)
                        End If

                        If words(5) <> "" Then
                            competitor.DriverReg = words(5)
                        End If

                        Dim result1 As UInteger
                        ' TryParse leaves result1 at 0 on failure, so empty, negative or
                        ' non-numeric IDs all count as 0.
                        If UInteger.TryParse(words(6), result1) Then
                            competitor.TransponderID1 = result1
                        End If

                        Dim result2 As UInteger
                        If UInteger.TryParse(words(7), result2) Then
                            competitor.TransponderID2 = result2
                        End If

                        ' A row is dropped when neither transponder parses to a nonzero value; for
                        ' example "0" and "abc" both give 0, so the row is dropped.
                        If result1 = 0 And result2 = 0 Then keepRow = False

                        If keepRow Then
                            ' The row is added before fields 8 to 15 are filled. Because
                            ' CompetitorsList is a class, the later assignments still reach the
                            ' listed object.
                            list.Add(competitor)
                        End If

                        If words(8) <> "" Then
                            competitor.State = words(8)
                        End If

                        If words(9) <> "" Then
                            competitor.Sponsor = words(9)
                        End If

                        If words(10) <> "" Then
                            competitor.Make = words(10)
                        End If

                        If words(11) <> "" Then
                            competitor.Hometown = words(11)
                        End If

                        If words(12) <> "" Then
                            competitor.Club = words(12)
                        End If

                        If words(13) <> "" Then
                            competitor.ModelEngine = words(13)
                        End If

                        If words(14) <> "" Then
                            competitor.Tires = words(14)
                        End If
                        If words(15) <> "" Then
                            competitor.Email = words(15)
                        End If


                    End If

                End While

            End Using

            Console.Write(list)

            Return list
        Catch ex As Exception
            ' Any failure discards the rows read so far and returns Nothing rather than a partial
            ' list.
            Return Nothing
        End Try

    End Function

    <Serializable>
    Public Class CompetitorsList
        ''' <summary>
        ''' Kept as text exactly as read, so leading zeros survive.
        ''' </summary>
        Public Number As String
        Public CarClass As String
        Public FirstName As String
        Public LastName As String

        Public CarReg As String
        Public DriverReg As String
        ''' <summary>
        ''' 0 means missing or unparsable; a kept row has at least one nonzero ID.
        ''' </summary>
        Public TransponderID1 As UInteger
        Public TransponderID2 As UInteger

        Public State As String
        Public Sponsor As String
        Public Make As String
        Public Hometown As String
        Public Club As String
        Public ModelEngine As String
        Public Tires As String
        Public Email As String
    End Class
End Module
