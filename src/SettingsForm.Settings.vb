Imports System.DirectoryServices
Imports System.Net
Imports System.Net.Security
Imports System.Threading
Imports Microsoft.Exchange.WebServices.Data

Partial Public NotInheritable Class SettingsForm
    Inherits Form

    ''' <summary>
    ''' Moves per-calendar and global settings between the form's controls and the INI file at
    ''' _iniPath. Every read and write goes through IniFile.IniValue: the three-argument call reads
    ''' a key and the four-argument call writes one. Per-calendar values are kept in a section named
    ''' after the trimmed calendar name, so the save handlers need that name and the loader takes
    ''' the section from its caller. A refresh handler copies an import on/off flag and two counters
    ''' from the INI into the status label and button. Other handlers run one directory search, list
    ''' contact groups, and create an appointment in a chosen Exchange calendar folder once that
    ''' folder's class and rights pass a check.
    ''' </summary>
    Private _isDirty As Boolean
    ''' <summary>
    ''' Set for the whole of LoadCalendarSettings. The six SaveValueN handlers test it first, so
    ''' they ignore any event that arrives while the loader is filling the text boxes.
    ''' </summary>
    Private _isBusy As Boolean

    ''' <summary>
    ''' Fills seven text boxes from the given section and then sets seven check boxes, each from its
    ''' own key. A box is checked when its stored value equals the -733522525 string. It is
    ''' unchecked when the value equals the -733523170 string or is empty. Any other value leaves
    ''' the box as it was. The caller decides which section is shown. The SaveValueN handlers later
    ''' write back to the section named in CalendarNameTextBox.
    ''' </summary>
    Public Sub LoadCalendarSettings(ByVal section As String)
        _isBusy = True

        GetValue1TextBox().Text = IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521387))
        GetValue2TextBox().Text = IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521289))
        GetValue3TextBox().Text = IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521316))
        GetValue4TextBox().Text = IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521218))
        GetValue5TextBox().Text = IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521245))
        GetValue6TextBox().Text = IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521271))
        GetExtraTextBox().Text = IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521169))

        ' The three tests read the same key separately and cannot both match, so at most one
        ' assignment runs. A value that matches neither string and is not empty keeps the check
        ' state left from the section loaded before.
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521186)) = ResourceStrings.GetString(-733522525) Then
            GetSecondaryCheckBox().Checked = True
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521186)) = ResourceStrings.GetString(-733523170) Then
            GetSecondaryCheckBox().Checked = False
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521186)) = String.Empty Then
            GetSecondaryCheckBox().Checked = False
        End If

        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521204)) = ResourceStrings.GetString(-733522525) Then
            GetNinthCheckBox().Checked = True
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521204)) = ResourceStrings.GetString(-733523170) Then
            GetNinthCheckBox().Checked = False
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521204)) = String.Empty Then
            GetNinthCheckBox().Checked = False
        End If

        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521098)) = ResourceStrings.GetString(-733522525) Then
            GetOptionCheckBoxA().Checked = True
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521098)) = ResourceStrings.GetString(-733523170) Then
            GetOptionCheckBoxA().Checked = False
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521098)) = String.Empty Then
            GetOptionCheckBoxA().Checked = False
        End If

        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521117)) = ResourceStrings.GetString(-733522525) Then
            GetOptionCheckBoxB().Checked = True
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521117)) = ResourceStrings.GetString(-733523170) Then
            GetOptionCheckBoxB().Checked = False
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521117)) = String.Empty Then
            GetOptionCheckBoxB().Checked = False
        End If

        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521136)) = ResourceStrings.GetString(-733522525) Then
            GetOptionCheckBoxC().Checked = True
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521136)) = ResourceStrings.GetString(-733523170) Then
            GetOptionCheckBoxC().Checked = False
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521136)) = String.Empty Then
            GetOptionCheckBoxC().Checked = False
        End If

        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521039)) = ResourceStrings.GetString(-733522525) Then
            GetExtraCheckBoxA().Checked = True
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521039)) = ResourceStrings.GetString(-733523170) Then
            GetExtraCheckBoxA().Checked = False
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521039)) = String.Empty Then
            GetExtraCheckBoxA().Checked = False
        End If

        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521058)) = ResourceStrings.GetString(-733522525) Then
            GetExtraCheckBoxB().Checked = True
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521058)) = ResourceStrings.GetString(-733523170) Then
            GetExtraCheckBoxB().Checked = False
        End If
        If IniFile.IniValue(_iniPath, section, ResourceStrings.GetString(-733521058)) = String.Empty Then
            GetExtraCheckBoxB().Checked = False
        End If

        ' Clearing the flag turns the save handlers back on for the user's own edits.
        _isBusy = False
    End Sub

    ''' <summary>
    ''' Writes the first box to key -733521387, the key LoadCalendarSettings reads into that box, in
    ''' the section named by the trimmed calendar name. After a save it clears boxes 3, 4 and 5 on
    ''' screen only. Their INI values stay, so reloading the section shows them again.
    ''' </summary>
    Private Sub SaveValue1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _isBusy = False Then
            Dim value As String = GetValue1TextBox().Text
            Dim account As String = Trim(CalendarNameTextBox.Text)
            Dim accountLength As Integer
            accountLength = Len(account)
            'Because I use the name of the account as the section, I must make sure
            'that it is at least 3 characters to validate that you are typing a real
            'account and not just a character
            If accountLength < 3 Then
                ' The length is taken after Trim. For example, "  ab " becomes "ab" with length 2,
                ' so nothing is written and the edited box is cleared.
                GetValue1TextBox().Text = String.Empty
                ' _isDirty is shared by all six save handlers and flips on each rejected attempt.
                ' The first rejection shows the message and sets it. The next rejection, from any
                ' handler, shows nothing and clears it. So the warning appears on every other
                ' rejection.
                If _isDirty = False Then
                    MsgBox(ResourceStrings.GetString(-733521087))
                    _isDirty = True
                    Exit Sub
                End If
                _isDirty = False
                Exit Sub
            End If

            'Save the string to the INI file
            IniFile.IniValue(_iniPath, account, ResourceStrings.GetString(-733521387), value)

            GetValue3TextBox().Text = String.Empty
            GetValue4TextBox().Text = String.Empty
            GetValue5TextBox().Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as SaveValue1Click for the second box and key -733521289. A successful save
    ''' clears boxes 3, 4 and 5.
    ''' </summary>
    Private Sub SaveValue2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _isBusy = False Then
            Dim value As String = GetValue2TextBox().Text
            Dim account As String = Trim(CalendarNameTextBox.Text)
            Dim accountLength As Integer
            accountLength = Len(account)
            'Because I use the name of the account as the section, I must make sure
            'that it is at least 3 characters to validate that you are typing a real
            'account and not just a character
            If accountLength < 3 Then
                GetValue2TextBox().Text = String.Empty
                If _isDirty = False Then
                    MsgBox(ResourceStrings.GetString(-733521087))
                    _isDirty = True
                    Exit Sub
                End If
                _isDirty = False
                Exit Sub
            End If

            'Save the string to the INI file
            IniFile.IniValue(_iniPath, account, ResourceStrings.GetString(-733521289), value)

            GetValue3TextBox().Text = String.Empty
            GetValue4TextBox().Text = String.Empty
            GetValue5TextBox().Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Saves the third box under key -733521316. On success it clears boxes 1, 2 and 6, the
    ''' opposite group from the one the first two handlers clear.
    ''' </summary>
    Private Sub SaveValue3Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _isBusy = False Then
            Dim value As String = GetValue3TextBox().Text
            Dim account As String = Trim(CalendarNameTextBox.Text)
            Dim accountLength As Integer
            accountLength = Len(account)
            'Because I use the name of the account as the section, I must make sure
            'that it is at least 3 characters to validate that you are typing a real
            'account and not just a character
            If accountLength < 3 Then
                GetValue3TextBox().Text = String.Empty
                If _isDirty = False Then
                    MsgBox(ResourceStrings.GetString(-733521087))
                    _isDirty = True
                    Exit Sub
                End If
                _isDirty = False
                Exit Sub
            End If

            'Save the string to the INI file
            IniFile.IniValue(_iniPath, account, ResourceStrings.GetString(-733521316), value)

            GetValue1TextBox().Text = String.Empty
            GetValue2TextBox().Text = String.Empty
            GetValue6TextBox().Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Saves the fourth box under key -733521218. On success it clears boxes 1, 2 and 6, like
    ''' SaveValue3Click.
    ''' </summary>
    Private Sub SaveValue4Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _isBusy = False Then
            Dim value As String = GetValue4TextBox().Text
            Dim account As String = Trim(CalendarNameTextBox.Text)
            Dim accountLength As Integer
            accountLength = Len(account)
            'Because I use the name of the account as the section, I must make sure
            'that it is at least 3 characters to validate that you are typing a real
            'account and not just a character
            If accountLength < 3 Then
                GetValue4TextBox().Text = String.Empty
                If _isDirty = False Then
                    MsgBox(ResourceStrings.GetString(-733521087))
                    _isDirty = True
                    Exit Sub
                End If
                _isDirty = False
                Exit Sub
            End If

            'Save the string to the INI file
            IniFile.IniValue(_iniPath, account, ResourceStrings.GetString(-733521218), value)

            GetValue1TextBox().Text = String.Empty
            GetValue2TextBox().Text = String.Empty
            GetValue6TextBox().Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Saves the fifth box under key -733521245. On success it clears boxes 6, 1 and 2.
    ''' </summary>
    Private Sub SaveValue5Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _isBusy = False Then
            Dim value As String = GetValue5TextBox().Text
            Dim account As String = Trim(CalendarNameTextBox.Text)
            Dim accountLength As Integer
            accountLength = Len(account)
            'Because I use the name of the account as the section, I must make sure
            'that it is at least 3 characters to validate that you are typing a real
            'account and not just a character
            If accountLength < 3 Then
                GetValue5TextBox().Text = String.Empty
                If _isDirty = False Then
                    MsgBox(ResourceStrings.GetString(-733521087))
                    _isDirty = True
                    Exit Sub
                End If
                _isDirty = False
                Exit Sub
            End If

            'Save the string to the INI file
            IniFile.IniValue(_iniPath, account, ResourceStrings.GetString(-733521245), value)

            GetValue6TextBox().Text = String.Empty
            GetValue1TextBox().Text = String.Empty
            GetValue2TextBox().Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Saves the sixth box under key -733521271. On success it clears boxes 5, 4 and 3.
    ''' </summary>
    Private Sub SaveValue6Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _isBusy = False Then
            Dim value As String = GetValue6TextBox().Text
            Dim account As String = Trim(CalendarNameTextBox.Text)
            Dim accountLength As Integer
            accountLength = Len(account)
            'Because I use the name of the account as the section, I must make sure
            'that it is at least 3 characters to validate that you are typing a real
            'account and not just a character
            If accountLength < 3 Then
                GetValue6TextBox().Text = String.Empty
                If _isDirty = False Then
                    MsgBox(ResourceStrings.GetString(-733521087))
                    _isDirty = True
                    Exit Sub
                End If
                _isDirty = False
                Exit Sub
            End If

            'Save the string to the INI file
            IniFile.IniValue(_iniPath, account, ResourceStrings.GetString(-733521271), value)

            GetValue5TextBox().Text = String.Empty
            GetValue4TextBox().Text = String.Empty
            GetValue3TextBox().Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' The handler writes only when its button becomes checked. The unchecked side of a switch is
    ''' ignored, so each switch stores exactly one value for key -733521010 in section -733520996.
    ''' </summary>
    Private Sub OnOption1CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the string to the INI file
        If GetOption1RadioButton().Checked = True Then
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733520996), ResourceStrings.GetString(-733521010), ResourceStrings.GetString(-733521023))
        End If
    End Sub

    ''' <summary>
    ''' Writes the -733520905 string to the same key, so that key always holds the last button the
    ''' user chose.
    ''' </summary>
    Private Sub OnOption2CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the string to the INI file
        If GetOption2RadioButton().Checked = True Then
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733520996), ResourceStrings.GetString(-733521010), ResourceStrings.GetString(-733520905))
        End If
    End Sub

    ''' <summary>
    ''' Restores the radio pair from the key the two CheckedChanged handlers write. A match on the
    ''' first value exits at once.
    ''' </summary>
    Public Sub LoadLogSettings()
        'read from the INI to get the last selection
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733520996), ResourceStrings.GetString(-733521010)) = ResourceStrings.GetString(-733521023) Then
            GetOption1RadioButton().Checked = True
            Exit Sub
        End If

        ' The second button is checked only when the stored value equals the -733520905 string. If
        ' neither value matches, for example an empty key, neither button is touched.
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733520996), ResourceStrings.GetString(-733521010)) <> ResourceStrings.GetString(-733520916) AndAlso IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733520996), ResourceStrings.GetString(-733521010)) = ResourceStrings.GetString(-733520905) Then
            GetOption2RadioButton().Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the status text and starts the timer. It then clears the folder-list key -733522139,
    ''' so an empty list is what remains stored when the fifth check box is not checked. Finally it
    ''' flips the flag key -733526916 and sets the button text to match.
    ''' </summary>
    Private Sub ToggleImport(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lb_status.Text = ResourceStrings.GetString(-733520930)
        lb_status.Refresh()
        ImportStatusTimer.Enabled = True
        'Save the string to the INI file
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733522139), String.Empty)

        ' With nothing selected the handler exits. By then the list key is already empty, the flag
        ' is unchanged and the timer is still running.
        If GetFifthCheckBox().Checked = True Then
            If UserListBox.SelectedIndex = -1 Then
                MsgBox(ResourceStrings.GetString(-733520960))
                Exit Sub
            End If
            'get the list
            Dim folders As String = String.Empty
            Dim lastIndex As Integer
            lastIndex = UserListBox.SelectedItems.Count - 1
            Dim index As Integer
            ' Every selected item is followed by the separator, the last one included. For
            ' example, items A and B give "A", separator, "B", separator.
            For index = 0 To lastIndex 'loop through every selected item in the list
                folders = folders & UserListBox.SelectedItems(index)
                folders = folders & ResourceStrings.GetString(-733527036)
            Next
            'Save the string to the INI file
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733522139), folders)
        End If

        ' The Exit Sub stops the next test from flipping the flag straight back. If the flag holds
        ' neither string, for example empty, nothing toggles here. RefreshStatusDisplay then
        ' resets such a value to the -733523170 string.
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733526916)) = ResourceStrings.GetString(-733522525) Then
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733526916), ResourceStrings.GetString(-733523170))
            AutoRetrievalButton.Text = ResourceStrings.GetString(-733526932)
            lb_status.Text = String.Empty
            ImportStatusTimer.Enabled = False
            Exit Sub
        End If

        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733526916)) = ResourceStrings.GetString(-733523170) Then
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733526916), ResourceStrings.GetString(-733522525))
            AutoRetrievalButton.Text = ResourceStrings.GetString(-733526951)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the flag key -733526916 into the button and status label, in one of three branches.
    ''' It then reloads the two setting boxes from section -733522748.
    ''' </summary>
    Private Sub RefreshStatusDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733526916)) = ResourceStrings.GetString(-733522525) Then
            AutoRetrievalButton.Text = ResourceStrings.GetString(-733526951)
            ' Both counters in section -733526969 must hold numbers. CInt throws on empty or
            ' non-numeric text, and nothing here catches that.
            Dim firstCount As Integer = CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733526969), ResourceStrings.GetString(-733526860)))
            Dim secondCount As Integer = CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733526969), ResourceStrings.GetString(-733526876)))
            ' The label is built as a prefix, the first count, a middle string, the second count
            ' and a suffix. Counts of 5 and 12 would read prefix5middle12suffix.
            lb_status.Text = ResourceStrings.GetString(-733520930) & firstCount & ResourceStrings.GetString(-733526892) & secondCount & ResourceStrings.GetString(-733526794)
            lb_status.Refresh()
            lb_status.Visible = True
        ElseIf IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733526916)) = ResourceStrings.GetString(-733523170) Then
            AutoRetrievalButton.Text = ResourceStrings.GetString(-733526932)
            lb_status.Text = String.Empty
            lb_status.Refresh()
            lb_status.Visible = False
        Else
            ' An unknown flag value is normalised to the -733523170 string. On the next call the
            ' flag then takes the second branch.
            AutoRetrievalButton.Text = ResourceStrings.GetString(-733526932)
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733526916), ResourceStrings.GetString(-733523170))
        End If

        GetSetting1TextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733522633))
        GetSetting2TextBox().Text = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733522648))

        ' A box whose text contains the -733522665 string is shown as "0". Only the box changes
        ' here; this code does not rewrite the INI value.
        If InStr(GetSetting1TextBox().Text, ResourceStrings.GetString(-733522665)) <> 0 Then
            GetSetting1TextBox().Text = CStr(0)
        End If
        If InStr(GetSetting2TextBox().Text, ResourceStrings.GetString(-733522665)) <> 0 Then
            GetSetting2TextBox().Text = CStr(0)
        End If

        AutoRetrievalButton.Refresh()
        GetSetting2TextBox().Refresh()
        GetSetting1TextBox().Refresh()
    End Sub

    ''' <summary>
    ''' Writes on every text change, so the INI follows each keystroke. RefreshStatusDisplay reads
    ''' this key back into the same box.
    ''' </summary>
    Private Sub SaveTextValue1Changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the string to the INI file
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733522633), GetSetting1TextBox().Text)
    End Sub

    ''' <summary>
    ''' Counterpart of SaveTextValue1Changed for key -733522648, which RefreshStatusDisplay reads
    ''' into the second setting box.
    ''' </summary>
    Private Sub SaveTextValue2Changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the string to the INI file
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522748), ResourceStrings.GetString(-733522648), GetSetting2TextBox().Text)
    End Sub

    ''' <summary>
    ''' Binds a root directory entry and reads one property from it to build the search base path.
    ''' It runs a subtree search with a filter joined from resource strings and shows one property
    ''' of the first match. Any exception is shown in full in a message box.
    ''' </summary>
    Private Sub LookupDirectoryEmail(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            Dim searcher As DirectorySearcher
            Dim searchResult As SearchResult
            Dim fullName As String
            Dim filterValue As String = ResourceStrings.GetString(-733526808)
            Dim accountValue As String = ResourceStrings.GetString(-733526723)

            Dim rootEntry As New DirectoryEntry(ResourceStrings.GetString(-733526766))

            ' Value.ToString throws if the property has no value. The Catch below turns that into
            ' a message instead of a crash.
            Dim entry As New DirectoryEntry(ResourceStrings.GetString(-733526659) & rootEntry.Properties(ResourceStrings.GetString(-733526673)).Value.ToString)
            searcher = New DirectorySearcher(entry)

            searcher.Filter = ResourceStrings.GetString(-733526706) & accountValue & ResourceStrings.GetString(-733526635) & filterValue & ResourceStrings.GetString(-733526653)
            searcher.SearchScope = System.DirectoryServices.SearchScope.Subtree

            ' FindOne returns Nothing when there is no match. The Else branch reports that case.
            searchResult = searcher.FindOne

            fullName = String.Empty

            'If we found the record
            If Not searchResult Is Nothing Then
                fullName = searchResult.GetDirectoryEntry().Properties(ResourceStrings.GetString(-733526535)).Value.ToString
                MsgBox(ResourceStrings.GetString(-733526567) & fullName)
            Else
                MsgBox(ResourceStrings.GetString(-733526496))
            End If

        Catch ex As Exception
            MsgBox(ResourceStrings.GetString(-733526527) & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the interval control's Value as text under key -733522321 in section -733522432.
    ''' </summary>
    Private Sub SaveServerLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the string to the INI file
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522432), ResourceStrings.GetString(-733522321), CStr(GetIntervalControl().Value))
    End Sub

    Private Sub UpdateItemCount(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The key must hold a number, because CInt throws on empty or non-numeric text. A value of
        ' 0 or less leaves the status label alone.
        Dim pendingCount As Integer = CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733526434), ResourceStrings.GetString(-733526448)))
        ' The timer is switched off while the label is rewritten and switched on again afterwards.
        If pendingCount > 0 Then
            ImportStatusTimer.Enabled = False
            lb_status.Text = ResourceStrings.GetString(-733526338) & pendingCount & ResourceStrings.GetString(-733526365)
            lb_status.Visible = True
            lb_status.Refresh()
            ImportStatusTimer.Enabled = True
        End If

        Dim totalCount As Integer = 0
        ' Shows the sum of items in both list boxes. For example, 4 calendars and 3 users show 7.
        totalCount = CalendarListBox.Items.Count + UserListBox.Items.Count
        CountLabel.Text = CStr(totalCount)
        CountLabel.Refresh()
    End Sub

    ''' <summary>
    ''' Writes the primary text box to key -733522358 in section -733522341 on every change.
    ''' </summary>
    Private Sub SaveTextValue3Changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the string to the INI file
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522341), ResourceStrings.GetString(-733522358), GetPrimaryTextBox().Text)
    End Sub

    ''' <summary>
    ''' Searches the Contacts folder for items whose ItemClass equals the -733526291 string. The
    ''' ItemView page size of 1 means FindItems returns at most one item, so at most one group is
    ''' expanded. Each member of that group is shown in its own message box.
    ''' </summary>
    Public Sub ListContactGroups(ByVal service As ExchangeService)
        Dim group As ContactGroup
        Dim view As New ItemView(1)
        Dim filter As SearchFilter = New SearchFilter.IsEqualTo(ItemSchema.ItemClass, ResourceStrings.GetString(-733526291))
        Dim results As FindItemsResults(Of Item) = service.FindItems(WellKnownFolderName.Contacts, filter, view)

        For Each group In results.Items
            ' The group subject goes to the console, not the UI.
            Console.WriteLine(ResourceStrings.GetString(-733526310) & group.Subject)
            Dim expandedGroup As ExpandGroupResults = service.ExpandGroup(group.Id)
            For Each member As EmailAddress In expandedGroup.Members
                MsgBox(member)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes the secondary text box to key -733522283 in section -733522264 on every change.
    ''' </summary>
    Private Sub SaveTextValue4Changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the string to the INI file
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522264), ResourceStrings.GetString(-733522283), GetSecondaryTextBox().Text)
    End Sub

    ''' <summary>
    ''' Stores the check state as the -733522525 string or the -733523170 string under key
    ''' -733522294. Exit Sub stops the checked case from falling through to the write for the
    ''' unchecked case.
    ''' </summary>
    Private Sub SaveDeleteOthers(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'save the string to the INI file
        If GetPrimaryCheckBox().Checked = True Then
            IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522264), ResourceStrings.GetString(-733522294), ResourceStrings.GetString(-733522525))
            Exit Sub
        End If
        IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522264), ResourceStrings.GetString(-733522294), ResourceStrings.GetString(-733523170))
    End Sub

    ''' <summary>
    ''' Finds the stored folder path for the selected calendar and reads the credentials. It builds
    ''' an ExchangeService and connects, then checks that the folder exists, has the expected class
    ''' and grants all the rights it needs. Only then does it save a one-hour appointment there.
    ''' Each failure shows a message or a status note and stops.
    ''' </summary>
    Private Sub CreateCalendarAppointment(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CalendarListBox.SelectedIndex = -1 Then
            MsgBox(ResourceStrings.GetString(-733526324))
            Exit Sub
        End If

        Dim service As ExchangeService
        Dim hasAccess As Boolean
        Dim folderPath, password As String
        Dim folder As Folder
        Dim index As Integer
        Dim userName, entryValue As String
        Dim selectedName As String = CalendarListBox.Text
        folderPath = String.Empty

        'find the folder path that belongs to the selected calendar
        For index = 1 To CInt(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522438), ResourceStrings.GetString(-733522452)))
            entryValue = String.Empty
            entryValue = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522230), CStr(index))
            If UCase(selectedName) = UCase(entryValue) Then
                folderPath = entryValue
                Exit For
            End If
        Next

        userName = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522600))
        password = String.Empty
        ' When the flag key -733522513 in section -733522619 holds the -733522525 string, the
        ' stored password is passed through CredentialDecoder.Decode. Otherwise the stored text is
        ' used as it is.
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522619), ResourceStrings.GetString(-733522513)) = ResourceStrings.GetString(-733522525) Then
            password = CredentialDecoder.Decode(IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522551)))
        Else
            password = IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733522587), ResourceStrings.GetString(-733522551))
        End If

        ' An empty user name or password stops the method before any connection is tried.
        If userName = String.Empty Or password = String.Empty Then
            MsgBox(ResourceStrings.GetString(-733520285))
            Exit Sub
        End If

        ' The default constructor stays in use when _exchangeVersion matches none of the three
        ' strings. Otherwise the service is rebuilt for the matching ExchangeVersion value.
        service = New ExchangeService()
        If _exchangeVersion = ResourceStrings.GetString(-733523725) Then
            service = New ExchangeService(ExchangeVersion.Exchange2007_SP1)
        ElseIf _exchangeVersion = ResourceStrings.GetString(-733523736) Then
            service = New ExchangeService(ExchangeVersion.Exchange2010)
        ElseIf _exchangeVersion = ResourceStrings.GetString(-733522673) Then
            service = New ExchangeService(ExchangeVersion.Exchange2013)
        End If

        service.Credentials = New WebCredentials(userName, password)
        ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)

        ' The protocol is set only when this flag is on. If setting it fails, the error shows in
        ' the status label for a second and the method carries on.
        If IniFile.IniValue(_iniPath, ResourceStrings.GetString(-733523747), ResourceStrings.GetString(-733522513)) = ResourceStrings.GetString(-733522525) Then
            Try
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Catch ex As Exception
                lb_status.Text = ex.ToString
                lb_status.Refresh()
                Thread.Sleep(1000)
            End Try
        End If

        Try
            ' A false result from ConnectToExchange is turned into an exception. That way one
            ' Catch reports both kinds of failure and exits.
            If Not ConnectToExchange(service, userName) Then
                Throw New Exception(ResourceStrings.GetString(-733523763))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        folder = FindFolderByPath(service, folderPath)
        hasAccess = False
        If folder IsNot Nothing Then
            ' Three outcomes mean no access, each shown for three seconds: an empty display name,
            ' a folder class other than the -733520156 string, or no folder at all.
            If Len(folder.DisplayName) = 0 Then
                hasAccess = False
            ElseIf folder.FolderClass = ResourceStrings.GetString(-733520156) Then
                ' Every one of the six right flags must be present. For example, a folder granting
                ' only Read and Modify gives an And result that holds just those two bits. That is
                ' not equal to fullRights, so access is refused.
                Dim fullRights As EffectiveRights = EffectiveRights.CreateAssociated Or EffectiveRights.CreateContents Or EffectiveRights.CreateHierarchy Or EffectiveRights.Delete Or EffectiveRights.Modify Or EffectiveRights.Read
                If (folder.EffectiveRights And fullRights) <> fullRights Then
                    lb_status.Text = ResourceStrings.GetString(-733520178)
                    lb_status.Refresh()
                    Thread.Sleep(3000)
                    lb_status.Visible = False
                    hasAccess = False
                Else
                    lb_status.Visible = False
                    hasAccess = True
                End If
            Else
                lb_status.Text = ResourceStrings.GetString(-733520022)
                lb_status.Refresh()
                Thread.Sleep(3000)
                lb_status.Visible = False
                hasAccess = False
            End If
        Else
            lb_status.Text = ResourceStrings.GetString(-733519964)
            lb_status.Refresh()
            Thread.Sleep(3000)
            lb_status.Visible = False
            hasAccess = False
        End If

        If hasAccess Then
            Try
                Dim appointment As New Appointment(service)
                appointment.Subject = ResourceStrings.GetString(-733526232)
                ' The appointment runs from now to one hour later.
                appointment.Start = Now
                appointment.End = DateAdd(DateInterval.Hour, 1, Now)
                ' The folder is looked up again by path, and its UniqueId string becomes the
                ' FolderId for the save. SendToNone sends no meeting invitations.
                Dim folderId As FolderId = FindFolderByPath(service, folderPath).Id.UniqueId
                appointment.Save(folderId, SendInvitationsMode.SendToNone)
            Catch ex As Exception
                MsgBox(ResourceStrings.GetString(-733526243) & ex.Message)
                hasAccess = False
            End Try

            ' The success message appears only when Save did not throw, because the Catch clears
            ' hasAccess.
            If hasAccess Then
                MsgBox(ResourceStrings.GetString(-733526257) & folderPath)
            End If
        End If
    End Sub

End Class
