Imports System.Collections.Generic
Imports System.DirectoryServices
Imports System.Windows.Forms
Imports System.Security.Principal

''' <summary>
''' Wraps Active Directory administration over LDAP, using the credentials and server path given to
''' the constructor, which checks them and demands an admin account before the object exists. Nearly
''' every operation starts from GetDirectoryEntry, which binds a DirectoryEntry from the stored
''' server and credentials. The operation then runs a DirectorySearcher, usually filtered by
''' SAMAccountName with the value passed through EscapeLdapFilterValue, and acts on the first or all
''' results. _DeetsSet is the shared guard, and methods that test it return False, Nothing or an
''' empty list while it is unset. Most failures are caught and passed to SendErrorMessage, so
''' callers mostly get False or Nothing rather than an exception; GetRawResults and ChangePassword
''' show a MessageBox instead. Higher operations are built from lower ones: CreateAdUser uses
''' SetADProperty, AddUserToGroup and EnableUser, and group changes use GetUserAsDE and
''' IsUserInGroup.
''' </summary>
Public Class ADPlug
    Dim _Username As String = ""
    Dim _Password As String = ""
    Dim _Server As String = ""
    ''' <summary>
    ''' Guard tested at the top of most methods. The constructor sets it before validating, because
    ''' ValidateUser itself returns False while it is unset.
    ''' </summary>
    Public _DeetsSet As Boolean = False

    ''' <summary>
    ''' Bit values of the userAccountControl attribute. IsUserDisabled casts the raw attribute to
    ''' this type before masking it.
    ''' </summary>
    Public Enum UserFlags
        Script = &H1
        AccountDisabled = &H2
        HomeDirectoryRequired = &H8
        AccountLockedOut = &H10
        PasswordNotRequired = &H20
        PasswordCannotChange = &H40
        EncryptedTextPasswordAllowed = &H80
        TempDuplicateAccount = &H100
        NormalAccount = &H200
        InterDomainTrustAccount = &H800
        WorkstationTrustAccount = &H1000
        ServerTrustAccount = &H2000
        PasswordDoesNotExpire = &H10000
        MnsLogonAccount = &H20000
        SmartCardRequired = &H40000
        TrustedForDelegation = &H80000
        AccountNotDelegated = &H100000
        UseDesKeyOnly = &H200000
        DontRequirePreauth = &H400000
        PasswordExpired = &H800000
        TrustedToAuthenticateForDelegation = &H1000000
        NoAuthDataRequired = &H2000000
    End Enum

    ''' <summary>
    ''' Plain field holder with no behaviour. Groups starts as Nothing until a caller assigns an
    ''' array.
    ''' </summary>
    Public Class UserObject
        Public Username, FirstName, LastName, Password, Email, HomeDrive, ScriptName, HomeDir As String
        Public Groups() As String
        Public Pager As String
    End Class

    ''' <summary>
    ''' Stores the values first, then binds as the given user. Wrong credentials or a non-admin
    ''' account raise an exception, so a constructed instance has always passed both checks.
    ''' </summary>
    Sub New(User As String, Pass As String, Ser As String)
        _Username = User
        _Password = Pass
        _Server = Ser
        _DeetsSet = True

        If ValidateUser(_Username, _Password) Then
            If Not IsUserAdmin(_Username) Then
                Throw New Exception("User is not a part of domain admins and will have no authority over Active Directory. Please enter credentials of an administrator.")
            End If
        Else
            Throw New Exception("Credentials are incorrect.")
        End If
    End Sub

    Private Function GetDirectoryEntry(Optional orgUnitExt As String = "") As DirectoryEntry
        If Not _DeetsSet Then
            Return Nothing
        Else
            Dim Identifier As String = ""
            If orgUnitExt = "" Then
                Identifier = "LDAP://" & _Server
            ElseIf orgUnitExt.StartsWith("LDAP://", StringComparison.OrdinalIgnoreCase) Then
                Identifier = orgUnitExt
            ElseIf Not orgUnitExt.StartsWith("/") Then
                'relative path, put in front of the server's base
                Dim slash As Integer = _Server.IndexOf("/")
                Identifier = "LDAP://" & If(slash < 0, _Server & "/" & orgUnitExt, _Server.Insert(slash + 1, orgUnitExt & ","))
            Else
                Identifier = "LDAP://" & _Server & orgUnitExt
            End If

            ' Uses Secure authentication with the stored account. The bind itself happens when the
            ' entry is first used, so bad paths surface later, inside the callers' Try blocks.
            Return New DirectoryEntry(Identifier, _Username, _Password, AuthenticationTypes.Secure)
        End If
    End Function
    ''' <summary>
    ''' Checks two group names in turn and stops at the first match. Both checks go through
    ''' IsUserInGroup, which only reads the groups listed in the user's memberof attribute.
    ''' </summary>
    Public Function IsUserAdmin(Username As String) As Boolean
        Return IsUserInGroup(Username, "Domain Admins") OrElse IsUserInGroup(Username, "Administrators")
    End Function

    ''' <summary>
    ''' Looks the user up by SAMAccountName from the domain root and compares the first RDN value of
    ''' each memberof DN with Group. Returns False when the user is missing, the guard is unset or
    ''' the search fails.
    ''' </summary>
    Public Function IsUserInGroup(Username As String, Group As String) As Boolean
        If Not _DeetsSet Then
            Return False
        Else
            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = String.Format("(&(SAMAccountName={0}))", EscapeLdapFilterValue(Username))
            }
            With searcher
                .PropertiesToLoad.Add("SAMAccountName")
                .PropertiesToLoad.Add("memberof")
            End With
            Try
                Dim Res As SearchResult = searcher.FindOne()
                If Res Is Nothing Then
                    Return False
                Else
                    Dim props = Res.Properties("memberof")
                    For Each prop In props
                        ' Example: "CN=Domain Admins,CN=Users,DC=corp" split on "=" gives "CN",
                        ' "Domain Admins,CN", "Users,DC" and "corp". Element 1 split on "," then
                        ' gives "Domain Admins" as element 0.
                        Dim parsedProp() As String = CStr(prop).Split("="c)
                        parsedProp = parsedProp(1).Split(","c)
                        ' Group may be passed either bare ("Domain Admins") or with its prefix
                        ' ("CN=Domain Admins"); both forms are accepted.
                        If (parsedProp(0) = Group) Or ("CN=" & parsedProp(0) = Group) Then Return True
                    Next
                End If
            Catch ex As Exception
                ' The error is reported and execution falls through to the False below.
                SendErrorMessage(ex.Message)
            End Try

            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the first non-empty cn value of the user found by SAMAccountName. Returns "" when no
    ''' user matches, and Nothing when every cn value is empty or the search throws.
    ''' </summary>
    Public Function GetUserDisplayName(Username As String) As String
        If Not _DeetsSet Then
            Return False
        Else
            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = String.Format("(&(SAMAccountName={0}))", EscapeLdapFilterValue(Username))
            }
            With searcher
                .PropertiesToLoad.Add("SAMAccountName")
                .PropertiesToLoad.Add("memberof")
                .PropertiesToLoad.Add("cn")
            End With
            Try
                Dim Res As SearchResult = searcher.FindOne()
                If Res Is Nothing Then
                    Return ""
                Else
                    Dim props = Res.Properties("cn")
                    For Each prop As String In props
                        If prop <> "" Then
                            Return prop
                        End If
                    Next
                End If
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try

            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Binds with the supplied username and password rather than the stored ones, so a rejected
    ''' bind makes FindOne throw. That exception is turned into False. True means the bind worked
    ''' and the account could find itself by SAMAccountName.
    ''' </summary>
    Public Function ValidateUser(ByVal username As String, ByVal password As String) As Boolean
        If Not _DeetsSet Then
            Return False
        Else
            Dim entry As New DirectoryEntry("LDAP://" & _Server, username, password, AuthenticationTypes.Secure)
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = String.Format("(&(SAMAccountName={0}))", EscapeLdapFilterValue(username))
            }
            searcher.PropertiesToLoad.Add("SAMAccountName")

            Try
                Dim val As SearchResult = searcher.FindOne()
                If val Is Nothing Then Return False
            Catch ex As Exception
                Return False
            End Try
            Return True
        End If
    End Function
    ''' <summary>
    ''' Looks the account up by SAMAccountName under the stored credentials. Returns False both when
    ''' no match exists and when the search fails; the failure is also reported.
    ''' </summary>
    Public Function IsExist(Username As String) As Boolean
        If Not _DeetsSet Then
            Return False
        Else

            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = String.Format("(&(SAMAccountName={0}))", EscapeLdapFilterValue(Username))
            }
            searcher.PropertiesToLoad.Add("SAMAccountName")

            Try
                Dim val As SearchResult = searcher.FindOne()
                If val Is Nothing Then
                    Return False
                End If
                Return True
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try
            Return False
        End If
    End Function
    ''' <summary>
    ''' Searches under the first OU whose path contains orgUnit. Mode selects the filter: 1
    ''' givenName, 2 sn, 3 SAMAccountName, 4 cn, 5 all users (User ignored), 6 a computer by
    ''' SAMAccountName. For any other Mode the searcher keeps its default filter.
    ''' </summary>
    Public Function GetRawResults(orgUnit As String, User As String, Mode As Integer) As SearchResultCollection
        If Not _DeetsSet Then
            Return Nothing
        Else

            Dim unit As New ListBox
            ' GetOUAsDE matches by substring, so "OU=Sales" also selects an OU such as
            ' "OU=SalesArchive" if that one is listed first.
            Dim entry As DirectoryEntry = GetOUAsDE(orgUnit)
            Dim search As DirectorySearcher = Nothing
            Dim results As SearchResultCollection = Nothing

            Try
                search = New DirectorySearcher(entry)
                If Mode = 1 Then search.Filter = "(givenName=" & User & ")"
                If Mode = 2 Then search.Filter = "(sn=" & User & ")"
                If Mode = 3 Then search.Filter = "(SAMAccountName=" & User & ")"
                If Mode = 4 Then search.Filter = "(&(cn=" & User & "))"
                If Mode = 5 Then search.Filter = "(objectCategory=user)"
                If Mode = 6 Then search.Filter = "(&(objectCategory=computer)(SAMAccountName=" & User & "))"
                results = search.FindAll

            Catch ex As Exception
                ' Failures here show a message box instead of going through SendErrorMessage, and
                ' the caller gets Nothing.
                MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK)
                Return Nothing
            End Try

            Return results
        End If

    End Function

    ''' <summary>
    ''' Converts every hit into its own DirectoryEntry. The result is an empty list, never Nothing,
    ''' when GetRawResults fails or the guard is unset.
    ''' </summary>
    Public Function GetRawResultsAsListOfDE(orgUnit As String, User As String, Mode As Integer) As List(Of DirectoryEntry)
        Dim r As SearchResultCollection = GetRawResults(orgUnit, User, Mode)
        Dim list As New List(Of DirectoryEntry)
        If r Is Nothing Then Return list
        For Each rr As SearchResult In r
            list.Add(rr.GetDirectoryEntry)
        Next
        Return list
    End Function
    ''' <summary>
    ''' Changes the password of an account
    ''' </summary>
    ''' <param name="Username"></param>
    ''' <param name="NewPassword"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangePassword(ByRef Username As String, NewPassword As String, Optional OldPassword As String = "") As Boolean

        ' Steps run in order: the account must exist, then it is found again as a Person/user
        ' object. If OldPassword is given it is checked by binding as that user. Finally the
        ' password is reset and any lockout is cleared. Returns True only after the commit
        ' succeeds.
        Try
            If IsExist(Username) Then
                Dim entry As DirectoryEntry = GetDirectoryEntry()
                ' If the account exists but is not a Person/user object, this returns Nothing. The
                ' GetDirectoryEntry call below then throws, and the Catch turns that into False.
                Dim user As SearchResult = New DirectorySearcher(entry) With {
                .Filter = "(&(objectCategory=Person)(objectClass=user) (SAMAccountName=" & EscapeLdapFilterValue(Username) & "))"
                }.FindOne

                If OldPassword <> "" Then
                    If ValidateUser(Username, OldPassword) = False Then
                        MessageBox.Show("Username or password was incorrect.")
                        Return False
                    Else

                    End If
                End If

                Dim userEntry As DirectoryEntry = user.GetDirectoryEntry()
                userEntry.Invoke("SetPassword", New Object() {NewPassword})
                ' Writing 0 to LockOutTime unlocks an account that was locked out, so the new
                ' password can be used at once.
                userEntry.Properties("LockOutTime").Value = 0
                userEntry.CommitChanges()
                userEntry.Close()
                MessageBox.Show("password updated")
                Return True
            Else
                MessageBox.Show("Username or password was incorrect.")
                Return False
            End If
        Catch ex As Exception
            ' Errors raised through Invoke arrive wrapped in another exception, so the inner
            ' message is reported when there is one.
            If ex.InnerException IsNot Nothing Then
                SendErrorMessage(ex.InnerException.Message)
            Else
                SendErrorMessage(ex.Message)
            End If
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Creates a new organizational unit based on an existing OU
    ''' </summary>
    ''' <param name="OUName">The new organizational unit</param>
    ''' <param name="OUDescription">The description</param>
    ''' <param name="Path">The relative path to the OU to use, or null for the root</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateOU(OUName As String, OUDescription As String, Optional Path As String = "") As Boolean
        ' Creates "OU=OUName" as a child of the domain root. When Path is given it is appended
        ' after the new RDN, so OUName "Teams" with Path "OU=Staff" passes "OU=Teams,OU=Staff" to
        ' Children.Add. The description is written and committed in the same step, and any failure
        ' yields False.
        If Not _DeetsSet Then
            Return False
        Else

            Try
                Dim entry, NewOU As DirectoryEntry
                entry = GetDirectoryEntry()
                Dim objPath As String = entry.Path
                Dim nn As String = "OU=" & OUName
                If Path = "" Then
                    NewOU = entry.Children.Add(nn, "organizationalUnit")
                Else
                    NewOU = entry.Children.Add(nn & "," & Path, "organizationalUnit")
                End If
                NewOU.Properties("description").Add(OUDescription)
                ' Nothing exists in the directory until this commit; Children.Add only prepares
                ' the object.
                NewOU.CommitChanges()
                NewOU.Close()
                Return True
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try
            Return False
        End If
    End Function

    ''' <summary>
    ''' Disables a specified user account
    ''' </summary>
    ''' <param name="Username">The username</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DisableUser(Username As String) As Boolean
        ' Finds the account by SAMAccountName and sets the ADSI AccountDisabled property through
        ' the late-bound NativeObject. Returns False when no account matches or any step throws.
        If Not _DeetsSet Then
            Return False
        Else

            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = String.Format("(&(SAMAccountName={0}))", EscapeLdapFilterValue(Username))
            }
            searcher.PropertiesToLoad.Add("SAMAccountName")

            Try
                Dim user As SearchResult = searcher.FindOne
                If user IsNot Nothing Then
                    Dim directoryObject = user.GetDirectoryEntry()
                    directoryObject.NativeObject.AccountDisabled = True
                    directoryObject.CommitChanges()
                    directoryObject.Close()
                    Return True
                End If
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try

            Return False
        End If
    End Function

    ''' <summary>
    ''' Enables a specified user account
    ''' </summary>
    ''' <param name="Username">The username</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EnableUser(Username As String) As Boolean
        ' Mirror of DisableUser that clears AccountDisabled. CreateAdUser calls it after creating
        ' an account.
        If Not _DeetsSet Then
            Return False
        Else

            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = String.Format("(&(SAMAccountName={0}))", EscapeLdapFilterValue(Username))
            }
            searcher.PropertiesToLoad.Add("SAMAccountName")

            Try
                Dim user As SearchResult = searcher.FindOne
                If user IsNot Nothing Then
                    Dim directoryObject = user.GetDirectoryEntry()
                    directoryObject.NativeObject.AccountDisabled = False
                    directoryObject.CommitChanges()
                    directoryObject.Close()
                    Return True
                End If
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try
            Return False
        End If
    End Function

    ''' <summary>
    ''' Moves an account to an organizational unit
    ''' </summary>
    ''' <param name="Username">The account's distinguished name</param>
    ''' <param name="NewOU">The new organizational unit--a relative path from the root of the domain; OU=SomeOU,OU=SomeOtherOU</param>
    ''' <remarks></remarks>
    Public Function MoveUser(Username As String, NewOU As String) As Boolean
        ' Username is matched against SAMAccountName. NewOU goes through GetDirectoryEntry, so it
        ' may be a relative DN, a "/"-prefixed path or a full LDAP path, as CreateOTSAdUser
        ' passes. Returns True once the entry has been moved and committed.
        If Not _DeetsSet Then
            Return False
        Else

            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim newuname As DirectoryEntry = GetDirectoryEntry(NewOU)

            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = String.Format("(&(SAMAccountName={0}))", EscapeLdapFilterValue(Username))
            }
            searcher.PropertiesToLoad.Add("SAMAccountName")

            Try
                Dim user As SearchResult = searcher.FindOne
                If user IsNot Nothing Then
                    Dim directoryObject = user.GetDirectoryEntry()
                    directoryObject.MoveTo(newuname)
                    directoryObject.CommitChanges()
                    directoryObject.Close()
                    Return True
                End If
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try

            Return False
        End If
    End Function

    ''' <summary>
    ''' Gets a user account as a directory entry from a username, or Nothing if the user cannot be found
    ''' </summary>
    ''' <param name="Username"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUserAsDE(Username As String, Optional Strict As Boolean = False) As DirectoryEntry
        ' Returns the first match for the SAMAccountName. With Strict set, more than one match
        ' raises an exception inside the Try, so the caller gets Nothing and the error is
        ' reported. DeleteADUser relies on this.
        If Not _DeetsSet Then
            Return Nothing
        Else

            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = String.Format("(&(SAMAccountName={0}))", EscapeLdapFilterValue(Username))
            }
            searcher.PropertiesToLoad.Add("SAMAccountName")

            Try
                Dim col As SearchResultCollection = searcher.FindAll()
                If Strict Then
                    If col.Count > 1 Then Throw New Exception("A more specific search is required!")
                End If
                For Each memb In col
                    If memb IsNot Nothing Then
                        Return memb.GetDirectoryEntry
                    End If
                Next
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Lists every OU under the root and takes the first one whose ADsPath contains Path. It then
    ''' searches that OU's subtree for groups. StartFilter is a comma-separated list, and a group is
    ''' kept when its RDN contains any item; for example "Sales,HR" keeps "CN=Sales Team". Returns
    ''' Nothing rather than an empty list when nothing matches, the guard is unset or an error
    ''' occurs.
    ''' </summary>
    Public Function GetGroupsInOUAsDE(Path As String, Optional StartFilter As String = "") As List(Of DirectoryEntry)
        Dim criteria As New List(Of String)

        If Not _DeetsSet Then
            Return Nothing
        Else

            Dim list As New List(Of DirectoryEntry)
            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = "(&(objectCategory=organizationalUnit))",
            .SearchScope = SearchScope.Subtree
            }
            Try
                Dim resultcol As SearchResultCollection = searcher.FindAll()
                If StartFilter <> "" Then
                    Dim depts = StartFilter.Split(","c)
                    For Each dep In depts
                        criteria.Add(dep)
                    Next
                End If

                For Each sr As SearchResult In resultcol
                    If sr.Path.Contains(Path) Then
                        ' The same searcher is reused, keeping its Subtree scope, so groups in
                        ' nested OUs below the chosen one are included.
                        searcher.SearchRoot = GetDirectoryEntry(sr.Path)
                        searcher.Filter = "(&(ObjectClass=Group))"
                        resultcol = searcher.FindAll
                        For Each result As SearchResult In resultcol
                            If StartFilter <> "" Then
                                For Each c In criteria
                                    If GetDirectoryEntry(result.Path).Name.Contains(c) Then
                                        list.Add(GetDirectoryEntry(result.Path))
                                        Exit For
                                    End If
                                Next
                            Else
                                list.Add(GetDirectoryEntry(result.Path))
                            End If
                        Next
                        ' Only the first matching OU is searched for groups; any other OU that
                        ' also contains Path is ignored.
                        Exit For
                    End If
                Next
                If list.Count > 0 Then Return list
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first OU whose ADsPath contains Path. If none matches, the result is the unbound
    ''' DirectoryEntry created at the start, not Nothing. Nothing comes back only when the guard is
    ''' unset or the search throws.
    ''' </summary>
    Public Function GetOUAsDE(Path As String) As DirectoryEntry
        If Not _DeetsSet Then
            Return Nothing
        Else

            Dim ou As DirectoryEntry = New DirectoryEntry
            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim searcher As DirectorySearcher = New DirectorySearcher With {
            .SearchRoot = entry,
            .Filter = "(&(objectCategory=organizationalUnit))",
            .SearchScope = SearchScope.Subtree
            }
            Try
                Dim resultcol As SearchResultCollection = searcher.FindAll()
                For Each sr As SearchResult In resultcol
                    If sr.Path.Contains(Path) Then
                        ou = GetDirectoryEntry(sr.Path)
                        Exit For
                    End If
                Next
                Return ou
            Catch ex As Exception
                SendErrorMessage(ex.Message)
            End Try

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Adds a user to a group
    ''' </summary>
    ''' <param name="Username">The account to add as a directory entry</param>
    ''' <param name="GroupName">The distinguished name of the group to add</param>
    ''' <remarks></remarks>
    Public Function AddUserToGroup(Username As String, GroupName() As String) As Boolean
        ' Adds the user to each group in turn and returns False if any single add fails. Each
        ' group has its own Try, so an exception on one group does not stop the rest.
        Dim r As Boolean = True
        For Each name In GroupName
            Try
                If AddUserToGroup(Username, name) = False Then
                    r = False
                End If
            Catch ex As Exception

            End Try
        Next
        Return r
    End Function

    ''' <summary>
    ''' Accepts either a bare cn or a full DN. Example: "CN=MyGroup,OU=MyOU" is cut at the first
    ''' comma and "CN=" is dropped, leaving "MyGroup". The first group with that cn anywhere in the
    ''' domain is used. Returns True when the group exists, even if the user was already a member
    ''' and nothing was added.
    ''' </summary>
    Public Function AddUserToGroup(Username As String, GroupName As String) As Boolean
        Try

            Dim entry As DirectoryEntry = GetDirectoryEntry()

            Dim person As DirectoryEntry = GetUserAsDE(Username, False)

            Dim grnm As String = GroupName
            If GroupName.StartsWith("CN=") Then grnm = grnm.Split(","c)(0).Substring(3)

            Dim r As SearchResultCollection = New DirectorySearcher(entry) With {
            .Filter = "(&(objectClass=group)(cn=" & EscapeLdapFilterValue(grnm) & "))"
            }.FindAll()

            If r.Count > 0 Then
                Dim dirobj As DirectoryEntry = GetDirectoryEntry(r(0).Path)
                If Not IsUserInGroup(Username, grnm) Then
                    ' Skipped when IsUserInGroup already finds the group in the user's memberof.
                    ' If the user lookup returned Nothing, person.Path throws here and the method
                    ' returns False.
                    dirobj.Invoke("Add", person.Path)
                End If
                dirobj.CommitChanges()
                dirobj.Close()
                Return True
            End If
        Catch ex As Exception
            SendErrorMessage(ex.Message)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Removes a user from a group
    ''' </summary>
    ''' <param name="Username">The account to remove as a directory entry</param>
    ''' <param name="GroupName">The distinguished name of the group to remove from</param>
    ''' <remarks></remarks>
    Public Function RemoveUserFromGroup(Username As String, GroupName() As String) As Boolean
        ' Unlike the add overload, one Try wraps the whole loop. An exception stops the remaining
        ' groups, and the result reflects only the groups handled so far.
        Dim r As Boolean = True
        Try
            For Each name In GroupName
                If RemoveUserFromGroup(Username, name) = False Then
                    r = False
                End If
            Next
        Catch ex As Exception

        End Try
        Return r
    End Function

    ''' <summary>
    ''' Resolves the group the same way as AddUserToGroup and removes the user's distinguishedName
    ''' from the group's member attribute. Returns True when the group is found, whether or not the
    ''' user was a member.
    ''' </summary>
    Public Function RemoveUserFromGroup(Username As String, GroupName As String) As Boolean

        Try
            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim person As DirectoryEntry = GetUserAsDE(Username, False)
            Dim grnm As String = GroupName
            If GroupName.StartsWith("CN=") Then grnm = grnm.Split(","c)(0).Substring(3)
            Dim Res As SearchResultCollection = New DirectorySearcher(entry) With {
            .Filter = "(&(objectClass=group)(cn=" & EscapeLdapFilterValue(grnm) & "))"
            }.FindAll
            If Res.Count > 0 Then
                Dim dirobj As DirectoryEntry = GetDirectoryEntry(Res(0).Path)
                If IsUserInGroup(Username, grnm) Then
                    dirobj.Properties("member").Remove(person.Properties("distinguishedName").Value)
                End If
                dirobj.CommitChanges()
                dirobj.Close()
                Return True
            End If
        Catch ex As Exception
            SendErrorMessage(ex.Message)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Creates a user account in Active Directory
    ''' </summary>
    ''' <param name="sUserName">A sort of username</param>
    ''' <param name="sPassword">This must be EXACTLY the same as the users password in AccWorks</param>
    ''' <param name="sFirstName">Used to set their displayname</param>
    ''' <param name="sLastName">Used to set their displayname</param>
    ''' <param name="UserGroup">This HAS to be the full distinguished name of the group, e.g. CN=MyGroup,OU=MyOU,OU=MyOtherOU</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateOTSAdUser(sUserName As String,
                                  sPassword As String,
                                  sFirstName As String,
                                  sLastName As String,
                                  Email As String,
                                  Phone As String,
                                  Company As String,
                                  UserGroup As String) As Boolean
        ' Succeeds only when the account is created and then moved into the first OU whose path
        ' contains "OTS-Software". A failed move leaves the new account under CN=Users and returns
        ' False.
        If CreateAdUser(sUserName, sPassword, sFirstName,
                                  sLastName, Email, Phone, Company, UserGroup) Then
            Dim ou As DirectoryEntry = GetOUAsDE("OTS-Software")
            If ou IsNot Nothing AndAlso MoveUser(sUserName, ou.Path) Then Return True
        End If
        Return False
    End Function
    Public Function CreateAdUser(sUserName As String,
                                  sPassword As String,
                                  sFirstName As String,
                                  sLastName As String,
                                  Optional Email As String = "",
                                  Optional Phone As String = "",
                                  Optional Company As String = "",
                                  Optional UserGroup As String = "") As Boolean
        ' Creates the user as "CN=sUserName,CN=Users" below the domain root. The same value is
        ' used for SAMAccountName and userPrincipalName, and "first last" is used for displayName
        ' and name. Any exception during these steps is reported and yields False.
        Try

            Dim entry As DirectoryEntry = GetDirectoryEntry()

            Dim NewUser As DirectoryEntry = entry.Children.Add("CN=" & sUserName & ",CN=Users", "user")

            SetADProperty(NewUser, "givenname", sFirstName)
            SetADProperty(NewUser, "sn", sLastName)
            SetADProperty(NewUser, "SAMAccountName", sUserName)
            SetADProperty(NewUser, "userPrincipalName", sUserName)
            SetADProperty(NewUser, "displayName", sFirstName & " " & sLastName)
            SetADProperty(NewUser, "name", sFirstName & " " & sLastName)

            ' The object must exist in the directory before SetPassword can be invoked on it,
            ' hence this first commit.
            NewUser.CommitChanges()

            NewUser.Invoke("SetPassword", New Object() {sPassword})

            ' The Integer 0 is passed to a String parameter and is converted implicitly, so the
            ' attribute receives the value "0".
            SetADProperty(NewUser, "LockOutTime", 0)
            If Email <> "" Then
                SetADProperty(NewUser, "mail", Email)
            End If
            If Phone <> "" Then
                SetADProperty(NewUser, "telephoneNumber", Phone)
            End If
            If Company <> "" Then
                SetADProperty(NewUser, "company", Company)
            End If
            If UserGroup <> "" Then
                ' Works only because the commit above already made the account findable by
                ' SAMAccountName. The result of the group add is not checked, so a failed add
                ' still lets creation report True.
                AddUserToGroup(sUserName, UserGroup)
            End If


            NewUser.CommitChanges()
            ' Enabling is done on a fresh lookup by SAMAccountName after the second commit. Its
            ' result is ignored as well.
            EnableUser(sUserName)
            NewUser.Close()
            entry.Close()
            Return True
        Catch ex As Exception
            SendErrorMessage(ex.Message)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Deletes an AD User
    ''' </summary>
    ''' <param name="Username">The user who needs to be deleted</param>
    ''' <returns></returns>
    ''' <remarks>Wildcards will not work--If no user exists, nothing will be deleted</remarks>
    Public Function DeleteADUser(Username As String) As Boolean
        ' Refuses any name containing "*" before searching. The lookup is Strict, so a name
        ' matching more than one account yields Nothing and False. The entry is removed through
        ' its parent's Children collection, and the parent's commit applies the delete.
        Try
            If Username.Contains("*") Then Throw New Exception("Cannot delete users with a wildcard!")

            Dim entry As DirectoryEntry = GetDirectoryEntry()
            Dim DeUser As DirectoryEntry = GetUserAsDE(Username, True)
            If DeUser Is Nothing Then Return False
            Dim parent = DeUser.Parent
            parent.Children.Remove(DeUser)
            parent.CommitChanges()
            parent.Close()
            DeUser.Close()
            Return True
        Catch ex As Exception
            SendErrorMessage(ex.Message)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Escapes the characters that are special in LDAP filter values as a backslash and two hex
    ''' digits. Example: "a*(b)" becomes "a\2a\28b\29". This stops a username from adding wildcards
    ''' or extra filter clauses. Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(value As String) As String
        If value Is Nothing Then Return value
        Dim sb As New System.Text.StringBuilder()
        For Each ch As Char In value
            Select Case ch
                Case "\"c
                    sb.Append("\5c")
                Case "*"c
                    sb.Append("\2a")
                Case "("c
                    sb.Append("\28")
                Case ")"c
                    sb.Append("\29")
                Case ChrW(0)
                    sb.Append("\00")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Replaces the first value when the attribute is already present, otherwise adds it, and
    ''' ignores Nothing. The change stays cached on the entry until the caller commits. Errors are
    ''' reported instead of thrown, so one bad attribute does not stop CreateAdUser.
    ''' </summary>
    Private Sub SetADProperty(ByRef de As DirectoryEntry, pName As String, pValue As String)
        Try
            If pValue IsNot Nothing Then
                If de.Properties.Contains(pName) Then
                    de.Properties(pName)(0) = pValue
                Else
                    de.Properties(pName).Add(pValue)
                End If
            End If
        Catch ex As Exception
            SendErrorMessage(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the entry has no GUID or no userAccountControl value. Otherwise it tests
    ''' the AccountDisabled bit (&amp;H2) of that value.
    ''' </summary>
    Public Function IsUserDisabled(User As DirectoryEntry) As Boolean
        Dim ctrlName As String = "userAccountControl"
        If User.NativeGuid Is Nothing Then Return False
        If User.Properties(ctrlName) Is Nothing Then Return False
        If User.Properties(ctrlName).Value Is Nothing Then Return False

        Dim flagValue As Integer = CInt(User.Properties(ctrlName).Value)
        Dim AccountFlags As UserFlags = CType(flagValue, UserFlags)

        Dim flagList() As Long = {1, 2, 4, 8, 16, 32, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768}

        Dim boolList(2) As Boolean
        For i As Integer = 0 To 2
            ' For i = 1 the mask is 2, and the quotient is non-zero only when that bit is set.
            ' Example: 514 (512 + 2) And 2 = 2, and 2 / 2 = 1, giving True. For 512 the result is
            ' 0, giving False. Only boolList(1) is returned.
            If ((AccountFlags And (i + 1)) / (i + 1) <> 0) Then
                boolList(i) = True
            Else
                boolList(i) = False
            End If
        Next

        Return boolList(1)
    End Function
End Class
