''' <summary>
''' Treats each character as one byte through Asc and Chr, with the string read big-endian: the
''' first character holds the most significant bits.
''' </summary>
Module StrFuncs

    ''' <summary>
    ''' Holds 32 symbols; a 5-bit value v maps to the character at position v + 1, since Mid is
    ''' 1-based. I, O, Q and U never appear in encoded output.
    ''' </summary>
    Private Const B32Map As String = "0123456789ABCDEFGHJKLMNPRSTVWXYZ"

    Public Function RemoveDashes(StrIn As String) As String
        'Removes all dash "-" characters
        Return Replace(StrIn, "-", "")
    End Function

    ''' <summary>
    ''' Shifts the whole string left by Bits, keeping its length. Zero bits come in from the right.
    ''' When Bits is at least 8 times the length, the result is all NULs. For Bits = 5, the masks
    ''' are LeftMask 248, RightMask 7 and B32Mask 31. Each output byte is then (b(i) &lt;&lt; 5) Or
    ''' (b(i+1) &gt;&gt; 3).
    ''' </summary>
    Public Function ShiftStrLeft(StrIn As String, Bits As Long) As String
        Dim tmp As String = ""
        Dim ByteCount As Long
        Dim RightMask As Byte
        Dim LeftMask As Byte
        Dim ByteRShift As Byte
        Dim LByte As Byte
        Dim RByte As Byte
        Dim OldByte As Byte
        Dim B32Mask As Byte
        Dim NewStr As String

        'Find number of bytes to shift
        ByteCount = Int(Bits / 8)
        'Find number of bits to shift
        ByteRShift = Bits Mod 8

        'Initialize LeftMask to mask the MSBs
        LeftMask = 255 - (((2 ^ (8 - ByteRShift)) - 1))
        'Initialize rightmask to mask LSBs
        RightMask = Not LeftMask
        'Initialize B32 mask
        B32Mask = (2 ^ ByteRShift) - 1


        Dim Index As Long = 1
        Dim Stop_Renamed As Integer = Len(StrIn)
        Dim TmpStr As Integer = Stop_Renamed * 8

        NewStr = StrIn

        'Don't shift more bytes than are in the string
        If TmpStr > Bits Then
            'Shift bytes
            If ByteCount > 0 Then
                NewStr = Microsoft.VisualBasic.Right(NewStr, (Stop_Renamed - ByteCount))
                For Index = 1 To ByteCount
                    NewStr = NewStr & vbNullChar
                Next

                tmp = NewStr
            End If

            'Shift bits
            If ByteRShift > 0 Then
                Stop_Renamed = Len(NewStr)
                For Index = 1 To Stop_Renamed

                    Dim CurByte As Byte = Asc(Mid(NewStr, Index, 1))
                    RByte = CurByte And LeftMask And 255
                    OldByte = CurByte And RightMask And 255

                    RByte = Int(RByte / (2 ^ (8 - ByteRShift)))
                    OldByte = OldByte * (2 ^ ByteRShift)

                    If Index = 1 Then
                        LByte = OldByte
                        tmp = ""
                    Else
                        LByte = LByte Or RByte

                        tmp = tmp & Chr(LByte)

                        LByte = OldByte
                    End If
                Next

                LByte = LByte Or (Not B32Mask And RByte)
                tmp = tmp & Chr(LByte)
            End If
        Else
            Stop_Renamed = Len(StrIn)
            For Index = 1 To Stop_Renamed
                tmp = tmp & vbNullChar
            Next
        End If

        Return tmp
    End Function


    ''' <summary>
    ''' Shifts the whole string right by Bits, keeping its length, and drops the lowest bits. For
    ''' Bits = 5, the masks are LeftMask 224 and RightMask 31. Output is b1 &gt;&gt; 5, then (b(i)
    ''' &lt;&lt; 3) Or (b(i+1) &gt;&gt; 5) for each later byte.
    ''' </summary>
    Public Function ShiftStrRight(StrIn As String, Bits As Long) As String
        Dim tmp As String = ""
        Dim ByteCount As Long
        Dim RightMask As Byte
        Dim LeftMask As Byte
        Dim ByteRShift As Byte
        Dim LByte As Byte
        Dim RByte As Byte
        Dim OldByte As Byte
        Dim B32Mask As Byte
        Dim NewStr As String

        'Find number of bytes to shift
        ByteCount = Int(Bits / 8)
        'Find number of bits to shift
        ByteRShift = Bits Mod 8

        'Initialize LeftMask to mask the MSBs
        LeftMask = 255 - ((2 ^ ByteRShift) - 1)
        'Initialize rightmask to mask LSBs
        RightMask = Not LeftMask
        'Initialize B32 mask
        B32Mask = (2 ^ ByteRShift) - 1


        Dim Index As Long = 1
        Dim Stop_Renamed As Integer = Len(StrIn)
        Dim TmpStr As Integer = Stop_Renamed * 8

        NewStr = StrIn

        'Don't shift more bytes than are in the string
        If TmpStr > Bits Then
            'Shift bytes
            If ByteCount > 0 Then
                NewStr = Microsoft.VisualBasic.Left(NewStr, (Stop_Renamed - ByteCount))
                For Index = 1 To ByteCount
                    NewStr = vbNullChar & NewStr
                Next

                tmp = NewStr
            End If

            'Shift bits
            If ByteRShift > 0 Then
                ' Walks from the last byte backwards, because each output byte needs bits from its
                ' left neighbour.
                tmp = ""
                Index = Len(NewStr)
                Do While Index >= 1
                    Dim CurByte As Byte = Asc(Mid(NewStr, Index, 1))
                    RByte = CurByte And LeftMask
                    RByte = RByte / (2 ^ ByteRShift)
                    OldByte = CurByte And RightMask
                    OldByte = OldByte * (2 ^ (8 - ByteRShift))

                    If Index = Len(NewStr) Then
                        LByte = RByte
                    Else
                        Dim OutByte As Integer = OldByte Or LByte
                        LByte = RByte
                        tmp = Chr(OutByte) & tmp
                    End If

                    Index = Index - 1
                Loop

                tmp = Chr(LByte) & tmp
            End If
        Else
            Stop_Renamed = Len(StrIn)
            For Index = 1 To Stop_Renamed
                tmp = tmp & vbNullChar
            Next
        End If

        Return tmp
    End Function


    ''' <summary>
    ''' The output has ceiling(8n / 5) symbols: 5 bytes give 8 symbols and 3 bytes give 5. Empty
    ''' input gives an empty string.
    ''' </summary>
    Public Function Base32Enc(StrIn As String) As String
        Dim tmp As String = ""
        Dim RByte As String
        Dim Index As Long
        Dim ByteIn As Byte
        Dim NewStr As String

        NewStr = StrIn
        Dim BitLen As Long = Len(StrIn) * 8
        Dim ByteLen As Double = Int(BitLen / 5)

        If BitLen Mod 5 Then
            ByteLen += 1
        End If

        Dim Stop_Renamed As Integer = Len(StrIn)
        Dim ReservedBitMask As Byte = 31

        ' Each pass encodes the low 5 bits of the last byte, then shifts them out. Prepending puts
        ' the most significant symbol first.
        For Index = 1 To ByteLen
            'Get the byte that contains the next values
            ByteIn = Asc(Mid(NewStr, Len(NewStr), 1))

            'Get the 5-bit value
            ByteIn = (ByteIn And ReservedBitMask) + 1

            'Get the base32 value
            RByte = Mid(B32Map, ByteIn, 1)

            'Shift the current string to the right, dumping the bits that are
            'already encoded
            NewStr = ShiftStrRight(NewStr, 5)

            'Add the current byte to the front of the temp string
            tmp = RByte & tmp
        Next

        Return tmp
    End Function


    ''' <summary>
    ''' The output buffer is Int(len × 5 / 8) bytes: 8 symbols give 5 bytes. Each symbol shifts the
    ''' buffer left by 5 and ORs its value into the last byte. Lookup is case-sensitive, so symbols
    ''' must be upper case.
    ''' </summary>
    Public Function Base32Dec(StrIn As String) As String
        Try
            Dim tmp As String = ""
            Dim ByteIn As String
            Dim LByte As Byte
            Dim Index As Long
            Dim NewStr As String
            Dim Str As String

            NewStr = StrIn
            For Index = 1 To Int(Len(StrIn) * 5 / 8)
                tmp = tmp & vbNullChar
            Next

            For Index = 1 To Len(StrIn)
                ByteIn = Mid(NewStr, Index, 1)

                'Get the B32 interpreted value
                LByte = InStr(1, B32Map, ByteIn, vbBinaryCompare) - 1

                'Shift the current output string 5 bits left
                tmp = ShiftStrLeft(tmp, 5)

                ' Only the final byte is ORed, because the left shift has just cleared its low 5
                ' bits.
                Str = Mid(tmp, Len(tmp), 1)
                'Mask out the LSBs (should be 0)
                tmp = Microsoft.VisualBasic.Left(tmp, Len(tmp) - 1)

                'do the 'or' operation
                Str = Chr(Asc(Str) Or LByte)

                'Add the byte to the end of the output string
                tmp = tmp & Str
            Next

            Return tmp
        Catch EX As Exception
            ' Rethrows unchanged, so callers see the original exception.
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Reads two hex digits per output character; "0A1F" gives character codes 10 and 31.
    ''' </summary>
    Public Function HexStrToBinStr(StrIn As String) As String
        Dim tmp As String = ""
        Dim Char_Renamed As String
        Dim HexChar As String

        Dim Stop_Renamed As Integer = Len(StrIn)
        Dim Index As Long = 1
        Do While Index <= Stop_Renamed
            Char_Renamed = Mid(StrIn, Index, 2)
            HexChar = Chr(Val("&H" & Char_Renamed))
            tmp = tmp & HexChar
            Index = Index + 2
        Loop

        Return tmp
    End Function


    Public Function BinStrToHexStr(StrIn As String) As String
        Dim tmp As String = ""
        Dim Char_Renamed As String

        Dim Stop_Renamed As Integer = Len(StrIn)
        Dim Index As Long = 1
        Do While Index <= Stop_Renamed
            ' Pads to two digits so the output is exactly twice the input length and reads back
            ' through HexStrToBinStr, for codes up to 255.
            Char_Renamed = Hex(Asc(Mid(StrIn, Index, 1)))
            If Len(Char_Renamed) = 1 Then
                Char_Renamed = "0" & Char_Renamed
            End If

            tmp = tmp & Char_Renamed
            Index = Index + 1
        Loop

        Return tmp
    End Function

End Module
