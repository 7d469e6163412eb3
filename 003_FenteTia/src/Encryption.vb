Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO


Public Module Encryption

    ''' <summary>
    ''' Both values feed key derivation in Encrypt and Decrypt. Changing either one makes every
    ''' string encrypted earlier fail to decrypt.
    ''' </summary>
    Private ReadOnly passPhrase As String = "YOUR_PASSPHRASE_HERE"        ' can be any string
    Private ReadOnly saltValue As String = "YOUR_SALT_HERE"        ' can be any string

    ''' <summary>
    ''' Passes no alteration, so the key depends only on the module's passphrase and salt. Text
    ''' encrypted here must be decrypted with the one-argument Decrypt or with an empty alteration.
    ''' </summary>
    Public Function Encrypt(ByVal plainText As String) As String
        Return Encrypt(plainText, "")
    End Function

    ' <summary> Encrypt string which is used to encrypt all the sensitive info in the file. All info would not make sense if the EncKey cannot be regenerated</summary>
    Public Function Encrypt(ByVal plainText As String, ByVal passPhraseAlteration As String) As String
        ' Dashes are removed first, so "AB-CD" and "ABCD" give the same key. A Nothing alteration
        ' throws here, and Encrypt does not catch it.
        Dim fullPassPhrase As String = passPhraseAlteration.Replace("-", "") + passPhrase
        Dim passwordIterations As Integer = 2                  ' can be any number
        ' Sixteen ASCII characters give 16 bytes, which matches the 128-bit default block size of
        ' RijndaelManaged. Decrypt must use the identical value.
        Dim initVector As String = "@1B2c3D4e5F6g7H8" ' must be 16 bytes
        Dim keySize As Integer = 256                ' can be 192 or 128

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(plainText)

        ' Derives the key by PBKDF2 from the passphrase and salt with 2 iterations. Decrypt
        ' repeats exactly these inputs to reach the same key.
        Dim password As New Rfc2898DeriveBytes(fullPassPhrase, saltValueBytes, passwordIterations)

        Dim keyBytes As Byte()
        ' 256 \ 8 = 32 key bytes.
        keyBytes = password.GetBytes(keySize \ 8)

        ' Only the mode is set here. Block size and padding stay at the class defaults (128-bit
        ' blocks, PKCS7), and Decrypt depends on matching them.
        Dim symmetricKey As New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC

        Dim encryptor As ICryptoTransform
        encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

        Dim memoryStream As New MemoryStream()

        Dim cryptoStream As New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        ' FlushFinalBlock pads and writes the last block. Without it, the final block would be
        ' missing from memoryStream and decryption would fail.
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte()
        ' Taken after the final block is flushed, so it holds the whole padded ciphertext.
        cipherTextBytes = memoryStream.ToArray()

        memoryStream.Flush()
        memoryStream.Close()
        cryptoStream.Flush()
        cryptoStream.Close()


        ' Base64 lets the binary result be stored as text. Decrypt reverses this step first.
        Return Convert.ToBase64String(cipherTextBytes)
    End Function


    Public Function Decrypt(ByVal cipherText As String) As String
        Return Decrypt(cipherText, "")
    End Function


    ''' <summary>
    ''' Returns Nothing on any failure, including a wrong alteration, damaged or non-Base64 input,
    ''' or Nothing arguments. Callers must test for Nothing rather than catch an exception.
    ''' </summary>
    Public Function Decrypt(ByVal cipherText As String, ByVal passPhraseAlteration As String) As String
        Try
            Dim fullPassPhrase As String = passPhraseAlteration.Replace("-", "") + passPhrase
            Dim passwordIterations As Integer = 2                  ' can be any number
            Dim initVector As String = "@1B2c3D4e5F6g7H8" ' must be 16 bytes
            Dim keySize As Integer = 256                ' can be 192 or 128

            Dim initVectorBytes As Byte()
            initVectorBytes = Encoding.ASCII.GetBytes(initVector)

            Dim saltValueBytes As Byte()
            saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

            Dim cipherTextBytes As Byte()
            ' Input that is not valid Base64 throws FormatException here and ends in the matching
            ' Catch.
            cipherTextBytes = Convert.FromBase64String(cipherText)

            Dim password As New Rfc2898DeriveBytes(fullPassPhrase, saltValueBytes, passwordIterations)

            Dim keyBytes As Byte()
            keyBytes = password.GetBytes(keySize \ 8)

            Dim symmetricKey As New RijndaelManaged()
            symmetricKey.Mode = CipherMode.CBC

            Dim decryptor As ICryptoTransform
            decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

            Dim memoryStream As New MemoryStream(cipherTextBytes)

            Dim cryptoStream As New CryptoStream(memoryStream, _
                                                 decryptor, _
                                                 CryptoStreamMode.Read)

            Dim plainTextBytes As Byte()
            ' Plaintext is never longer than its padded ciphertext, so a buffer the size of the
            ' ciphertext is always large enough.
            ReDim plainTextBytes(cipherTextBytes.Length - 1)

            Dim decryptedByteCount As Integer
            ' The count is the number of bytes left after padding is removed, and only that many
            ' are decoded below. Example: 5 bytes of text encrypt to 16, so the buffer holds 16
            ' bytes and the count is 5.
            decryptedByteCount = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)

            memoryStream.Flush()
            memoryStream.Close()
            cryptoStream.Flush()
            cryptoStream.Close()


            Return Encoding.UTF8.GetString(plainTextBytes, _
                                           0, _
                                           decryptedByteCount)

        Catch ex As System.Security.Cryptography.CryptographicException
            ' A wrong key or alteration usually shows up here as a padding failure.
            Return Nothing

        Catch ex As System.FormatException
            Return Nothing

        Catch ex As Exception
            Return Nothing

        End Try
    End Function

