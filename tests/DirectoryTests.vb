Imports System.DirectoryServices
Imports System.Net.Sockets
Imports System.Threading
Imports FenteTia

''' <summary>
''' Drives ADPlug and ADConverters through mono's System.DirectoryServices against the directory
''' stand-in (stubs/ldap/start-slapd.sh), a fresh slapd on 127.0.0.1 for each test. The seeded
''' tree: cn=admin (an Administrators member), cn=boss (a Domain Admins member) and cn=jane (a
''' Racers member) under cn=Users, and ou=Staff.
''' </summary>
Public Class DirectoryTests
    Implements IDisposable

    ''' <summary>
    ''' Port the server script is started on; Server below must name the same port, or each test
    ''' binds to nothing.
    ''' </summary>
    Const Port As Integer = 3389
    Const Admin As String = "cn=admin,cn=Users,dc=fente,dc=test"
    Const Server As String = "127.0.0.1:3389/dc=fente,dc=test"
    ''' <summary>
    ''' Each test gets its own data folder under the temp path, since xUnit builds a new instance of
    ''' this class for every test. Dispose deletes the folder.
    ''' </summary>
    ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    ReadOnly Slapd As Process
    Dim Running As Boolean = True

    Public Sub New()
        ' The script is found four folders above the test assembly's folder, so the build output
        ' must stay at that depth below the repository.
        Dim script As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(DirectoryTests).Assembly.Location), "..", "..", "..", "..", "stubs", "ldap", "start-slapd.sh"))
        Slapd = Process.Start(New ProcessStartInfo("bash", $"""{script}"" ""{Dir}"" {Port}") With {.UseShellExecute = False})
        ' The server is ready once a TCP connect succeeds, and this waits up to ten seconds for
        ' that. Once the deadline passes, the exception filter no longer matches, so the
        ' SocketException escapes and the constructor fails.
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException When Date.Now < deadline
                Thread.Sleep(50)
            End Try
        Loop
        ' A failing call reports in a message box; closing it lets the test fail instead of waiting.
        Dim closer As New Thread(Sub()
                                     While Running
                                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                             ' Message boxes are matched by mono's internal form
                                             ' type name. BeginInvoke needs the window handle and
                                             ' runs Close on the form's own UI thread, which is
                                             ' why IsHandleCreated is checked first.
                                             If f.GetType().Name = "MessageBoxForm" AndAlso f.IsHandleCreated Then f.BeginInvoke(New Action(AddressOf f.Close))
                                         Next
                                         Thread.Sleep(50)
                                     End While
                                 End Sub) With {.IsBackground = True}
        closer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Running is cleared first so the closer thread leaves its loop. The server is killed and
        ' waited on for up to five seconds before its data folder is deleted recursively.
        Running = False
        Slapd.Kill()
        Slapd.WaitForExit(5000)
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub LoginNeedsTheRightPassword()
        ' _DeetsSet becomes True once the bind with the given credentials succeeds, for both
        ' admin-group accounts.
        Assert.True(New ADPlug(Admin, "secret", Server)._DeetsSet)
        Assert.True(New ADPlug("cn=boss,cn=Users,dc=fente,dc=test", "secret", Server)._DeetsSet)
        ' A wrong password surfaces as a plain Exception carrying this message, not as a False
        ' result.
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() New ADPlug(Admin, "wrong", Server))
        Assert.Equal("Credentials are incorrect.", ex.Message)
    End Sub

    <Fact>
    Public Sub IsUserInGroupReadsTheUsersGroups()
        Dim ad As New ADPlug(Admin, "secret", Server)
        Assert.True(ad.IsUserInGroup("jane", "Racers"))
        Assert.False(ad.IsUserInGroup("jane", "Administrators"))
        ' An account that does not exist gives False rather than an error.
        Assert.False(ad.IsUserInGroup("nobody", "Racers"))
    End Sub

    <Fact>
    Public Sub GetUserDisplayNameGivesTheCommonName()
        Dim ad As New ADPlug(Admin, "secret", Server)
        Assert.Equal("jane", ad.GetUserDisplayName("jane"))
        ' An unknown account gives the empty string, not Nothing.
        Assert.Equal("", ad.GetUserDisplayName("nobody"))
    End Sub

    <Fact>
    Public Sub ConvertersReadTheUsersAttributes()
        Dim jane As DirectoryEntry = New ADPlug(Admin, "secret", Server).GetUserAsDE("jane")
        ' Array equality compares element by element. The phone attribute is not set, so its
        ' converter gives "".
        Assert.Equal({"jane", "Jane", "Doe", "jane@fente.test", "Fente", ""},
                     {DEtoUsername(jane), DEtoFirstName(jane), DEtoSurname(jane), DEtoEmail(jane), DEtoCompany(jane), DEtoPhone(jane)})
    End Sub

    <Fact>
    Public Sub MoveUserPutsTheAccountInTheNewUnit()
        Dim ad As New ADPlug(Admin, "secret", Server)
        Assert.True(ad.MoveUser("jane", "LDAP://127.0.0.1:3389/ou=Staff,dc=fente,dc=test"))
        ' The path comes back with a lower-case scheme, although the unit was given with an
        ' upper-case one.
        Assert.Equal("ldap://127.0.0.1:3389/cn=jane,ou=Staff,dc=fente,dc=test", ad.GetUserAsDE("jane").Path)
        ' A unit given relative to the root.
        Assert.True(ad.MoveUser("jane", "cn=Users"))
        ' The relative unit is resolved under the base DN, so the account returns to cn=Users.
        Assert.Equal("ldap://127.0.0.1:3389/cn=jane,cn=Users,dc=fente,dc=test", ad.GetUserAsDE("jane").Path)
    End Sub

    <Fact>
    Public Sub RemoveUserFromGroupEndsTheMembership()
        Dim ad As New ADPlug(Admin, "secret", Server)
        ' The group given by its distinguished name. jane is a Racer already, so the group is
        ' found and nothing is added.
        Assert.True(ad.AddUserToGroup("jane", "CN=Racers,CN=Users,DC=fente,DC=test"))
        ' Removing the membership works with the same distinguished-name form used for the add.
        Assert.True(ad.RemoveUserFromGroup("jane", "CN=Racers,CN=Users,DC=fente,DC=test"))
        Assert.False(ad.IsUserInGroup("jane", "Racers"))
    End Sub

    <Fact>
    Public Sub ATakenNameIsNotCreatedNorMoved()
        Dim ad As New ADPlug(Admin, "secret", Server)
        ' The creation fails, so the account that has the name stays where it is.
        Assert.False(ad.CreateOTSAdUser("jane", "pw", "Jane", "Roe", "", "", "", ""))
        ' The failed creation must leave the existing account at its original path.
        Assert.Equal("ldap://127.0.0.1:3389/cn=jane,cn=Users,dc=fente,dc=test", ad.GetUserAsDE("jane").Path)
    End Sub

    <Fact>
    Public Sub AFailedSearchGivesAnEmptyList()
        ' The search with this parenthesised name fails, and the failure must come back as an
        ' empty list rather than an exception.
        Assert.Empty(New ADPlug(Admin, "secret", Server).GetRawResultsAsListOfDE("Staff", "Doe (Jr)", 2))
    End Sub

    <Fact>
    Public Sub DeleteADUserRemovesTheAccount()
        Dim ad As New ADPlug(Admin, "secret", Server)
        Assert.True(ad.DeleteADUser("jane"))
        Assert.False(ad.IsExist("jane"))
        ' A second delete of the same account finds nothing and returns False.
        Assert.False(ad.DeleteADUser("jane"))
    End Sub
End Class
