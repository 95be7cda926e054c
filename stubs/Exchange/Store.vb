' Stand-in for the EWS Managed API that works on a local store folder: this module reads that
' folder, which plays the Exchange server. EWS_STORE names it; STORE.md describes its layout.
Namespace Microsoft.Exchange.WebServices.Data

    Friend Module Store

        Friend Const Unauthorized As String = "The request failed. The remote server returned an error: (401) Unauthorized."
        Friend Const Unreachable As String = "The request failed. Unable to connect to the remote server"
        Friend Const NoMailbox As String = "The SMTP address has no mailbox associated with it."
        Friend Const NoFolder As String = "The specified folder could not be found in the store."
        Friend Const NoItem As String = "The specified object was not found in the store."
        Friend Const AccessDenied As String = "Access is denied. Check credentials and try again."

        ' The store folder, or Nothing when EWS_STORE is unset or names no folder.
        Friend Function Root() As String
            Dim p As String = Environment.GetEnvironmentVariable("EWS_STORE")
            If String.IsNullOrEmpty(p) OrElse Not Directory.Exists(p) Then Return Nothing
            Return Path.GetFullPath(p).TrimEnd(Path.DirectorySeparatorChar)
        End Function

        ' key=value lines under [section] lines; keys before any section are in section "".
        ' Blank lines and lines starting with ; or # are skipped. Names match without regard to case.
        Friend Function ReadIni(ByVal fileName As String) As Dictionary(Of String, Dictionary(Of String, String))
            Dim result As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
            Dim section As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            result("") = section
            If Not File.Exists(fileName) Then Return result
            For Each raw As String In File.ReadAllLines(fileName)
                Dim line As String = raw.Trim()
                If line = "" OrElse line.StartsWith(";") OrElse line.StartsWith("#") Then Continue For
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    Dim name As String = line.Substring(1, line.Length - 2).Trim()
                    If Not result.TryGetValue(name, section) Then
                        section = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                        result(name) = section
                    End If
                ElseIf line.Contains("=") Then
                    Dim i As Integer = line.IndexOf("="c)
                    section(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
                End If
            Next
            Return result
        End Function

        ' One value, or Nothing when the section or key is missing.
        Friend Function ValueOf(ByVal ini As Dictionary(Of String, Dictionary(Of String, String)), ByVal section As String, ByVal key As String) As String
            Dim keys As Dictionary(Of String, String) = Nothing
            Dim v As String = Nothing
            If ini.TryGetValue(section, keys) AndAlso keys.TryGetValue(key, v) Then Return v
            Return Nothing
        End Function

        Friend Function Accounts(ByVal storeRoot As String) As Dictionary(Of String, Dictionary(Of String, String))
            Return ReadIni(Path.Combine(storeRoot, "accounts.ini"))
        End Function

        ' The account's address as accounts.ini spells it, or Nothing when there is no such account.
        Friend Function Account(ByVal storeRoot As String, ByVal address As String) As String
            If String.IsNullOrEmpty(address) Then Return Nothing
            For Each name As String In Accounts(storeRoot).Keys
                If name <> "" AndAlso String.Equals(name, address.Trim(), StringComparison.OrdinalIgnoreCase) Then Return name
            Next
            Return Nothing
        End Function

        ' Checks the credentials against accounts.ini; gives the account's address or throws a 401.
        Friend Function LogOn(ByVal storeRoot As String, ByVal credentials As ExchangeCredentials) As String
            Dim web As WebCredentials = TryCast(credentials, WebCredentials)
            If web IsNot Nothing Then
                Dim user As String = Account(storeRoot, web.User)
                If user IsNot Nothing Then
                    Dim password As String = ValueOf(Accounts(storeRoot), user, "Password")
                    If password IsNot Nothing AndAlso password = If(web.Password, "") Then Return user
                End If
            End If
            Throw New Exception(Unauthorized)
        End Function

        ' A folder's or item's id is its path inside the store, with / between the parts.
        Friend Function IdOf(ByVal storeRoot As String, ByVal fullPath As String) As String
            Return fullPath.Substring(storeRoot.Length + 1).Replace(Path.DirectorySeparatorChar, "/"c)
        End Function

        ' The full path an id names, or Nothing when it leads outside the store.
        Private Function PathOf(ByVal storeRoot As String, ByVal id As String) As String
            If String.IsNullOrEmpty(id) Then Return Nothing
            Dim full As String = Path.GetFullPath(Path.Combine(storeRoot, id.Replace("/"c, Path.DirectorySeparatorChar)))
            If Not full.StartsWith(storeRoot & Path.DirectorySeparatorChar) Then Return Nothing
            Return full.TrimEnd(Path.DirectorySeparatorChar)
        End Function

        Friend Function FolderPath(ByVal storeRoot As String, ByVal id As String) As String
            Dim full As String = PathOf(storeRoot, id)
            If full Is Nothing OrElse Not Directory.Exists(full) Then Throw New Exception(NoFolder)
            Return full
        End Function

        Friend Function ItemPath(ByVal storeRoot As String, ByVal id As String) As String
            Dim full As String = PathOf(storeRoot, id)
            If full Is Nothing OrElse Not File.Exists(full) Then Throw New Exception(NoItem)
            Return full
        End Function

        ' The folder Inbox, Calendar or Contacts of a mailbox (mailboxes/<address>/<name>).
        Friend Function MailboxFolder(ByVal storeRoot As String, ByVal user As String, ByVal name As WellKnownFolderName) As String
            Dim mailbox As String = Path.Combine(storeRoot, "mailboxes", user)
            If Not Directory.Exists(mailbox) Then Throw New Exception(NoMailbox)
            Dim full As String = Path.Combine(mailbox, name.ToString())
            If Not Directory.Exists(full) Then Throw New Exception(NoFolder)
            Return full
        End Function

        ' The user's rights on a folder: [Rights] in its folder.ini; else 63 for the owner of the
        ' mailbox that holds it; else none.
        Friend Function RightsOf(ByVal storeRoot As String, ByVal folder As String, ByVal user As String) As EffectiveRights
            Dim listed As String = ValueOf(ReadIni(Path.Combine(folder, "folder.ini")), "Rights", user)
            If listed IsNot Nothing Then Return CType(CInt(listed), EffectiveRights)
            Dim parts As String() = IdOf(storeRoot, folder).Split("/"c)
            If parts.Length >= 2 AndAlso parts(0) = "mailboxes" AndAlso String.Equals(parts(1), user, StringComparison.OrdinalIgnoreCase) Then Return CType(63, EffectiveRights)
            Return EffectiveRights.None
        End Function

        ' The item files (*.item) of a folder, in name order.
        Friend Function ItemFiles(ByVal folder As String) As String()
            Dim files As String() = Directory.GetFiles(folder, "*.item")
            Array.Sort(files, StringComparer.Ordinal)
            Return files
        End Function

        ' An item as FindItems hands it out: a contact group for IPM.DistList, else a plain item.
        Friend Function ReadItem(ByVal storeRoot As String, ByVal fileName As String) As Item
            Dim ini As Dictionary(Of String, Dictionary(Of String, String)) = ReadIni(fileName)
            Dim itemClass As String = If(ValueOf(ini, "", "ItemClass"), "IPM.Note")
            Dim result As Item
            If String.Equals(itemClass, "IPM.DistList", StringComparison.OrdinalIgnoreCase) Then
                result = New ContactGroup()
            Else
                result = New Item()
            End If
            result.Load(New ItemId(IdOf(storeRoot, fileName)), itemClass, If(ValueOf(ini, "", "Subject"), ""))
            Return result
        End Function

        ' The members of a contact group file: [Members] lines address=Name;Kind. Without a kind a
        ' member is a Mailbox when an account has its address, else a Contact.
        Friend Function Members(ByVal storeRoot As String, ByVal fileName As String) As Collection(Of EmailAddress)
            Dim result As New Collection(Of EmailAddress)
            Dim keys As Dictionary(Of String, String) = Nothing
            If Not ReadIni(fileName).TryGetValue("Members", keys) Then Return result
            For Each member As KeyValuePair(Of String, String) In keys
                Dim parts As String() = member.Value.Split(";"c)
                Dim kind As MailboxType
                If parts.Length > 1 AndAlso parts(1).Trim() <> "" Then
                    kind = CType([Enum].Parse(GetType(MailboxType), parts(1).Trim(), True), MailboxType)
                ElseIf Account(storeRoot, member.Key) IsNot Nothing Then
                    kind = MailboxType.Mailbox
                Else
                    kind = MailboxType.Contact
                End If
                result.Add(New EmailAddress(parts(0).Trim(), member.Key, kind))
            Next
            Return result
        End Function

    End Module

End Namespace
