' Stand-in for the Scripting.FileSystemObject COM class (no COM under mono): the GetDriveName and
' GetDrive members KeyAuth calls, and the drive's IsReady and SerialNumber. A drive here is the
' mounted filesystem holding the path; its serial is the filesystem id that statfs reports.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    ''' <summary>The mount point that holds the path, as a drive letter does on Windows.</summary>
    Public Function GetDriveName(ByVal Path As String) As String
        Dim FullPath As String = IO.Path.GetFullPath(Path)
        Dim Best As String = IO.Path.GetPathRoot(FullPath)
        For Each Mounted As DriveInfo In DriveInfo.GetDrives()
            Dim Root As String = Mounted.Name
            If (FullPath = Root OrElse FullPath.StartsWith(Root.TrimEnd("/"c) & "/")) AndAlso Root.Length > Best.Length Then
                Best = Root
            End If
        Next
        Return Best
    End Function

    Public Function GetDrive(ByVal DriveSpec As String) As Drive
        Return New Drive(DriveSpec)
    End Function
End Class

Public Class Drive
    Private ReadOnly _Root As String

    Public Sub New(ByVal Root As String)
        _Root = Root
    End Sub

    Public ReadOnly Property IsReady As Boolean
        Get
            Return New DriveInfo(_Root).IsReady
        End Get
    End Property

    ''' <summary>The low 32 bits of the filesystem id (f_fsid, at byte 56 of the 64-bit statfs).</summary>
    Public ReadOnly Property SerialNumber As Long
        Get
            Dim Buffer(15) As Long
            If statfs(_Root, Buffer) <> 0 Then Return 0
            Return Buffer(7) And &HFFFFFFFFL
        End Get
    End Property

    <DllImport("libc", SetLastError:=True)>
    Private Shared Function statfs(ByVal Path As String, <[In], Out> ByVal Buffer As Long()) As Integer
    End Function
End Class