End Module

''' <summary>
''' Stores a list of strings at the path given to the constructor, one item per line.
''' </summary>
Public Class TextFilePlug
    Private _Path As String = ""
    ''' <summary> file should be in format name.txt </summary>
    ''' <param name="Path"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Path As String)
        _Path = Path
    End Sub

    ''' <summary>
    ''' Returns False on any failure without showing a message, unlike LoadArrayToFile. An empty
    ''' list produces an empty file.
    ''' </summary>
    Public Function SaveArrayToFile(ByVal array As List(Of String)) As Boolean
        Try
            If My.Computer.FileSystem.FileExists(_Path) Then
                System.IO.File.Delete(_Path)
            End If
            ' StreamWriter writes UTF-8 by default, and each WriteLine ends the item with the
            ' platform newline.
            Using objWriter As New System.IO.StreamWriter(_Path)
                For Each airsample As String In array
                    objWriter.WriteLine(airsample)
                Next
                objWriter.Flush()
                objWriter.Close()
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary> loads array from txt </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadArrayToFile() As List(Of String)
        Dim result As New List(Of String)
        Try
            If My.Computer.FileSystem.FileExists(_Path) Then
                For Each line As String In System.IO.File.ReadAllLines(_Path)
                    result.Add(line)
                Next
            Else
                ' Throwing sends a missing file into the same Catch as read errors, so the user
                ' sees a message and the caller receives Nothing.
                Throw New Exception("File does not exist!")
            End If
        Catch ex As Exception
            SendErrorMessage(ex.Message)
            Return Nothing
        End Try
        ' An existing empty file returns an empty list, not Nothing.
        Return result
    End Function


End Class

Public Class ObjectFilePlug
    Public _Path As String = ""
    Public Sub New(ByVal Path As String)
        _Path = Path
    End Sub

    ''' <summary> Save an array vertically if desired, into myfile.bin - you can and should only save that file to set the array </summary>
    ''' <param name="ObjToSave"></param>
    Public Function SaveObject(ByVal ObjToSave As Object) As Boolean
        ' BinaryFormatter needs the object and everything it references to be serializable. If
        ' they are not, Serialize throws, the user sees a message, and the method returns False.
        Try
            If My.Computer.FileSystem.FileExists(_Path) Then
                My.Computer.FileSystem.DeleteFile(_Path)
            End If
            Using fs As IO.Stream = New FileStream(_Path, FileMode.Create)
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                bf.Serialize(fs, ObjToSave)
            End Using
        Catch ex As Exception
            SendErrorMessage(ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary> loads the object saved in the file, or Nothing if it cannot be loaded </summary>
    ''' <remarks></remarks>
    Public Function LoadObject() As Object
        ' NoObject is a fresh reference that no deserialized value can equal, so it marks "nothing
        ' loaded" without depending on what the file contains.
        Dim NoObject As New Object
        Dim Obj As Object = NoObject

        ' A missing file returns Nothing silently, while a failed open or deserialize shows a
        ' message first.
        If My.Computer.FileSystem.FileExists(_Path) Then
            Dim fs As IO.Stream = Nothing
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Try
                fs = New FileStream(_Path, FileMode.Open)
                Obj = bf.Deserialize(fs)
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            Finally
                ' Runs after both success and failure, so the file is not left open.
                If fs IsNot Nothing Then
                    fs.Flush()
                    fs.Close()
                End If
            End Try
        End If
        If Obj IsNot NoObject Then
            Return Obj
        Else
            Return Nothing
        End If
    End Function

End Class
