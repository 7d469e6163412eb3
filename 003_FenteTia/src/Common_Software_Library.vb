Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net.Sockets
Imports System.Threading

Public Class RegPlug
    ''' <summary>
    ''' Machine key from LicFunctions.MakeKey, set in the constructor. It names the licence file and
    ''' encrypts every licence line. A licence's PCKey must equal it for LoadLicenceFile and
    ''' LoadOfflineLicenceFile to accept it, and it is sent to the server in every request.
    ''' </summary>
    Private _Key As String = ""
    ''' <summary>
    ''' Shared by ServerConnect, ServerRun and ServerProcessStream. ServerRun connects when this is
    ''' Nothing and exchanges data when it is set, so it is reset to Nothing after each exchange or
    ''' failure.
    ''' </summary>
    Dim _ServerNetworkStream As NetworkStream
    Private _ServerConnected As Boolean = False
    Dim _ServertcpClient As New TcpClient
    ''' <summary>
    ''' Server_Connect tries these in this order and uses the first that gives a readable and
    ''' writable connection.
    ''' </summary>
    Dim _ServerAddress1 As String = "activation1.licensing.example"
    Dim _ServerAddress2 As String = "activation2.licensing.example"
    Dim _ServerAddress3 As String = "activation3.licensing.example"
    ''' <summary>
    ''' Held as text and converted to Integer when ServerRun passes it to Server_Connect.
    ''' </summary>
    Dim _ServerPort As String = 8000

    ''' <summary>
    ''' Set by LoadLicenceFile and LoadOfflineLicenceFile on success, with Features and
    ''' EnabledOptions filled. Read by IsTemporaryLicence, GetExpiry and CheckLicence.
    ''' </summary>
    Public _LoadedRegKey As RegistrationKey
    ''' <summary>
    ''' Filled from the server reply in ServerProcessStream. Only the eight text fields are set;
    ''' Features and EnabledOptions stay empty.
    ''' </summary>
    Public _RecievedRegKey As RegistrationKey
    ''' <summary>
    ''' Filled only by ReadOfflineLicenceFile, so inspecting another licence never replaces the one
    ''' loaded for this machine.
    ''' </summary>
    Public _ReadRegKey As RegistrationKey
    Public _FileLocation As String
    Private _LicenceLocation As String
    Public _SoftwareName As String

    ''' <summary>
    ''' When _Password is empty, ServerProcessStream sends the mode 1 request with username and
    ''' machine key only. Otherwise it sends mode 2, which includes the password.
    ''' </summary>
    Private _Username As String
    Private _Password As String

    Public _DisplayName As String
    ''' <summary>
    ''' Set by the caller. The expiry checks reject a time-limited licence when the current time is
    ''' earlier than this. Left at its default Date value, that check never triggers.
    ''' </summary>
    Public LastStart As Date

    ''' <summary>
    ''' One licence in memory. The file and the server reply carry the first eight fields in the
    ''' order Username, PCKey, SoftwareName, Keycode, Expiry, DaysTill, Licenced, DisplayName. Dates
    ''' and the day count are kept as text and parsed at each use.
    ''' </summary>
    Structure RegistrationKey
        Dim Username As String
        Dim SoftwareName As String
        Dim PCKey As String
        Dim Keycode As String
        Dim Expiry As String
        Dim DaysTill As String
        Dim Licenced As String
        Dim DisplayName As String
        Dim EnabledOptions() As Boolean
        Dim Features As Long
    End Structure

    ''' <summary>
    ''' A licence counts as full only when its Licenced and Expiry texts are identical. Any
    ''' difference marks it temporary, and because the comparison is on text, two spellings of the
    ''' same date also count as temporary.
    ''' </summary>
    Public Function IsTemporaryLicence() As Boolean
        If _LoadedRegKey.Licenced <> _LoadedRegKey.Expiry Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Expiry is parsed with the current culture and there is no catch here, so text that does not
    ''' parse throws to the caller.
    ''' </summary>
    Public Function GetExpiry() As String
        If _LoadedRegKey.Licenced <> _LoadedRegKey.Expiry Then
            Return "Licence will expire on: " & Date.Parse(_LoadedRegKey.Expiry).ToShortDateString.ToString
        End If
        Return "Fully Licenced."
    End Function

    ''' <summary>
    ''' Reads the eight encrypted lines and decrypts each with _Key. The licence is accepted only if
    ''' it is in date, its PCKey is this machine's key and the key code validates against the
    ''' username and software name. Any exception gives False, such as a missing file, fewer than
    ''' eight lines, bad date text or a failed decrypt.
    ''' </summary>
    Private Function LoadLicenceFile(Location As String) As Boolean
        Try
            Dim Line() As String = System.IO.File.ReadAllLines(Location)
            Dim RegKey As New RegistrationKey
            RegKey.Username = Encryption.Decrypt(Line(0), _Key)
            RegKey.PCKey = Encryption.Decrypt(Line(1), _Key)
            RegKey.SoftwareName = Encryption.Decrypt(Line(2), _Key)
            RegKey.Keycode = Encryption.Decrypt(Line(3), _Key)
            RegKey.Expiry = Encryption.Decrypt(Line(4), _Key)
            RegKey.DaysTill = Encryption.Decrypt(Line(5), _Key)
            RegKey.Licenced = Encryption.Decrypt(Line(6), _Key)
            RegKey.DisplayName = Encryption.Decrypt(Line(7), _Key)
            ' Dates are checked only for time-limited licences. A full licence has Expiry equal to
            ' Licenced and DaysTill "0", so it skips this block.
            If Date.Compare(Date.Parse(RegKey.Expiry), Date.Parse(RegKey.Licenced)) <> 0 Or RegKey.DaysTill <> "0" Then
                ' The licence has expired if any of these holds: today is after Expiry, today is
                ' after Licenced plus DaysTill days, today is before Licenced, or the clock is
                ' behind LastStart. For example, Licenced on day 10 with DaysTill "30" passes up
                ' to day 40 and fails from day 41. AddDays converts DaysTill from text.
                If Date.Compare(Date.Today, Date.Parse(RegKey.Expiry)) > 0 Or Date.Compare(Date.Today, Date.Parse(RegKey.Licenced).AddDays(RegKey.DaysTill)) > 0 Or Date.Compare(Date.Today, Date.Parse(RegKey.Licenced)) < 0 Or Date.Compare(Date.Now, LastStart) < 0 Then
                    MsgBox("Licence has expired.", vbExclamation, "Licence Expired")
                    Return False
                End If
            End If
            ' The key code is validated before ExtractKeyFBits runs, which uses the same key code,
            ' username and software name.
            If RegKey.PCKey = _Key And KeyCodes.ValidateKeyCode(RegKey.Keycode, RegKey.Username, RegKey.SoftwareName) Then
                RegKey.Features = KeyCodes.ExtractKeyFBits(RegKey.Keycode, RegKey.Username, RegKey.SoftwareName)
                Dim FeaturesArray() As Long = {1, 2, 4, 8, 16, 32, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768}
                Dim FeatureArray As Boolean() = {False, False, False, False, False, False, False, False, False, False, False, False, False, False, False, False}
                Dim i As Integer = 0
                Do
                    If ((RegKey.Features And i + 1) / (i + 1)) Then
                        FeatureArray(i) = True
                    Else
                        FeatureArray(i) = False
                    End If
                    i += 1
                Loop Until i > 16 - 1
                RegKey.EnabledOptions = FeatureArray
                ' The loaded key is replaced only here, after every check passes, or cleared below
                ' when the machine key or key code check fails.
                _LoadedRegKey = RegKey
                Return True
            End If
            _LoadedRegKey = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Runs the same checks as LoadLicenceFile on a file chosen by the caller. On success it also
    ''' copies the file to this machine's licence location, where later CheckLicence calls look for
    ''' it.
    ''' </summary>
    Public Function LoadOfflineLicenceFile(Location As String) As Boolean
        Try
            Dim Line() As String = System.IO.File.ReadAllLines(Location)
            Dim RegKey As New RegistrationKey
            RegKey.Username = Encryption.Decrypt(Line(0), _Key)
            RegKey.PCKey = Encryption.Decrypt(Line(1), _Key)
            RegKey.SoftwareName = Encryption.Decrypt(Line(2), _Key)
            RegKey.Keycode = Encryption.Decrypt(Line(3), _Key)
            RegKey.Expiry = Encryption.Decrypt(Line(4), _Key)
            RegKey.DaysTill = Encryption.Decrypt(Line(5), _Key)
            RegKey.Licenced = Encryption.Decrypt(Line(6), _Key)
            RegKey.DisplayName = Encryption.Decrypt(Line(7), _Key)
            If Date.Compare(Date.Parse(RegKey.Expiry), Date.Parse(RegKey.Licenced)) <> 0 Or RegKey.DaysTill <> "0" Then
                If Date.Compare(Date.Today, Date.Parse(RegKey.Expiry)) > 0 Or Date.Compare(Date.Today, Date.Parse(RegKey.Licenced).AddDays(RegKey.DaysTill)) > 0 Or Date.Compare(Date.Today, Date.Parse(RegKey.Licenced)) < 0 Or Date.Compare(Date.Now, LastStart) < 0 Then
                    MsgBox("Licence has expired.", vbExclamation, "Licence Expired")
                    Return False
                End If
            End If
            If RegKey.PCKey = _Key And KeyCodes.ValidateKeyCode(RegKey.Keycode, RegKey.Username, RegKey.SoftwareName) Then
                RegKey.Features = KeyCodes.ExtractKeyFBits(RegKey.Keycode, RegKey.Username, RegKey.SoftwareName)
                Dim FeaturesArray() As Long = {1, 2, 4, 8, 16, 32, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768}
                Dim FeatureArray As Boolean() = {False, False, False, False, False, False, False, False, False, False, False, False, False, False, False, False}
                Dim i As Integer = 0
                Do
                    If ((RegKey.Features And i + 1) / (i + 1)) Then
                        FeatureArray(i) = True
                    Else
                        FeatureArray(i) = False
                    End If
                    i += 1
                Loop Until i > 16 - 1
                RegKey.EnabledOptions = FeatureArray
                _LoadedRegKey = RegKey
                ' CopyFile is called without overwrite. An existing file at _LicenceLocation or a
                ' missing folder makes it throw, and the catch then returns False with
                ' _LoadedRegKey already set on the line above.
                My.Computer.FileSystem.CopyFile(Location, _LicenceLocation)
                Return True
            End If
            _LoadedRegKey = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Decrypts with a caller-supplied key instead of this machine's and skips the PCKey
    ''' comparison, so a licence made for another machine can be inspected. The same date checks and
    ''' expiry message apply, and the result goes to _ReadRegKey.
    ''' </summary>
    Public Function ReadOfflineLicenceFile(Location As String, Key As String) As Boolean
        Try
            Dim Line() As String = System.IO.File.ReadAllLines(Location)
            Dim RegKey As New RegistrationKey
            RegKey.Username = Encryption.Decrypt(Line(0), Key)
            RegKey.PCKey = Encryption.Decrypt(Line(1), Key)
            RegKey.SoftwareName = Encryption.Decrypt(Line(2), Key)
            RegKey.Keycode = Encryption.Decrypt(Line(3), Key)
            RegKey.Expiry = Encryption.Decrypt(Line(4), Key)
            RegKey.DaysTill = Encryption.Decrypt(Line(5), Key)
            RegKey.Licenced = Encryption.Decrypt(Line(6), Key)
            RegKey.DisplayName = Encryption.Decrypt(Line(7), Key)
            If Date.Compare(Date.Parse(RegKey.Expiry), Date.Parse(RegKey.Licenced)) <> 0 Or RegKey.DaysTill <> "0" Then
                If Date.Compare(Date.Today, Date.Parse(RegKey.Expiry)) > 0 Or Date.Compare(Date.Today, Date.Parse(RegKey.Licenced).AddDays(RegKey.DaysTill)) > 0 Or Date.Compare(Date.Today, Date.Parse(RegKey.Licenced)) < 0 Or Date.Compare(Date.Now, LastStart) < 0 Then
                    MsgBox("Licence has expired.", vbExclamation, "Licence Expired")
                    Return False
                End If
            End If
            If KeyCodes.ValidateKeyCode(RegKey.Keycode, RegKey.Username, RegKey.SoftwareName) Then
                RegKey.Features = KeyCodes.ExtractKeyFBits(RegKey.Keycode, RegKey.Username, RegKey.SoftwareName)
                Dim FeaturesArray() As Long = {1, 2, 4, 8, 16, 32, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768}
                Dim FeatureArray As Boolean() = {False, False, False, False, False, False, False, False, False, False, False, False, False, False, False, False}
                Dim i As Integer = 0
                Do
                    If ((RegKey.Features And i + 1) / (i + 1)) Then
                        FeatureArray(i) = True
                    Else
                        FeatureArray(i) = False
                    End If
                    i += 1
                Loop Until i > 16 - 1
                RegKey.EnabledOptions = FeatureArray
                _ReadRegKey = RegKey
                Return True
            End If
            _ReadRegKey = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Builds a folder per product under CommonApplicationData. Inside it, the licence file is
    ''' named after the machine key, so each machine key has its own licence file per product.
    ''' </summary>
    Public Sub New(SoftwareName As String)

        ' _Key starts as "" from its initializer, so the key is always made here on construction.
        If _Key = "" Then
            _Key = LicFunctions.MakeKey()
        End If
        Dim ApplicationLocation As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\FenteTia"
        _FileLocation = ApplicationLocation & "\" & SoftwareName
        _LicenceLocation = _FileLocation & "\" & _Key & ".OTSLicence"
        _SoftwareName = SoftwareName

    End Sub

    Public Function ReturnID() As String
        Return _Key
    End Function

    Public Function GenKeyString(UserName As String, ProdName As String, F_Code As Long) As String
        Return KeyCodes.GenKeyString(UserName, ProdName, F_Code)
    End Function

    ''' <summary>
    ''' Only the file is removed; _LoadedRegKey stays in memory until the next load.
    ''' </summary>
    Public Function DeleteLicence() As String
        If System.IO.File.Exists(_LicenceLocation) Then
            My.Computer.FileSystem.DeleteFile(_LicenceLocation)
            Return "Licence Removed"
        Else
            Return "Licence does not exist"
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the loaded licence is temporary and the user answers Yes. With no As
    ''' clause, the declared return type is Object.
    ''' </summary>
    Public Function DeleteIfTemp()
        If IsTemporaryLicence() Then
            If MsgBox("Do you want to remove licence from this computer?", vbYesNo, "Delete licence file?") = vbYes Then
                DeleteLicence()
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Loads the local licence first, then asks the server in mode 1. The results are: "False" when
    ''' the local file does not load (the Boolean converts to text); "Same" or "Update" when the
    ''' server returns a licence whose key code matches or differs from the local one; "Revoked"
    ''' when the server revoked it; and "True" for any other server outcome. So a valid local
    ''' licence still stands when no server answers.
    ''' </summary>
    Public Function CheckLicence() As String
        If LoadLicenceFile(_LicenceLocation) = False Then
            Return False
        End If
        _Username = _LoadedRegKey.Username
        Dim retstring As String = ServerRun() 'Don't need password for this. the server takes care of it.
        If retstring = "True" Then
            ' By the time "True" comes back, ServerProcessStream has already rewritten the licence
            ' file from the reply. "Update" therefore means the disk holds the new key code while
            ' _LoadedRegKey still holds the old one.
            If _LoadedRegKey.Keycode = _RecievedRegKey.Keycode Then
                Return "Same"
            Else
                Return "Update"
            End If
        ElseIf retstring = "Revoked" Then
            Return retstring
        Else
            Return "True"
        End If
    End Function

    ''' <summary>
    ''' Requests a licence in mode 2 with username and password. Returns "True" when a valid licence
    ''' came back and was saved, and "False" for a server "Temp" or "False". Any other result is the
    ''' message text from the connection or server.
    ''' </summary>
    Public Function GetLicence(Username As String, Password As String) As String
        _Username = Username
        _Password = Password
        If _Username = "" Or _Password = "" Then
            Return "Username and/or Password cannot be blank"
        Else
            Try
                Dim retstring As String = ServerRun()
                If retstring = "Temp" Then
                    Return "False"
                ElseIf retstring = "True" Then
                    Return "True"
                ElseIf retstring = "False" Then
                    Return "False"
                Else
                    Return retstring
                End If
            Catch ex As Exception
                Return ex.Message
            End Try
        End If
    End Function



    ''' <summary>
    ''' Tries the three servers in turn and returns "True" at the first success. A "Could not write
    ''' to stream." result moves on to the next server. If the third fails that way the result is
    ''' "False"; if it fails any other way, the support message is returned. ServerConnect catches
    ''' its own exceptions, so a failure on the first two servers only leads to the next attempt.
    ''' </summary>
    Private Function Server_Connect(Port As Integer) As String
        Try
            Dim ConnectResult As String = ServerConnect(Port, _ServerAddress1)
            If ConnectResult = "True" Then
                Return "True"
            ElseIf ConnectResult = "Could not write to stream." Then
            End If
            ConnectResult = ServerConnect(Port, _ServerAddress2)
            If ConnectResult = "True" Then
                Return "True"
            ElseIf ConnectResult = "Could not write to stream." Then
            End If
            ConnectResult = ServerConnect(Port, _ServerAddress3)
            If ConnectResult = "True" Then
                Return "True"
            ElseIf ConnectResult = "Could not write to stream." Then
            Else
                Return "Please Contact FenteTia at support@licensing.example and mention error code Cobalt"
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
        Return "False"
    End Function
    Private Function ServerConnect(Port As Integer, Server As String) As String
        Try
            ' Makes a new client for each attempt, so a client closed by a failed attempt is not
            ' used again.
            _ServertcpClient = New TcpClient
            _ServertcpClient.Connect(Server, Port)
            _ServerNetworkStream = _ServertcpClient.GetStream
            ' The request and the reply share this one stream, so both directions are needed.
            ' Without them the client is closed and the next server is tried.
            If _ServerNetworkStream.CanWrite = False Or _ServerNetworkStream.CanRead = False Then
                _ServertcpClient.Close()
                _ServerNetworkStream = Nothing
                Return "Could not write to stream."
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
        Return "True"
    End Function

    Private ServerThread As New Thread(AddressOf ServerRun)
    ''' <summary>
    ''' Works in two passes of the loop. With no open stream it connects; on the next pass the
    ''' stream is set, so it exchanges one request and reply and then closes the connection.
    ''' Connection failures are returned as text. The stream is reset after each exchange, so every
    ''' call opens a fresh connection.
    ''' </summary>
    Private Function ServerRun() As String
        Dim _continue As Boolean = True
        While _continue = True
            Try
                If _ServerNetworkStream IsNot Nothing Then
                    Dim Returnstring = ServerProcessStream()
                    _ServertcpClient.Close()
                    _ServerNetworkStream = Nothing
                    Return Returnstring
                Else
                    If _continue = True Then
                        Dim retstring As String = Server_Connect(_ServerPort)
                        If retstring = "True" Then
                            _ServerConnected = True
                        ElseIf retstring = "False" Then
                            Return "Failed to connect to server"
                        Else
                            Return retstring
                        End If
                    End If
                End If
            Catch ex As Exception
                Console.WriteLine("Try: " & ex.Message)
                Return ex.Message
            End Try
        End While
        Return "False"
    End Function
    ''' <summary>
    ''' Sends one request and reads one reply. The request is "$", then the "*"-separated payload
    ''' led by 1 or 2, then CR. The payload is encrypted with the current UTC day of month as key.
    ''' The reply is decrypted with the UTC day taken at read time, so both must fall on the same
    ''' UTC day.
    ''' </summary>
    Private Function ServerProcessStream()
        Try
            Dim sdata() As String = Nothing
            Dim sendbuffer As Byte() = New Byte() {}
            ' New Byte(5000) gives 5001 bytes. A single Read is made, so the whole reply must
            ' arrive in that read, within the 8 second timeout set below.
            Dim receivebuffer As Byte() = New Byte(5000) {}
            If _Password = "" Then
                sendbuffer = System.Text.Encoding.ASCII.GetBytes("$" & Encryption.Encrypt("1*" & _Username & "*" & _Key & "*" & _SoftwareName & "*", DateTime.UtcNow.Day) & vbCr)
            Else
                sendbuffer = System.Text.Encoding.ASCII.GetBytes("$" & Encryption.Encrypt("2*" & _Username & "*" & _Password & "*" & _Key & "*" & _SoftwareName & "*", DateTime.UtcNow.Day) & vbCr)
            End If
            _ServerNetworkStream.Write(sendbuffer, 0, sendbuffer.Length)
            _ServerNetworkStream.ReadTimeout = 8000
            Dim numberOfBytesRead As Integer
            If _ServerNetworkStream IsNot Nothing Then
                numberOfBytesRead = _ServerNetworkStream.Read(receivebuffer, 0, receivebuffer.Length)
            Else
                Return "Stream was closed forcefully"
            End If
            If numberOfBytesRead > 0 Then
                ' The reply is split into lines and only lines starting with "$" are handled.
                ' Every branch inside returns, so the first such line decides the result.
                sdata = Split(System.Text.Encoding.ASCII.GetString(receivebuffer, 0, numberOfBytesRead), vbNewLine)
                If sdata(0).Length > 0 Then
                    For Each line As String In sdata
                        Dim unq As String = Nothing
                        If InStr(line, "$") = 1 Then
                            ' Keeps the text before any CR, then drops the leading "$", leaving
                            ' only the encrypted part.
                            Dim dstr() As String = line.Split(vbCr)
                            dstr(0) = RemoveFirst(dstr(0))
                            unq = Encryption.Decrypt(dstr(0), DateTime.UtcNow.Day)
                            ' In VB an empty string equals Nothing, so an empty decrypt result is
                            ' also treated as invalid.
                            If unq = Nothing Then
                                Console.WriteLine("Decrypt Failed")
                                Return "Message returned was invalid."
                            ElseIf unq = "False" Then
                                Console.WriteLine("Auth Failed")
                                Return "Username and/or Password is invalid."
                            Else
                                Console.WriteLine("User Data:")
                                Console.WriteLine(unq)
                                If unq = "No Licence" Then
                                    Return "You do not have a licence for this product. Please contact FenteTia about aquiring one."
                                End If
                                If unq = "Not Enough Licences" Then
                                    Return "You do not have Enough Licences. Please contact FenteTia about aquiring more."
                                End If
                                If unq = "False" Then
                                    Return "There was an unidentified error."
                                End If
                                ' The decrypted reply is a "*"-separated list. Each non-empty
                                ' field in it is encrypted again with this machine's key and
                                ' decrypted here with _Key.
                                Dim Newdstr() As String = unq.Split("*")
                                For i As Integer = 0 To Newdstr.Count - 1
                                    If Not Newdstr(i) = "" Then
                                        Newdstr(i) = Encryption.Decrypt(Newdstr(i), _Key)
                                    End If
                                Next
                                ' Field 3 holds either the new key code or the word "Revoked". On
                                ' revocation the local licence file is deleted.
                                If Newdstr(3) = "Revoked" Then
                                    If System.IO.File.Exists(_LicenceLocation) Then
                                        My.Computer.FileSystem.DeleteFile(_LicenceLocation)
                                    End If
                                    Return "Revoked"
                                ElseIf KeyCodes.ValidateKeyCode(Newdstr(3), Newdstr(0), Newdstr(2)) Then
                                    If Not Directory.Exists(_FileLocation) Then
                                        Directory.CreateDirectory(_FileLocation)
                                    End If
                                    If System.IO.File.Exists(_LicenceLocation) Then
                                        My.Computer.FileSystem.DeleteFile(_LicenceLocation)
                                    End If
                                    ' Writes the fields back one per line, re-encrypted with _Key,
                                    ' in the order LoadLicenceFile reads them. Writing stops at
                                    ' the first empty field, since "" = Nothing is True for
                                    ' strings.
                                    Using outputFile As StreamWriter = New StreamWriter(_LicenceLocation)
                                        For i As Integer = 0 To Newdstr.Count - 1
                                            If Newdstr(i) = Nothing Then
                                                Exit For
                                            End If
                                            outputFile.WriteLine(Encryption.Encrypt(Newdstr(i), _Key))
                                        Next
                                        outputFile.Flush()
                                        outputFile.Close()
                                    End Using
                                    Dim RegKey As New RegistrationKey
                                    ' Indexes 0 to 7 must exist. A shorter reply throws here, and
                                    ' the catch returns the exception message.
                                    RegKey.Username = Newdstr(0)
                                    RegKey.PCKey = Newdstr(1)
                                    RegKey.SoftwareName = Newdstr(2)
                                    RegKey.Keycode = Newdstr(3)
                                    RegKey.Expiry = Newdstr(4)
                                    RegKey.DaysTill = Newdstr(5)
                                    RegKey.Licenced = Newdstr(6)
                                    RegKey.DisplayName = Newdstr(7)
                                    _RecievedRegKey = RegKey
                                    Return "True"
                                Else
                                    Return "Licence key was invalid."
                                End If
                            End If
                        End If
                    Next
                    sdata = Nothing
                End If
            End If
        Catch ex As Exception
            ' Clearing the stream makes ServerRun connect again on its next call; the client
            ' itself is not closed on this path.
            _ServerNetworkStream = Nothing
            Return ex.Message
        End Try
        ' Reached when nothing was read, when the first line is empty, or when no line starts with
        ' "$".
        Return "No data to read."
    End Function

    ''' <summary>
    ''' Drops the first character. An empty string is returned as empty instead of calling Remove,
    ''' which would throw on it.
    ''' </summary>
    Function RemoveFirst(myString As String)
        If myString <> String.Empty Then
            Return myString.Remove(0, 1)
        End If
        Return String.Empty
    End Function

