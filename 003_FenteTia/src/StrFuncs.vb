''' <summary>
''' Converts strings whose characters each hold one byte value to and from a 32-symbol alphabet and
''' hex digits. The string is read as one big-endian number. ShiftStrLeft and ShiftStrRight move its
''' bits first by whole bytes and then by the remaining 1–7 bits, keeping the length and filling
''' with zero bits. Base32Enc takes five bits at a time off the right end through ShiftStrRight.
''' Base32Dec rebuilds the bytes by shifting five bits left per digit through ShiftStrLeft, using
''' the same B32Map alphabet.
''' </summary>
Module StrFuncs
    Const B32Map As String = "0123456789ABCDEFGHJKLMNPRSTVWXYZ"
    Function RemoveDashes(StrIn As String) As String
        RemoveDashes = Replace(StrIn, "-", "")
    End Function
    Function ShiftStrLeft(StrIn As String, Bits As Long) As String
        Dim T As String = ""
        Dim ptr As Long

        Dim cbyteVal As Byte
        Dim mask0, mask1 As Byte, mask2 As Byte
        Dim tByte As Byte
        Dim tByte2 As Byte

        Dim cByte2 As Byte
        Dim bytecnt As Long = Int(Bits / 8)
        Dim shft As Byte = Bits Mod 8

        ' mask0 keeps a byte's top shft bits, which move into the previous byte; mask1 keeps the
        ' low 8-shft bits, which stay in the byte but move up. For example, shft 3 gives mask0 224
        ' and mask1 31.
        mask0 = 255 - ((2 ^ (8 - shft)) - 1)
        mask1 = Not (mask0)
        mask2 = (2 ^ shft) - 1
        ptr = 1
        Dim slen As Integer = Len(StrIn)
        Dim vlen As Integer = slen * 8
        Dim intStr As String = StrIn
        ' If the shift is at least the string's bit length, every bit falls off and an all-zero
        ' string of the same length is returned.
        If vlen > Bits Then
            If bytecnt > 0 Then
                ' For whole bytes, drop the first bytecnt chars and pad zeros on the right.
                intStr = Right(intStr, slen - bytecnt)
                Dim cntr As Long
                For cntr = 1 To bytecnt
                    intStr = intStr & Chr(0)
                Next
                T = intStr
            End If
            If shft > 0 Then
                Dim lentemp As Long = Len(intStr)
                For ptr = 1 To lentemp
                    cbyteVal = Asc(Mid(intStr, ptr, 1))
                    tByte = cbyteVal And mask0 And 255
                    tByte2 = cbyteVal And mask1 And 255
                    tByte = Int(tByte / (2 ^ (8 - shft)))
                    tByte2 = tByte2 * (2 ^ shft)
                    ' Each output byte is the previous byte's low bits moved up, ORed with this
                    ' byte's high bits moved down. The first byte's high bits are lost, so
                    ' 0x81,0x80 shifted by 1 gives 0x03,0x00.
                    If ptr = 1 Then
                        cByte2 = tByte2
                        T = ""
                    Else
                        cByte2 = (cByte2 Or tByte)
                        T = T & Chr(cByte2)
                        cByte2 = tByte2
                    End If
                Next
                cByte2 = cByte2 Or (tByte And Not mask2)
                T = T & Chr(cByte2)
            End If
        Else
            Dim lentemp As Long = slen
            For ptr = 1 To lentemp
                T = T & Chr(0)
            Next
        End If
        ShiftStrLeft = T
    End Function


    Function ShiftStrRight(StrIn As String, Bits As Long) As String
        Dim T As String = ""
        Dim ptr As Long

        Dim cbyteVal As Byte
        Dim mask0, mask1 As Byte
        Dim tByte As Byte
        Dim tByte2 As Byte

        Dim cByte2 As Byte
        Dim bytecnt As Long = Int(Bits / 8)
        Dim shft As Byte = Bits Mod 8

        ' This mirrors ShiftStrLeft: mask0 keeps the high 8-shft bits that move down, and mask1
        ' keeps the low shft bits that carry into the next byte's top.
        mask0 = 255 - ((2 ^ (shft)) - 1)
        mask1 = Not (mask0)
        cByte2 = (2 ^ (shft)) - 1
        ptr = 1
        Dim slen As Integer = Len(StrIn)
        Dim vlen As Integer = slen * 8
        Dim intStr As String = StrIn

        If vlen > Bits Then
            If bytecnt > 0 Then
                intStr = Left(intStr, slen - bytecnt)
                Dim cntr As Long
                For cntr = 1 To bytecnt
                    intStr = Chr(0) & intStr
                Next
                T = intStr
            End If
            If shft > 0 Then
                T = ""
                ' Walks from the right so each byte's moved-down high part, held in cByte2, joins
                ' the bits carried from the byte to its left. For example, 0x01,0x03 shifted by 1
                ' gives 0x00,0x81.
                For ptr = Len(intStr) To 1 Step -1
                    cbyteVal = Asc(Mid(intStr, ptr, 1))
                    tByte = cbyteVal And mask0
                    tByte = tByte / (2 ^ (shft))
                    tByte2 = cbyteVal And mask1
                    tByte2 = tByte2 * (2 ^ (8 - shft))
                    If ptr = Len(intStr) Then
                        cByte2 = tByte
                    Else
                        Dim temp As Integer = tByte2 Or cByte2
                        cByte2 = tByte
                        T = Chr(temp) & T
                    End If
                Next
                T = Chr(cByte2) & T
            End If
        Else
            Dim lentemp As Long = slen
            For ptr = 1 To lentemp
                T = T & Chr(0)
            Next
        End If
        ShiftStrRight = T
    End Function
    Function Base32Enc(StrIn As String) As String
        Dim t As String = ""
        Dim CurChar As Byte
        Dim ptr As Long
        Dim bcnt As Byte
        Dim cstrVal As String
        Dim calc As String = (StrIn)
        ' The digit count is the bit length over five, rounded up: one byte gives 2 digits.
        Dim lcnt As Long = Len(StrIn) * 8, grps As Double = Int(lcnt / 5)
        If lcnt Mod 5 <> 0 Then grps = grps + 1
        bcnt = 31
        For ptr = 1 To grps
            ' The last char's low five bits pick the digit, plus one because Mid is 1-based. For
            ' "A" (65) this yields 1, then 2 after the shift, giving "21".
            CurChar = Asc(Mid(calc, Len(calc), 1))
            CurChar = (CurChar And bcnt) + 1
            cstrVal = Mid(B32Map, CurChar, 1)
            calc = ShiftStrRight(calc, 5)
            t = cstrVal + t
        Next
        Return (t)
    End Function
    Function Base32Dec(StrIn As String) As String
        Try
            Dim t As String = ""
            Dim calc As String = (StrIn)
            Dim CurChar As Byte
            Dim ptr As Long
            Dim cstrVal As String
            Dim tstr As String
            ' The output length is the digit count times five over eight, rounded down, which
            ' matches the byte count Base32Enc started from.
            For ptr = 1 To Int(Len(StrIn) * 5 / 8)
                t = t & Chr(0)
            Next
            For ptr = 1 To Len(StrIn)
                tstr = Mid(calc, ptr, 1)
                ' InStr is case-sensitive here and 1-based, so subtracting one gives the 5-bit
                ' value. A character outside the alphabet gives 0 and goes below the Byte range.
                CurChar = InStr(1, B32Map, tstr, CompareMethod.Binary)
                CurChar = CurChar - 1
                ' Shifting left five zeroes the last char's low bits, which the digit then fills
                ' by OR. For "21" this builds 2, then 64 Or 1 = 65.
                t = ShiftStrLeft(t, 5)
                cstrVal = Mid(t, Len(t), 1)
                t = Left(t, Len(t) - 1)
                cstrVal = Chr(CByte(Asc(cstrVal)) Or CurChar)
                t = t & cstrVal
            Next
            Return t
        Catch ex As Exception
            Throw
        End Try
    End Function
    Function HexStrToBinStr(StrIn As String) As String
        Dim t As String = ""
        Dim cval As Long
        Dim cstrVal As String
        Dim tstr As String
        ' Each pair of hex digits becomes one char; an odd-length input ends with a single digit.
        For cval = 1 To Len(StrIn) Step 2
            tstr = Mid(StrIn, cval, 2)
            cstrVal = Chr(CLng(Val("&H" + tstr)))
            t = t & cstrVal
        Next
        Return t
    End Function
    Function BinStrToHexStr(StrIn As String) As String
        Dim t As String = ""
        Dim cval As Long
        Dim cstrVal As String
        For cval = 1 To Len(StrIn)
            cstrVal = Hex(Asc(Mid(StrIn, cval, 1)))
            ' Pads each value to two digits so every byte maps to exactly two chars.
            If Len(cstrVal) = 1 Then cstrVal = "0" + cstrVal
            t = t & cstrVal
        Next
        Return t
    End Function
End Module
