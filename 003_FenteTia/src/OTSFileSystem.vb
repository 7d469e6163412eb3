Imports System.IO
Public Module OTSFileSystem
    ''' <summary>
    ''' Gets all the filename in the folder and return them as string
    ''' </summary>
    ''' <param name="FolderPath">The patch of the folder that will be read</param>
    ''' <param name="WithExtention">Setting this to true will include the extention when output is made</param>
    ''' <returns>A string with all filenames in the folder</returns>
    Public Function FileSystem_GetFileListAsString(ByVal FolderPath As String, Optional ByVal WithExtention As Boolean = False) As String
        Try
            Dim result = ""
            ' GetFiles lists only the top folder, not subfolders. Any error, such as a missing
            ' folder or no access, returns Nothing instead of throwing.
            Dim filePaths() As String = IO.Directory.GetFiles(FolderPath)
            For Each filepath In filePaths
                ' Only the last extension is stripped, so 'a.b.txt' gives 'a.b'.
                Dim FileOut As String = IIf(WithExtention, Path.GetFileName(filepath), Path.GetFileNameWithoutExtension(filepath))
                Console.WriteLine(FileOut)
                ' Every name, including the last, ends in CrLf; an empty folder gives an empty
                ' string.
                result += FileOut + vbCrLf
            Next
            Return result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Gets all the filename in the folder and return them as a list
    ''' </summary>
    ''' <param name="FolderPath">The patch of the folder that will be read</param>
    ''' <param name="WithExtention">Setting this to true will include the extention when output is made</param>
    ''' <returns>A list with all filenames in the folder</returns>
    Public Function FileSystem_GetFileListAsArray(ByVal FolderPath As String, Optional ByVal WithExtention As Boolean = False) As List(Of String)
        Try
            Dim result As New List(Of String)
            Dim filePaths() As String = IO.Directory.GetFiles(FolderPath)
            For Each filepath In filePaths
                Dim FileOut As String = IIf(WithExtention, Path.GetFileName(filepath), Path.GetFileNameWithoutExtension(filepath))
                Console.WriteLine(FileOut)
                result.Add(FileOut)
            Next
            Return result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Renames the files in the folder
    ''' </summary>
    ''' <param name="FolderPath">The patch to the folder that will be renamed</param>
    ''' <param name="Prefix">This text will be added to the beginning</param>
    ''' <param name="Postfix">This text will be added to the end of the filename</param>
    ''' <param name="Extention">If disabled the file extention will be truncated</param>
    ''' <returns>True if completes</returns>
    Public Function FileSystem_RenameFilesInFolder(ByVal FolderPath As String, ByVal Prefix As String, Optional ByVal Postfix As String = "", Optional ByVal Extention As Boolean = True) As Boolean
        Try
            ' The file list is taken before renaming starts, so renamed files are not visited a
            ' second time.
            Dim filePaths() As String = IO.Directory.GetFiles(FolderPath)
            For Each filepath In filePaths
                Dim filenameOnly As String = Path.GetFileNameWithoutExtension(filepath)
                Dim extentionOnly As String = Path.GetExtension(filepath)

                ' Example: Prefix 'R_', Postfix '_1' and file 'lap.txt' give 'R_lap_1.txt', or
                ' 'R_lap_1' when Extention is False.
                Dim FileOut As String = Prefix + filenameOnly + Postfix & IIf(Extention, extentionOnly, "")
                ' RenameFile takes a bare name, not a path, and keeps the file in its folder. A
                ' failure stops the loop, leaves earlier files renamed, and returns False.
                My.Computer.FileSystem.RenameFile(filepath, FileOut)
                Console.WriteLine(FileOut)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
