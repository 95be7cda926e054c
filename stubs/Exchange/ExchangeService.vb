' Stand-in for the EWS Managed API that works on a local store folder: the service object, its
' credentials and impersonation. Every call that reaches the "server" goes through Connect, which
' checks the URL and the credentials against the store (STORE.md).
Namespace Microsoft.Exchange.WebServices.Data

    Public Enum ExchangeVersion
        Exchange2007_SP1
        Exchange2010
        Exchange2013
    End Enum

    Public MustInherit Class ExchangeCredentials
    End Class

    Public Class WebCredentials
        Inherits ExchangeCredentials

        Friend ReadOnly User As String
        Friend ReadOnly Password As String

        Public Sub New(ByVal username As String, ByVal password As String)
            Me.User = username
            Me.Password = password
        End Sub
    End Class

    ' The store holds no tokens, so these credentials are always refused.
    Public Class OAuthCredentials
        Inherits ExchangeCredentials

        Friend ReadOnly Token As String

        Public Sub New(ByVal token As String)
            Me.Token = token
        End Sub
    End Class

    Public Enum ConnectingIdType
        SmtpAddress
    End Enum

    Public Class ImpersonatedUserId
        Friend ReadOnly IdType As ConnectingIdType
        Friend ReadOnly Id As String

        Public Sub New(ByVal idType As ConnectingIdType, ByVal id As String)
            Me.IdType = idType
            Me.Id = id
        End Sub
    End Class

    Public Class ExchangeService

        Private ReadOnly _version As ExchangeVersion

        Public Property Credentials As ExchangeCredentials
        Public Property Url As Uri
        Public Property ImpersonatedUserId As ImpersonatedUserId
        ''' <summary>
        ''' Headers put here are never read or sent by this stub, while the EWS Managed API adds
        ''' them to every request it makes.
        ''' </summary>
        Public ReadOnly Property HttpHeaders As IDictionary(Of String, String) = New Dictionary(Of String, String)

        Public Sub New()
            Me.New(ExchangeVersion.Exchange2013)
        End Sub

        Public Sub New(ByVal requestedServerVersion As ExchangeVersion)
            ' The requested version is kept but never read, so it changes nothing here, unlike the
            ' EWS Managed API, which uses it to set the schema version of each request.
            _version = requestedServerVersion
        End Sub

        ' Looks the e-mail's domain up in the store's autodiscover.ini, checks the credentials and
        ' sets Url to the EWS URL found there.
        Public Sub AutodiscoverUrl(ByVal emailAddress As String)
            Dim storeRoot As String = Store.Root()
            Dim address As String = If(emailAddress, "")
            Dim domain As String = address.Substring(address.LastIndexOf("@"c) + 1)
            Dim found As String = Nothing
            If storeRoot IsNot Nothing AndAlso domain <> "" Then
                found = Store.ValueOf(Store.ReadIni(Path.Combine(storeRoot, "autodiscover.ini")), "", domain)
            End If
            If String.IsNullOrEmpty(found) Then Throw New Exception("The Autodiscover service couldn't be located.")
            Store.LogOn(storeRoot, Credentials)
            Url = New Uri(found)
        End Sub

        ' Reaches the store: the URL must be set and on this machine (loopback), the store folder
        ' must exist and the credentials must match an account. Gives the user the call acts for:
        ' the impersonated user when one is set, else the credentials' user.
        Friend Function Connect() As String
            If Url Is Nothing Then Throw New Exception("The Url property on the ExchangeService object must be set.")
            Dim storeRoot As String = Store.Root()
            If Not Url.IsLoopback OrElse storeRoot Is Nothing Then Throw New Exception(Store.Unreachable)
            Dim user As String = Store.LogOn(storeRoot, Credentials)
            If ImpersonatedUserId Is Nothing Then Return user
            Dim other As String = Store.Account(storeRoot, ImpersonatedUserId.Id)
            If other Is Nothing Then Throw New Exception(Store.NoMailbox)
            Return other
        End Function

        Public Function FindFolders(ByVal parentFolderId As FolderId, ByVal searchFilter As SearchFilter, ByVal view As FolderView) As FindFoldersResults
            Dim user As String = Connect()
            Dim storeRoot As String = Store.Root()
            Dim parent As String = Store.FolderPath(storeRoot, parentFolderId.UniqueId)
            Dim children As String() = Directory.GetDirectories(parent)
            Array.Sort(children, StringComparer.Ordinal)
            Dim matches As New List(Of Folder)
            For Each child As String In children
                Dim folder As New Folder(storeRoot, child, user)
                ' A filter on any property other than DisplayName sees Nothing here, because
                ' Folder.ValueOf knows only that one, while EWS can filter on any searchable
                ' folder property.
                If searchFilter Is Nothing OrElse searchFilter.Matches(AddressOf folder.ValueOf) Then matches.Add(folder)
            Next
            Return New FindFoldersResults(matches.Count, matches.Take(view.PageSize).ToList())
        End Function

        Public Function FindItems(ByVal parentFolderName As WellKnownFolderName, ByVal searchFilter As SearchFilter, ByVal view As ItemView) As FindItemsResults(Of Item)
            Dim user As String = Connect()
            Dim storeRoot As String = Store.Root()
            Dim matches As New List(Of Item)
            For Each fileName As String In Store.ItemFiles(Store.MailboxFolder(storeRoot, user, parentFolderName))
                Dim item As Item = Store.ReadItem(storeRoot, fileName)
                ' A filter on any property other than ItemClass sees Nothing here, because
                ' Item.ValueOf knows only that one, while EWS can filter on any searchable item
                ' property.
                If searchFilter Is Nothing OrElse searchFilter.Matches(AddressOf item.ValueOf) Then matches.Add(item)
            Next
            Return New FindItemsResults(Of Item)(matches.Take(view.PageSize).ToList())
        End Function

        Public Function ExpandGroup(ByVal groupId As ItemId) As ExpandGroupResults
            Connect()
            Dim storeRoot As String = Store.Root()
            Dim fileName As String = Store.ItemPath(storeRoot, groupId.UniqueId)
            If Not TypeOf Store.ReadItem(storeRoot, fileName) Is ContactGroup Then
                Throw New Exception("The item is not a contact group.")
            End If
            Return New ExpandGroupResults(Store.Members(storeRoot, fileName))
        End Function

        ' Accounts, and the contact groups and their members in the user's Contacts, whose address
        ' or name equals or starts with the text (a leading "smtp:" is dropped).
        Public Function ResolveName(ByVal nameToResolve As String) As Collection(Of NameResolution)
            Dim user As String = Connect()
            Dim storeRoot As String = Store.Root()
            Dim text As String = If(nameToResolve, "").Trim()
            If text.StartsWith("smtp:", StringComparison.OrdinalIgnoreCase) Then text = text.Substring(5).Trim()
            Dim found As New List(Of EmailAddress)
            If text = "" Then Return New Collection(Of NameResolution)()

            Dim accounts As Dictionary(Of String, Dictionary(Of String, String)) = Store.Accounts(storeRoot)
            For Each address As String In accounts.Keys
                If address <> "" Then found.Add(New EmailAddress(If(Store.ValueOf(accounts, address, "Name"), ""), address, MailboxType.Mailbox))
            Next
            Dim contacts As String = Path.Combine(storeRoot, "mailboxes", user, "Contacts")
            If Directory.Exists(contacts) Then
                For Each fileName As String In Store.ItemFiles(contacts)
                    Dim group As ContactGroup = TryCast(Store.ReadItem(storeRoot, fileName), ContactGroup)
                    If group Is Nothing Then Continue For
                    found.Add(New EmailAddress(group.Subject, "", MailboxType.ContactGroup))
                    For Each member As EmailAddress In Store.Members(storeRoot, fileName)
                        If Not found.Exists(Function(e) e.Address <> "" AndAlso String.Equals(e.Address, member.Address, StringComparison.OrdinalIgnoreCase)) Then found.Add(member)
                    Next
                Next
            End If

            Dim results As New Collection(Of NameResolution)
            For Each candidate As EmailAddress In found
                If candidate.Address.StartsWith(text, StringComparison.OrdinalIgnoreCase) OrElse
                   (candidate.Name <> "" AndAlso candidate.Name.StartsWith(text, StringComparison.OrdinalIgnoreCase)) Then
                    results.Add(New NameResolution(candidate))
                End If
            Next
            Return results
        End Function

    End Class

End Namespace
