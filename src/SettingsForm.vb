Partial Public NotInheritable Class SettingsForm
    Inherits Form

    Private _iniPath As String
    Private _isLoading As Boolean
    Private _isUpdatingRadios As Boolean

    Private Sub RemoveSelectedUsers(sender As Object, e As EventArgs)

        Console.WriteLine(ResourceStrings.GetString(-733523522) & Now)

        ' With nothing selected, nothing is written and the lists are not reloaded.
        If UserListBox.SelectedIndex >= 0 Then

            Dim userIndex, calendarIndex, slotIndex, listIndex, memberIndex, selectedIndex As Integer
            Dim calendarCountText As String
            Dim storedUser As Integer

            ' The loop is 1-based, while SelectedItems is 0-based, hence selectedIndex - 1.
            For selectedIndex = 1 To UserListBox.SelectedItems.Count

                If UserListBox.SelectedIndex > -1 Then

                    For userIndex = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)), Integer)
                        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(userIndex)) = UserListBox.SelectedItems(selectedIndex - 1) Then

                            WritePrivateProfileStringA(ResourceStrings.GetString(-733522139), CStr(userIndex), Nothing, _iniPath)

                            calendarCountText = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452))

                            For calendarIndex = 1 To CType(calendarCountText, Integer)
                                ' Removes the deleted user's number from every calendar's
                                ' assignment section. The deletion leaves an empty slot, and the
                                ' count keys are not changed here.
                                storedUser = 0

                                For slotIndex = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & calendarIndex), Integer)
                                    storedUser = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & calendarIndex, CStr(slotIndex)), Integer)

                                    If userIndex = storedUser Then
                                        '***Remove the user
                                        WritePrivateProfileStringA(ResourceStrings.GetString(-733522074) & calendarIndex, CStr(slotIndex), Nothing, _iniPath)
                                    End If
                                Next
                            Next

                            Console.WriteLine(ResourceStrings.GetString(-733523537) & Now)

                            ' Does the same for each calendar's member section, reusing the calendar
                            ' count read before either loop.
                            For listIndex = 1 To CType(calendarCountText, Integer)
                                For memberIndex = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & listIndex), Integer)
                                    If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & listIndex, CStr(memberIndex)) = userIndex Then

                                        WritePrivateProfileStringA(ResourceStrings.GetString(-733522169) & listIndex, CStr(memberIndex), Nothing, _iniPath)

                                    End If
                                Next
                            Next

                            ' Only the first user number that has this name is removed for each
                            ' selected item.
                            Exit For

                        End If
                    Next
                End If
            Next 'Count
            ' The lists are rebuilt and the entries compacted only after all selected users are
            ' removed.
            ReloadUserList()
            MemberListBox.Items.Clear()
            RemoveUserButton.Visible = False
            CompactIniEntries()
            SignalReloadUsers()

        End If
    End Sub

    Private Sub AddSelectedMembers(sender As Object, e As EventArgs)
        If CalendarListBox.SelectedIndex = -1 Then
            MsgBox(ResourceStrings.GetString(-733523576))
            Return
        End If

        If UserListBox.SelectedIndex = -1 Then
            MsgBox(ResourceStrings.GetString(-733523495))
            Return
        End If

        Dim calendarIndex As String = String.Empty
        Dim slotIndex, nextSlot, calendarNumber, selectedIndex, userNumber, listIndex As Integer
        Dim userIndex As String = String.Empty
        Dim memberCount As Integer
        Dim memberValue As String

        For calendarNumber = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)), Integer)
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarNumber)) = CalendarListBox.Items(CalendarListBox.SelectedIndex) Then
                calendarIndex = CStr(calendarNumber)
                Exit For
            End If
        Next

        For selectedIndex = 1 To UserListBox.SelectedItems.Count
            ' Skips any selected user already shown in MemberListBox, so one user is not
            ' added twice to a calendar.
            For listIndex = 1 To MemberListBox.Items.Count
                If UserListBox.SelectedItems(selectedIndex - 1) = MemberListBox.Items(listIndex - 1) Then
                    GoTo NextSelection 'The user selected is a duplicate inside the calendar listed to add to.
                End If
            Next

            For userNumber = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)), Integer)
                If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(userNumber)) = UserListBox.SelectedItems(selectedIndex - 1) Then
                    userIndex = CStr(userNumber)
                    Exit For
                End If
            Next

            ' Stops adding the remaining selections when either the calendar or the user number
            ' was not found.
            If Not (Val(calendarIndex) > 0 And Val(userIndex) > 0) Then Exit For

            '***Add a user selected to the members of the calendar.
            memberCount = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & calendarIndex), Integer)
            ' Appends the user at count + 1, then stores the new count.
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(memberCount + 1), userIndex)
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & calendarIndex, CStr(memberCount + 1))
NextSelection:
        Next

        Dim memberCountText As String = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & calendarIndex)
        nextSlot = 1
        ' Packs the remaining members into slots 1, 2, 3 and so on, without gaps. Example: members
        ' 1=4, 2 empty, 3=6 become 1=4, 2=6, and the count becomes 2.
        For slotIndex = 1 To CInt(memberCountText)
            memberValue = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(slotIndex))
            If memberValue <> String.Empty Then
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(nextSlot), memberValue)
                ' Clears the old key only when the value actually moved. When slotIndex equals
                ' nextSlot, clearing would erase the value just written.
                If slotIndex <> nextSlot Then IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(slotIndex), Nothing)
                nextSlot = nextSlot + 1
            End If
        Next
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & calendarIndex, CStr(nextSlot - 1))
        ReloadMemberList()
        SignalReloadUsers()

    End Sub

    Private Sub RemoveSelectedMember(sender As Object, e As EventArgs)
        Dim calendarText, userText, userKey As String
        Dim calendarIndex, position, slotIndex, nextSlot, memberCount, calendarNumber, assignedCount, userTotal As Integer

        If CalendarListBox.SelectedIndex = -1 Then
            MsgBox(ResourceStrings.GetString(-733523406))
            Return
        End If

        If MemberListBox.SelectedIndex = -1 Then
            MsgBox(ResourceStrings.GetString(-733523447))
            Return
        End If

        calendarText = CalendarListBox.Text

        userText = MemberListBox.Text

        Dim calendarCount As Integer = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)), Integer)
        calendarIndex = 0
        For calendarNumber = 1 To calendarCount
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarNumber)) = CalendarListBox.Items(CalendarListBox.SelectedIndex) Then
                calendarIndex = calendarNumber
                Exit For
            End If
        Next

        ' A non-zero calendarIndex means the selected calendar was found; otherwise nothing is
        ' changed.
        If calendarIndex Then

            memberCount = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & calendarIndex), Integer)
            userKey = String.Empty
            For slotIndex = 1 To memberCount
                userKey = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(slotIndex))

                userTotal = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733523945)), Integer)

                If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), userKey) = MemberListBox.Text Then

                    WritePrivateProfileStringA(ResourceStrings.GetString(-733522169) & calendarIndex, CStr(slotIndex), Nothing, _iniPath)

                    ' After Exit For, userKey keeps the matched user's number, which the next
                    ' loop looks up in the assignment section.
                    Exit For
                End If
            Next

            assignedCount = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & calendarIndex), Integer)
            position = 0
            For slotIndex = 1 To assignedCount
                If CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & calendarIndex, CStr(slotIndex)), Integer) = userKey Then
                    position = slotIndex
                    Exit For
                End If
            Next

            ' The assignment key is deleted only when the user was found there.
            If position > 0 Then
                WritePrivateProfileStringA(ResourceStrings.GetString(-733522074) & calendarIndex, CStr(position), Nothing, _iniPath)
            End If

            nextSlot = 1
            For slotIndex = 1 To memberCount
                userKey = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(slotIndex))

                If userKey <> String.Empty Then
                    IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(nextSlot), userKey)

                    If slotIndex <> nextSlot Then IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & calendarIndex, CStr(slotIndex), Nothing)
                    nextSlot = nextSlot + 1
                End If
            Next

            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & calendarIndex, CStr(nextSlot - 1))

            ReloadMemberList()

        End If
    End Sub

    Private Sub BrowseForIniFile(sender As Object, e As EventArgs)

        IniOpenFileDialog.InitialDirectory = Application.StartupPath
        IniOpenFileDialog.Filter = ResourceStrings.GetString(-733523353)
        IniOpenFileDialog.Title = ResourceStrings.GetString(-733523386)
        IniOpenFileDialog.FileName = ResourceStrings.GetString(-733523227)
        If IniOpenFileDialog.ShowDialog = DialogResult.OK Then
            IniPathLabel.Text = IniOpenFileDialog.FileName
        End If
        ' Runs even when the dialog is cancelled, so _iniPath then takes whatever path the button
        ' already shows.
        _iniPath = IniPathLabel.Text

        ' Saves the chosen path in an INI file in the startup folder, then reloads every setting
        ' from the new file.
        IniFile.IniValue(Application.StartupPath & ResourceStrings.GetString(-733522704), ResourceStrings.GetString(-733522719), ResourceStrings.GetString(-733522737), IniPathLabel.Text)
        LoadSettings()
        Return

    End Sub

    Private Sub OnItemCheck(sender As Object, e As ItemCheckEventArgs)
        ' The list is being filled from the file, so check changes must not be written back.
        If _isLoading = True Then Exit Sub
        Dim calendarIndex, otherCalendar, assignedCount, calendarNumber, userNumber, slotIndex, position, shiftIndex, userIndex As Integer
        Dim nextSlot As Integer
        Dim calendarName As String
        Dim storedUser As Integer
        Dim shiftedValue As String

        Dim calendarText As String = CalendarListBox.Text

        calendarIndex = 0

        For calendarNumber = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)), Integer)
            calendarName = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(calendarNumber))

            ' Calendar names are matched here without regard to case. If no name matches,
            ' calendarIndex stays 0.
            If UCase(calendarText) = UCase(calendarName) Then
                calendarIndex = calendarNumber
                Exit For
            End If
        Next

        assignedCount = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & calendarIndex), Integer)

        Dim selectedUser As String = MemberListBox.Text

        Dim userCount As Integer = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)), Integer)
        userIndex = 0

        For userNumber = 1 To userCount
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(userNumber)) = selectedUser Then
                userIndex = userNumber
                Exit For
            End If
        Next

        If e.NewValue = CheckState.Checked Then
            '******Make sure that users don't double up. An item should not postioned twice.
            For otherCalendar = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)), Integer)
                Dim otherCount As Integer = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & otherCalendar), Integer)
                storedUser = 0
                For slotIndex = 1 To otherCount
                    storedUser = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & otherCalendar, CStr(slotIndex)), Integer)
                    If userIndex = storedUser Then
                        WritePrivateProfileStringA(ResourceStrings.GetString(-733522074) & otherCalendar, CStr(slotIndex), Nothing, _iniPath)
                    End If
                Next
            Next
            'end of doubling up

            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & calendarIndex, CStr(assignedCount + 1), CStr(userIndex))
            ' The count is raised only after the new key is written, so the count never points
            ' past the last written slot.
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & calendarIndex, CStr(assignedCount + 1))

        End If

        If e.NewValue = CheckState.Unchecked Then
            position = 0
            For slotIndex = 1 To assignedCount
                If CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & calendarIndex, CStr(slotIndex)), Integer) = userIndex Then
                    position = slotIndex
                    Exit For
                End If
            Next

            ' Nothing is shifted or recounted when the user is not in this calendar's assignments.
            If position > 0 Then
                nextSlot = position
                ' Shifts every later entry down by one. Each entry is read, its key deleted, and
                ' it is rewritten at nextSlot. Example: slots 1=5, 2=7, 3=9 with 7 unchecked
                ' (position 2) gives 1=5, 2=9, and nextSlot ends at 3.
                For shiftIndex = position To assignedCount
                    shiftedValue = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & calendarIndex, CStr(shiftIndex + 1))

                    WritePrivateProfileStringA(ResourceStrings.GetString(-733522074) & calendarIndex, CStr(shiftIndex + 1), Nothing, _iniPath)

                    If CType(shiftedValue, Double) > 0 Then
                        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & calendarIndex, CStr(nextSlot), shiftedValue)
                        nextSlot = nextSlot + 1
                    End If
                Next

                ' Deletes the key at the old count. When the unchecked entry was the last one,
                ' nothing was shifted onto it, so only this line removes it. Example: count 3 with
                ' position 3 leaves slots 1 and 2, and the count becomes 2.
                WritePrivateProfileStringA(ResourceStrings.GetString(-733522074) & calendarIndex, CStr(assignedCount), Nothing, _iniPath)

                If position > 0 Then IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & calendarIndex, CStr(nextSlot - 1))

            End If
        End If

    End Sub

    Private Sub OnNewUserKeyPress(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = ControlChars.Cr Then

            AddUser(Me, Nothing)

        End If

    End Sub

    Private Sub ClearPlaceholderText(sender As Object, e As EventArgs)

        If NewCalendarTextBox.Text = ResourceStrings.GetString(-733522466) Then
            NewCalendarTextBox.Text = ResourceStrings.GetString(-733523249)
        End If

    End Sub

    Private Sub OnNewCalendarKeyPress(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = ControlChars.Cr Then

            AddCalendar(Me, Nothing)

        End If
    End Sub

    Private Sub ShowSelectedPath(sender As Object, e As EventArgs)
        Dim position As Integer
        Dim selectedText As String

        ReloadMemberList()

        selectedText = CalendarListBox.Text

        ' InStrRev returns 0 when the text is not found, and then nothing changes. Otherwise the
        ' text after the last match is shown and loaded. The match ignores case.
        If InStrRev(selectedText, ResourceStrings.GetString(-733523249), -1, CompareMethod.Text) Then
            position = CType(InStrRev(selectedText, ResourceStrings.GetString(-733523249), -1, CompareMethod.Text), Integer)

            selectedText = Mid(selectedText, position + 1)

            CalendarNameTextBox.Text = selectedText
            CalendarNameTextBox.BackColor = System.Drawing.Color.White

            CalendarNameTextBox.Refresh()

            LoadCalendarSettings(selectedText)

        End If
    End Sub

    Private Sub OnFirstRadioChanged(sender As Object, e As EventArgs)
        ' Writes only when this option is checked. When the option is being cleared, nothing is
        ' written.
        If FirstModeOption.Checked Then
            ApplyMode(1)
        End If
    End Sub

    Private Sub OnSecondRadioChanged(sender As Object, e As EventArgs)
        If SecondModeOption.Checked Then
            ApplyMode(2)
        End If
    End Sub

    Private Sub OnThirdRadioChanged(sender As Object, e As EventArgs)
        If ThirdModeOption.Checked Then
            ApplyMode(3)
        End If
    End Sub

    ''' <summary>
    ''' Marks the chosen mode's key with one value and the other two with a second value, so the
    ''' three keys agree on a single mode.
    ''' </summary>
    Public Sub ApplyMode(ByVal mode As Integer)
        ' While _isUpdatingRadios is True, radio changes are not written to the file.
        If _isUpdatingRadios = True Then Exit Sub
        Select Case mode
            Case 1
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523143), ResourceStrings.GetString(-733522525))
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523159), ResourceStrings.GetString(-733523170))
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523182), ResourceStrings.GetString(-733523170))

            Case 2
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523159), ResourceStrings.GetString(-733522525))
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523143), ResourceStrings.GetString(-733523170))
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523182), ResourceStrings.GetString(-733523170))

            Case 3
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523182), ResourceStrings.GetString(-733522525))
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523143), ResourceStrings.GetString(-733523170))
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523159), ResourceStrings.GetString(-733523170))
        End Select
    End Sub

    Public Sub LoadPrivateMode()
        ' Checked in a fixed order: the first key with the marking value wins. If none match, no
        ' option is changed.
        If (IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523143))) = ResourceStrings.GetString(-733522525) Then
            ' Setting Checked can run the change handlers. ApplyMode writes nothing while
            ' _isUpdatingRadios is True.
            FirstModeOption.Checked = True
        ElseIf (IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523159))) = ResourceStrings.GetString(-733522525) Then

            SecondModeOption.Checked = True
        ElseIf (IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523182))) = ResourceStrings.GetString(-733522525) Then
            ThirdModeOption.Checked = True
        End If
        SettingTextBox.Text = CStr(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523074)))
    End Sub

    Private Sub OnSettingTextChanged(sender As Object, e As EventArgs)
        ' Prevents the text from being written back while it is being loaded.
        If _isUpdatingRadios = True Then Exit Sub
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523257), ResourceStrings.GetString(-733523074), SettingTextBox.Text)
    End Sub

End Class
