' Answers identity and directory questions for Windows: the current machine, user, account and
' domain, the domain controller, the groups in a domain, who sits under a group, which groups hold
' a user, the accounts in a domain, and who owns a file. Every member is Shared and keeps no state
' between calls. Each directory call builds its own DirectorySearcher and disposes it and its root
' entry. Group and user lookups first turn a name into an LDAP path through
' GetObjectDistinguishedName. That helper reports "not found" by throwing NullReferenceException,
' which callers catch and turn into an empty collection.
Imports System.Collections.Specialized
Imports System.Security.Principal
Imports System.DirectoryServices
Imports System.DirectoryServices.ActiveDirectory
Imports System.Management

Namespace Network
    Public Class DirectorySearch
        ''' <summary>
        ''' Chooses which LDAP filter GetObjectDistinguishedName builds.
        ''' </summary>
        Private Enum objectClass
            user
            group
            computer
        End Enum
        Private Enum returnType
            distinguishedName
            ObjectGUID
        End Enum

        Public Shared Function GetCurrentDomainName() As String
            Dim DomainName As String
            DomainName = String.Empty
            Dim newDomain As System.DirectoryServices.ActiveDirectory.Domain
            newDomain = System.DirectoryServices.ActiveDirectory.Domain.GetCurrentDomain()

            ' A domain whose name equals the machine name counts as no domain, so the result is an
            ' empty string.
            Dim singleDomain As Boolean = (newDomain.Name = My.Computer.Name)

            If singleDomain Then
                DomainName = String.Empty
            Else
                DomainName = newDomain.Name
            End If
            Return DomainName
        End Function
        ''' <summary>
        ''' Returns the name of the PDC role owner. Only ActiveDirectoryObjectNotFoundException
        ''' becomes an empty string; any other exception reaches the caller.
        ''' </summary>
        Public Shared Function GetDomainControllerName() As String
            Try
                Dim d As System.DirectoryServices.ActiveDirectory.Domain = System.DirectoryServices.ActiveDirectory.Domain.GetCurrentDomain()
                Dim controllerName As String = d.PdcRoleOwner.Name
                Return controllerName
            Catch e As System.DirectoryServices.ActiveDirectory.ActiveDirectoryObjectNotFoundException
                Return String.Empty
            End Try
        End Function
        Public Shared Function GetCurrentMachineName() As String
            Return My.Computer.Name
        End Function
        Public Shared Function GetCurrentUserName() As String
            Return My.User.Name
        End Function
        ''' <summary>
        ''' Returns the identity's full Name, usually in "DOMAIN\account" form. Passing Nothing
        ''' falls back to the process's current Windows identity.
        ''' </summary>
        Public Shared Function GetCurrentAccountName(Optional ByVal Identity As System.Security.Principal.WindowsIdentity = Nothing) As String
            Dim emptyIdentity As Boolean = (Identity Is Nothing)
            If emptyIdentity Then
                Identity = WindowsIdentity.GetCurrent
            End If
            Dim AccountName As String = Identity.Name

            Return AccountName
        End Function
        Public Shared Function GetCurrentDomainName(ByVal Identity As System.Security.Principal.WindowsIdentity) As String
            Dim AccountName As String
            Dim emptyIdentity As Boolean = (Identity Is Nothing)
            If emptyIdentity Then
                Identity = WindowsIdentity.GetCurrent
            End If

            ' Keeps the text before the last backslash. For example, "DOM\acct" has its backslash
            ' at index 3, so Left(…, 3) gives "DOM". Names with no backslash give "".
            If Identity.Name.Contains("\") Then
                AccountName = Left(Identity.Name, Identity.Name.LastIndexOf("\"))
            Else
                AccountName = ""
            End If

            Return AccountName
        End Function
        Public Shared Function GetCurrentUserName(ByVal Identity As System.Security.Principal.WindowsIdentity) As String
            Dim AccountName As String
            Dim emptyIdentity As Boolean = (Identity Is Nothing)
            If emptyIdentity Then
                Identity = WindowsIdentity.GetCurrent
            End If
            If Identity.Name.Contains("\") Then
                ' Mid is 1-based and LastIndexOf is 0-based, so +2 starts just after the
                ' backslash. For "DOM\acct" the index is 3, and Mid from 5 gives "acct".
                AccountName = Mid(Identity.Name, Identity.Name.LastIndexOf("\") + 2)
            Else
                AccountName = String.Empty
            End If
            Return AccountName
        End Function
        ''' <summary>
        ''' Lists every group and organizational unit in the domain, keyed by NativeGuid with the
        ''' entry's name as the value. An empty DomainName uses the current domain.
        ''' </summary>
        Public Shared Function GetDomainGroups(Optional ByVal DomainName As String = "") As NameValueCollection
            Dim ldapDomain As String = String.Empty
            Dim mailGroups As New NameValueCollection
            Dim emptyDomainName As Boolean = DomainName = String.Empty
            If emptyDomainName Then
                DomainName = GetCurrentDomainName()
            End If
            ' The friendly domain name must resolve to a domain's root LDAP path before the
            ' searcher can be rooted there.
            ldapDomain = FriendlyDomainToLdapDomain(DomainName)

            Dim adSearch As DirectorySearcher = New DirectorySearcher(New DirectoryEntry(ldapDomain))
            adSearch.Filter = "(|(objectClass=group)(objectClass=organizationalUnit))"

            Dim r As SearchResult
            Dim groupEntry As DirectoryEntry
            Using results As SearchResultCollection = adSearch.FindAll()
                For Each r In results
                    groupEntry = r.GetDirectoryEntry
                    mailGroups.Add(groupEntry.NativeGuid, groupEntry.Properties("name").Value.ToString)
                    groupEntry.Dispose()
                Next
            End Using
            ' SearchRoot is the DirectoryEntry created inline above, so it has to be disposed
            ' separately from the searcher.
            adSearch.SearchRoot.Dispose()
            adSearch.Dispose()

            Return mailGroups
        End Function
        ''' <summary>
        ''' Finds the group's entry, then searches one level beneath it for user objects. The result
        ''' is the users whose entries sit directly inside that container, keyed by NativeGuid to
        ''' sAMAccountName. An unknown group gives an empty collection.
        ''' </summary>
        Public Shared Function GetDomainGroupUsers(ByVal DomainName As String, ByVal GroupName As String) As NameValueCollection
            Dim ldapDomain As String = String.Empty
            Dim domainGroupUsers As New ArrayList
            Dim groupUsers As New NameValueCollection
            Dim adSearch As DirectorySearcher
            Try
                ldapDomain = GetObjectDistinguishedName(objectClass.group, returnType.distinguishedName, GroupName, DomainName)

            Catch ne As NullReferenceException
                Return groupUsers
            End Try

            adSearch = New DirectorySearcher(New DirectoryEntry(ldapDomain))

            adSearch.Filter = "(objectclass=user)"
            ' OneLevel limits the search to immediate children of the group entry; nested
            ' containers are not searched.
            adSearch.SearchScope = SearchScope.OneLevel

            Dim r As SearchResult
            Dim userEntry As DirectoryEntry

            Using results As SearchResultCollection = adSearch.FindAll
                For Each r In results
                    userEntry = r.GetDirectoryEntry
                    groupUsers.Add(userEntry.NativeGuid, userEntry.Properties("sAMAccountName").Value.ToString)
                    userEntry.Dispose()
                Next
            End Using
            adSearch.SearchRoot.Dispose()
            adSearch.Dispose()

            Return groupUsers
        End Function
        ''' <summary>
        ''' Reduces UserName to a bare account name, resolves the user's entry, then tests every
        ''' group and organizational unit in the domain with CheckIfUserBelongsToGroup. That costs
        ''' one extra directory search per group.
        ''' </summary>
        Public Shared Function GetDomainUserGroups(ByVal DomainName As String, ByVal UserName As String) As NameValueCollection
            Dim de As DirectoryEntry
            de = Nothing 'avoid warning
            Dim userDirectoryEntry As DirectoryEntry
            userDirectoryEntry = Nothing
            Dim userMemberShips As ArrayList
            Dim userMemberOf As String = String.Empty
            Dim ldapDomain As String = String.Empty
            userMemberShips = New ArrayList
            Dim mailGroups As New NameValueCollection
            Dim adSearch As DirectorySearcher
            Dim sr As System.DirectoryServices.SearchResult

            ' UserName is passed ByRef, so it is rewritten in place. For example, "DOM\acct"
            ' becomes "acct" before the lookup.
            ExtractSamAccountName(UserName)

            Try
                userMemberOf = GetObjectDistinguishedName(objectClass.user, returnType.distinguishedName, UserName, DomainName)
            Catch ne As NullReferenceException
                Return mailGroups
            End Try

            ' This entry is only read for its sAMAccountName inside CheckIfUserBelongsToGroup.
            userDirectoryEntry = New DirectoryEntry(userMemberOf)

            ldapDomain = FriendlyDomainToLdapDomain(DomainName)
            adSearch = New DirectorySearcher(New DirectoryEntry(ldapDomain))
            adSearch.Filter = "(|(objectClass=group)(objectClass=organizationalUnit))"

            Using results As SearchResultCollection = adSearch.FindAll()
                For Each sr In results
                    de = sr.GetDirectoryEntry

                    If CheckIfUserBelongsToGroup(de, userDirectoryEntry) Then
                        mailGroups.Add(de.NativeGuid, de.Properties("name").Value.ToString)
                    End If

                Next
            End Using
            adSearch.SearchRoot.Dispose()
            adSearch.Dispose()

            Return mailGroups
        End Function
        ''' <summary>
        ''' Runs a WMI query over Win32_Account for one domain. It returns the Name of each account
        ''' in a Hashtable whose keys are 0, 1, 2… in enumeration order.
        ''' </summary>
        Public Shared Function GetDomainAccountNames(ByVal DomainName As String) As Hashtable
            Dim accounts As New Hashtable
            Dim accountCount As Integer = 0

            ' Backslashes are doubled and single quotes escaped so DomainName stays inside the WQL
            ' string literal. For example, "A\B" becomes "A\\B".
            Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_Account WHERE Domain='" & Replace(Replace(DomainName, "\", "\\"), "'", "\'") & "'")
            Dim groupAccounts As ManagementObjectCollection = searcher.Get
            Dim accountName As ManagementObject

            For Each accountName In groupAccounts
                accounts.Add(accountCount, accountName("Name"))
                accountCount += 1
            Next

            Return accounts
        End Function
        ''' <summary>
        ''' Reads the file's security descriptor through WMI and returns its owner trustee as
        ''' "Domain\Name".
        ''' </summary>
        Public Shared Function GetFileOwner(ByVal Filename As String) As String
            ' The path goes inside a quoted WMI object path, so "C:\x" must be written as "C:\\x"
            ' and quotes must be escaped.
            Dim mngtObj As System.Management.ManagementObject = New System.Management.ManagementObject("Win32_LogicalFileSecuritySetting.path='" & Replace(Replace(Filename, "\", "\\"), "'", "\'") & "'")

            Dim methodParams As System.Management.ManagementBaseObject = mngtObj.InvokeMethod("GetSecurityDescriptor", Nothing, Nothing)

            Dim results As System.Management.ManagementBaseObject = methodParams.Properties("Descriptor").Value

            Dim owner As System.Management.ManagementBaseObject = results.Properties("Owner").Value

            Dim obj As System.Management.PropertyDataCollection = owner.Properties
            Return CStr(obj("Domain").Value) & "\" & CStr(obj("Name").Value)
        End Function
        ''' <summary>
        ''' A backslash takes priority: "DOM\acct" keeps "acct". Otherwise text after the last "@"
        ''' is dropped, so "acct@dom" keeps "acct". A name with neither is left unchanged.
        ''' </summary>
        Private Shared Sub ExtractSamAccountName(ByRef userName As String)
            Dim containsSlash As Boolean = userName.Contains("\")
            If containsSlash Then
                userName = Mid(userName, userName.LastIndexOf("\") + 2)
            Else
                Dim containsArobase As Boolean = userName.Contains("@")
                If containsArobase Then
                    userName = Left(userName, userName.LastIndexOf("@"))
                End If
            End If
        End Sub
        ''' <summary>
        ''' Membership here means a user object with the same sAMAccountName sits directly under the
        ''' group entry. It is a one-level child search, not a check of member attributes.
        ''' </summary>
        Private Shared Function CheckIfUserBelongsToGroup(ByRef groupDirectoryEntry As DirectoryEntry, ByRef userDirectoryEntry As DirectoryEntry) As Boolean
            CheckIfUserBelongsToGroup = False
            Dim adSearch As DirectorySearcher
            Dim sr As System.DirectoryServices.SearchResult
            sr = Nothing
            adSearch = New DirectorySearcher(groupDirectoryEntry)
            ' The account name is escaped so characters such as "(" or "*" cannot change the
            ' filter's structure.
            adSearch.Filter = "(&(objectClass=user)(sAMAccountName=" & EscapeLdapFilterValue(userDirectoryEntry.Properties("sAMAccountName").Value.ToString) & "))"
            adSearch.SearchScope = System.DirectoryServices.SearchScope.OneLevel
            sr = adSearch.FindOne
            If Not sr Is Nothing Then
                CheckIfUserBelongsToGroup = True
            End If
        End Function
        ''' <summary>
        ''' Resolves a domain name through the Active Directory Domain API and returns the ADsPath
        ''' of that domain's root entry.
        ''' </summary>
        Private Shared Function FriendlyDomainToLdapDomain(ByVal friendlyDomainName As Object) As String
            Dim objDomainContext As New DirectoryContext(DirectoryContextType.Domain, CStr(friendlyDomainName))
            Return System.DirectoryServices.ActiveDirectory.Domain.GetDomain(objDomainContext).GetDirectoryEntry().Path
        End Function

        ''' <summary>
        ''' Replaces the filter-special characters backslash, "*", "(", ")" and NUL with a backslash
        ''' plus two hex digits, so "a*b" becomes "a\2ab". Each character is handled once, so an
        ''' inserted backslash is never escaped again. Nothing gives "".
        ''' </summary>
        Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String
            If value Is Nothing Then Return String.Empty
            Dim sb As New System.Text.StringBuilder(value.Length)
            For Each c As Char In value
                Select Case c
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
                        sb.Append(c)
                End Select
            Next
            Return sb.ToString()
        End Function

        Private Shared Function GetObjectDistinguishedName(ByVal objectCls As objectClass, _
                                        ByVal returnValue As returnType, _
                                        ByVal objectName As Object, _
                                        ByVal LdapDomain As Object) As String

            Dim objectDistinguishedName As String = String.Empty
            ' LdapDomain is expected to be a host or domain name, not a full path, because the
            ' prefix is added here.
            Dim ldapPath As String = "LDAP://" & LdapDomain
            Dim filterValue As String = EscapeLdapFilterValue(CStr(objectName))
            Dim searchFilter() As String

            Dim adSearch As DirectorySearcher
            Dim sr As System.DirectoryServices.SearchResult
            Dim objectGuid As System.Guid
            Dim entry As DirectoryEntry
            Dim de As DirectoryEntry

            entry = New DirectoryEntry(ldapPath)
            adSearch = New DirectorySearcher(entry)

            Select Case objectCls
                Case objectClass.user
                    ' Matches the name against either cn or sAMAccountName. For "x" the filter
                    ' becomes (&(objectClass=user)(|(cn=x)(sAMAccountName=x))).
                    searchFilter = New String(4) {}
                    searchFilter(0) = "(&(objectClass=user)(|(cn="
                    searchFilter(1) = filterValue
                    searchFilter(2) = ")(sAMAccountName="
                    searchFilter(3) = filterValue
                    searchFilter(4) = ")))"
                    adSearch.Filter = String.Concat(searchFilter)

                Case objectClass.group
                    ' Groups and organizational units both match, by cn, dn or ou, which is how
                    ' GetDomainGroupUsers can list users under an organizational unit.
                    searchFilter = New String(6) {}
                    searchFilter(0) = "(&(|(objectClass=group)(objectClass=organizationalUnit))(|(cn="
                    searchFilter(1) = filterValue
                    searchFilter(2) = ")(|(dn="
                    searchFilter(3) = filterValue
                    searchFilter(4) = ")(ou="
                    searchFilter(5) = filterValue
                    searchFilter(6) = "))))"
                    adSearch.Filter = String.Concat(searchFilter)

                Case objectClass.computer
                    adSearch.Filter = "(&(objectClass=computer)(|(cn=" & filterValue & ")(dn=" & filterValue & ")))"
            End Select

            ' FindOne takes only the first match, so a name shared by several objects resolves to
            ' whichever the directory returns first.
            sr = adSearch.FindOne()
            ' The array is reused to build the error message. Resources are released before
            ' throwing because no Finally block covers this path.
            If sr Is Nothing Then
                searchFilter = New String(4) {}
                searchFilter(0) = "unable to locate the distinguishedName for the object "
                searchFilter(1) = objectName
                searchFilter(2) = " in the "
                searchFilter(3) = LdapDomain
                searchFilter(4) = " domain"
                entry.Close()
                entry.Dispose()
                adSearch.Dispose()
                Throw New NullReferenceException(String.Concat(searchFilter))
            End If

            de = sr.GetDirectoryEntry
            If returnValue.Equals(returnType.distinguishedName) Then
                objectDistinguishedName = "LDAP://" & de.Properties("distinguishedName").Value.ToString
            End If
            ' With neither return type matched, the result stays the empty string.
            If returnValue.Equals(returnType.ObjectGUID) Then
                objectGuid = de.Guid
                objectDistinguishedName = objectGuid.ToString
            End If

            entry.Close()
            entry.Dispose()
            adSearch.Dispose()

            GetObjectDistinguishedName = objectDistinguishedName
        End Function
    End Class

End Namespace
