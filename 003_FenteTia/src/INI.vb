Imports System.IO

''' <summary>
''' A plain text INI file of [section] and key=value lines. Each call reads the file afresh, and
''' WriteString writes it back whole; a missing file reads as empty.
''' </summary>
Public Class INI
    Private ReadOnly _Path As String

    Public Sub New(ByVal Path As String)
        _Path = Path
    End Sub

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = FindKey(lines, Section, Key)
        If i < 0 Then Return DefaultValue
        Return lines(i).Substring(lines(i).IndexOf("="c) + 1)
    End Function

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = FindKey(lines, Section, Key)
        If i >= 0 Then
            lines(i) = Key & "=" & Value
        Else
            Dim s As Integer = lines.FindIndex(Function(l) IsSection(l, Section))
            If s < 0 Then
                lines.Add("[" & Section & "]")
                lines.Add(Key & "=" & Value)
            Else
                lines.Insert(s + 1, Key & "=" & Value)
            End If
        End If
        Try
            File.WriteAllLines(_Path, lines)
        Catch ex As DirectoryNotFoundException
            ' As with the Windows profile API, a file in a missing folder is not written.
        End Try
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not File.Exists(_Path) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(_Path))
    End Function

    Private Shared Function IsSection(ByVal Line As String, ByVal Section As String) As Boolean
        Return String.Equals(Line.Trim(), "[" & Section & "]", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The index of the key's line inside the section, or -1.</summary>
    Private Shared Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String) As Integer
        Dim inSection As Boolean = False
        For i As Integer = 0 To Lines.Count - 1
            Dim l As String = Lines(i).Trim()
            If l.StartsWith("[") Then
                inSection = IsSection(l, Section)
            ElseIf inSection AndAlso l.Contains("=") AndAlso
                String.Equals(l.Substring(0, l.IndexOf("="c)).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function
End Class
