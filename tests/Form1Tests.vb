Imports System.Drawing
Imports System.Net.Security
Imports System.Reflection
Imports WindowsApplication1

''' <summary>Form1's jobs on config.ini, each done the way a user does it.</summary>
Public Class Form1Tests

    ''' <summary>
    ''' Two calendars and three users. Staff (1) has members alice (1) and bob (2), and PGC-1 lists
    ''' bob, so his share sits in Staff. Board (2) has member bob. [Staff] holds the filters of the
    ''' calendar whose last path part is Staff.
    ''' </summary>
    Private Shared Function TwoCalendars() As String
        Return NewConfig("[Indexes]", "GCindex=2", "Userindex=3", "MemberIndex1=2", "PGC-1=1", "MemberIndex2=1",
            "[GroupCalendars]", "1=/Office_1/Staff", "2=/Office_1/Board",
            "[Users]", "1=alice@example.com", "2=bob@example.com", "3=carol@example.com",
            "[MembersOf-1]", "1=1", "2=2", "[PGC-1]", "1=2", "[MembersOf-2]", "1=2",
            "[Staff]", "HideWhenSubjectContains=secret", "ShowOnlyOOF=True")
    End Function

    ''' <summary>
    ''' Reads a private instance field of the form by name. GetField gives Nothing for an unknown
    ''' name, so GetValue then throws a NullReferenceException.
    ''' </summary>
    Private Shared Function Field(form As Form1, name As String) As Object
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    <Fact>
    Public Sub StartShowsTheCalendarsAndUsersOfTheConfig()
        Dim config As String = TwoCalendars()
        Using form As Form1 = OpenForm1(config)
            Assert.Equal({"/Office_1/Staff", "/Office_1/Board"}, form.ListBox1.Items.Cast(Of String)())
            Assert.Equal({"alice@example.com", "bob@example.com", "carol@example.com"}, form.ListBox2.Items.Cast(Of String)())
            ' Label17 shows the full path of the config that was opened.
            Assert.Equal(config, form.Label17.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenLoadsEverySetting()
        Dim config As String = NewConfig("[GCAMIN]", "EmailAddress=gcadmin@example.com", "Password=pw",
            "[ExchangeServer]", "Version=2007", "[ServerLoad]", "SelectedValue=3",
            "[LicenseKey]", "UniqueID=KEY-1", "[LicenseEmail]", "Value=lic@example.com",
            "[CategoryList]", "List=Red", "DeleteOthers=True", "[Private]", "Hide=True", "SubjectText=Busy",
            "[Logging]", "Method=None", "[Import]", "PastDays=-5", "FutureDays=10")
        Using form As Form1 = OpenForm1(config)
            Assert.Equal("gcadmin@example.com", form.TextBox2.Text)
            Assert.Equal("pw", form.TextBox3.Text)
            Assert.True(form.CheckBox1.Checked)
            ' SelectedValue=3 in the file is expected to show as 30 in NumericUpDown1.
            Assert.Equal(30D, form.NumericUpDown1.Value)
            Assert.Equal("KEY-1", form.TextBox16.Text)
            Assert.Equal("lic@example.com", form.TextBox19.Text)
            Assert.Equal("Red", form.TextBox17.Text)
            Assert.True(form.CheckBox3.Checked)
            ' The config sets no value for TextBox18, so "Meeting" is the expected default.
            Assert.Equal("Meeting", form.TextBox18.Text)
            Assert.True(form.RadioButton2.Checked)
            Assert.Equal("Busy", form.TextBox5.Text)
            Assert.True(form.RadioButton6.Checked)
            ' PastDays=-5 is expected to show as "0", while FutureDays=10 shows unchanged.
            Assert.Equal("0", form.TextBox13.Text)
            Assert.Equal("10", form.TextBox14.Text)
            ' With no calendars in the config, opening it is expected to write GCindex=0.
            Assert.Equal("0", Ini(config, "Indexes", "GCindex"))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAPathInIniIniTheConfigInTheStartupFolderIsUsed()
        Dim config As String = Path.Combine(Application.StartupPath, "config.ini")
        File.WriteAllLines(config, {"[Indexes]", "Userindex=1", "[Users]", "1=local@example.com"})
        Try
            ' ini.ini names "x", which is not a config file. The form is expected to fall back to
            ' config.ini in the startup folder.
            File.WriteAllLines(Path.Combine(Application.StartupPath, "ini.ini"), {"[iniLocation]", "Path=x"})
            Using form As New Form1()
                form.Show()
                Assert.Equal({"local@example.com"}, form.ListBox2.Items.Cast(Of String)())
            End Using
        Finally
            File.Delete(config)
        End Try
    End Sub

    <Fact>
    Public Sub BrowseSavesTheChosenPathInIniIniAndReloads()
        Dim other As String = TwoCalendars()
        Using form As Form1 = OpenForm1(NewConfig()), closer As New ModalCloser()
            Dim dialog As FileDialog = form.OpenFileDialog1
            ' The open dialog is modal, so the handler fills the dialog's own name box and presses
            ' its Open button through private FileDialog fields.
            closer.OnDialog = Function(open As Form)
                                  Dim fields As Type = GetType(FileDialog)
                                  CType(fields.GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox).Text = other
                                  CType(fields.GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                                  Return True
                              End Function
            form.Button9.PerformClick()
            Assert.Equal(other, form.Label17.Text)
            ' The chosen path must be stored in ini.ini under [iniLocation] Path, so the next
            ' start opens the same config.
            Assert.Equal(other, Ini(Path.Combine(Application.StartupPath, "ini.ini"), "iniLocation", "Path"))
            Assert.Equal(2, form.ListBox1.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CredentialsAreSavedWhenTheirBoxesLoseFocus()
        Dim config As String = NewConfig()
        Using form As Form1 = OpenForm1(config)
            ' Activate gives the form the focus, so each Focus call moves it on and fires the
            ' leave of the previous box, which saves it.
            form.Activate()
            form.TextBox2.Focus()
            form.TextBox2.Text = "gcadmin@example.com"
            form.TextBox3.Focus()
            form.TextBox3.Text = "secret"
            form.TextBox4.Focus()
            ' DoEvents lets the queued focus events run before config.ini is read.
            Application.DoEvents()
            Assert.Equal("gcadmin@example.com", Ini(config, "GCAMIN", "EmailAddress"))
            Assert.Equal("secret", Ini(config, "GCAMIN", "Password"))
        End Using
    End Sub

    <Fact>
    Public Sub AddUserRefusesShortNamesAndDuplicatesCompactsAndSignals()
        ' Users 1 and 3 leave a gap at 2, and MembersOf-1 points to user 3. This lets the test
        ' watch compaction renumber both.
        Dim config As String = NewConfig("[Indexes]", "Userindex=3", "GCindex=1", "MemberIndex1=1",
            "[Users]", "1=alice@example.com", "3=carol@example.com", "[MembersOf-1]", "1=3")
        Using form As Form1 = OpenForm1(config)
            form.TextBox4.Text = "bob"
            ' "bob" is refused as too short, so nothing is written.
            form.Button3.PerformClick()
            form.TextBox4.Text = "alice@example.com"
            PressEnter(form.TextBox4)
            ' The refused duplicate still compacts the list: carol moves from 3 to 2, UserIndex
            ' becomes 2 and the MembersOf-1 reference follows (3 becomes 2). The key is read as
            ' UserIndex, but the ini lookup ignores case.
            Assert.Equal("2", Ini(config, "Indexes", "UserIndex"))
            Assert.Equal("carol@example.com", Ini(config, "Users", "2"))
            Assert.Equal("2", Ini(config, "MembersOf-1", "1"))
            form.TextBox4.Text = "dave@example.com"
            PressEnter(form.TextBox4)
            ' After compaction dave takes the next free number, 3.
            Assert.Equal("dave@example.com", Ini(config, "Users", "3"))
            Assert.Equal({"alice@example.com", "carol@example.com", "dave@example.com"}, form.ListBox2.Items.Cast(Of String)())
            Assert.Equal("True", Ini(config, "Signal", "ReloadUsers"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteUserRemovesItsReferencesAndRenumbersTheRest()
        Dim config As String = TwoCalendars()
        Using form As Form1 = OpenForm1(config)
            form.ListBox2.SelectedIndex = 0
            Assert.True(form.Button5.Visible)
            form.Button5.PerformClick()
            ' Button5 is shown only while a user is selected, and it hides once that user is
            ' deleted.
            Assert.False(form.Button5.Visible)
            Assert.Equal({"bob@example.com", "carol@example.com"}, form.ListBox2.Items.Cast(Of String)())
            Assert.Equal("bob@example.com", Ini(config, "Users", "1"))
            Assert.Equal("2", Ini(config, "Indexes", "UserIndex"))
            ' alice (1) is removed from MembersOf-1. Every later user number drops by one: bob 2
            ' becomes 1 in MembersOf-1, PGC-1 and MembersOf-2.
            Assert.Null(Ini(config, "MembersOf-1", "1"))
            Assert.Equal("1", Ini(config, "MembersOf-1", "2"))
            Assert.Equal("1", Ini(config, "PGC-1", "1"))
            Assert.Equal("1", Ini(config, "MembersOf-2", "1"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteCalendarMovesTheLaterOnesDownAndAnEmptyListDropsTheSection()
        Dim config As String = TwoCalendars()
        Using form As Form1 = OpenForm1(config)
            form.ListBox1.SelectedIndex = 0
            Assert.True(form.Button4.Visible)
            form.Button4.PerformClick()
            Assert.Equal({"/Office_1/Board"}, form.ListBox1.Items.Cast(Of String)())
            Assert.Equal("/Office_1/Board", Ini(config, "GroupCalendars", "1"))
            ' Board moves from 2 to 1. Its member list MembersOf-2 (bob) becomes MembersOf-1, and
            ' its count Memberindex2 becomes Memberindex1.
            Assert.Equal("2", Ini(config, "MembersOf-1", "1"))
            Assert.Equal("1", Ini(config, "Indexes", "Memberindex1"))
            ' Staff's share index goes away, and Board had none to move into its place.
            Assert.Null(Ini(config, "Indexes", "PGC-1"))
            Assert.Equal("1", Ini(config, "Indexes", "GCIndex"))
            form.ListBox1.SelectedIndex = 0
            form.Button4.PerformClick()
            Assert.Empty(form.ListBox1.Items)
            ' Removing the last calendar deletes the whole [GroupCalendars] section, not just its
            ' keys.
            Assert.DoesNotContain("[GroupCalendars]", File.ReadAllText(config))
            Assert.Equal("True", Ini(config, "Signal", "ReloadUsers"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingACalendarShowsItsMembersAndSettingsAndAUserHighlightsItsCalendars()
        Using form As Form1 = OpenForm1(TwoCalendars())
            form.ListBox1.SelectedIndex = 0
            Assert.Equal({"alice@example.com", "bob@example.com"}, form.CheckedListBox1.Items.Cast(Of String)())
            ' bob is checked because PGC-1 lists user 2.
            Assert.Equal({"bob@example.com"}, form.CheckedListBox1.CheckedItems.Cast(Of String)())
            ' TextBox6 shows the last part of the path, which is also the section the filters are
            ' read from.
            Assert.Equal("Staff", form.TextBox6.Text)
            Assert.Equal("secret", form.TextBox7.Text)
            Assert.True(form.CheckBox4.Checked)
            form.ListBox2.SelectedIndex = 1
            ' ListBox2 index 1 is bob, who is a member of both calendars, so both list indexes 0
            ' and 1 are recorded.
            Assert.Equal({0, 1}, CType(Field(form, "ArlistUserCals"), ArrayList).Cast(Of Integer)())
            Dim picture As New Bitmap(200, 20)
            Using g As Graphics = Graphics.FromImage(picture)
                ' Drawing item 1 (Board) into a bitmap shows whether a calendar of the selected
                ' user is painted red.
                Raise(form.ListBox1, "OnDrawItem", New DrawItemEventArgs(g, form.ListBox1.Font, New Rectangle(0, 0, 200, 20), 1, DrawItemState.None))
            End Using
            Dim red As Boolean = False
            For x As Integer = 0 To picture.Width - 1
                For y As Integer = 0 To picture.Height - 1
                    If picture.GetPixel(x, y).ToArgb() = Color.Red.ToArgb() Then red = True
                Next
            Next
            Assert.True(red)
        End Using
    End Sub

    <Fact>
    Public Sub AddAndRemoveAMemberAskForTheMissingSelectionFirst()
        Dim config As String = TwoCalendars()
        Using form As Form1 = OpenForm1(config), closer As New ModalCloser()
            form.Button6.PerformClick()
            form.ListBox1.SelectedIndex = 1
            form.Button6.PerformClick()
            form.Button8.PerformClick()
            ' Three clicks, each missing a different selection, must give three messages in this
            ' order.
            Assert.Equal({"Select a groupcalendar on the left first", "select a User on the right first", "select a member below first"}, closer.Messages)
            form.ListBox2.SelectedIndex = 2
            form.ListBox1.SelectedIndex = 1
            form.Button6.PerformClick()
            ' carol (user 3) becomes Board's second member, so the key is 2 and MemberIndex2 rises
            ' to 2.
            Assert.Equal("3", Ini(config, "MembersOf-2", "2"))
            Assert.Equal("2", Ini(config, "Indexes", "MemberIndex2"))
            Assert.Equal({"bob@example.com", "carol@example.com"}, form.CheckedListBox1.Items.Cast(Of String)())
            form.CheckedListBox1.SelectedIndex = 0
            form.Button8.PerformClick()
            ' Removing member 0 (bob) deletes key 1 of MembersOf-2.
            Assert.Null(Ini(config, "MembersOf-2", "1"))
            Assert.Equal({"carol@example.com"}, form.CheckedListBox1.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub TickingAMemberMovesItsShareHereAndUntickingRemovesIt()
        Dim config As String = TwoCalendars()
        Using form As Form1 = OpenForm1(config)
            form.ListBox1.SelectedIndex = 1
            form.CheckedListBox1.SelectedIndex = 0
            form.CheckedListBox1.SetItemChecked(0, True)
            ' Ticking bob on Board takes his share out of PGC-1 and writes it to PGC-2 with count
            ' 1. A user's share sits in one calendar at a time.
            Assert.Null(Ini(config, "PGC-1", "1"))
            Assert.Equal("2", Ini(config, "PGC-2", "1"))
            Assert.Equal("1", Ini(config, "Indexes", "PGC-2"))
            form.CheckedListBox1.SetItemChecked(0, False)
            Assert.Null(Ini(config, "PGC-2", "1"))
        End Using
    End Sub

    <Fact>
    Public Sub FiltersAreSavedUnderTheCalendarNameAndNeedACalendar()
        Dim config As String = TwoCalendars()
        Using form As Form1 = OpenForm1(config), closer As New ModalCloser()
            form.TextBox9.Text = "x"
            ' Typing in a filter box with no calendar selected only raises a message.
            Assert.Equal({"Please select a calendar first"}, closer.Messages)
            form.ListBox1.SelectedIndex = 1
            form.TextBox7.Text = "Lunch"
            form.CheckBox4.Checked = True
            ' Filters are saved under the calendar's last path part, here [Board].
            Assert.Equal("Lunch", Ini(config, "Board", "HideWhenSubjectContains"))
            form.TextBox9.Text = "Meeting"
            ' The TextBox9 filter and the TextBox7 filter exclude each other. Typing in TextBox9
            ' clears TextBox7 and deletes its key.
            Assert.Equal("", form.TextBox7.Text)
            Assert.Null(Ini(config, "Board", "HideWhenSubjectContains"))
            Assert.Equal("True", Ini(config, "Board", "ShowOnlyOOF"))
        End Using
    End Sub

    <Fact>
    Public Sub GlobalSettingsAreSavedAndReadBackOnTheNextOpen()
        Dim config As String = NewConfig()
        Using form As Form1 = OpenForm1(config)
            form.RadioButton3.Checked = True
            form.TextBox5.Text = "Private"
            form.RadioButton4.Checked = True
            form.CheckBox1.Checked = True
            form.NumericUpDown1.Value = 55
            form.TextBox16.Text = "KEY-2"
            form.TextBox19.Text = "owner@example.com"
            form.TextBox17.Text = "Blue"
            form.CheckBox3.Checked = True
            ' Each value is saved when it changes. The form is closed after this, and a second
            ' open must read all of them back.
            form.TextBox18.Text = "Besprechung"
        End Using
        Using form As Form1 = OpenForm1(config)
            Assert.True(form.RadioButton3.Checked)
            Assert.Equal("Private", form.TextBox5.Text)
            Assert.True(form.RadioButton4.Checked)
            Assert.True(form.CheckBox1.Checked)
            Assert.Equal(55D, form.NumericUpDown1.Value)
            Assert.Equal("KEY-2", form.TextBox16.Text)
            Assert.Equal("owner@example.com", form.TextBox19.Text)
            Assert.Equal("Blue", form.TextBox17.Text)
            Assert.True(form.CheckBox3.Checked)
            Assert.Equal("Besprechung", form.TextBox18.Text)
            form.CheckBox3.Checked = False
            ' Clearing CheckBox3 writes "False" rather than removing the key.
            Assert.Equal("False", Ini(config, "CategoryList", "DeleteOthers"))
        End Using
    End Sub

    <Fact>
    Public Sub ImportStartsAndStopsWritesTheSelectedUsersAndShowsTheServiceCounts()
        Dim config As String = TwoCalendars()
        Using form As Form1 = OpenForm1(config), closer As New ModalCloser()
            ' Pump lets the form's timers run, after which ImportNow is expected to be False.
            Pump(1200)
            Assert.Equal("False", Ini(config, "Import", "ImportNow"))
            form.CheckBox6.Checked = True
            ' Choosing users (CheckBox6) clears "all users" (CheckBox5) and allows picking several
            ' users.
            Assert.False(form.CheckBox5.Checked)
            Assert.Equal(SelectionMode.MultiSimple, form.ListBox2.SelectionMode)
            form.Button7.PerformClick()
            Assert.Equal({"No users selected! Select a user or import all users."}, closer.Messages)
            form.ListBox2.SetSelected(0, True)
            form.ListBox2.SetSelected(2, True)
            form.Button7.PerformClick()
            ' The chosen users are joined with a semicolon after each one, trailing one included.
            Assert.Equal("alice@example.com;carol@example.com;", Ini(config, "Import", "Users"))
            Assert.Equal("True", Ini(config, "Import", "ImportNow"))
            Assert.Equal("Stop import", form.Button7.Text)
            ' Counts written to [ImportStatus] are picked up by a timer, which is why PumpUntil
            ' waits for the IMPORT text.
            WindowsApplication1.INIWrapper.WriteINIValue(config, "ImportStatus", "UserCount", "4")
            WindowsApplication1.INIWrapper.WriteINIValue(config, "ImportStatus", "ItemCount", "17")
            form.TextBox13.Text = "7"
            PumpUntil(Function() form.Feedback.Text.StartsWith("IMPORT"))
            Assert.Equal("IMPORT IS IN PROGRESS. 4 users with a total of 17 items.", form.Feedback.Text)
            ' Changing TextBox13 is saved at once as PastDays.
            Assert.Equal("7", Ini(config, "Import", "PastDays"))
            form.CheckBox5.Checked = True
            ' Importing all users brings the list back to single selection.
            Assert.Equal(SelectionMode.One, form.ListBox2.SelectionMode)
            form.Button7.PerformClick()
            Assert.Equal("False", Ini(config, "Import", "ImportNow"))
            Assert.Equal("Start import", form.Button7.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Timer2ShowsTheUnlicensedCountAndTheNumberOfCalendarsAndUsers()
        Dim config As String = TwoCalendars()
        WindowsApplication1.INIWrapper.WriteINIValue(config, "License", "NotLicensed", "2")
        Using form As Form1 = OpenForm1(config)
            PumpUntil(Function() form.Feedback.Text.StartsWith("There are"))
            Assert.Equal("There are currently 2 calendars not licensed and not being processed", form.Feedback.Text)
            ' Label27 shows 5, the sum of 2 calendars and 3 users.
            Assert.Equal("5", form.Label27.Text)
        End Using
    End Sub

    <Fact>
    Public Sub IgnoreCertificateErrorsMakesTheCheckAcceptABadCertificate()
        Using form As Form1 = OpenForm1(NewConfig())
            Dim validate As MethodInfo = GetType(Form1).GetMethod("ValidateCertificate", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim args As Object() = {Nothing, Nothing, Nothing, SslPolicyErrors.RemoteCertificateNameMismatch}
            Dim chainErrors As Object() = {Nothing, Nothing, Nothing, SslPolicyErrors.RemoteCertificateChainErrors}
            ' Both a name mismatch and a chain error are rejected while CheckBox2 is clear.
            Assert.False(CBool(validate.Invoke(form, args)))
            Assert.False(CBool(validate.Invoke(form, chainErrors)))
            form.CheckBox2.Checked = True
            ' With CheckBox2 set, the name-mismatch case is accepted.
            Assert.True(CBool(validate.Invoke(form, args)))
        End Using
    End Sub

    <Fact>
    Public Sub Button13TogglesTheWidthAndTheTooltipsAreSet()
        Using form As Form1 = OpenForm1(NewConfig())
            form.Button13.PerformClick()
            ' Button13 toggles the width between 1353 and 1121.
            Assert.Equal(1353, form.Width)
            form.Button13.PerformClick()
            Assert.Equal(1121, form.Width)
            Assert.NotEmpty(form.ToolTip1.GetToolTip(form.TextBox1))
        End Using
    End Sub

End Class
