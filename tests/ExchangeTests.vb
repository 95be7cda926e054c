Imports WindowsApplication1

''' <summary>Form1's jobs that reach Exchange (the store stand-in) and the directory (slapd).</summary>
Public Class ExchangeTests

    Private Const Url As String = "https://127.0.0.1/EWS/Exchange.asmx"

    ''' <summary>
    ''' Builds a config whose [GCAMIN] section holds the gcadmin address and the given password. The
    ''' extra lines in more are appended after it, so they can open further sections such as
    ''' [Indexes] or [GroupCalendars].
    ''' </summary>
    Private Shared Function AdminConfig(password As String, ParamArray more() As String) As String
        Return NewConfig({"[GCAMIN]", "EmailAddress=gcadmin@example.com", "Password=" & password}.Concat(more).ToArray())
    End Function

    ''' <summary>
    ''' Records every value Feedback.Text takes from this call on, so a message that is overwritten
    ''' later can still be asserted. Texts shown before the call are not captured.
    ''' </summary>
    Private Shared Function FeedbackTexts(form As Form1) As List(Of String)
        Dim texts As New List(Of String)
        AddHandler form.Feedback.TextChanged, Sub() texts.Add(form.Feedback.Text)
        Return texts
    End Function

    <Fact>
    Public Sub LogonTestShowsTheServerAndAWrongPasswordEndsInTheLogonError()
        NewStore()
        Dim config As String = AdminConfig("Calendar#Admin1")
        Using form As Form1 = OpenForm1(config), closer As New ModalCloser()
            Dim texts As List(Of String) = FeedbackTexts(form)
            ' The first logon uses the matching password, so it must succeed without raising any
            ' modal message.
            form.Button2.PerformClick()
            Assert.Contains("Logged on successfully to 127.0.0.1", texts)
            Assert.Empty(closer.Messages)
            ' Only config.ini changes, not the password box. The test therefore expects the next
            ' click to read the password from the config. The store then rejects it with the 401
            ' text that Store.LogOn throws.
            WindowsApplication1.INIWrapper.WriteINIValue(config, "GCAMIN", "Password", "wrong")
            form.Button2.PerformClick()
            ' Two modal messages are expected in this order: the impersonation error carrying the
            ' store's text, then the logon error.
            Assert.Equal({"Impersonation error for user gcadmin@example.com : The request failed. The remote server returned an error: (401) Unauthorized.",
                          "problem using gcadmin account" & vbLf & "GCADMIN service account logon error"}, closer.Messages)
        End Using
    End Sub

    ''' <summary>Gives gcadmin owner rights on /Office_1/Staff plus ViewPrivateItems (64).</summary>
    Private Shared Sub OwnerWithPrivateItems(store As String)
        ' 127 is the owner value 63 plus ViewPrivateItems 64. WriteAllLines replaces the whole
        ' folder.ini, so Class=IPF.Appointment has to be restated to keep Staff a calendar folder.
        File.WriteAllLines(Path.Combine(store, "public", "Office_1", "Staff", "folder.ini"), {"Class=IPF.Appointment", "[Rights]", "gcadmin@example.com=127"})
    End Sub

    <Fact>
    Public Sub AddCalendarAcceptsAnOwnedCalendarThroughTheManualUrl()
        OwnerWithPrivateItems(NewStore())
        ' GCindex=1 with one calendar listed, so a successful add must land at key 2.
        Dim config As String = AdminConfig("Calendar#Admin1", "[Indexes]", "GCindex=1", "[GroupCalendars]", "1=/Office_1/Other")
        Using form As Form1 = OpenForm1(config)
            form.TextBox15.Text = Url
            form.TextBox1.Text = "/Office_1/Staff"
            form.Button1.PerformClick()
            ' The new path goes in at GCindex + 1 = 2, and GCindex itself becomes 2.
            Assert.Equal("/Office_1/Staff", Ini(config, "GroupCalendars", "2"))
            Assert.Equal("2", Ini(config, "Indexes", "GCindex"))
            Assert.Contains("/Office_1/Staff", form.ListBox1.Items.Cast(Of String)())
            Assert.Equal("True", Ini(config, "Signal", "ReloadUsers"))
        End Using
    End Sub

    <Fact>
    Public Sub AddCalendarRefusesThePlaceholderShortPathsDuplicatesAndUnfitFolders()
        NewStore()
        Dim config As String = AdminConfig("Calendar#Admin1", "[Indexes]", "GCindex=1", "[GroupCalendars]", "1=/Office_1/Staff")
        Using form As Form1 = OpenForm1(config), closer As New ModalCloser()
            form.TextBox15.Text = Url
            ' TextBox1 is left at its starting text, so the first click only asks for a path.
            form.Button1.PerformClick()
            Assert.Equal({"Please enter a groupcalendar path in the field to the right"}, closer.Messages)
            Dim texts As List(Of String) = FeedbackTexts(form)
            ' The five cases are: a path too short, a duplicate differing only in case, a missing
            ' folder, a folder that is not a calendar, and a folder where gcadmin lacks owner
            ' rights.
            For Each refused As String In {"/Off", "/OFFICE_1/staff", "/Office_1/Nowhere", "/Office_1/Notes", "/Office_1/ReadOnly"}
                form.TextBox1.Text = refused
                form.Button1.PerformClick()
            Next
            Assert.Equal("1", Ini(config, "Indexes", "GCindex"))
            ' Only three feedbacks start with "Checking Exchange store" (Nowhere, Notes and
            ' ReadOnly). So the short path and the duplicate are refused before the store is
            ' contacted.
            Assert.Equal(3, texts.Where(Function(t) t.StartsWith("Checking Exchange store")).Count())
            Assert.Contains("the folder was not found in the exchange store", texts)
            Assert.Contains("GroupCalendars must be of type Calendar. This is not a calendar", texts)
            Assert.Contains("The GCADMIN account does not have OWNER permissions on this folder. Please correct this first", texts)
            ' ReadOnly is checked last, so its refusal is the text Feedback still shows.
            Assert.Equal("The folder /Office_1/ReadOnly can not be used as a groupcalendar.", form.Feedback.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ContactGroupButtonShowsTheMembersOfTheFirstGroup()
        NewStore()
        Using form As Form1 = OpenForm1(AdminConfig("Calendar#Admin1")), closer As New ModalCloser()
            form.TextBox15.Text = Url
            form.Button11.PerformClick()
            ' One modal message per member of the first contact group, each shown as "Name
            ' <address>".
            Assert.Equal({"Anna Berg <anna.berg@example.com>", "Tom Weber <tom.weber@example.com>"}, closer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub TestAppointmentLandsInTheSelectedCalendar()
        Dim store As String = NewStore()
        OwnerWithPrivateItems(store)
        ' Calendar 1 exists in the store and calendar 2 does not, so one form covers both a
        ' success and a failure.
        Dim config As String = AdminConfig("Calendar#Admin1", "[Indexes]", "GCindex=2", "[GroupCalendars]", "1=/Office_1/Staff", "2=/Office_1/Nowhere")
        Using form As Form1 = OpenForm1(config), closer As New ModalCloser()
            form.TextBox15.Text = Url
            form.ListBox1.SelectedIndex = 0
            form.Button12.PerformClick()
            Assert.Equal({"The gcadmin account was able to create a test appointment in /Office_1/Staff"}, closer.Messages)
            ' Single fails unless exactly one item file is in Staff after the click, and that file
            ' must be the test appointment.
            Dim item As String = Directory.GetFiles(Path.Combine(store, "public", "Office_1", "Staff"), "*.item").Single()
            Assert.Contains("Subject=test", File.ReadAllLines(item))
            Dim shown As New List(Of String)
            ' Texts are recorded only while Feedback is visible, so the not-found message must
            ' actually be shown to the user, not merely set.
            AddHandler form.Feedback.TextChanged, Sub() If form.Feedback.Visible Then shown.Add(form.Feedback.Text)
            form.ListBox1.SelectedIndex = 1
            form.Button12.PerformClick()
            Assert.Contains("the folder was not found in the exchange store", shown)
        End Using
    End Sub

    Private Shared Sub DirectoryStandIn(ParamArray args() As String)
        ' Runs the directory script under bash with the given arguments. WaitForExit blocks until
        ' the script returns, so the directory is in its new state before the test goes on.
        Dim script As New Diagnostics.ProcessStartInfo("bash", Path.Combine(RepoRoot, "stubs", "ldap", "start-directory.sh") & " " & String.Join(" ", args)) With {.UseShellExecute = False}
        Diagnostics.Process.Start(script).WaitForExit()
    End Sub

    <Fact>
    Public Sub ScpButtonShowsTheAutodiscoverUrlFromTheDirectory()
        Using form As Form1 = OpenForm1(NewConfig()), closer As New ModalCloser()
            form.Button10.PerformClick()
            Assert.Equal({"The Autodiscover URL from the SCP in the AD is : " & vbLf & "https://127.0.0.1/Autodiscover/Autodiscover.xml"}, closer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ScpButtonSaysSoWhenTheDirectoryHasNoScp()
        ' The directory is restarted without an SCP entry for this test only.
        DirectoryStandIn("start", "--no-scp")
        Try
            Using form As Form1 = OpenForm1(NewConfig()), closer As New ModalCloser()
                form.Button10.PerformClick()
                Assert.Equal({"No SCP found in the AD!!"}, closer.Messages)
            End Using
        Finally
            ' The Finally restarts the directory with its SCP even when an assertion fails, so the
            ' following tests find the URL again.
            DirectoryStandIn("start")
        End Try
    End Sub

End Class
