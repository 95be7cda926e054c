' These handlers back a settings form, and most of them read one control and write its value to
' the INI file at _iniPath through IniFile.IniValue, with section and key names taken from
' ResourceStrings. The per-calendar save handlers first require a trimmed calendar name of at
' least three characters, then use that name as the INI section and write one of two resource
' strings as an on or off flag. SelectMatchingEntry maps the selected user to its INI entry
' number, collects matching calendar positions into _checkedIndexes, and only then calls
' ReloadCalendarList. Other handlers export the entries to two files in the startup folder, check
' each listed user against an Exchange server through EWS name resolution, and open or create a
' per-calendar config file.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports Microsoft.Exchange.WebServices.Data

Partial Public NotInheritable Class SettingsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds calendar list positions collected by SelectMatchingEntry. It is cleared on every call.
    ''' </summary>
    Private _checkedIndexes As ArrayList
    ''' <summary>
    ''' ToggleWidth flips this flag. While it is True the form has been set to the 1089-pixel width.
    ''' It starts False, so the first toggle narrows the form.
    ''' </summary>
    Private _isNarrow As Boolean
    ''' <summary>
    ''' Container for designer components, released by Dispose only when disposing is True.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Writes the server address text box to the INI file each time the handler fires, with no
    ''' check of the value.
    ''' </summary>
    Private Sub SaveServerAddress(ByVal sender As System.Object, ByVal e As System.EventArgs)
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522185), ResourceStrings.GetString(-733522200), GetServerAddressTextBox().Text)
    End Sub

    ''' <summary>
    ''' Alternates the form between 1089 and 1246 pixels. The flag is flipped together with each
    ''' width so the next call picks the other size.
    ''' </summary>
    Private Sub ToggleWidth(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me._isNarrow = False Then
            Me.Width = 1089
            Me._isNarrow = True
        Else
            Me._isNarrow = False
            Me.Width = 1246
        End If
    End Sub

    ''' <summary>
    ''' Finds the INI number of the selected entry, shows its stored options, then rebuilds
    ''' _checkedIndexes with the calendar list positions of every calendar containing that entry.
    ''' </summary>
    Public Sub SelectMatchingEntry()

        ' The list is cleared before the selection check, so with no user selected it stays empty
        ' and the calendar list is not reloaded.
        Me._checkedIndexes.Clear()
        If Me.UserListBox.SelectedIndex <> -1 Then
            Dim i, j, anzx As Integer
            Dim StoreID, storepath As String
            Dim storeSTR As String = Me.UserListBox.Text

            ' Where is the store?
            anzx = 0

            ' The loop bound is the entry count stored in the INI file. Names are compared in
            ' upper case, so a list text of "Smith" matches a stored "SMITH" at key 3 and gives
            ' anzx 3. The first match wins, and anzx stays 0 when nothing matches.
            For i = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)))
                storepath = String.Empty
                storepath = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(i))
                If UCase(storeSTR) = UCase(storepath) Then
                    anzx = i
                    Exit For
                End If
            Next

            StoreID = String.Empty
            ' The options are read by the entry number found above. When there is no match, key
            ' "0" is read instead.
            StoreID = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733519935), CStr(anzx))
            Me.GetOptionsTextBox().Text = StoreID

            storepath = Me.CalendarListBox.Text

            ' The outer loop runs over the stored calendar count. The inner loop bound is read
            ' from a key that ends with the calendar number i.
            For i = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)))

                For j = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & CStr(i)))
                    ' Calendar members are stored as entry numbers, so a calendar counts as a match when
                    ' it lists the number found above. A calendar that lists the number twice adds
                    ' its list index twice.
                    If CDbl(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & CStr(i), CStr(j))) = anzx Then
                        ' The name of calendar i, which is matched against the calendar list items
                        ' by exact string equality.
                        Dim value As String = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(i))
                        Dim j2 As Integer
                        For j2 = 0 To Me.CalendarListBox.Items.Count - 1
                            If Me.CalendarListBox.Items.Count = 0 Then
                                Exit For
                            End If
                            ' Every calendar list item with this text is collected, so repeated names add
                            ' more than one index.
                            If value = Me.CalendarListBox.Items(j2) Then
                                Me._checkedIndexes.Add(j2)
                            End If
                        Next j2
                    End If
                Next
            Next i

            ' Runs only after _checkedIndexes has been rebuilt, so anything the reload reads from
            ' that list sees this call's positions.
            ReloadCalendarList()
        End If
    End Sub

    ''' <summary>
    ''' Writes the fifth text box to the INI file on each event, without validation.
    ''' </summary>
    Private Sub SaveLicenseEmail(ByVal sender As System.Object, ByVal e As System.EventArgs)
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522245), ResourceStrings.GetString(-733522513), GetFifthTextBox().Text)
    End Sub

    ''' <summary>
    ''' Together with OnOptionTwoChecked, this keeps the fifth and sixth check boxes from both being
    ''' checked. Unchecking one never checks the other, so both can be off.
    ''' </summary>
    Private Sub OnOptionOneChecked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GetFifthCheckBox().Checked = True Then
            GetSixthCheckBox().Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of OnOptionOneChecked. The box it clears is then unchecked, so its own handler
    ''' changes nothing further and the pair cannot loop.
    ''' </summary>
    Private Sub OnOptionTwoChecked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GetSixthCheckBox().Checked = True Then
            GetFifthCheckBox().Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the text box contents as typed, with no trimming.
    ''' </summary>
    Private Sub SaveDisplayName(ByVal sender As System.Object, ByVal e As System.EventArgs)
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733526197), ResourceStrings.GetString(-733522417), Me.GetLeaveTextBox().Text)
    End Sub

    ''' <summary>
    ''' All the help handlers share the single My.Forms.HelpForm instance. They set its text first
    ''' and then show it modally, so the handler waits until the dialog closes.
    ''' </summary>
    Private Sub ShowSetupHelp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.HelpForm.MessageTextBox.Text = ResourceStrings.GetString(-733526081)
        My.Forms.HelpForm.ShowDialog()
    End Sub

    Private Sub ShowLicenseInfo(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.HelpForm.MessageTextBox.Text = ResourceStrings.GetString(-733527929)
        My.Forms.HelpForm.ShowDialog()
    End Sub

    Private Sub ShowOptionsHelp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.HelpForm.MessageTextBox.Text = ResourceStrings.GetString(-733527629)
        My.Forms.HelpForm.ShowDialog()
    End Sub

    Private Sub ShowAboutBox(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.HelpForm.MessageTextBox.Text = ResourceStrings.GetString(-733527201)
        My.Forms.HelpForm.ShowDialog()
    End Sub

#Region "Settings"

    ''' <summary>
    ''' Writes the ninth check box state as a flag under the calendar's section. A name of "  ab "
    ''' trims to "ab", which has length 2, so the warning is shown and nothing is written.
    ''' </summary>
    Private Sub SaveLoginMode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Tname As String = Trim(CalendarNameTextBox.Text)
        If Len(Tname) < 3 Then
            MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If GetNinthCheckBox().Checked = True Then
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521204), ResourceStrings.GetString(-733522525))
        Else
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521204), ResourceStrings.GetString(-733523170))
        End If
    End Sub

    ''' <summary>
    ''' Saves the options text box back to the selected user's entry number.
    ''' </summary>
    Private Sub SaveUserInfo(sender As Object, e As EventArgs)
        If Me.UserListBox.SelectedIndex = -1 Then
            MsgBox(ResourceStrings.GetString(-733524744), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim i As Integer
        Dim anzx As String = String.Empty
        ' This comparison is case-sensitive, unlike the UCase match in SelectMatchingEntry. With
        ' no match anzx stays empty, Val returns 0, and nothing is written.
        For i = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)))
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(i)) = Me.UserListBox.Items(Me.UserListBox.SelectedIndex) Then
                anzx = CStr(i)
                Exit For
            End If
        Next

        If Val(anzx) > 0 Then
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733519935), anzx, Me.GetOptionsTextBox().Text)
        End If

    End Sub

    ''' <summary>
    ''' Check box A, the secondary box and box C act as a trio where at most one is checked.
    ''' Checking A clears the other two before A's on flag is written.
    ''' </summary>
    Private Sub SaveAccessMode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Tname As String = Trim(CalendarNameTextBox.Text)
        If Len(Tname) < 3 Then
            MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If GetOptionCheckBoxA().Checked = True Then
            ' Only one can be true
            If GetSecondaryCheckBox().Checked = True Then
                GetSecondaryCheckBox().Checked = False
            End If
            If GetOptionCheckBoxC().Checked = True Then
                GetOptionCheckBoxC().Checked = False
            End If
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521098), ResourceStrings.GetString(-733522525))
        Else
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521098), ResourceStrings.GetString(-733523170))
        End If
    End Sub

    ''' <summary>
    ''' Stores extra check box B as a flag. OpenOrCreateConfig later refuses to run unless this box
    ''' is checked.
    ''' </summary>
    Private Sub SaveSyncMode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Tname As String = Trim(CalendarNameTextBox.Text)
        If Len(Tname) < 3 Then
            MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If GetExtraCheckBoxB().Checked = True Then
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521058), ResourceStrings.GetString(-733522525))
        Else
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521058), ResourceStrings.GetString(-733523170))
        End If
    End Sub

    ''' <summary>
    ''' Same trio rule as SaveAccessMode, seen from box C: checking C clears the secondary box and
    ''' box A.
    ''' </summary>
    Private Sub SaveFolderMode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Tname As String = Trim(CalendarNameTextBox.Text)
        If Len(Tname) < 3 Then
            MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If GetOptionCheckBoxC().Checked = True Then
            If GetSecondaryCheckBox().Checked = True Then
                GetSecondaryCheckBox().Checked = False
            End If
            If GetOptionCheckBoxA().Checked = True Then
                GetOptionCheckBoxA().Checked = False
            End If
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521136), ResourceStrings.GetString(-733522525))
        Else
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521136), ResourceStrings.GetString(-733523170))
        End If
    End Sub

    ''' <summary>
    ''' Stores extra check box A as a plain on or off flag. No other box is affected.
    ''' </summary>
    Private Sub SaveArchiveMode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Tname As String = Trim(CalendarNameTextBox.Text)
        If Len(Tname) < 3 Then
            MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If GetExtraCheckBoxA().Checked = True Then
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521039), ResourceStrings.GetString(-733522525))
        Else
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521039), ResourceStrings.GetString(-733523170))
        End If
    End Sub

    ''' <summary>
    ''' The trio rule again for the secondary box. Here the flag is written before boxes A and C are
    ''' cleared.
    ''' </summary>
    Private Sub SaveRetentionMode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Tname As String = Trim(CalendarNameTextBox.Text)
        If Len(Tname) < 3 Then
            MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If GetSecondaryCheckBox().Checked = True Then
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521186), ResourceStrings.GetString(-733522525))
            If GetOptionCheckBoxA().Checked = True Then
                GetOptionCheckBoxA().Checked = False
            End If
            If GetOptionCheckBoxC().Checked = True Then
                GetOptionCheckBoxC().Checked = False
            End If
        Else
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521186), ResourceStrings.GetString(-733523170))
        End If
    End Sub

    ''' <summary>
    ''' Stores option check box B as a flag. It is not part of the exclusive trio.
    ''' </summary>
    Private Sub SaveFilterMode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Tname As String = Trim(CalendarNameTextBox.Text)
        If Len(Tname) < 3 Then
            MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If GetOptionCheckBoxB().Checked = True Then
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521117), ResourceStrings.GetString(-733522525))
        Else
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521117), ResourceStrings.GetString(-733523170))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Both writers are opened before any data is gathered, so both target files are created or
    ''' truncated at the start. Each text begins with the current date and time.
    ''' </summary>
    Private Sub ExportEntriesToFiles(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim listText, csvText As StringBuilder
            Dim groupName As String
            Dim i, j As Integer
            Dim entryName, entryKey As String
            Dim listWriter As New StreamWriter(Application.StartupPath & ResourceStrings.GetString(-733524791))
            Dim csvWriter As New StreamWriter(Application.StartupPath & ResourceStrings.GetString(-733524681))
            listText = New StringBuilder()
            csvText = New StringBuilder()
            listText.AppendLine(CStr(Now))
            csvText.AppendLine(CStr(Now))

            For i = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)))
                Dim serverName As String = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(i))
                groupName = String.Empty
                groupName = serverName
                ' InStrRev with start -1 searches from the end without regard to case. For a
                ' 12-character name with the separator at position 5, Mid from 6 keeps the last 7
                ' characters as the group name. Only calendars containing the separator get a
                ' group header and a new CSV row.
                If InStrRev(groupName, ResourceStrings.GetString(-733523249), -1, CompareMethod.Text) <> 0 Then
                    Dim position As Integer = InStrRev(groupName, ResourceStrings.GetString(-733523249), -1, CompareMethod.Text)
                    groupName = Mid(groupName, position + 1)
                    listText.AppendLine()
                    csvText.AppendLine()
                    listText.AppendLine()
                    listText.AppendLine(ResourceStrings.GetString(-733524699))
                    listText.AppendLine(groupName)
                    csvText.Append(groupName)
                    listText.AppendLine(ResourceStrings.GetString(-733524699))
                    csvText.Append(","c)
                End If

                ' Members are stored as entry numbers, which are turned into names through the
                ' entries section. Entries that resolve to an empty name are skipped. Every CSV
                ' value is followed by a comma, so each row ends with one.
                For j = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & CStr(i)))
                    entryKey = String.Empty
                    entryKey = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & CStr(i), CStr(j))
                    entryName = String.Empty
                    If entryKey IsNot Nothing Then
                        entryName = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), entryKey)
                    End If
                    If Len(entryName) > 0 Then
                        listText.AppendLine(entryName)
                        csvText.Append(entryName)
                        csvText.Append(","c)
                    End If
                Next
            Next

            ' The list file is written, closed and confirmed before the CSV file is written. A
            ' failure in the CSV step therefore comes after the first confirmation and shows its
            ' message through the Catch.
            listWriter.Write(listText.ToString())
            listWriter.Close()
            MsgBox(ResourceStrings.GetString(-733524729), MsgBoxStyle.OkOnly)
            csvWriter.Write(csvText.ToString())
            csvWriter.Close()
            MsgBox(ResourceStrings.GetString(-733524631), MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub VerifyMailboxes(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Tname As String
        Dim ii As Integer
        Me.GetCaptionLabel().Text = ResourceStrings.GetString(-733524661)
        Me.GetCaptionLabel().Refresh()

        ' The selection is cleared first so that any selection left afterwards comes from users
        ' found missing in this run.
        Me.UserListBox.SelectedItems.Clear()
        Dim anz As Integer = Me.UserListBox.Items.Count

        ' With an empty user list the check stops before any Exchange object is created.
        If anz < 1 Then
            MsgBox(ResourceStrings.GetString(-733524551), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim service As New ExchangeService
        ' Picks the EWS schema version from the stored setting. If no case matches, the service
        ' keeps the instance made by the parameterless constructor.
        Select Case _exchangeVersion
            Case ResourceStrings.GetString(-733523725)
                service = New ExchangeService(ExchangeVersion.Exchange2007_SP1)
            Case ResourceStrings.GetString(-733523736)
                service = New ExchangeService(ExchangeVersion.Exchange2010)
            Case ResourceStrings.GetString(-733522673)
                service = New ExchangeService(ExchangeVersion.Exchange2013)
        End Select
        Dim username As String = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522600))
        Dim pw As String = String.Empty

        ' The password is passed through CredentialDecoder.Decode only when the flag setting
        ' equals the on string. Otherwise the stored value is used as it is.
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522619), ResourceStrings.GetString(-733522513)) = ResourceStrings.GetString(-733522525) Then
            pw = CredentialDecoder.Decode(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522551)))
        Else
            pw = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522551))
        End If

        Dim dsa As New AutodiscoverService
        service.Credentials = New WebCredentials(username, pw)

        ' ServicePointManager settings are process-wide, so this callback and the protocol choice
        ' below apply to every later HTTPS request in the application, not just this check.
        ServicePointManager.ServerCertificateValidationCallback =
            AddressOf ValidateServerCertificate
        ' When the flag is on, TLS 1.2 is forced. A failure is shown in the status label for one
        ' second, and the check goes on with the existing protocol setting.
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523747), ResourceStrings.GetString(-733522513)) = ResourceStrings.GetString(-733522525) Then

            Try
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Catch ex As Exception

                lb_status.Text = ex.ToString
                lb_status.Refresh()
                Threading.Thread.Sleep(1000)

            End Try

        End If
        ' A failed connection is reported, and the caption set at the start is cleared, before the
        ' handler returns.
        Try
            ' ConnectToExchange returns a Boolean, and False is turned into an exception so both
            ' kinds of failure share the message box path.
            If Not ConnectToExchange(service, username) Then
                Throw New Exception(ResourceStrings.GetString(-733523763))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            Me.GetCaptionLabel().Text = String.Empty
            Exit Sub
        End Try

        Me.GetCaptionLabel().Text = ResourceStrings.GetString(-733524484)
        Me.GetCaptionLabel().Refresh()

        For ii = 0 To anz - 1
            Dim exists As Boolean = False
            Tname = Me.UserListBox.Items(ii)
            Me.GetCaptionLabel().Text = Tname

            ' A user counts as existing when any resolved name is a plain mailbox. Other mailbox
            ' types, such as groups or contacts, leave exists False.
            For Each resolution As NameResolution In service.ResolveName(ResourceStrings.GetString(-733524500) & Tname)
                If resolution.Mailbox.MailboxType = MailboxType.Mailbox Then
                    exists = True
                    Me.GetCaptionLabel().Text = Tname & ResourceStrings.GetString(-733524512)
                    Me.GetCaptionLabel().Refresh()
                End If
            Next

            ' Each missing user is shown and selected for half a second. The Refresh calls are
            ' needed because Thread.Sleep blocks the UI thread, so the form would not repaint
            ' otherwise.
            If exists = False Then
                Me.GetCaptionLabel().Text = Tname & ResourceStrings.GetString(-733524522)
                Me.UserListBox.SelectedItems.Add(ii)
                Me.UserListBox.SelectedIndex = ii
                Me.UserListBox.Refresh()
                GetCaptionLabel().Refresh()
                Threading.Thread.Sleep(500)
            End If

        Next

        ' Two closing messages are each held for one second on the blocked UI thread, then the
        ' caption is cleared.
        Me.GetCaptionLabel().Text = ResourceStrings.GetString(-733524539)
        Me.GetCaptionLabel().Refresh()
        Threading.Thread.Sleep(1000)

        Me.GetCaptionLabel().Text = ResourceStrings.GetString(-733524437)
        Me.GetCaptionLabel().Refresh()
        Threading.Thread.Sleep(1000)
        Me.GetCaptionLabel().Text = String.Empty
        Me.GetCaptionLabel().Refresh()

    End Sub

    Private Sub OpenOrCreateConfig(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Config files are only handled for calendars whose extra check box B is checked.
        If Me.GetExtraCheckBoxB().Checked = False Then

            MsgBox(ResourceStrings.GetString(-733524475), MsgBoxStyle.OkOnly)

            Exit Sub
        End If
        Dim Tname As String = Trim(CalendarNameTextBox.Text)
        If Len(Tname) < 3 Then
            MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' The config path is read from a separate INI file in the startup folder. A value shorter
        ' than two characters falls back to the startup path plus a fixed file name.
        Dim configPath As String = IniFile.IniValue(Application.StartupPath & ResourceStrings.GetString(-733522704), ResourceStrings.GetString(-733522719), ResourceStrings.GetString(-733522737))
        If Len(configPath) < 2 Then
            configPath = Application.StartupPath & ResourceStrings.GetString(-733522814)
        End If
        ' Replace removes every occurrence of that file name, leaving the folder part. With the
        ' fallback path this yields the startup path.
        Dim configFolder As String = Replace(configPath, ResourceStrings.GetString(-733522814), String.Empty)

        ' An existing file is opened with its associated program and never overwritten.
        If File.Exists(configFolder & ResourceStrings.GetString(-733524402) & Tname & ResourceStrings.GetString(-733524410)) Then
            Process.Start(configFolder & ResourceStrings.GetString(-733524402) & Tname & ResourceStrings.GetString(-733524410))
            Exit Sub
        End If

        Try
            ' A new file is filled from a fixed template whose second line carries the calendar
            ' name, then closed before being opened, so the program that opens it sees the full
            ' content.
            Dim writer As New StreamWriter(configFolder & ResourceStrings.GetString(-733524402) & Tname & ResourceStrings.GetString(-733524410))
            Dim content As New StringBuilder(ResourceStrings.GetString(-733524293))
            content.AppendLine()
            content.AppendLine(ResourceStrings.GetString(-733524229) & Tname)
            content.AppendLine(ResourceStrings.GetString(-733524206))
            content.AppendLine(ResourceStrings.GetString(-733524147))
            content.AppendLine(ResourceStrings.GetString(-733523970))
            content.AppendLine(ResourceStrings.GetString(-733525963))
            content.AppendLine(ResourceStrings.GetString(-733525926))
            content.AppendLine(ResourceStrings.GetString(-733525887))
            content.AppendLine(ResourceStrings.GetString(-733525703))
            content.AppendLine(ResourceStrings.GetString(-733525711))
            writer.Write(content.ToString())
            writer.Close()
            Process.Start(configFolder & ResourceStrings.GetString(-733524402) & Tname & ResourceStrings.GetString(-733524410))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub ShowReadme(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.HelpForm.MessageTextBox.Text = ResourceStrings.GetString(-733525644)
        My.Forms.HelpForm.ShowDialog()
    End Sub

    Private Sub SaveExtraText(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' While _isBusy is set, changes are ignored entirely, so nothing is warned about or
        ' written.
        If Not _isBusy Then
            Dim Tname As String = Trim(CalendarNameTextBox.Text)
            If Len(Tname) < 3 Then
                ' The text is cleared on every short-name change, whether or not the warning is
                ' shown.
                GetExtraTextBox().Text = String.Empty
                ' With a short name the warnings alternate. The first change warns and returns,
                ' and the next clears the flag and returns too, so nothing is written.
                If Not _isDirty Then
                    MsgBox(ResourceStrings.GetString(-733521087), MsgBoxStyle.OkOnly)
                    _isDirty = True
                    Exit Sub
                End If
                _isDirty = False
                Exit Sub
            End If
            ' With a valid name, the text is written under the calendar's section on every change,
            ' and _isDirty keeps whatever value it had.
            IniFile.IniValue(_iniPath, Tname, ResourceStrings.GetString(-733521169), GetExtraTextBox().Text)
        End If
    End Sub

    ''' <summary>
    ''' Standard form disposal. The Finally block makes sure the base form is disposed even if
    ''' disposing the components throws.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
