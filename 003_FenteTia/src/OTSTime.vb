Public Module OTSTime
    ''' <summary>
    ''' Converts a date to a string with Minutes:Seconds.Milliseconds
    ''' </summary>
    ''' <param name="timein">The time you want converted</param>
    ''' <returns>String or Nothing if something goes wrong</returns>
    Public Function DateToMMSS000(ByVal timein As Date) As String
        Try
            Dim result = ""
            If timein.Minute < 10 Then result += "0" + timein.Minute.ToString Else result += timein.Minute.ToString
            result += ":"
            If timein.Second < 10 Then result += "0" + timein.Second.ToString Else result += timein.Second.ToString
            result += "."
            ' Milliseconds are padded to three digits: 5 gives '005' and 45 gives '045'.
            If timein.Millisecond < 10 Then
                result += "00" + timein.Millisecond.ToString
            ElseIf timein.Millisecond < 100 Then
                result += "0" + timein.Millisecond.ToString
            Else
                result += timein.Millisecond.ToString
            End If
            Return result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' This function what in the names first gets the difference between two dates. 
    ''' Then it converts it to a string with Minutes:Seconds.Milliseconds
    ''' </summary>
    ''' <returns>String or Nothing if something goes wrong</returns>
    Public Function DatesToLaptime(ByVal FirstPassing As Date, ByVal SecondPassing As Date) As String
        Try
            ' Date subtraction ignores Kind, so both passings must come from the same clock.
            Dim lapTime As TimeSpan = SecondPassing - FirstPassing
            Dim result = ""
            If lapTime.Minutes < 10 Then result += "0" + lapTime.Minutes.ToString Else result += lapTime.Minutes.ToString
            result += ":"
            If lapTime.Seconds < 10 Then result += "0" + lapTime.Seconds.ToString Else result += lapTime.Seconds.ToString
            result += "."
            If lapTime.Milliseconds < 10 Then
                result += "00" + lapTime.Milliseconds.ToString
            ElseIf lapTime.Milliseconds < 100 Then
                result += "0" + lapTime.Milliseconds.ToString
            Else
                result += lapTime.Milliseconds.ToString
            End If
            Return result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Converts a date to a string with Hours:Minutes:Seconds.Milliseconds
    ''' </summary>
    ''' <param name="timein">The time you want converted</param>
    ''' <returns>String or Nothing if something goes wrong</returns>
    Public Function DateToHHMMSS000(ByVal timein As Date) As String
        Try
            Dim result = ""
            If timein.Hour < 10 Then result += "0" + timein.Hour.ToString Else result += timein.Hour.ToString
            result += ":"
            If timein.Minute < 10 Then result += "0" + timein.Minute.ToString Else result += timein.Minute.ToString
            result += ":"
            If timein.Second < 10 Then result += "0" + timein.Second.ToString Else result += timein.Second.ToString
            result += "."
            If timein.Millisecond < 10 Then
                result += "00" + timein.Millisecond.ToString
            ElseIf timein.Millisecond < 100 Then
                result += "0" + timein.Millisecond.ToString
            Else
                result += timein.Millisecond.ToString
            End If

            Return result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Module
