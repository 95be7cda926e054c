Partial Public NotInheritable Class SettingsForm
    Inherits Form

    Private _iniPath As String
    Private _isLoading As Boolean
    Private _isUpdatingRadios As Boolean

    Private Sub RemoveSelectedUsers(sender As Object, e As EventArgs)

        Console.WriteLine(ResourceStrings.GetString(-733523522) & Now)

        ' With nothing selected, nothing is written and the lists are not reloaded.
        If UserListBox.SelectedIndex >= 0 Then

            Dim groupIndex, processIndex, slotIndex, listIndex, memberIndex, selectedIndex As Integer
            Dim processCountText, sectionName, keyName, keyValue As String
            Dim storedGroup As Integer

            ' The loop is 1-based, while SelectedItems is 0-based, hence selectedIndex - 1.
            For selectedIndex = 1 To UserListBox.SelectedItems.Count

                If UserListBox.SelectedIndex > -1 Then

                    For groupIndex = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)), Integer)
                        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(groupIndex)) = UserListBox.SelectedItems(selectedIndex - 1) Then

                            sectionName = ResourceStrings.GetString(-733522139) : keyName = CStr(groupIndex) : keyValue = Nothing
                            WritePrivateProfileStringA(sectionName, keyName, keyValue, _iniPath)

                            processCountText = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452))

                            For processIndex = 1 To CType(processCountText, Integer)
                                ' Removes the deleted group's number from every process's
                                ' assignment section. The deletion leaves an empty slot, and the
                                ' count keys are not changed here.
                                storedGroup = 0

                                For slotIndex = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & processIndex), Integer)
                                    storedGroup = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & processIndex, CStr(slotIndex)), Integer)

                                    If groupIndex = storedGroup Then
                                        sectionName = ResourceStrings.GetString(-733522074) & processIndex : keyName = CStr(slotIndex) : keyValue = Nothing

                                        '***Remove the Group
                                        WritePrivateProfileStringA(sectionName, keyName, keyValue, _iniPath)
                                    End If
                                Next
                            Next

                            Console.WriteLine(ResourceStrings.GetString(-733523537) & Now)

                            ' Does the same for each process's member section, reusing the process
                            ' count read before either loop.
                            For listIndex = 1 To CType(processCountText, Integer)
                                For memberIndex = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & listIndex), Integer)
                                    If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & listIndex, CStr(memberIndex)) = groupIndex Then

                                        sectionName = ResourceStrings.GetString(-733522169) & listIndex : keyName = CStr(memberIndex) : keyValue = Nothing
                                        WritePrivateProfileStringA(sectionName, keyName, keyValue, _iniPath)

                                    End If
                                Next
                            Next

                            ' Only the first group number that has this name is removed for each
                            ' selected item.
                            Exit For

                        End If
                    Next
                End If
            Next 'Count
            ' The lists are rebuilt and the entries compacted only after all selected groups are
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

        Dim processIndex As String = String.Empty
        Dim slotIndex, nextSlot, processNumber, selectedIndex, groupNumber, listIndex As Integer
        Dim groupIndex As String = String.Empty
        Dim memberCount As Integer
        Dim memberValue As String

        For processNumber = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)), Integer)
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(processNumber)) = CalendarListBox.Items(CalendarListBox.SelectedIndex) Then
                processIndex = CStr(processNumber)
                Exit For
            End If
        Next

        For selectedIndex = 1 To UserListBox.SelectedItems.Count
            ' Skips any selected group already shown in MemberListBox, so one group is not
            ' added twice to a process.
            For listIndex = 1 To MemberListBox.Items.Count
                If UserListBox.SelectedItems(selectedIndex - 1) = MemberListBox.Items(listIndex - 1) Then
                    GoTo NextSelection 'The group selected is a duplicate inside the group listed to add to.
                End If
            Next

            For groupNumber = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)), Integer)
                If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(groupNumber)) = UserListBox.SelectedItems(selectedIndex - 1) Then
                    groupIndex = CStr(groupNumber)
                    Exit For
                End If
            Next

            ' Stops adding the remaining selections when either the process or the group number
            ' was not found.
            If Not (Val(processIndex) > 0 And Val(groupIndex) > 0) Then Exit For

            '***Add a group selected to the group in the process.
            memberCount = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & processIndex), Integer)
            ' Appends the group at count + 1, then stores the new count.
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & processIndex, CStr(memberCount + 1), groupIndex)
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & processIndex, CStr(memberCount + 1))
NextSelection:
        Next

        Dim memberCountText As String = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & processIndex)
        nextSlot = 1
        ' Packs the remaining members into slots 1, 2, 3 and so on, without gaps. Example: members
        ' 1=4, 2 empty, 3=6 become 1=4, 2=6, and the count becomes 2.
        For slotIndex = 1 To CInt(memberCountText)
            memberValue = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & processIndex, CStr(slotIndex))
            If memberValue <> String.Empty Then
                IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & processIndex, CStr(nextSlot), memberValue)
                ' Clears the old key only when the value actually moved. When slotIndex equals
                ' nextSlot, clearing would erase the value just written.
                If slotIndex <> nextSlot Then IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & processIndex, CStr(slotIndex), Nothing)
                nextSlot = nextSlot + 1
            End If
        Next
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & processIndex, CStr(nextSlot - 1))
        ReloadMemberList()
        SignalReloadUsers()

    End Sub

    Private Sub RemoveSelectedMember(sender As Object, e As EventArgs)
        Dim processText, groupText, groupKey As String
        Dim processIndex, position, slotIndex, nextSlot, memberCount, processNumber, assignedCount, groupTotal As Integer

        If CalendarListBox.SelectedIndex = -1 Then
            MsgBox(ResourceStrings.GetString(-733523406))
            Return
        End If

        If MemberListBox.SelectedIndex = -1 Then
            MsgBox(ResourceStrings.GetString(-733523447))
            Return
        End If

        processText = CalendarListBox.Text

        groupText = MemberListBox.Text

        Dim processCount As Integer = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)), Integer)
        processIndex = 0
        For processNumber = 1 To processCount
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(processNumber)) = CalendarListBox.Items(CalendarListBox.SelectedIndex) Then
                processIndex = processNumber
                Exit For
            End If
        Next

        ' A non-zero processIndex means the selected process was found; otherwise nothing is
        ' changed.
        If processIndex Then

            memberCount = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & processIndex), Integer)
            groupKey = String.Empty
            For slotIndex = 1 To memberCount
                groupKey = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & processIndex, CStr(slotIndex))

                groupTotal = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733523945)), Integer)

                If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), groupKey) = MemberListBox.Text Then

                    Dim str1, str2, str3 As String
                    str1 = ResourceStrings.GetString(-733522169) & processIndex : str2 = CStr(slotIndex) : str3 = Nothing
                    WritePrivateProfileStringA(str1, str2, str3, _iniPath)

                    ' After Exit For, groupKey keeps the matched group's number, which the next
                    ' loop looks up in the assignment section.
                    Exit For
                End If
            Next

            assignedCount = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & processIndex), Integer)
            position = 0
            For slotIndex = 1 To assignedCount
                If CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & processIndex, CStr(slotIndex)), Integer) = groupKey Then
                    position = slotIndex
                    Exit For
                End If
            Next

            ' The assignment key is deleted only when the group was found there.
            If position > 0 Then
                Dim strA, strB, strC As String
                strA = ResourceStrings.GetString(-733522074) & processIndex : strB = CStr(position) : strC = Nothing
                WritePrivateProfileStringA(strA, strB, strC, _iniPath)
            End If

            nextSlot = 1
            For slotIndex = 1 To memberCount
                groupKey = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & processIndex, CStr(slotIndex))

                If groupKey = String.Empty Then
                Else
                    IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & processIndex, CStr(nextSlot), groupKey)

                    If slotIndex <> nextSlot Then IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522169) & processIndex, CStr(slotIndex), Nothing)
                    nextSlot = nextSlot + 1
                End If
            Next

            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522151) & processIndex, CStr(nextSlot - 1))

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
        Dim processIndex, otherProcess, assignedCount, processNumber, groupNumber, slotIndex, position, shiftIndex, groupIndex As Integer
        Dim nextSlot, processName As String
        Dim storedGroup As Integer
        Dim sectionName, keyName, keyValue, shiftedValue As String

        Dim processText As String = CalendarListBox.Text

        processIndex = 0

        For processNumber = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)), Integer)
            processName = String.Empty
            processName = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(processNumber))

            ' Process names are matched here without regard to case. If no name matches,
            ' processIndex stays 0.
            If UCase(processText) = UCase(processName) Then
                processIndex = processNumber
                Exit For
            End If
        Next

        assignedCount = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & processIndex), Integer)

        Dim selectedGroup As String = MemberListBox.Text

        Dim groupCount As Integer = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522058)), Integer)
        groupIndex = 0

        For groupNumber = 1 To groupCount
            If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522139), CStr(groupNumber)) = selectedGroup Then
                groupIndex = groupNumber
                Exit For
            End If
        Next

        If e.NewValue = CheckState.Checked Then
            '******Make sure that groups don't double up. An item should not postioned twice.
            For otherProcess = 1 To CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)), Integer)
                Dim otherCount As Integer = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & otherProcess), Integer)
                storedGroup = 0
                For slotIndex = 1 To otherCount
                    storedGroup = CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & otherProcess, CStr(slotIndex)), Integer)
                    If groupIndex = storedGroup Then
                        sectionName = ResourceStrings.GetString(-733522074) & otherProcess
                        keyName = CStr(slotIndex)
                        keyValue = Nothing
                        WritePrivateProfileStringA(sectionName, keyName, keyValue, _iniPath)
                    End If
                Next
            Next
            'end of doubling up

            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & processIndex, CStr(assignedCount + 1), CStr(groupIndex))
            ' The count is raised only after the new key is written, so the count never points
            ' past the last written slot.
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & processIndex, CStr(assignedCount + 1))

        End If

        If e.NewValue = CheckState.Unchecked Then
            position = 0
            For slotIndex = 1 To assignedCount
                If CType(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & processIndex, CStr(slotIndex)), Integer) = groupIndex Then
                    position = slotIndex
                    Exit For
                End If
            Next

            ' Nothing is shifted or recounted when the group is not in this process's assignments.
            If position > 0 Then
                ' nextSlot is a String, so it is converted through Double for each increment.
                nextSlot = CStr(position)
                ' Shifts every later entry down by one. Each entry is read, its key deleted, and
                ' it is rewritten at nextSlot. Example: slots 1=5, 2=7, 3=9 with 7 unchecked
                ' (position 2) gives 1=5, 2=9, and nextSlot ends at 3.
                For shiftIndex = position To assignedCount
                    shiftedValue = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & processIndex, CStr(shiftIndex + 1))

                    sectionName = ResourceStrings.GetString(-733522074) & processIndex : keyName = CStr(shiftIndex + 1) : keyValue = Nothing
                    WritePrivateProfileStringA(sectionName, keyName, keyValue, _iniPath)

                    If CType(shiftedValue, Double) > 0 Then
                        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522074) & processIndex, nextSlot, shiftedValue)
                        nextSlot = CStr(CType(nextSlot, Double) + 1)
                    End If
                Next

                ' Deletes the key at the old count. When the unchecked entry was the last one,
                ' nothing was shifted onto it, so only this line removes it. Example: count 3 with
                ' position 3 leaves slots 1 and 2, and the count becomes 2.
                sectionName = ResourceStrings.GetString(-733522074) & processIndex : keyName = CStr(assignedCount) : keyValue = Nothing
                WritePrivateProfileStringA(sectionName, keyName, keyValue, _iniPath)

                If position > 0 Then IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522074) & processIndex, CStr(CType(nextSlot, Double) - 1))

            End If
        End If

    End Sub

    Private Sub OnNewUserKeyPress(sender As Object, e As KeyPressEventArgs)
        ' Chr(13) is the Enter key.
        If e.KeyChar = Chr(13) Then

            AddUser(Me, Nothing)

        End If

    End Sub

    Private Sub ClearPlaceholderText(sender As Object, e As EventArgs)

        If NewCalendarTextBox.Text = ResourceStrings.GetString(-733522466) Then
            NewCalendarTextBox.Text = ResourceStrings.GetString(-733523249)
        End If

    End Sub

    Private Sub OnNewCalendarKeyPress(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then

            AddCalendar(Me, Nothing)

        End If
    End Sub

    Private Sub ShowSelectedPath(sender As Object, e As EventArgs)
        Dim position As Integer
        Dim selectedText As String

        ReloadMemberList()

        selectedText = String.Empty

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