End Class

''' <summary>
''' Fixed lookup lists of software names and display settings, each returned by its own getter.
''' </summary>
Public Class SoftwareList
    Private Software() As String = {"DisplayManager", "OrbitsToLightBar", "RaceDisplay", "OTSLicenceCreator", "TrackMyDay", "DisplayManager3"}
    Private DisplayTypes() As String = {"Laps", "Time 2 Go", "Time of Day", "Race Time", "First Position Race", "First Position Qual", "First Fast Time", "First Last Time", "Second Position Race", "Second Position Qual", "Second Fast Time", "Second Last Time", "Third Position Race", "Third Position Qual", "Third Fast Time", "Third Last Time", "Forth Position Race", "Forth Position Qual", "Forth Fast Time", "Forth Last Time"}
    Private DisplayAUXTypes() As String = {"Off", "Purple Flag", "Green Flag", "Yellow Flag", "RedFlag", "Finish Flag", "1 Lap to Go", "2 Laps to Go", "1 or 2 Laps to Go", "Time Remain < 60 Sec", "Time Remain > 60 Sec", "Is Time Trial", "Bright On", "Bright Off"}
    Private DisplayBatteryTypes() As String = {"Mains", "Lipo", "12V", "24V"}
    ''' <summary>
    ''' Minimum version as dotted text, returned by GetMinDisplayVersion.
    ''' </summary>
    Private UDP_Reciever_Min_Version As String = "1.2.0"

    ''' <summary>
    ''' Returns the stored array itself, since arrays are reference types. A caller that changes an
    ''' element therefore changes it for every later caller of this instance; the other array
    ''' getters behave the same way.
    ''' </summary>
    Public Function GetSoftware() As String()
        Return Software
    End Function
    Public Function GetDisplayBatteryTypes() As String()
        Return DisplayBatteryTypes
    End Function
    Public Function GetDisplayTypes() As String()
        Return DisplayTypes
    End Function
    Public Function GetDisplayAUXTypes() As String()
        Return DisplayAUXTypes
    End Function

    Public Function GetMinDisplayVersion() As String
        Return UDP_Reciever_Min_Version
    End Function


End Class
Public Class RaceRules

End Class

Public Class TrackLayout


End Class
