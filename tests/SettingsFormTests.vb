Imports System.Drawing
Imports System.Reflection
Imports WindowsApplication1
Imports Ews = Microsoft.Exchange.WebServices.Data

''' <summary>
''' SettingsForm's jobs, each done the way a user does it. Its INI names, file names and messages
''' are hidden strings; the ResourceStrings stand-in gives each its own number, so the tests read
''' the config under those numbers. The comments name the role.
''' </summary>
Public Class SettingsFormTests

    Private Const Pointer As String = "-733522704"          ' the file beside the startup folder that names the config
    Private Const Idx As String = "-733522438"              ' the counts
    Private Const CalCount As String = "-733522452"
    Private Const UserCount As String = "-733522058"
    Private Const MemberCount As String = "-733522151"      ' & calendar number
    Private Const Share As String = "-733522074"            ' & calendar number: section, and its count in Idx
    Private Const Cals As String = "-733522230"
    Private Const Users As String = "-733522139"
    Private Const Members As String = "-733522169"          ' & calendar number
    Private Const Yes As String = "-733522525"              ' the value written for a ticked box
    Private Const No As String = "-733523170"
    Private Const Admin As String = "-733522587"
    Private Const Sep As String = "-733523249"              ' the path separator as the stand-in gives it
    Private Const Placeholder As String = "-733522466"
    Private Const Import As String = "-733522748"
    Private Const ImportNow As String = "-733526916"
    Private Const ShortName As String = "-733521087"        ' message: calendar name under three characters
    Private Const Staff As String = Sep & "Office_1" & Sep & "Staff"
    Private Const Board As String = Sep & "Office_1" & Sep & "Board"
    ' The short name: the text after the last separator, less one character (the code expects a
    ' separator of one character); it is the section of the calendar's own settings.
    Private Const StaffName As String = "733523249Staff"
    Private Const Url As String = "https://127.0.0.1/EWS/Exchange.asmx"

    ''' <summary>Staff (1): alice and bob, bob's share ticked; Board (2): bob. The list sorts Board first.</summary>
    Private Shared Function TwoCalendars(ByVal ParamArray more() As String) As String
        Return NewConfig({"[" & Idx & "]", CalCount & "=2", UserCount & "=3", MemberCount & "1=2", Share & "1=1", MemberCount & "2=1",
            "[" & Cals & "]", "1=" & Staff, "2=" & Board,
            "[" & Users & "]", "1=alice@example.com", "2=bob@example.com", "3=carol@example.com",
            "[" & Members & "1]", "1=1", "2=2", "[" & Share & "1]", "1=2", "[" & Members & "2]", "1=2"}.Concat(more).ToArray())
    End Function

    Private Shared Function Open(config As String) As SettingsForm
        File.WriteAllLines(Application.StartupPath & Pointer, {"[-733522719]", "-733522737=" & config})
        Dim form As New SettingsForm()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Shared Function Texts(items As IEnumerable) As String()
        Return items.Cast(Of Object)().Select(Function(o) CStr(o)).ToArray()
    End Function

    Private Shared Function DrawnRed(list As ListBox, index As Integer) As Boolean
        Using picture As New Bitmap(220, 16), g As Graphics = Graphics.FromImage(picture)
            Raise(list, "OnDrawItem", New DrawItemEventArgs(g, list.Font, New Rectangle(0, 0, 220, 16), index, DrawItemState.None))
            For x As Integer = 0 To picture.Width - 1
                For y As Integer = 0 To picture.Height - 1
                    If picture.GetPixel(x, y).ToArgb() = Color.Red.ToArgb() Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    ' Open, and browse for another config.
    <Fact>
    Public Sub OpenLoadsEverySettingAndBrowseStopsAtItsFilter()
        Dim config As String = TwoCalendars("[" & Admin & "]", "-733522600=gcadmin@example.com", "-733522551=pw",
            "[-733523257]", "-733523159=" & Yes, "-733523074=Busy", "[-733520996]", "-733521010=-733520905",
            "[-733522432]", "-733522321=3", "[-733522341]", "-733522358=KEY-1", "[-733522245]", "-733522513=lic@example.com",
            "[-733522264]", "-733522283=Red", "-733522294=" & Yes, "[-733526197]", "-733522417=tenant-1",
            "[" & Import & "]", "-733522633=14", "-733522648=-5")
        Using form As SettingsForm = Open(config)
            Assert.Equal({Board, Staff}, Texts(form.CalendarListBox.Items))
            Assert.Equal({"alice@example.com", "bob@example.com", "carol@example.com"}, Texts(form.UserListBox.Items))
            Assert.Equal("gcadmin@example.com", form.EntityRootTextBox.Text)
            Assert.Equal("pw", form.EntityNameTextBox.Text)
            Assert.True(form.UnconfiguredRadioButton.Checked)
            Assert.Equal("Busy", form.IdentityTextBox.Text)
            Assert.True(form.AutoCheckRadioButton.Checked)
            Assert.Equal(30D, form.NumericInterval.Value)
            Assert.Equal("KEY-1", form.PrimaryTextBox.Text)
            Assert.Equal("lic@example.com", form.FifthTextBox.Text)
            Assert.Equal("Red", form.SecondaryTextBox.Text)
            Assert.True(form.PrimaryCheckBox.Checked)
            Assert.Equal("-733522200", form.ThirdTextBox.Text)
            Assert.Equal("tenant-1", form.LeaveTextBox.Text)
            Assert.Equal("14", form.RetrievedCountTextBox.Text)
            Assert.Equal("-5", form.LastCheckTextBox.Text)       ' the "-" it looks for is hidden
            Assert.Equal(config, form.IniPathLabel.Text)
            Assert.Equal(Placeholder, form.NewCalendarTextBox.Text)
            Assert.False(form.RemoveCalendarButton.Visible OrElse form.RemoveUserButton.Visible)
            ' The dialog's filter is a hidden string, which the dialog refuses before it opens.
            Assert.Throws(Of ArgumentException)(Sub() form.ToggleButton.PerformClick())
            Assert.Equal(config, Ini(Application.StartupPath & Pointer, "-733522719", "-733522737"))
        End Using
    End Sub

    ' Credentials.
    <Fact>
    Public Sub CredentialsAreSavedOnLeavingTheirBoxesAndReadBack()
        Dim config As String = NewConfig()
        Using form As SettingsForm = Open(config)
            form.EntityRootTextBox.Text = "gcadmin@example.com"
            Raise(form.EntityRootTextBox, "OnLeave", EventArgs.Empty)
            form.EntityNameTextBox.Text = "secret"
            Raise(form.EntityNameTextBox, "OnLeave", EventArgs.Empty)
        End Using
        Assert.Equal("gcadmin@example.com", Ini(config, Admin, "-733522600"))
        Using form As SettingsForm = Open(config)
            Assert.Equal("gcadmin@example.com", form.EntityRootTextBox.Text)
            Assert.Equal("secret", form.EntityNameTextBox.Text)
        End Using
    End Sub

    ' Add a calendar (Exchange) and delete calendars.
    <Fact>
    Public Sub AddACalendarExchangeAcceptsThenDeleteCalendars()
        NewStore()
        Dim config As String = NewConfig("[" & Idx & "]", CalCount & "=1", MemberCount & "1=1", Share & "1=1",
            "[" & Cals & "]", "1=" & Board, "[" & Members & "1]", "1=1", "[" & Share & "1]", "1=1",
            "[tcred]", "user=gcadmin@example.com", "password=Calendar#Admin1", "[general]", "usercount=2", "[users]", "2=x@example.com")
        Using form As SettingsForm = Open(config)
            form.AutodiscoverUrlTextBox.Text = Url
            Raise(form.NewCalendarTextBox, "OnGotFocus", EventArgs.Empty)
            Assert.Equal(Sep, form.NewCalendarTextBox.Text)
            form.NewCalendarTextBox.Text = "/Office_1/Staff"
            PressEnter(form.NewCalendarTextBox)
            Assert.Equal("/Office_1/Staff", Ini(config, Cals, "2"))
            Assert.Equal("2", Ini(config, Idx, CalCount))
            Assert.Equal({"/Office_1/Staff", Board}, Texts(form.CalendarListBox.Items).OrderBy(Function(t) t.Length))
            Assert.Equal("x@example.com", Ini(config, "users", "1"))      ' SortIniEntries, on its own sections
            Assert.Equal("1", Ini(config, "general", "usercount"))
            Assert.Equal(Yes, Ini(config, "Signal", "ReloadUsers"))
            form.RemoveCalendarButton.PerformClick()                                  ' hidden until a calendar is selected
            Assert.Equal(2, form.CalendarListBox.Items.Count)
            form.CalendarListBox.SelectedIndex = form.CalendarListBox.Items.IndexOf(Board)
            form.RemoveCalendarButton.PerformClick()
            Assert.Equal({"/Office_1/Staff"}, Texts(form.CalendarListBox.Items))
            Assert.Null(Ini(config, Cals, "1"))
            Assert.Null(Ini(config, Members & "1", "1"))
            Assert.Null(Ini(config, Share & "1", "1"))
            Assert.Null(Ini(config, Idx, MemberCount & "1"))
            Assert.False(form.RemoveCalendarButton.Visible)
            form.CalendarListBox.SelectedIndex = 0
            form.RemoveCalendarButton.PerformClick()
            Assert.Empty(form.CalendarListBox.Items)
            Assert.DoesNotContain("[" & Cals & "]", File.ReadAllText(config))
            Assert.Null(Ini(config, Idx, CalCount))
        End Using
    End Sub

    ' Add users, delete several at once.
    <Fact>
    Public Sub AddUsersCompactsThenDeletesSeveralSelectedAtOnce()
        Dim config As String = TwoCalendars("[general]", "groupcount=2", "[groups]", "2=team@example.com")
        Using form As SettingsForm = Open(config)
            form.NewUserTextBox.Text = "dave@example.com"
            form.RefreshNotesCopyButton.PerformClick()
            form.NewUserTextBox.Text = "erin@example.com"
            PressEnter(form.NewUserTextBox)
            Assert.Equal("dave@example.com", Ini(config, Users, "4"))
            Assert.Equal("erin@example.com", Ini(config, Users, "5"))
            Assert.Equal("5", Ini(config, Idx, UserCount))
            Assert.Equal("team@example.com", Ini(config, "groups", "1"))   ' CompactIniEntries, on its own sections
            Assert.Equal("1", Ini(config, "general", "groupcount"))
            form.UserListBox.SetSelected(0, True)
            form.UserListBox.SetSelected(2, True)
            Assert.True(form.RemoveUserButton.Visible)
            form.RemoveUserButton.PerformClick()
            Assert.Equal({"bob@example.com", "dave@example.com", "erin@example.com"}, Texts(form.UserListBox.Items))
            Assert.Null(Ini(config, Users, "1"))
            Assert.Null(Ini(config, Users, "3"))
            Assert.Null(Ini(config, Members & "1", "1"))
            Assert.Equal("2", Ini(config, Members & "1", "2"))
            Assert.False(form.RemoveUserButton.Visible)
            Assert.Equal(Yes, Ini(config, "Signal", "ReloadUsers"))
        End Using
    End Sub

    ' Select a calendar, select a user.
    <Fact>
    Public Sub ACalendarShowsMembersNameAndSettingsAUserItsCalendarsAndInfo()
        Dim config As String = TwoCalendars("[" & StaffName & "]", "-733521387=secret", "-733521186=" & Yes, "[-733519935]", "1=desk 4")
        Using form As SettingsForm = Open(config)
            form.CalendarListBox.SelectedIndex = 1
            Assert.Equal({"alice@example.com", "bob@example.com"}, Texts(form.MemberListBox.Items))
            Assert.Equal({"bob@example.com"}, Texts(form.MemberListBox.CheckedItems))
            Assert.Equal(StaffName, form.CalendarNameTextBox.Text)
            Assert.Equal("secret", form.InstanceNoteTextBox.Text)
            Assert.True(form.SecondaryCheckBox.Checked)
            form.UserListBox.SelectedIndex = 0
            Assert.True(DrawnRed(form.CalendarListBox, 1))
            Assert.False(DrawnRed(form.CalendarListBox, 0))
            Assert.Equal("desk 4", form.OptionsTextBox.Text)
            form.OptionsTextBox.Text = "desk 5"
            Assert.Equal("desk 5", Ini(config, "-733519935", "1"))
            INIWrapper.WriteINIValue(config, Users, "1", "Alice@example.com")   ' edited by hand: the case differs
            form.OptionsTextBox.Text = "desk 6"                                ' matches no stored name: not written
            Assert.Equal("desk 5", Ini(config, "-733519935", "1"))
        End Using
    End Sub

    ' Members: add the selected users, remove one, tick and untick shares.
    <Fact>
    Public Sub MembersAreAddedRemovedAndTheirSharesTickedWithSlotsPacked()
        Dim config As String = NewConfig("[" & Idx & "]", CalCount & "=1", UserCount & "=3", MemberCount & "1=3", Share & "1=2",
            "[" & Cals & "]", "1=" & Staff, "[" & Users & "]", "1=alice@example.com", "2=bob@example.com", "3=carol@example.com",
            "[" & Members & "1]", "1=1", "3=2", "[" & Share & "1]", "1=1", "2=2")
        Using form As SettingsForm = Open(config)
            form.UserListBox.SetSelected(1, True)
            form.UserListBox.SetSelected(2, True)
            form.CalendarListBox.SelectedIndex = 0
            form.ForwardNoteButton.PerformClick()                   ' bob is a member already
            Assert.Equal({"1", "2", "3", Nothing}, {"1", "2", "3", "4"}.Select(Function(k) Ini(config, Members & "1", k)))
            Assert.Equal("3", Ini(config, Idx, MemberCount & "1"))
            Assert.Equal({"alice@example.com", "bob@example.com", "carol@example.com"}, Texts(form.MemberListBox.Items))
            form.MemberListBox.SelectedIndex = 0
            form.MemberListBox.SetItemChecked(0, False)
            Assert.Equal({"2", Nothing}, {"1", "2"}.Select(Function(k) Ini(config, Share & "1", k)))
            Assert.Equal("1", Ini(config, Idx, Share & "1"))
            form.MemberListBox.SelectedIndex = 2
            form.MemberListBox.SetItemChecked(2, True)
            Assert.Equal("3", Ini(config, Share & "1", "2"))
            form.MemberListBox.SelectedIndex = 1
            form.SaveNoteButton.PerformClick()
            Assert.Equal({"1", "3", Nothing}, {"1", "2", "3"}.Select(Function(k) Ini(config, Members & "1", k)))
            Assert.Equal("2", Ini(config, Idx, MemberCount & "1"))
            Assert.Null(Ini(config, Share & "1", "1"))
            Assert.Equal({"alice@example.com", "carol@example.com"}, Texts(form.MemberListBox.Items))
            Assert.Equal({"carol@example.com"}, Texts(form.MemberListBox.CheckedItems))
            INIWrapper.WriteINIValue(config, Users, "2", "Bob@example.com")     ' edited by hand: the case differs
            form.ForwardNoteButton.PerformClick()                                ' bob matches no stored name: nothing added
            Assert.Equal("2", Ini(config, Idx, MemberCount & "1"))
        End Using
    End Sub

    ' Per-calendar settings.
    <Fact>
    Public Sub PerCalendarSettingsAreSavedUnderItsShortName()
        Dim config As String = NewConfig("[" & Idx & "]", CalCount & "=1", "[" & Cals & "]", "1=" & Staff)
        Using form As SettingsForm = Open(config), closer As New ModalCloser()
            ' No calendar yet: its name is under three characters.
            form.InstanceNoteTextBox.Text = "x"
            Assert.Equal({ShortName}, closer.Messages)
            Assert.Equal("", form.InstanceNoteTextBox.Text)
            Assert.Null(Ini(config, "", "-733521387"))            ' nothing is saved under the empty name
            form.NinthCheckBox.Checked = True
            Assert.Equal({ShortName, ShortName}, closer.Messages)
            closer.Messages.Clear()
            form.CalendarListBox.SelectedIndex = 0
            Dim one As TextBox() = {form.InstanceNoteTextBox, form.LetterheadTextBox, form.MailingAddressTextBox}
            Dim two As TextBox() = {form.FolderRootTextBox, form.GroupedAddressTextBox, form.AgentAddressTextBox}
            For Each box As TextBox In one
                box.Text = "one"
            Next
            Assert.Equal({"one", "one", "one"}, {"-733521387", "-733521289", "-733521271"}.Select(Function(k) Ini(config, StaffName, k)))
            For Each box As TextBox In two
                box.Text = "two"
                box.Text = "two"        ' typed again: clearing the other group can clear this box too
            Next
            Assert.Equal({"", "", ""}, one.Select(Function(b) b.Text))
            Assert.Equal({Nothing, Nothing, Nothing}, {"-733521387", "-733521289", "-733521271"}.Select(Function(k) Ini(config, StaffName, k)))
            Assert.Equal({"two", "two", "two"}, {"-733521316", "-733521218", "-733521245"}.Select(Function(k) Ini(config, StaffName, k)))
            form.ExtraTextBox.Text = "T-1"
            For Each box As CheckBox In {form.NinthCheckBox, form.OptionCheckBoxB, form.ExtraCheckBoxA, form.ExtraCheckBoxB, form.SecondaryCheckBox, form.OptionCheckBoxA, form.OptionCheckBoxC}
                box.Checked = True
            Next
            Assert.False(form.SecondaryCheckBox.Checked OrElse form.OptionCheckBoxA.Checked)
            Assert.Equal({"T-1", Yes, Yes, Yes, Yes, No, No, Yes},
                {"-733521169", "-733521204", "-733521117", "-733521039", "-733521058", "-733521186", "-733521098", "-733521136"}.Select(Function(k) Ini(config, StaffName, k)))
            Assert.Empty(closer.Messages)
        End Using
    End Sub

    ' Private-appointment mode, its subject text, and logging.
    <Fact>
    Public Sub PrivateModeSubjectTextAndLoggingAreSavedAndLoadedWithoutWriting()
        Dim config As String = NewConfig("[-733523257]", "-733523159=" & Yes, "-733523074=Busy", "[-733520996]", "-733521010=-733520905")
        Using form As SettingsForm = Open(config)
            Assert.True(form.UnconfiguredRadioButton.Checked)
            Assert.Null(Ini(config, "-733523257", "-733523143"))   ' loading the mode wrote nothing
            form.ConfiguredRadioButton.Checked = True
            form.IdentityTextBox.Text = "Private"
            form.ReportDeletedRadioButton.Checked = True
            Assert.Equal({No, No, Yes, "Private"}, {"-733523143", "-733523159", "-733523182", "-733523074"}.Select(Function(k) Ini(config, "-733523257", k)))
            Assert.Equal("-733521023", Ini(config, "-733520996", "-733521010"))
        End Using
        Using form As SettingsForm = Open(config)
            Assert.True(form.ConfiguredRadioButton.Checked)
            Assert.Equal("Private", form.IdentityTextBox.Text)
            Assert.True(form.ReportDeletedRadioButton.Checked)
        End Using
    End Sub

    ' Import.
    <Fact>
    Public Sub ImportStartsAndStopsWritesTheSelectedUsersAndShowsTheServiceCounts()
        Dim config As String = TwoCalendars()
        Using form As SettingsForm = Open(config), closer As New ModalCloser()
            PumpUntil(Function() Ini(config, Import, ImportNow) IsNot Nothing, 3000)
            Assert.Equal(No, Ini(config, Import, ImportNow))
            form.FifthCheckBox.Checked = True
            Assert.False(form.SixthCheckBox.Checked)
            form.SixthCheckBox.Checked = True
            Assert.False(form.FifthCheckBox.Checked)
            form.FifthCheckBox.Checked = True
            form.AutoRetrievalButton.PerformClick()
            Assert.Equal({"-733520960"}, closer.Messages)
            form.UserListBox.SetSelected(0, True)
            form.UserListBox.SetSelected(2, True)
            form.AutoRetrievalButton.PerformClick()
            Assert.Equal("alice@example.com-733527036carol@example.com-733527036", Ini(config, Import, Users))
            Assert.Equal(Yes, Ini(config, Import, ImportNow))
            Assert.Equal("-733526951", form.AutoRetrievalButton.Text)
            form.RetrievedCountTextBox.Text = "7"
            form.LastCheckTextBox.Text = "21"
            Assert.Equal({"7", "21"}, {"-733522633", "-733522648"}.Select(Function(k) Ini(config, Import, k)))
            INIWrapper.WriteINIValue(config, "-733526969", "-733526860", "4")
            INIWrapper.WriteINIValue(config, "-733526969", "-733526876", "17")
            Dim counts As String = "-733520930" & "4" & "-733526892" & "17" & "-733526794"
            PumpUntil(Function() form.lb_status.Text = counts)
            Assert.Equal(counts, form.lb_status.Text)
            form.AutoRetrievalButton.PerformClick()
            Assert.Equal(No, Ini(config, Import, ImportNow))
            Assert.Equal("-733526932", form.AutoRetrievalButton.Text)
        End Using
    End Sub

    ' Global settings, and what RefreshTimer shows.
    <Fact>
    Public Sub GlobalSettingsAreSavedAndReadBackAndRefreshTimerShowsTheCounts()
        Dim config As String = TwoCalendars()
        Using form As SettingsForm = Open(config)
            form.NumericInterval.Value = 55
            form.PrimaryTextBox.Text = "KEY-2"
            form.FifthTextBox.Text = "owner@example.com"
            form.SecondaryTextBox.Text = "Blue"
            form.PrimaryCheckBox.Checked = True
            form.ThirdTextBox.Text = "Besprechung"
            form.LeaveTextBox.Text = "tenant-2"
        End Using
        INIWrapper.WriteINIValue(config, "-733526434", "-733526448", "2")
        Using form As SettingsForm = Open(config)
            Assert.Equal(55D, form.NumericInterval.Value)
            Assert.Equal({"KEY-2", "owner@example.com", "Blue", "Besprechung", "tenant-2"},
                {form.PrimaryTextBox, form.FifthTextBox, form.SecondaryTextBox, form.ThirdTextBox, form.LeaveTextBox}.Select(Function(b) b.Text))
            Assert.True(form.PrimaryCheckBox.Checked)
            form.PrimaryCheckBox.Checked = False
            Assert.Equal(No, Ini(config, "-733522264", "-733522294"))
            Dim unlicensed As String = "-733526338" & "2" & "-733526365"
            PumpUntil(Function() form.lb_status.Text = unlicensed)
            Assert.Equal(unlicensed, form.lb_status.Text)
            Assert.Equal("5", form.CountLabel.Text)
        End Using
    End Sub

    ' Exchange: test appointment, mailbox check, contact groups.
    <Fact>
    Public Sub ExchangeAppointmentMailboxCheckAndContactGroupsGoAsFarAsTheHiddenNamesLet()
        Dim store As String = NewStore()
        Dim config As String = NewConfig("[" & Idx & "]", CalCount & "=1", UserCount & "=3", "[" & Cals & "]", "1=/Office_1/Staff",
            "[" & Users & "]", "1=anna.berg@example.com", "2=nobody@example.com", "3=tom.weber@example.com",
            "[" & Admin & "]", "-733522600=gcadmin@example.com", "-733522551=Calendar#Admin1")
        Using form As SettingsForm = Open(config), closer As New ModalCloser()
            form.AutodiscoverUrlTextBox.Text = Url
            form.PrimaryButton.PerformClick()
            Assert.Equal({"-733526324"}, closer.Messages)
            form.CalendarListBox.SelectedIndex = 0
            form.PrimaryButton.PerformClick()
            ' The calendar class it compares with is hidden, so the folder counts as no calendar.
            Assert.Equal("-733520022", form.lb_status.Text)
            Assert.Empty(Directory.GetFiles(Path.Combine(store, "public", "Office_1", "Staff"), "*.item"))
            form.OptionButtonC.PerformClick()
            ' The prefix of the name it resolves is hidden, so no user resolves and all stay selected.
            Assert.Equal(Texts(form.UserListBox.Items), Texts(form.UserListBox.SelectedItems))
            Assert.Equal("", form.CaptionLabel.Text)
            Dim service As New Ews.ExchangeService() With {.Url = New Uri(Url), .Credentials = New Ews.WebCredentials("gcadmin@example.com", "Calendar#Admin1")}
            form.ListContactGroups(service)                        ' its item class is hidden: no group is found
            Assert.Equal({"-733526324"}, closer.Messages)
            ' The certificate check is process-wide: a chain error, self-signed included, is refused.
            Dim validate As MethodInfo = GetType(SettingsForm).GetMethod("ValidateServerCertificate", BindingFlags.NonPublic Or BindingFlags.Instance)
            Assert.False(CBool(validate.Invoke(form, {Nothing, Nothing, Nothing, Net.Security.SslPolicyErrors.RemoteCertificateChainErrors})))
            ' A calendar (its class as the stand-in names it) where gcadmin has full rights and may view private items too (64).
            File.WriteAllLines(Path.Combine(store, "public", "Office_1", "Staff", "folder.ini"), {"Class=-733520156", "[Rights]", "gcadmin@example.com=127"})
            form.CalendarListBox.SelectedIndex = 0
            form.PrimaryButton.PerformClick()
            Assert.Single(Directory.GetFiles(Path.Combine(store, "public", "Office_1", "Staff"), "*.item"))
            Assert.Equal("-733526257/Office_1/Staff", closer.Messages.Last())
            ' A wrong password: both jobs report the failed connection and return, the caption cleared.
            INIWrapper.WriteINIValue(config, Admin, "-733522551", "wrong")
            form.AutodiscoverUrlTextBox.Text = ""                          ' autodiscover checks the password too
            form.PrimaryButton.PerformClick()
            form.OptionButtonC.PerformClick()
            Assert.Equal({"-733523763", "-733523763"}, closer.Messages.Where(Function(m) m = "-733523763"))
            Assert.Equal("", form.CaptionLabel.Text)
        End Using
    End Sub

    ' Export, and the per-calendar config file.
    <Fact>
    Public Sub ExportWritesBothListsAndTheCalendarFileIsMadeFromItsTemplate()
        Dim config As String = TwoCalendars()
        Dim list As String = Application.StartupPath & "-733524791", csv As String = Application.StartupPath & "-733524681"
        File.Delete(list)
        File.Delete(csv)
        Using form As SettingsForm = Open(config), closer As New ModalCloser()
            form.OptionButtonB.PerformClick()
            Assert.Equal({"-733524729", "-733524631"}, closer.Messages)
            Assert.Equal({"", "", "-733524699", StaffName, "-733524699", "alice@example.com", "bob@example.com",
                          "", "", "-733524699", "733523249Board", "-733524699", "bob@example.com"}, File.ReadAllLines(list).Skip(1))
            Assert.Equal({"", StaffName & ",alice@example.com,bob@example.com,", "733523249Board,bob@example.com,"}, File.ReadAllLines(csv).Skip(1))
            closer.Messages.Clear()
            Dim calendarFile As String = config & "-733524402" & StaffName & "-733524410"
            form.CalendarListBox.SelectedIndex = 1
            form.ExtraButton.PerformClick()
            Assert.Equal({"-733524475"}, closer.Messages)
            Assert.False(File.Exists(calendarFile))
            form.ExtraCheckBoxB.Checked = True
            form.ExtraButton.PerformClick()
            Assert.Equal({"-733524293", "-733524229" & StaffName, "-733524206", "-733524147", "-733523970", "-733525963",
                          "-733525926", "-733525887", "-733525703", "-733525711"}, File.ReadAllLines(calendarFile))
        End Using
    End Sub

    ' Help, width, directory lookup.
    <Fact>
    Public Sub HelpButtonsShowTheirTextWidthTogglesAndTheDirectoryLookupEndsInItsError()
        Using form As SettingsForm = Open(NewConfig()), closer As New ModalCloser()
            Dim shown As New List(Of String)
            closer.OnDialog = Function(open As Form)
                                  If TypeOf open Is HelpForm Then shown.Add(CType(open, HelpForm).MessageTextBox.Text)
                                  Return False
                              End Function
            For Each help As Button In {form.SixthButton, form.SeventhButton, form.EighthButton, form.OptionsButton, form.ExtraActionButton}
                help.PerformClick()
            Next
            Assert.Equal({"-733526081", "-733527929", "-733527629", "-733527201", "-733525644"}, shown)
            form.FourthButton.PerformClick()
            Assert.Equal(1089, form.Width)
            form.FourthButton.PerformClick()
            Assert.Equal(1246, form.Width)
            form.OpenCrmButton.PerformClick()
            Assert.Single(closer.Messages)
            Assert.StartsWith("-733526527", closer.Messages(0))
        End Using
    End Sub

    ' Rules the jobs rest on.

    <Fact>
    Public Sub AddCalendarRefusesPlaceholderDuplicateShortPathMissingLoginAndANonCalendarFolder()
        NewStore()
        Dim config As String = NewConfig("[" & Idx & "]", CalCount & "=1", "[" & Cals & "]", "1=/Office_1/Staff")
        Using form As SettingsForm = Open(config), closer As New ModalCloser()
            form.AutodiscoverUrlTextBox.Text = Url
            For Each path As String In {Placeholder, "/OFFICE_1/STAFF", "/Off", "/Office_1/Notes"}
                form.NewCalendarTextBox.Text = path
                form.RefreshNotesButton.PerformClick()
            Next
            Assert.Equal({Placeholder, "Please configure login details in Settings"}, closer.Messages)
            INIWrapper.WriteINIValue(config, "tcred", "user", "gcadmin@example.com")
            INIWrapper.WriteINIValue(config, "tcred", "password", "Calendar#Admin1")
            form.RefreshNotesButton.PerformClick()
            Assert.Equal("/Office_1/Notes", form.lb_status.Text)
            Assert.Equal(2, closer.Messages.Count)
            Assert.Equal("1", Ini(config, Idx, CalCount))
            Assert.Equal({"/Office_1/Staff"}, Texts(form.CalendarListBox.Items))
        End Using
    End Sub

    <Fact>
    Public Sub MemberAndUserInfoEditsAskForTheMissingSelectionFirst()
        Dim config As String = TwoCalendars()
        Using form As SettingsForm = Open(config), closer As New ModalCloser()
            form.ForwardNoteButton.PerformClick()
            form.SaveNoteButton.PerformClick()
            form.CalendarListBox.SelectedIndex = 1
            form.ForwardNoteButton.PerformClick()
            form.SaveNoteButton.PerformClick()
            form.OptionsTextBox.Text = "desk"
            Assert.Equal({"-733523576", "-733523406", "-733523495", "-733523447", "-733524744"}, closer.Messages)
            Assert.Equal({"alice@example.com", "bob@example.com"}, Texts(form.MemberListBox.Items))
            Assert.Equal("2", Ini(config, Idx, MemberCount & "1"))
            Assert.Null(Ini(config, "-733519935", "1"))
        End Using
    End Sub

    <Fact>
    Public Sub AnEncodedPasswordIsNeitherShownNorOverwritten()
        Dim config As String = NewConfig("[" & Admin & "]", "-733522551=c2VjcmV0", "[-733522619]", "-733522513=" & Yes)
        Using form As SettingsForm = Open(config)
            Assert.Equal("", form.EntityNameTextBox.Text)
            form.EntityNameTextBox.Text = "other"
            Raise(form.EntityNameTextBox, "OnLeave", EventArgs.Empty)
            Assert.Equal("c2VjcmV0", Ini(config, Admin, "-733522551"))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAConfigPathTheDefaultBesideTheStartupFolderIsUsed()
        Dim config As String = Application.StartupPath & "-733522814"
        File.WriteAllLines(config, {"[" & Idx & "]", UserCount & "=1", "[" & Users & "]", "1=local@example.com"})
        Try
            File.WriteAllLines(Application.StartupPath & Pointer, {"[-733522719]", "-733522737=x"})
            Using form As New SettingsForm()
                form.Show()
                Assert.Equal({"local@example.com"}, Texts(form.UserListBox.Items))
                Assert.Equal(config, form.IniPathLabel.Text)
            End Using
        Finally
            File.Delete(config)
        End Try
    End Sub

End Class
