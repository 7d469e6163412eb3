Public Class KeyAuth
    Private Shared FileLocation As String = "" 'leave blank if you want to store it in your projects main directory
    Private Shared KeyName As String = "" 'Set your key, very important to set if you want to secure the stored keys.

    ' <summary> Name of the licence file </summary>
    Private Shared ReadOnly LicenceName As String = "Licence.DM"

    ' <summary> checks if directory is accesible, key is bounded, and file is present </summary>
    Public Shared Function CheckKeyDirectory(Optional ByVal OptionalSN As String = "Invalid") As Object
        Dim SN As String = OptionalSN
        If SN = "Invalid" Then SN = GetSerialNumber()
        Dim strDocPath As String = FileLocation & LicenceName

        If Not My.Computer.FileSystem.FileExists(strDocPath) Then
            Using objWriter As New System.IO.StreamWriter(strDocPath)
                'write username=null, serialnumber
                objWriter.WriteLine("") 'Keycode first
                objWriter.WriteLine("") 'Username
                objWriter.WriteLine(Encrypt(SN, KeyAuth.GetEncryptionKey)) 'SN
                objWriter.WriteLine("") 'version number
                objWriter.Flush()
                objWriter.Close()
                'create file
            End Using
            Return True
        Else
            'File found, keys confirmed
            Return False
        End If
    End Function

    ' <summary> Key is determined by the hardware serial number of the host computer! Any other key will not work </summary>
    Public Shared Function GetEncryptionKey() As String
        'The variable drv is set to a drive object.
        Dim objFSO As Object, Drv As Long

        objFSO = CreateObject("Scripting.FileSystemObject")

        With objFSO.GetDrive(objFSO.GetDriveName(System.AppDomain.CurrentDomain.BaseDirectory))
            If .IsReady Then Drv = .SerialNumber Else Drv = -1
        End With
        objFSO = Nothing
        Return Hex(Drv)
    End Function

    ' <summary> Reads a specified line in the licence file, return null by default </summary>
    ' 0 = Key
    ' 1 = User
    ' 2 = SN
    ' 3 = version
    Public Shared Function ReadFile(ByVal lineNo As Integer)

        'only valid key will be saved

        Try
            'get the key -> passphrase used to decrypt the contents of the licence file
            Dim EncryptionKey As String = GetEncryptionKey()
            Dim lines() As String = System.IO.File.ReadAllLines(FileLocation & LicenceName)
            Dim DecryptedFile(5) As String
            Dim c As Integer = 0

            'decrypt each line (will decrypt all, but only returns the one stored at the record number)
            'it is assumed that the file will always hold the same layout with the same number of lines
            For Each line As String In lines
                DecryptedFile(c) = Encryption.Decrypt(line, EncryptionKey)
                c = c + 1
            Next

            If DecryptedFile(lineNo) IsNot Nothing Then
                Return DecryptedFile(lineNo)
            End If

        Catch
        End Try

        Return Nothing
    End Function

    Shared Function GetUsername() As String
        'username
        Dim User As String = "Invalid"
        Dim UserTry = ReadFile(1)
        If UserTry IsNot Nothing Then User = UserTry
        Return User
    End Function

    Shared Function GetSerialNumber() As String
        'Serial Number
        Dim SnTry As String = Guid.NewGuid.ToString.ToUpper()
        Dim SerialNumberTry = ReadFile(2)
        If SerialNumberTry IsNot Nothing Then SnTry = SerialNumberTry
        Return SnTry
    End Function

    Shared Function GetVersion() As String
        'version
        Dim Version As String = "Invalid"
        Dim tVersion = ReadFile(3)
        If tVersion IsNot Nothing Then Version = tVersion
        Return Version
    End Function

    ' <summary> Get the keycode stored in the file </summary>
    Shared Function GetKeycode() As String
        'Keycode
        Dim KeycodeTry As String = "Invalid"
        Dim Key = ReadFile(0)
        If Key IsNot Nothing Then KeycodeTry = Key
        Return KeycodeTry
    End Function

    ' <summary> Functions help to select some functions. This reads and returns a certain encoded bit as long </summary>
    Shared Function GetFunctions() As Long

        'read/set keycode from file
        Dim Keycode As String = GetKeycode()
        Dim User As String = GetUsername()
        Dim SerialNumber As String = GetSerialNumber()
        Dim Version As String = GetVersion()

        If IsKeyValid(Keycode, User, SerialNumber, Version) Then
            GetFunctions = GetKeyFeat(Keycode, User, SerialNumber, Version)
        Else
            GetFunctions = 0
        End If
    End Function

    ' <summary> Permanently deletes the locally stored registration </summary>
    Shared Sub DeleteRegistration()
        Try
            'Does key file exist
            Dim filePath As String = FileLocation & LicenceName

            'check file, if it exists, then delete it
            If System.IO.File.Exists(filePath) = True Then
                System.IO.File.Delete(filePath)
            End If
        Catch

        End Try
    End Sub

    ' <summary> 1. Check file exists? Need to make file here obvs</summary>
    ' <summary> If valid, store key and user üor Inv if neither ans in the following files </summary>
    Public Shared Function SaveReg(ByVal KeycodeT As String, ByVal UserNameT As String, ByVal SerialNumberT As String, ByVal VersionT As String) As Boolean
        'Save Details to file or reset if invalid
        Try

            'Encryptionkey
            Dim EncKey As String = GetEncryptionKey()

            'encrypt using encrypted serialnumber and key
            Dim User As String = Encrypt(UserNameT, EncKey)
            Dim SerialNumber As String = Encrypt(SerialNumberT, EncKey)
            Dim KeyC As String = Encrypt(KeycodeT, EncKey)
            Dim Version As String = Encrypt(VersionT, EncKey)

            'Does key file exist
            Dim filePath As String = FileLocation & LicenceName

            Dim tempRD As New List(Of String)

            ' if file exists
            If System.IO.File.Exists(filePath) = True Then

                'delete key file - perm key gets deleted here

                System.IO.File.Delete(filePath)

            End If
            Using objWriter As New System.IO.StreamWriter(filePath)
                objWriter.WriteLine(KeyC)
                objWriter.WriteLine(User) 'Username
                objWriter.WriteLine(SerialNumber)
                objWriter.WriteLine(Version) 'Version Number
                objWriter.Flush()
                objWriter.Close()
                'create file
            End Using
            Return True


        Catch
            Return False

        End Try
    End Function


    Private Function GenNewKey(ByVal KeyCodeT As String, ByVal UserNameT As String, ByVal SerialNumberT As String, ByVal VersionT As String, ByVal FeatID As Integer) As String
        'Generate new license key to be emailed to customer

        Return KeyCodes.FormatKeyCode(StrFuncs.Base32Enc(StrFuncs.HexStrToBinStr(KeyCodes.GenKeyString(UserNameT & VersionT, SerialNumberT & KeyCodeT, FeatID))), 4)

    End Function

    Public Shared Function IsKeyValid(ByVal KeyCode As String, ByVal UserName As String, ByVal SerialNumber As String, ByVal Version As String) As Boolean
        Dim Valid As Boolean
        If KeyCode = "Invalid" Or UserName = "Invalid" Or SerialNumber = "Invalid" Or Version = "Invalid" Then Return False
        'Keycode

        Try
            'validate current license file record
            Valid = KeyCodes.ValidateKeyCode(StrFuncs.BinStrToHexStr(StrFuncs.Base32Dec(StrFuncs.RemoveDashes(KeyCode))), UserName & Version, SerialNumber & KeyName)
            IsKeyValid = Valid
        Catch ex As Exception
            Return False
        End Try
        Return IsKeyValid
    End Function

    Public Shared Function GetKeyFeat(ByVal KeyCode As String, ByVal UserName As String, ByVal SerialNumber As String, ByVal Version As String) As Long
        Dim KeyF As Long
        If KeyCode = "Invalid" Or UserName = "Invalid" Or SerialNumber = "Invalid" Or Version = "Invalid" Then Return 0

        Dim HexStr As String = StrFuncs.Base32Dec(StrFuncs.RemoveDashes(KeyCode))
        If Len(HexStr) = 16 Then
            KeyF = KeyCodes.ExtractKeyFBits(StrFuncs.BinStrToHexStr(HexStr), UserName & Version, SerialNumber & KeyName)
        Else
            KeyF = 0
        End If
        Return KeyF
    End Function

End Class
