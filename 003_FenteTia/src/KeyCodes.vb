Imports FenteTia.StrFuncs
Imports FenteTia.MD5_Crypt

Module KeyCodes

    ' Return a Key Code as a String, given a Username and Stack Module Name
    ' NOTE: Username and Module Name are lower cased (to eliminate case sensitivity)
    Function GenKeyString(ByVal UserName As String, ByVal ProdName As String, ByVal F_Code As Long) As String

        Dim Key As String = DigestStrToHexStr(LCase(UserName) & LCase(ProdName))
        Key = HexStrToBinStr(Key)

        Dim TmpLong As Long = F_Code And 65535
        Dim LoByte As Byte = TmpLong And 255
        Dim HiByte As Byte = ((TmpLong And 65280) / 256) And 255
        Dim WhyByte, BByte As Byte

        Dim YChr As String = Mid(Key, Len(Key), 1)
        Dim BChr As String = Mid(Key, Len(Key) - 1, 1)
        WhyByte = Asc(YChr)
        BByte = Asc(BChr)

        WhyByte = WhyByte Xor LoByte
        Dim TmpLong2 As Integer = BByte Xor HiByte

        Dim XChr As Char = Chr(WhyByte)
        Dim AChr As Char = Chr(TmpLong2)

        Key = Mid(Key, 1, Len(Key) - 2)
        Key = (Key & AChr) & XChr
        Key = Mid(Key, 3, Len(Key) - 2)

        Dim TmpMDKey As String = DigestStrToHexStr(Key)
        Dim TmpStr1 As String = Mid(TmpMDKey, 1, 2)
        Dim TmpStr2 As String = Mid(TmpMDKey, Len(TmpMDKey) - 1, 2)
        Key = BinStrToHexStr(Key)

        GenKeyString = (TmpStr1 & TmpStr2) & Key

    End Function

    ' Return a Boolean indicating whether the Key Code 
    ' is valid for the given UserName and Stack Module Name
    Function ValidateKeyCode(ByVal KeyCode As String, ByVal UserName As String, ByVal ProjName As String) As Boolean

        Dim TestKeyCode As String

        ValidateKeyCode = False
        If Len(KeyCode) <> 32 Then
            ValidateKeyCode = False
            Exit Function
        End If

        Dim TmpChk As String = DigestStrToHexStr(Right(HexStrToBinStr(KeyCode), 14))
        Dim KeyCheck As String = Left(TmpChk, 2) & Right(TmpChk, 2)
        If Left(KeyCode, 4) = KeyCheck Then ValidateKeyCode = True Else Return False

        If ValidateKeyCode = True Then
            TestKeyCode = DigestStrToHexStr(LCase(UserName) & LCase(ProjName))

            Dim UserDigest As String = Mid(KeyCode, 5, 24)
            TestKeyCode = Mid(TestKeyCode, 5, 24)


            If UserDigest = TestKeyCode Then ValidateKeyCode = True Else ValidateKeyCode = False

        End If

    End Function

    ' If KeyCode is valid, extracts the (F_Code) feature sub-code in the Key Code 
    ' to identify feature functionality for Customer. Result is 0 if not.
    Function ExtractKeyFBits(ByVal KeyCode As String, ByVal UserName As String, ByVal ProjName As String) As Long


        ExtractKeyFBits = 0
        If ValidateKeyCode(KeyCode, UserName, ProjName) = False Then

            ExtractKeyFBits = 0
            Exit Function

        End If

        Dim TmpKC As String = DigestStrToHexStr(LCase(UserName) & LCase(ProjName))

        Dim HexFCode As String = Right(KeyCode, 4)
        Dim HexTmpKC As String = Right(TmpKC, 4)

        Dim FCodeB As String = HexStrToBinStr(HexFCode)
        Dim FTmpB As String = HexStrToBinStr(HexTmpKC)

        Dim HiByte, HiByteX, LoByte, LoByteX As Byte

        HiByte = Asc(Mid(FCodeB, 1, 1))
        LoByte = Asc(Mid(FCodeB, 2, 1))

        HiByteX = Asc(Mid(FTmpB, 1, 1))
        LoByteX = Asc(Mid(FTmpB, 2, 1))

        Dim HiBittisIn As UInt32 = CLng(HiByte Xor HiByteX)
        Dim LoBittisIn As UInt32 = CLng(LoByte Xor LoByteX)

        ExtractKeyFBits = ((CLng(HiBittisIn) * 256) Or CLng(LoBittisIn))

    End Function

    ' Format and return a KeyCode to be more visually present (easy to read) 
    ' to prevent confusion of similar alphanumeric characters by human perception.
    Function FormatKeyCode(ByVal StrIn As String, ByVal GrpLen As Long) As String

        Dim TmpStr As String = ""

        Dim StrLen As Long = Len(StrIn)
        Dim TmpSstr As String
        Dim Ind As Long
        Dim StrInd As Long
        Dim SCount As Double = Int(StrLen / GrpLen)
        Dim RCount As Long = StrLen Mod GrpLen

        For Ind = 0 To SCount - 1

            StrInd = (Ind * GrpLen) + 1
            TmpSstr = Mid(StrIn, CInt(StrInd), CInt(GrpLen))
            If Ind > 0 Then TmpStr = TmpStr & "-" & TmpSstr Else TmpStr = TmpStr & TmpSstr

        Next

        If RCount > 0 Then TmpStr = TmpStr & "-" & Right(StrIn, CInt(RCount))

        FormatKeyCode = TmpStr

    End Function


End Module
