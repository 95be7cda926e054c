' SettingsForm's loading of the config, its calendar, user and member lists, adding and removing
' calendars and users, the reload signal and the GCADMIN credentials.
Partial Public NotInheritable Class SettingsForm
    Inherits System.Windows.Forms.Form

    Public Sub LoadSettings()
        _isUpdatingRadios = True
        Try
            LoadPrivateMode()
            LoadLogSettings()

            EntityRootTextBox.Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522600))
            ' A stored password that has to be decoded is not shown.
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522619), ResourceStrings.GetString(-733522513)) = ResourceStrings.GetString(-733522525) Then
                EntityNameTextBox.Text = String.Empty
            Else
                EntityNameTextBox.Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522551))
            End If

            If CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452))) = 0 Then
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452), CStr(0))
            End If
            ReloadCalendarList()
            ReloadUserList()
            RemoveCalendarButton.Visible = False
            RemoveUserButton.Visible = False
            Me.MaximizeBox = False
            NewCalendarTextBox.Text = ResourceStrings.GetString(-733522466)

            ' No control sets the version any more; it can only come from the file. No id exists for
            ' this section and key, so Form1's names serve.
            _exchangeVersion = IniFile.IniValue(_iniPath, "ExchangeServer", "Version")

            ' Stored values below 5, including none, become 30.
            If CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522432), ResourceStrings.GetString(-733522321))) < 5 Then
                GetIntervalControl().Value = 30
            Else
                GetIntervalControl().Value = CDec(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522432), ResourceStrings.GetString(-733522321)))
            End If

            GetPrimaryTextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522341), ResourceStrings.GetString(-733522358))
            GetFifthTextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522245), ResourceStrings.GetString(-733522513))
            GetSecondaryTextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522264), ResourceStrings.GetString(-733522283))
            ' SaveDeleteOthers writes both states, so both are loaded.
            GetPrimaryCheckBox().Checked = (IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522264), ResourceStrings.GetString(-733522294)) = ResourceStrings.GetString(-733522525))

            ' Without a stored word the box shows the key's own word.
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522185), ResourceStrings.GetString(-733522200)) <> String.Empty Then
                GetServerAddressTextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522185), ResourceStrings.GetString(-733522200))
            Else
                GetServerAddressTextBox().Text = ResourceStrings.GetString(-733522200)
            End If

            GetLeaveTextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733526197), ResourceStrings.GetString(-733522417))

            IniPathLabel.Text = _iniPath

            GetSetting1TextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733522633))
            GetSetting2TextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733522648))
            If InStr(GetSetting1TextBox().Text, ResourceStrings.GetString(-733522665)) <> 0 Then GetSetting1TextBox().Text = CStr(0)
            If InStr(GetSetting2TextBox().Text, ResourceStrings.GetString(-733522665)) <> 0 Then GetSetting2TextBox().Text = CStr(0)
        Finally
            _isUpdatingRadios = False
        End Try
    End Sub

    Public Sub ReloadCalendarList()
        Dim calendarNumber As Integer
        Dim calendarName As String

        CalendarListBox.Items.Clear()
        For calendarNumber = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)))
            calendarName = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarNumber))
            ' Entries of five characters or fewer are skipped, so list positions need not match
            ' INI numbers; callers look entries up by name.
            If Len(calendarName) > 5 Then CalendarListBox.Items.Add(calendarName)
        Next
    End Sub

    Public Sub ReloadUserList()
        Dim userNumber As Integer
        Dim userName As String

        UserListBox.Items.Clear()
        For userNumber = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)))
            userName = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(userNumber))
            If Len(userName) > 5 Then UserListBox.Items.Add(userName)
        Next
    End Sub

    ''' <summary>
    ''' Lists the members of the selected calendar and ticks those in its assignment section.
    ''' _isLoading keeps OnItemCheck from writing the ticks back.
    ''' </summary>
    Public Sub ReloadMemberList()
        _isLoading = True
        Try
            MemberListBox.Items.Clear()
            If CalendarListBox.SelectedIndex = -1 Then Exit Sub

            Dim calendarText As String = CalendarListBox.Text
            Dim calendarIndex, calendarNumber, slotIndex, listIndex, userNumber, userIndex As Integer
            Dim userKey, userName As String

            ' The calendar is matched without regard to case; if none matches, the sections for
            ' number 0 are read.
            calendarIndex = 0
            For calendarNumber = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)))
                If UCase(calendarText) = UCase(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarNumber))) Then
                    calendarIndex = calendarNumber
                    Exit For
                End If
            Next

            ' Members are stored as user numbers and shown by name.
            For slotIndex = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & calendarIndex))
                userKey = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(slotIndex))
                If userKey IsNot Nothing Then
                    userName = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), userKey)
                    If Len(userName) > 0 Then MemberListBox.Items.Add(userName)
                End If
            Next

            For listIndex = 0 To MemberListBox.Items.Count - 1
                ' The user number is found with a case-sensitive match.
                userIndex = 0
                For userNumber = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)))
                    If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(userNumber)) = MemberListBox.Items(listIndex) Then
                        userIndex = userNumber
                        Exit For
                    End If
                Next

                For slotIndex = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & calendarIndex))
                    If CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & calendarIndex, CStr(slotIndex))) = userIndex Then
                        MemberListBox.SetItemChecked(listIndex, True)
                        Exit For
                    End If
                Next
            Next
        Finally
            _isLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets the reload signal, which the calendar service consumes. No id exists for this section
    ''' and key, so Form1's names serve.
    ''' </summary>
    Public Sub SignalReloadUsers()
        IniFile.IniValue(_iniPath, "Signal", "ReloadUsers", ResourceStrings.GetString(-733522525))
    End Sub

    Private Sub AddCalendar(sender As Object, e As EventArgs)
        ' The placeholder counts as no input; the message shows it as the example to follow.
        If NewCalendarTextBox.Text = ResourceStrings.GetString(-733522466) Then
            MsgBox(ResourceStrings.GetString(-733522466))
            Exit Sub
        End If

        Dim calendarCount As Integer = CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)))
        Dim calendarNumber As Integer
        Dim exists As Boolean = False

        ' Duplicates are skipped without regard to case.
        For calendarNumber = 1 To calendarCount
            If UCase(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarNumber))) = UCase(NewCalendarTextBox.Text) Then
                exists = True
                Exit For
            End If
        Next

        If Not exists AndAlso Len(NewCalendarTextBox.Text) > 5 Then
            If VerifyMailboxAccess(NewCalendarTextBox.Text) Then
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarCount + 1), NewCalendarTextBox.Text)
                ' Read back before the count is raised, so a write that did not land is never
                ' listed; the message names the file that could not be written.
                If UCase(Trim(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarCount + 1)))) <> UCase(Trim(NewCalendarTextBox.Text)) Then
                    MsgBox(_iniPath)
                    Exit Sub
                End If
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452), CStr(calendarCount + 1))
            Else
                ' The refused path stays in the status line for a moment.
                lb_status.Text = NewCalendarTextBox.Text
                lb_status.Refresh()
                Threading.Thread.Sleep(800)
            End If
        End If

        ReloadCalendarList()
        SortIniEntries()
        SignalReloadUsers()
    End Sub

    Private Sub AddUser(sender As Object, e As EventArgs)
        Dim userCount As Integer = CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)))
        Dim userNumber As Integer
        Dim exists As Boolean = False

        ' Duplicates are matched exactly.
        For userNumber = 1 To userCount
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(userNumber)) = NewUserTextBox.Text Then
                exists = True
                Exit For
            End If
        Next

        If Not exists AndAlso Len(NewUserTextBox.Text) > 5 Then
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(userCount + 1), NewUserTextBox.Text)
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058), CStr(userCount + 1))
        End If

        ReloadUserList()
        CompactIniEntries()
        SignalReloadUsers()
    End Sub

    Private Sub RemoveCalendar(sender As Object, e As EventArgs)
        If CalendarListBox.SelectedIndex > -1 Then
            Dim calendarNumber As Integer
            For calendarNumber = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)))
                If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarNumber)) = CalendarListBox.Items(CalendarListBox.SelectedIndex) Then
                    ' The entry, its member and assignment sections and their counts go.
                    WritePrivateProfileStringA(ResourceStrings.GetString(-733522230), CStr(calendarNumber), Nothing, _iniPath)
                    WritePrivateProfileStringA(ResourceStrings.GetString(-733522169) & calendarNumber, Nothing, Nothing, _iniPath)
                    WritePrivateProfileStringA(ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & calendarNumber, Nothing, _iniPath)
                    WritePrivateProfileStringA(ResourceStrings.GetString(-733522074) & calendarNumber, Nothing, Nothing, _iniPath)
                    WritePrivateProfileStringA(ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & calendarNumber, Nothing, _iniPath)
                    Exit For
                End If
            Next
            ReloadCalendarList()
            ReloadMemberList()
            ' An emptied list takes its section and count with it.
            If CalendarListBox.Items.Count = 0 Then
                WritePrivateProfileStringA(ResourceStrings.GetString(-733522230), Nothing, Nothing, _iniPath)
                WritePrivateProfileStringA(ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452), Nothing, _iniPath)
            End If
        End If
        RemoveCalendarButton.Visible = False
        SortIniEntries()
        SignalReloadUsers()
    End Sub

    Private Sub OnCalendarSelectionChanged(sender As Object, e As EventArgs)
        ' ShowSelectedPath, wired to the same event, reloads the members.
        If CalendarListBox.SelectedIndex = -1 Then Exit Sub
        If Len(CStr(CalendarListBox.Items(CalendarListBox.SelectedIndex))) > 5 Then RemoveCalendarButton.Visible = True
    End Sub

    Private Sub OnUserSelectionChanged(sender As Object, e As EventArgs)
        If UserListBox.SelectedIndex = -1 Then Exit Sub
        If Len(CStr(UserListBox.Items(UserListBox.SelectedIndex))) > 5 Then RemoveUserButton.Visible = True
        SelectMatchingEntry()
    End Sub

    Private Sub OnCalendarListLostFocus(sender As Object, e As EventArgs)
        If CalendarListBox.SelectedIndex = -1 Then RemoveCalendarButton.Visible = False
    End Sub

    Private Sub OnUserListLostFocus(sender As Object, e As EventArgs)
        If UserListBox.SelectedIndex = -1 Then RemoveUserButton.Visible = False
    End Sub

    Private Sub SaveAdminEmail(sender As Object, e As EventArgs)
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522600), EntityRootTextBox.Text)
    End Sub

    Private Sub SaveAdminPassword(sender As Object, e As EventArgs)
        ' A password stored encoded is left alone: the sources hold no encoder.
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522619), ResourceStrings.GetString(-733522513)) = ResourceStrings.GetString(-733522525) Then Exit Sub
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522551), EntityNameTextBox.Text)
    End Sub

End Class
