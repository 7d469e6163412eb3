Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class LicencePlug

    ''' <summary>
    ''' The name sent in the licence request built by ServerProcessStream; only the constructor sets
    ''' it.
    ''' </summary>
    Dim Username As String = ""
    ''' <summary>
    ''' Receives the account and licence data; ConvertToUser and LoadUserData only add to its
    ''' software list and never clear it, so repeated calls accumulate entries.
    ''' </summary>
    Public User As New UserInfo
    Dim _Key As String = ""
    Private _ServerNetworkStream As NetworkStream
    Private _ServerConnected As Boolean = False
    Private _ServertcpClient As New TcpClient
    Private _ServerAddress As String = "127.0.0.1"
    Private _ServerPort As String = 8000
    Public _FileLocation As String
    Dim _LicenceLocation As String

    ''' <summary>
    ''' Stores the requesting name and starts User with an empty software list for the loaders to
    ''' fill.
    ''' </summary>
    Public Sub New(_user As String)
        Username = _user
        User.Software = New List(Of Software)
    End Sub

    ''' <summary>
    ''' Builds the text that ConvertToUser reads back: a '!' record with the eight user fields, then
    ''' one '@' record per licence that repeats its product's name, count and features, joined with
    ''' no separator. A user with one product holding two licences gives
    ''' '!f,l,u,p,e,ph,c,t@App,3,7,...@App,3,7,...'. Values must not contain ',' or '@', because the
    ''' reader splits on both.
    ''' </summary>
    Public Function ConvertToString() As String
        Dim Records As New List(Of String)
        Records.Add("!" & User.Firstname & "," & User.Lastname & "," & User.Username & "," & User.Password & "," & User.Email & "," & User.Phone & "," & User.Company & "," & User.UserType)
        ' A product with no licences writes no record, so it does not survive the round trip.
        For Each software In User.Software
            For Each SoftLicence In software.Licences
                Records.Add("@" & software.SoftwareName & "," & software.LicenceCount & "," & software.Features & "," & SoftLicence.Userame & "," & SoftLicence.PCKey & "," & SoftLicence.SoftwareName & "," & SoftLicence.LicenceKey & "," & SoftLicence.ExpiryDate & "," & SoftLicence.DaysToExpiry & "," & SoftLicence.InstallDate & "," & SoftLicence.DisplayName)
            Next
        Next
        Dim string_ As String = ""
        For Each row As String In Records
            string_ = string_ & row
        Next
        Return string_
    End Function

    ''' <summary>
    ''' Parses the ConvertToString layout into User, returning False when the text does not start
    ''' with '!' or a field is missing or fails conversion. Empty or Nothing input makes inStr(0)
    ''' throw outside the Try, so that exception reaches the caller. User fields assigned before a
    ''' failure stay assigned.
    ''' </summary>
    Public Function ConvertToUser(inStr As String) As Boolean
        If inStr(0) = "!" Then
            ' The user's fields run from after the "!" to the first "@".
            Dim D() As String = inStr.Substring(1).Split("@")(0).Split(",")
            ' E(0) is the user record, so the loop starts at 1 and each later element is one
            ' licence record.
            Dim E() = inStr.Split("@")
            Try
                User.Firstname = D(0)
                User.Lastname = D(1)
                User.Username = D(2)
                User.Password = D(3)
                User.Email = D(4)
                User.Phone = D(5)
                User.Company = D(6)
                User.UserType = D(7)

                If E.Count > 1 Then
                    For i = 1 To E.Count - 1
                        ' All indexes 0 to 10 must exist; a shorter record throws, which is caught
                        ' and makes the whole call return False.
                        Dim a = E(i).Split(",")
                        Dim index As Integer = User.Software.FindIndex(Function(p) p.SoftwareName = a(0))
                        ' A product name already in User, from earlier in this text or a previous
                        ' load, only gains a licence and its a(1) and a(2) are ignored; in the
                        ' ConvertToString example the first '@App' record creates the product and
                        ' the second adds its licence to it.
                        If index <> -1 Then
                            Dim license As New SoftwareLicence
                            license.Userame = a(3)
                            license.PCKey = a(4)
                            license.SoftwareName = a(5)
                            license.LicenceKey = a(6)
                            ' ExpiryDate, DaysToExpiry and InstallDate are typed, so these
                            ' assignments convert the text and throw on text that does not parse.
                            license.ExpiryDate = a(7)
                            license.DaysToExpiry = a(8)
                            license.InstallDate = a(9)
                            license.DisplayName = a(10)
                            User.Software(index).Licences.Add(license)
                        Else
                            Dim software As New Software
                            software.SoftwareName = a(0)
                            software.LicenceCount = a(1)
                            software.Features = a(2)
                            Dim license As New SoftwareLicence
                            license.Userame = a(3)
                            license.PCKey = a(4)
                            license.SoftwareName = a(5)
                            license.LicenceKey = a(6)
                            license.ExpiryDate = a(7)
                            license.DaysToExpiry = a(8)
                            license.InstallDate = a(9)
                            license.DisplayName = a(10)
                            software.Licences.Add(license)
                            User.Software.Add(software)
                        End If
                    Next
                End If
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills User from disk: each subdirectory of dir is a product, described by a sibling file
    ''' named after it plus '.Count' whose first two lines are licence count and features. Each file
    ''' inside the directory with exactly eight lines becomes a licence in SoftwareLicence field
    ''' order; other files are skipped. Any exception returns False and keeps the products already
    ''' added.
    ''' </summary>
    Public Function LoadUserData(dir As String) As Boolean
        Try
            Dim Products As String() = IO.Directory.GetDirectories(dir)
            For Each product In Products
                Dim P As New Software
                Console.WriteLine(vbTab & product & ".Count")
                ' For a directory 'root/App' this reads 'root/App.Count', which sits beside the
                ' directory rather than inside it.
                Dim s() As String = File.ReadAllLines(product & ".Count")
                Dim dirList() As String = product.Split("/")
                P.SoftwareName = dirList(dirList.Count - 1)
                P.LicenceCount = s(0)
                P.Features = s(1)
                Dim files() As String = IO.Directory.GetFiles(product & "/")
                For Each file In files
                    Console.WriteLine(vbTab & vbTab & file)
                    Dim a() As String = IO.File.ReadAllLines(file)
                    If a.Count = 8 Then
                        Dim key As New SoftwareLicence
                        key.Userame = a(0)
                        key.PCKey = a(1)
                        key.SoftwareName = a(2)
                        key.LicenceKey = a(3)
                        key.ExpiryDate = a(4)
                        key.DaysToExpiry = a(5)
                        key.InstallDate = a(6)
                        key.DisplayName = a(7)
                        P.Licences.Add(key)
                    End If
                Next
                User.Software.Add(P)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs one server exchange and parses the reply, returning the software list, or Nothing when
    ''' the reply is an error text rather than '!'-prefixed data.
    ''' </summary>
    Public Function GetUserSoftware() As List(Of Software)
        If ConvertToUser(ServerRun()) = True Then
            Return User.Software
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Opens a fresh client and keeps its stream; returns the text 'True' on success, otherwise an
    ''' error text, leaving the stream Nothing when it is not both readable and writable.
    ''' </summary>
    Private Function Server_Connect(Port As Integer) As String
        Try
            _ServertcpClient = New TcpClient
            _ServertcpClient.Connect(_ServerAddress, Port)
            _ServerNetworkStream = _ServertcpClient.GetStream()
            If Not _ServerNetworkStream.CanWrite Or Not _ServerNetworkStream.CanRead Then
                _ServertcpClient.Close()
                _ServerNetworkStream = Nothing
                Return "Could not write to stream."
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
        Return "True"
    End Function

    ''' <summary>
    ''' The first pass finds no stream and connects, the second sends the request, reads the reply
    ''' and closes, so every call uses a new connection. Connect errors come back as plain text,
    ''' which the caller tells apart from user data only by the missing leading '!'.
    ''' </summary>
    Private Function ServerRun() As String
        Dim RunServer As Boolean = True
        While RunServer = True
            Try
                If _ServerNetworkStream IsNot Nothing Then
                    Dim ret As Object = ServerProcessStream()
                    _ServertcpClient.Close()
                    _ServerNetworkStream = Nothing
                    Return ret
                Else 'Try to connect
                    If RunServer = True Then
                        Dim ConnectResult As String = Server_Connect(_ServerPort)
                        Select Case ConnectResult
                            Case "True"
                                _ServerConnected = True
                            Case "False"
                                Return "Failed to connect to server"
                            Case Else
                                Return ConnectResult
                        End Select
                    End If
                End If
            Catch ex As Exception
                Console.WriteLine("Try: " & ex.Message)
                Return (ex.Message)
            End Try
        End While
        Return "False"
    End Function

    ''' <summary>
    ''' Sends '$', then Encryption.Encrypt of '11*' plus the name plus '*' with today's date, then
    ''' CR, and returns the reply decrypted with the same date, or an error text.
    ''' </summary>
    Private Function ServerProcessStream()
        Try
            Dim RetMessages() As String = Nothing
            Dim b() As Byte = {}
            Dim ret(100000) As Byte
            b = System.Text.ASCIIEncoding.ASCII.GetBytes("$" & Encryption.Encrypt("11*" & Username & "*", Date.Today) & vbCr)
            _ServerNetworkStream.Write(b, 0, b.Length)
            Dim myReadBuffer As Integer, myCompleteMessage As [String], numberOfBytesRead As Integer
            ' Reading runs until the server closes the connection; if it stays open without
            ' sending, ReadByte throws after five seconds and the catch returns the exception
            ' message, discarding what was read.
            _ServerNetworkStream.ReadTimeout = 5000
            If _ServerNetworkStream IsNot Nothing Then
                numberOfBytesRead = 0
                ' Incoming message may be larger than the buffer size.
                Do
                    ' The array has 100001 bytes, so stopping at 100000 keeps the write after the
                    ' loop inside it.
                    If numberOfBytesRead >= ret.Length - 1 Then
                        Exit Do
                    End If
                    myReadBuffer = _ServerNetworkStream.ReadByte()

                    If myReadBuffer = -1 Then
                        Exit Do
                    End If

                    ret(numberOfBytesRead) = CByte(myReadBuffer)
                    numberOfBytesRead += 1

                Loop
                ret(numberOfBytesRead) = 1
            Else 'Stream was closed, throw stream terminated exception
                Return "Stream was closed forcefully"
            End If
            If numberOfBytesRead > 0 Then
                myCompleteMessage = System.Text.ASCIIEncoding.ASCII.GetString(ret, 0, numberOfBytesRead)
                RetMessages = Strings.Split(myCompleteMessage, vbCrLf)
                ' A reply whose first line is empty is ignored as a whole and ends in 'No data to
                ' read.'.
                If RetMessages(0).Length > 0 Then
                    For Each message In RetMessages
                        Dim RetMessage As String = Nothing
                        ' Only lines starting with '$' count, and the first of them decides the
                        ' result.
                        If InStr(message, "$") = 1 Then 'Message is encrypted
                            Dim splitstring() = message.Split(vbCr)
                            splitstring(0) = RemoveFirst(splitstring(0))
                            RetMessage = Encryption.Decrypt(splitstring(0), Date.Today)
                            ' A Visual Basic string equals Nothing when empty, so an empty
                            ' decryption also counts as invalid.
                            If RetMessage = Nothing Then
                                Console.WriteLine("Decrypt Failed")
                                Return "Message returned was invalid."
                            End If
                            If RetMessage = "False" Then
                                Console.WriteLine("Auth Failed")
                                Return "Username and/or Password is invalid."
                            Else
                                Console.WriteLine("User Data:")
                                Console.WriteLine(RetMessage)
                                Return RetMessage
                            End If
                        End If
                    Next
                    RetMessages = Nothing
                End If
            End If
        Catch ex As Exception
            _ServerNetworkStream = Nothing
            Return ex.Message
        End Try
        Return "No data to read."
    End Function

    ''' <summary>
    ''' Drops the first character, as '$abc' to 'abc'; empty or Nothing gives an empty string, since
    ''' Nothing compares equal to String.Empty.
    ''' </summary>
    Public Function RemoveFirst(ByVal myString As String) As Object
        If myString <> String.Empty Then
            Return myString.Remove(0, 1)
        Else
            Return String.Empty
        End If
    End Function

    <Serializable()> Public Class UserInfo
        Public Firstname As String
        Public Lastname As String
        Public Username As String
        Public Password As String
        Public Email As String
        Public Phone As String
        Public Company As String
        Public UserType As String
        Public Software As New List(Of Software)
    End Class

    ''' <summary>
    ''' LicenceCount and Features are numeric, so the text read from records or '.Count' files must
    ''' convert.
    ''' </summary>
    <Serializable()> Public Class Software
        Public SoftwareName As String
        Public LicenceCount As Int32
        Public Features As Long
        Public Licences As New List(Of SoftwareLicence)
    End Class

    ''' <summary>
    ''' Field order matches the '@' records after their three product fields and the eight-line
    ''' files LoadUserData reads.
    ''' </summary>
    <Serializable()> Public Class SoftwareLicence
        Public Userame As String
        Public PCKey As String
        Public SoftwareName As String
        Public LicenceKey As String
        Public ExpiryDate As DateTime
        Public DaysToExpiry As Int32
        Public InstallDate As DateTime
        Public DisplayName As String
    End Class
End Class
