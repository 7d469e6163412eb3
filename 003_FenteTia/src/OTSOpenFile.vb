Imports System.IO
Public Module OTSOpenFile
    ''' <summary>
    ''' Returns the chosen path, or Nothing if the dialog is cancelled or throws. No return type is
    ''' declared, so callers get an Object.
    ''' </summary>
    Public Function OpenTextFile(ByVal Title As String)
        Try
            Dim test As OpenFileDialog = New OpenFileDialog()

            ' Preset to empty so that a cancelled dialog can be detected below.
            test.FileName = ""
            test.Filter = "Text File (*.txt)|*.txt"
            test.Title = Title
            test.DefaultExt = "txt"
            test.InitialDirectory = Environment.ExpandEnvironmentVariables("%Userprofile%/Desktop/")
            test.ShowDialog()

            If (test.FileName = "") Then

                Return Nothing
            End If
            Return test.FileName
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads a tab-separated competitor file, one competitor per line, into a list. Returns Nothing
    ''' for an empty path or for any read or field error.
    ''' </summary>
    Public Function ReadCompetitorsAsListOfCompetitorsList(ByVal FileLocation As String) As List(Of CompetitorsList)
        If (FileLocation = "") Then
            Return Nothing
        End If
        Try

            Dim words As String() = New String() {}
            Dim separators As String() = New String() {ControlChars.Tab}
            Dim list = New List(Of CompetitorsList)()

            Using reader = New StreamReader(FileLocation)

                While reader.Peek() <> -1


                    ' Quotes are removed everywhere, so a tab inside quotes still splits the
                    ' field. Each line needs at least 16 fields; a shorter line throws and the
                    ' whole import returns Nothing.
                    words = reader.ReadLine().Replace("""", "").Split(ControlChars.Tab)

                    Dim Comps As New CompetitorsList
                    Dim DoIcontinue As Boolean = True

                    ' A row whose first field is exactly 'No' is treated as the header and
                    ' skipped.
                    If words(0) <> "No" Then 'A Header line
                        If words(0) <> "" Then
                            Comps.Number = words(0)
                        Else
                            DoIcontinue = False
                        End If

                        If words(1) <> "" Then
                            Comps.CarClass = words(1)
                        End If

                        If words(2) <> "" Then
                            Comps.FirstName = words(2)
                        End If

                        If words(3) <> "" Then
                            Comps.LastName = words(3)
                        End If

                        If words(4) <> "" Then
                            Comps.CarReg = words(4)
                        End If

                        If words(5) <> "" Then
                            Comps.DriverReg = words(5)
                        End If

                        ' TryParse leaves 0 on failure, so a blank or non-numeric transponder
                        ' counts as none.
                        Dim result1 As UInteger
                        If UInteger.TryParse(words(6), result1) Then
                            Comps.TransponderID1 = result1
                        End If

                        Dim result2 As UInteger
                        If UInteger.TryParse(words(7), result2) Then
                            Comps.TransponderID2 = result2
                        End If

                        ' A row is kept only if it has a number and at least one transponder; e.g.
                        ' transponders '' and '1234' keep it.
                        If result1 = 0 And result2 = 0 Then DoIcontinue = False

                        ' The object is added before fields 8 to 15 are filled. The list holds a
                        ' reference to it, so those fields still reach the entry.
                        If DoIcontinue Then
                            list.Add(Comps)
                        End If

                        If words(8) <> "" Then
                            Comps.State = words(8)
                        End If

                        If words(9) <> "" Then
                            Comps.Sponsor = words(9)
                        End If

                        If words(10) <> "" Then
                            Comps.Make = words(10)
                        End If

                        If words(11) <> "" Then
                            Comps.Hometown = words(11)
                        End If

                        If words(12) <> "" Then
                            Comps.Club = words(12)
                        End If

                        If words(13) <> "" Then
                            Comps.ModelEngine = words(13)
                        End If

                        If words(14) <> "" Then
                            Comps.Tires = words(14)
                        End If
                        If words(15) <> "" Then
                            Comps.Email = words(15)
                        End If


                    End If

                End While

            End Using

            Console.Write(list)

            Return list
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' One competitor row. Blank text fields stay Nothing rather than empty, and a missing
    ''' transponder stays 0.
    ''' </summary>
    <Serializable>
    Public Class CompetitorsList
        Public Number As String
        Public CarClass As String
        Public FirstName As String
        Public LastName As String

        Public CarReg As String
        Public DriverReg As String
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
