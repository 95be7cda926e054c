Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.Identity.Client

Partial Public NotInheritable Class SettingsForm
    Inherits Form

    ''' <summary>
    ''' VerifyMailboxAccess compares this field with three exact strings. Any other value, Nothing
    ''' included, keeps the ExchangeService built with no version argument.
    ''' </summary>
    Private _exchangeVersion As String
    Private _isSending As Boolean

    ''' <summary>
    ''' Points the service at an EWS endpoint and proves it with a test bind to the Inbox, returning
    ''' True only when that bind succeeds. The endpoint comes from AutodiscoverUrlTextBox when it
    ''' has text, and from autodiscovery on the mailbox address otherwise. An endpoint on the Office
    ''' 365 host then switches the service to an app-only token with impersonation of the mailbox.
    ''' Every failure shows a message box and returns False.
    ''' </summary>
    Public Function ConnectToExchange(ByVal service As ExchangeService, ByVal mailbox As String) As Boolean
        Try
            lb_status.Text = "Autodiscovering Exchange URL"
            lb_status.Refresh()
            ' Each pause blocks the UI thread to keep a status message readable. The Refresh
            ' before it is what gets the text painted, since no messages are processed during the
            ' sleep.
            Threading.Thread.Sleep(500)
            ' A URL in the settings takes priority over autodiscovery. A malformed string makes
            ' the Uri constructor throw into the outer Catch, which returns False.
            If AutodiscoverUrlTextBox.Text <> String.Empty Then
                lb_status.Text = "Using autodiscover URL from settings"
                lb_status.Refresh()
                Threading.Thread.Sleep(1000)
                service.Url = New Uri(AutodiscoverUrlTextBox.Text)
            Else
                ' Autodiscovery uses the credentials already on the service, so the caller must
                ' set them before calling; VerifyMailboxAccess does this before it connects.
                service.AutodiscoverUrl(mailbox)
                lb_status.Text = "Autodiscovering Exchange URL - success"
                lb_status.Refresh()
                Threading.Thread.Sleep(1000)
                lb_status.Text = "Exchange URL:" & service.Url.ToString
                lb_status.Refresh()
                Threading.Thread.Sleep(2000)
            End If

            ' A plain substring test on the endpoint decides between the token path and the
            ' credential path.
            If InStr(service.Url.ToString, "outlook.office365.com") > 0 Then
                Try
                    lb_status.Text = "Autodiscovery - O365 mode"
                    lb_status.Refresh()
                    Threading.Thread.Sleep(2000)
                    Dim clientId As String = "<client-id>"
                    Dim tenantId As String = IniFile.IniValue(_iniPath, "tenant", "tenantid")
                    ' Comparing with String.Empty is also True for Nothing, which is what a
                    ' missing key returns. Execution continues after the message either way, and
                    ' any exception from the calls below lands in the Catch and returns False.
                    If tenantId = String.Empty Then
                        MsgBox("TenantId is not set in INI file")
                    End If
                    Dim secret As String = "<client-secret>"
                    Dim app As IConfidentialClientApplication = ConfidentialClientApplicationBuilder.Create(clientId).WithClientSecret(secret).WithTenantId(tenantId).Build()
                    Dim scopes() As String = {"https://outlook.office365.com/.default"}

                    ' Blocks the UI thread until the client-credential token request finishes.
                    Dim result As AuthenticationResult = app.AcquireTokenForClient(scopes).ExecuteAsync().GetAwaiter.GetResult()

                    ' The bearer token replaces the WebCredentials the caller set. App-only tokens
                    ' act as the application, so impersonation and the X-AnchorMailbox header
                    ' below name the mailbox to work in.
                    service.Credentials = New OAuthCredentials(result.AccessToken)

                    service.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, mailbox)

                    service.HttpHeaders.Add("X-AnchorMailbox", mailbox)

                    Dim destFolderPropToLoad As PropertySet = New PropertySet(BasePropertySet.IdOnly)
                    ' The bound folder is not used; the bind only proves that the endpoint and
                    ' credentials reach the mailbox. A failure goes to the Catch.
                    Dim inboxFolder As Folder = Folder.Bind(service, WellKnownFolderName.Inbox, destFolderPropToLoad)
                    lb_status.Text = "Autodiscovery - O365 mode - success"
                    lb_status.Refresh()
                    Threading.Thread.Sleep(2000)
                Catch ex As Exception
                    MsgBox(ex.Message.ToString)
                    ConnectToExchange = False
                    Exit Function
                End Try
            Else

                Try
                    Dim destFolderPropToLoad As PropertySet = New PropertySet(BasePropertySet.IdOnly)
                    Dim inboxFolder As Folder = Folder.Bind(service, WellKnownFolderName.Inbox, destFolderPropToLoad)
                    lb_status.Text = "Autodiscovery test mailbox - success"
                    lb_status.Refresh()
                    Threading.Thread.Sleep(1000)

                Catch ex As Exception
                    MsgBox("Autodiscovery test mailbox - FAILED" & ex.Message.ToString)
                    ConnectToExchange = False
                    Exit Function
                End Try


            End If
        Catch ex As Exception
            MsgBox("Cannot access mailbox = " & mailbox & " Error = " & ex.Message)
            ConnectToExchange = False
            Exit Function
        End Try
        ' Reached only when none of the Catch blocks ran, that is, after a successful test bind.
        ConnectToExchange = True
    End Function

    ''' <summary>
    ''' Returns True only for SslPolicyErrors.None. Checked case by case, every other path,
    ''' including each outcome of the chain loop, returns False.
    ''' </summary>
    Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal policyErrors As SslPolicyErrors) As Boolean
        If policyErrors = SslPolicyErrors.None Then
            Return True
        End If

        ' Any chain error, self-signed certificates included, is refused: this callback is set process-wide.

        If (policyErrors And SslPolicyErrors.RemoteCertificateChainErrors) <> 0 Then
            Dim status As X509ChainStatus
            If chain IsNot Nothing Then
                If Not chain.ChainStatus Is Nothing Then


                    For Each status In chain.ChainStatus
                        If certificate.Subject <> certificate.Issuer OrElse status.Status <> X509ChainStatusFlags.UntrustedRoot Then
                            If status.Status <> X509ChainStatusFlags.NoError Then
                                Return False
                            End If
                        End If
                    Next
                End If
            End If

            Return False
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns True only when the mailbox string resolves, through FindFolderByPath, to a calendar
    ''' folder with effective rights of at least 63. It reads the login from the tcred section,
    ''' builds the service for _exchangeVersion, connects through ConnectToExchange and then walks
    ''' the path. Each failing step shows a status line or message and returns False.
    ''' </summary>
    Public Function VerifyMailboxAccess(ByVal mailbox As String) As Boolean
        lb_status.Visible = True
        lb_status.Text = "EWS Connection To:" & mailbox
        lb_status.Refresh()

        Try
            Dim userName As String = IniFile.IniValue(_iniPath, "tcred", "user")


            Dim password As String = String.Empty
            ' The mode value "lync" selects three things: the password passed through
            ' CredentialDecoder.Decode, TLS 1.2 below, and the Calendar root in FindFolderByPath.
            If IniFile.IniValue(_iniPath, "tcred", "mode") = "lync" Then
                password = CredentialDecoder.Decode(IniFile.IniValue(_iniPath, "tcred", "password"))
            Else
                password = IniFile.IniValue(_iniPath, "tcred", "password")
            End If

            ' Nothing equals String.Empty in VB, so missing keys count as empty here. Exit
            ' Function then returns the default False and leaves lb_status visible.
            If userName = String.Empty Or password = String.Empty Then
                MsgBox("Please configure login details in Settings")
                Exit Function
            End If

            Dim exchange As New ExchangeService
            If _exchangeVersion = "Exchange_2007_SP1" Then
                exchange = New ExchangeService(ExchangeVersion.Exchange2007_SP1)
            ElseIf _exchangeVersion = "Exchange_2010_SP1" Then
                exchange = New ExchangeService(ExchangeVersion.Exchange2010)
            ElseIf _exchangeVersion = "Office365" Then
                exchange = New ExchangeService(ExchangeVersion.Exchange2013)
            End If

            Dim autodiscover As New AutodiscoverService
            exchange.Credentials = New WebCredentials(userName, password)

            ' This assignment replaces the callback for the whole process on every call, not only
            ' for this service.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)

            If IniFile.IniValue(_iniPath, "tcred", "mode") = "lync" Then
                Try
                    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                Catch ex3 As Exception
                    lb_status.Text = ex3.ToString
                    lb_status.Refresh()
                    Threading.Thread.Sleep(1000)
                End Try
            End If
            ' The connection uses the login name from tcred. The mailbox argument is not used to
            ' connect; it is resolved below as a folder path.
            If ConnectToExchange(exchange, userName) = False Then Throw New Exception("Autodiscover error")
            Dim folder As Folder = Me.FindFolderByPath(exchange, mailbox)
            If folder IsNot Nothing Then
                If Len(folder.DisplayName) = 0 Then
                    VerifyMailboxAccess = False
                    Exit Function
                End If
                ' Only a folder whose FolderClass is IPF.Appointment counts as a calendar; any
                ' other class falls through to the search-error message.
                If folder.FolderClass = "IPF.Appointment" Then
                    ' The flags value is compared as a number, so any combination below 63 is
                    ' reported as missing delegated permissions.
                    If folder.EffectiveRights < 63 Then
                        lb_status.Text = "No delegated permissions"
                        lb_status.Refresh()
                        Threading.Thread.Sleep(3000)
                        lb_status.Visible = False
                        VerifyMailboxAccess = False
                        Exit Function
                    End If
                    lb_status.Visible = False
                    VerifyMailboxAccess = True
                    Exit Function
                End If
                lb_status.Text = "Search Error - no access or Mailbox does not exist"
                lb_status.Visible = True
                lb_status.Refresh()
                Threading.Thread.Sleep(3000)
                lb_status.Visible = False
                VerifyMailboxAccess = False
                Exit Function
            End If
            ' Reached when FindFolderByPath returned Nothing, either because a path segment was
            ' not found or because its own Catch ran.
            lb_status.Text = "Search Error - no access or Mailbox does not exist (Second Spot)"
            lb_status.Refresh()
            Threading.Thread.Sleep(3000)
            lb_status.Visible = False
            VerifyMailboxAccess = False
        Catch ex As Exception
            MsgBox(ex.Message)
            lb_status.Visible = False
            VerifyMailboxAccess = False
        End Try
    End Function

    ''' <summary>
    ''' Walks a "/"-separated path one display name at a time, starting at the Calendar folder in
    ''' lync mode and at the public folders root otherwise. The first element is skipped. For
    ''' example, "/Team/Rooms" gives parts "", "Team" and "Rooms", so it finds Team under the root
    ''' and then Rooms under Team. A path with no "/" returns the root itself.
    ''' </summary>
    Public Function FindFolderByPath(ByVal service As ExchangeService, ByVal folderPath As String) As Folder
        Try
            Dim path As String = folderPath
            Dim rootFolder As Folder
            If IniFile.IniValue(_iniPath, "tcred", "mode") = "lync" Then
                rootFolder = Folder.Bind(service, WellKnownFolderName.Calendar)
            Else
                rootFolder = Folder.Bind(service, WellKnownFolderName.PublicFoldersRoot)
            End If
            Dim parts As String() = path.Split("/"c)
            Dim current As Folder = rootFolder
            Dim index As Integer, results As FindFoldersResults
            For index = 1 To parts.Length - 1
                ' The view asks for one folder. With duplicate display names, TotalCount is above
                ' 1 and the first folder returned is taken.
                Dim view As New FolderView(1)
                Dim filter As SearchFilter = New SearchFilter.IsEqualTo(FolderSchema.DisplayName, parts(index))
                results = service.FindFolders(current.Id, filter, view)
                If results.TotalCount = 0 Then
                    current = Nothing
                    Exit For
                End If
                current = results.Folders(0)
            Next index
            FindFolderByPath = current
        Catch ex As Exception
            MsgBox(ex.Message)
            FindFolderByPath = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Closes gaps in the groups section by moving the next present entry down into each empty
    ''' slot. It carries the group's groupinfo entry along and renumbers references in the m and o
    ''' sections. For example, with groupcount 3, 1=A, 2 missing and 3=B, B moves to 2, every
    ''' reference to 3 becomes 2, and groupcount becomes 2.
    ''' </summary>
    Public Sub CompactIniEntries()
        Console.WriteLine("Done with group processing - Time " & Now)


        ' CInt of Nothing is 0, so a missing count skips the loop and leaves the file unchanged.
        Dim groupCount As Integer = CInt(IniFile.IniValue(_iniPath, "general", "groupcount"))
        Dim lastIndex As Integer = 0

        Dim memberCount As Integer = CInt(IniFile.IniValue(_iniPath, "general", "membercount"))

        For groupIndex As Integer = 1 To groupCount
            If IniFile.IniValue(_iniPath, "groups", CStr(groupIndex)) Is Nothing Then

                Dim groupName As String = String.Empty
                Dim nextIndex As Integer = 0

                ' The search runs one slot past groupcount, so an entry at groupcount + 1 can also
                ' be moved down.
                For nextIndex = groupIndex + 1 To groupCount + 1
                    groupName = IniFile.IniValue(_iniPath, "groups", CStr(nextIndex))
                    ' GetINIValue never returns an empty string, so the Nothing test decides.
                    ' IsNot String.Empty only compares references.
                    If groupName IsNot Nothing And groupName IsNot String.Empty Then Exit For
                Next

                If groupName IsNot Nothing And groupName IsNot String.Empty Then
                    IniFile.IniValue(_iniPath, "groups", CStr(groupIndex), groupName)
                    ' A Nothing value deletes the key, which leaves the old slot empty for later
                    ' iterations to fill or for the final scan to count.
                    WritePrivateProfileStringA("groups", CStr(nextIndex), Nothing, _iniPath)
                    lastIndex = groupIndex

                    Dim groupInfo As String = IniFile.IniValue(_iniPath, "groupinfo", CStr(nextIndex))
                    If groupInfo <> String.Empty Then
                        IniFile.IniValue(_iniPath, "groupinfo", CStr(groupIndex), groupInfo)
                        WritePrivateProfileStringA("groupinfo", CStr(nextIndex), Nothing, _iniPath)
                    End If

                    For memberGroup As Integer = 1 To memberCount
                        Dim mCount As Integer = CInt(IniFile.IniValue(_iniPath, "general", "mcount" & CStr(memberGroup)))
                        Dim oCount As Integer = CInt(IniFile.IniValue(_iniPath, "general", "o" & CStr(memberGroup)))
                        For memberIndex As Integer = 1 To mCount
                            ' The stored text is converted to a number for this comparison. Exit
                            ' For means that only the first matching position in each section is
                            ' renumbered.
                            If nextIndex = IniFile.IniValue(_iniPath, "m" & CStr(memberGroup), CStr(memberIndex)) Then
                                IniFile.IniValue(_iniPath, "m" & CStr(memberGroup), CStr(memberIndex), CStr(groupIndex))
                                Exit For
                            End If
                        Next

                        For ownerIndex As Integer = 1 To oCount
                            If nextIndex = IniFile.IniValue(_iniPath, "o" & CStr(memberGroup), CStr(ownerIndex)) Then
                                IniFile.IniValue(_iniPath, "o" & CStr(memberGroup), CStr(ownerIndex), CStr(groupIndex))
                                Console.WriteLine(CStr(Now) & " Found member in new position: g=" & CStr(memberGroup) & " position=" & CStr(ownerIndex) & " username=" & CStr(groupIndex))
                                Exit For
                            End If
                        Next
                    Next
                End If
            End If
        Next

        ' The count becomes the number of entries before the first empty slot. In the example
        ' above, slot 3 is empty after the move, so lastIndex is 2.
        For checkIndex As Integer = 1 To groupCount
            If IniFile.IniValue(_iniPath, "groups", CStr(checkIndex)) = Nothing Then
                lastIndex = checkIndex - 1
                Exit For
            End If
        Next

        ' When no move was made and the scan finds no gap, lastIndex is 0 and groupcount is not
        ' rewritten.
        If lastIndex > 0 Then
            IniFile.IniValue(_iniPath, "general", "groupcount", CStr(lastIndex))
        End If
        Console.WriteLine("Done with group processing " & Now)

    End Sub

    ''' <summary>
    ''' Closes gaps in the users section in the same way. For each empty slot it moves the next
    ''' present user down, together with that user's a and o sections and their acount and o counts
    ''' in the general section. For example, with usercount 4, 1=A, 2 missing, 3=B and 4=C, B moves
    ''' to 2, C moves to 3, and usercount becomes 3.
    ''' </summary>
    Public Sub SortIniEntries()
        Dim userCount As Integer = CInt(IniFile.IniValue(_iniPath, "general", "usercount"))
        Dim lastIndex As Integer = 0

        For userIndex As Integer = 1 To userCount
            If IniFile.IniValue(_iniPath, "users", CStr(userIndex)) Is Nothing Then

                Dim userName As String = String.Empty
                Dim nextIndex As Integer = 0
                ' Unlike the group search, this search stops at usercount.
                For nextIndex = userIndex + 1 To userCount
                    userName = IniFile.IniValue(_iniPath, "users", CStr(nextIndex))
                    If userName IsNot Nothing And userName IsNot String.Empty Then Exit For
                Next

                If userName IsNot Nothing And userName IsNot String.Empty Then
                    IniFile.IniValue(_iniPath, "users", CStr(userIndex), userName)
                    WritePrivateProfileStringA("users", CStr(nextIndex), Nothing, _iniPath)
                    lastIndex = userIndex

                    For entryIndex As Integer = 1 To CInt(IniFile.IniValue(_iniPath, "general", "acount" & CStr(nextIndex)))
                        Dim entry As String = IniFile.IniValue(_iniPath, "a" & CStr(nextIndex), CStr(entryIndex))
                        IniFile.IniValue(_iniPath, "a" & CStr(userIndex), CStr(entryIndex), entry)
                    Next

                    ' A Nothing key deletes the whole section.
                    WritePrivateProfileStringA("a" & CStr(nextIndex), Nothing, Nothing, _iniPath)

                    For ownerIndex As Integer = 1 To CInt(IniFile.IniValue(_iniPath, "general", "o" & CStr(nextIndex)))
                        Dim owner As String = IniFile.IniValue(_iniPath, "o" & CStr(nextIndex), CStr(ownerIndex))
                        IniFile.IniValue(_iniPath, "o" & CStr(userIndex), CStr(ownerIndex), owner)
                    Next

                    WritePrivateProfileStringA("o" & CStr(nextIndex), Nothing, Nothing, _iniPath)

                    ' The counts are read before the general keys are deleted below; reversing
                    ' this order would copy Nothing.
                    Dim ownerCount As String = IniFile.IniValue(_iniPath, "general", "o" & CStr(nextIndex))
                    IniFile.IniValue(_iniPath, "general", "o" & CStr(userIndex), ownerCount)
                    Dim entryCount As String = IniFile.IniValue(_iniPath, "general", "acount" & CStr(nextIndex))
                    IniFile.IniValue(_iniPath, "general", "acount" & CStr(userIndex), entryCount)

                    WritePrivateProfileStringA("general", "acount" & CStr(nextIndex), Nothing, _iniPath)
                    WritePrivateProfileStringA("general", "o" & CStr(nextIndex), Nothing, _iniPath)

                End If
            End If
        Next

        ' The count becomes the last slot filled by a move. There is no final scan, so when
        ' nothing moved the count is left as it was.
        If lastIndex > 0 Then
            IniFile.IniValue(_iniPath, "general", "usercount", CStr(lastIndex))
        End If
    End Sub

    ''' <summary>
    ''' Called from SettingsForm_Load after LoadSettings. Each SetToolTip replaces any earlier tip
    ''' on that control.
    ''' </summary>
    Public Sub ApplyTooltips()

        MainToolTip.SetToolTip(NewCalendarTextBox, "Select Folder for Autoaccept contacts in mailbox folder")
        MainToolTip.SetToolTip(EntityRootTextBox, "Select folder to autoaccept external messages from Whitelist or Safelist")
        MainToolTip.SetToolTip(CalendarListBox, "Select Speaker")
        MainToolTip.SetToolTip(MemberListBox, "Encrypt messages to this recipient")
        MainToolTip.SetToolTip(OpenCrmButton, "Select PST file to merge")
    End Sub
End Class
