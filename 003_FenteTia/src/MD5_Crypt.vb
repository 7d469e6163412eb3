Imports System.Security.Cryptography

Module MD5_Crypt
    ''' <summary>
    ''' MD5 digest of the string, each character taken as one byte (codes 0-255), as 32 uppercase
    ''' hex digits.
    ''' </summary>
    Function DigestStrToHexStr(StrIn As String) As String
        Dim bytesIn(Len(StrIn) - 1) As Byte
        For i As Integer = 0 To Len(StrIn) - 1
            bytesIn(i) = CByte(AscW(StrIn.Chars(i)) And 255)
        Next
        Using md5Hash As MD5 = MD5.Create()
            Return BitConverter.ToString(md5Hash.ComputeHash(bytesIn)).Replace("-", "")
        End Using
    End Function
End Module
