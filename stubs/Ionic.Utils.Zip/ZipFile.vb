' Stand-in for the Ionic.Utils.Zip library (not served by any registry): the ZipFile and ZipEntry
' members the updater calls, doing the work through System.IO.Compression.
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.IO.Compression

Public Class ZipFile
    Implements IEnumerable(Of ZipEntry)

    Private ReadOnly _Entries As New List(Of ZipEntry)

    ''' <summary>Reads the archive's entry list; each entry extracts from the file later.</summary>
    Public Sub New(ByVal FileName As String)
        Using archive As ZipArchive = System.IO.Compression.ZipFile.OpenRead(FileName)
            For Each entry As ZipArchiveEntry In archive.Entries
                _Entries.Add(New ZipEntry(FileName, entry.FullName))
            Next
        End Using
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of ZipEntry) Implements IEnumerable(Of ZipEntry).GetEnumerator
        Return _Entries.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

Public Class ZipEntry
    Private ReadOnly _ArchiveName As String
    Public ReadOnly Property FileName As String

    Friend Sub New(ByVal ArchiveName As String, ByVal EntryName As String)
        _ArchiveName = ArchiveName
        FileName = EntryName
    End Sub

    ''' <summary>Writes the entry below the folder, creating its sub-folders; a folder entry only creates it.</summary>
    Public Sub Extract(ByVal BaseDirectory As String)
        Dim target As String = Path.Combine(BaseDirectory, FileName)
        If FileName.EndsWith("/") Then
            Directory.CreateDirectory(target)
            Return
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(target))
        Using archive As ZipArchive = System.IO.Compression.ZipFile.OpenRead(_ArchiveName)
            archive.GetEntry(FileName).ExtractToFile(target, True)
        End Using
    End Sub
End Class
