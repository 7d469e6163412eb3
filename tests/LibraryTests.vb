Imports FenteTia

Public Class LibraryTests

    <Fact>
    Public Sub IniWritesReadsAndDefaultsForAMissingKey()
        ' A fresh GUID-named file in the temp folder keeps runs apart, and the Finally deletes it
        ' even when an assertion fails.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")
        Try
            Dim ini As New INI(path)
            ini.WriteString("Updates", "AppDir", "one")
            ini.WriteString("Settings", "UseBeta", True)
            ini.WriteString("Updates", "AppDir", "two")
            ' A second INI on the same path can only see what the first wrote to disk, so the
            ' checks below test the stored file: the later AppDir write replaced "one", and the
            ' Boolean UseBeta comes back as the text "True".
            Dim again As New INI(path)
            Assert.Equal("two", again.GetString("Updates", "AppDir", ""))
            Assert.Equal("True", again.GetString("Settings", "UseBeta", ""))
            Assert.Equal("none", again.GetString("Updates", "Missing", "none"))
            ' AppDir exists only under Updates, so asking for it under Settings yields the
            ' default: each key is looked up within its own section.
            Assert.Equal("none", again.GetString("Settings", "AppDir", "none"))
        Finally
            File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub DigestIsUppercaseMd5OfTheBytes()
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", MD5_Crypt.DigestStrToHexStr("abc"))
        ' Characters above 127 are single bytes, not UTF-8.
        Assert.Equal(Security.Cryptography.MD5.Create().ComputeHash(New Byte() {200}).Select(Function(b) b.ToString("X2")).Aggregate(Function(a, b) a & b),
                     MD5_Crypt.DigestStrToHexStr(Chr(200)))
    End Sub

    <Fact>
    Public Sub KeyCodeThatDoesNotFitItsUserIsRefused()
        ' Check digits that fit the key's own body, but a body made for no user: no valid key is made.
        Dim body As String = "0123456789ABCDEF0123456789AB"
        Dim check As String = MD5_Crypt.DigestStrToHexStr(StrFuncs.HexStrToBinStr(body))
        ' The key is 2 + 2 + 28 = 32 characters: the digest's first two and last two hex digits,
        ' then the body.
        Dim key As String = Left(check, 2) & Right(check, 2) & body
        Assert.False(KeyCodes.ValidateKeyCode(key, "alice", "DisplayManager"))
        Assert.Equal(0, KeyCodes.ExtractKeyFBits(key, "alice", "DisplayManager"))
        Assert.False(KeyCodes.ValidateKeyCode("TOO-SHORT", "alice", "DisplayManager"))
    End Sub

    <Fact>
    Public Sub EncryptionRoundTripsAndRefusesAnotherKey()
        Dim secret As String = Encryption.Encrypt("1*user*password", "2026-12-15")
        Assert.Equal("1*user*password", Encryption.Decrypt(secret, "2026-12-15"))
        ' With the wrong key, Decrypt gives Nothing rather than throwing or returning garbled
        ' text.
        Assert.Null(Encryption.Decrypt(secret, "another key"))
    End Sub
End Class
