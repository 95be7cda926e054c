Option Explicit On

Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.Marshal
Imports System.security.cryptography.X509Certificates
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports Microsoft.Exchange.WebServices.Data
Imports System.Net
Imports System.IO
Imports System.Net.Security
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim inifile As String
    Dim bFilllist As Boolean
    Dim ServerVersion As String
    Dim bIsLoading As Boolean

    Dim boolIgnoreCert As Boolean

    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Feedback As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        'the event handler that receives the click from the "create user" button
        'first determine if the user is already listed
        Dim UserIndex As Integer = GetINIValue(inifile, "Indexes", "Userindex")
        Dim Useralreadythere As Boolean = False
        Dim c As Integer
        For c = 1 To UserIndex Step 1 'loop through all existing user entries to see if he is already there
            Dim value As String = ""
            value = GetINIValue(inifile, "Users", c)
            Useralreadythere = False
            If value = TextBox4.Text Then
                Useralreadythere = True 'user was found in the list so no need to add him
                Exit For
            End If
        Next
        If Useralreadythere = False Then
            If Len(TextBox4.Text) > 5 Then 'check if the username has a decent length
                WriteINIValue(inifile, "Users", UserIndex + 1, TextBox4.Text) 'write the user in ini file
                WriteINIValue(inifile, "Indexes", "UserIndex", UserIndex + 1) 'increment user counter
            End If
        End If
        fillUSRlist() 'refresh the listbox containing usernames
        cleanIni()                ' see if there are garbage entries in the ini file after this new member, and clean those out
        InformEGCtoLoadUserlist() 'inform EGC service
    End Sub

    Public Sub InformEGCtoLoadUserlist()
        WriteINIValue(inifile, "Signal", "ReloadUsers", "True") 'inform EGC service
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim UsernameGCadmin As String = "" 'the username for the groupcalendar administrator
        Dim PasswordGCadmin As String = ""
        Try
            UsernameGCadmin = GetINIValue(inifile, "GCAMIN", "EmailAddress") 'read gcadmin account credentials
            PasswordGCadmin = GetINIValue(inifile, "GCAMIN", "Password")
        Catch ex As Exception
            MsgBox("problem reading gcadmin account properties" & vbLf & ex.Message.ToString)
        End Try

        'test gcadmin username/password credentials
        Try
            'use GC admin account to autodiscover exchange server infoservice
            'i.e. talk to the exchange server with GCadmin credentials so that autodiscover can find the infoservice
            Feedback.Visible = True
            Feedback.Text = "Trying to log on to Exchange server with gcadmin credentials"
            Feedback.Refresh()

            Dim service2 As New ExchangeService
            If ServerVersion = "2007" Then service2 = New ExchangeService(ExchangeVersion.Exchange2007_SP1)
            Dim adservice As New AutodiscoverService
            service2.Credentials = New WebCredentials(UsernameGCadmin, PasswordGCadmin)
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate

            'impersonate GCadmin to get the Exchange server's infoservice's URI from Autodiscover
            If impersonateUser(service2, UsernameGCadmin) = False Then
                Throw New Exception("GCADMIN service account logon error")
            End If
            Feedback.Text = "Logged on successfully to " & service2.Url.Host.ToString
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
            Feedback.Refresh()
            System.Threading.Thread.Sleep(4000)
            Feedback.Visible = False

        Catch ex As Exception
            MsgBox("problem using gcadmin account" & vbLf & ex.Message.ToString)
            Feedback.Visible = False
        End Try

    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        'delete a groupcalendar from EGC config file
        'first thing to do is check if a group was selected first:
        If ListBox1.SelectedIndex > -1 Then 'a GC must be selected from the listbox containing all calendars
            Dim UserIndex As Integer = GetINIValue(inifile, "Indexes", "GCindex")
            Dim Useralreadythere As Boolean = False
            Dim c As Integer
            'find the selected GCalendar to be deleted in the GC list and get its index in the list
            For c = 1 To UserIndex Step 1 'loop through all GC entries
                Dim value As String = ""
                value = GetINIValue(inifile, "GroupCalendars", c) 'value=name of the calendar
                Useralreadythere = False
                If value = ListBox1.Items(ListBox1.SelectedIndex) Then
                    WritePrivateProfileString("GroupCalendars", c, vbNullString, inifile) 'delete group's name entry
                    WritePrivateProfileString("Membersof-" & c, vbNullString, vbNullString, inifile)
                    WritePrivateProfileString("Indexes", "MemberIndex" & c, vbNullString, inifile)
                    'WriteINIValue does not allow for deleting entries with vbnullstring
                    WritePrivateProfileString("PGC-" & c, vbNullString, vbNullString, inifile) 'delete calendar acl's
                    WritePrivateProfileString("Indexes", "PGC-" & c, vbNullString, inifile) 'delete index for that calendar entry
                    Exit For
                End If
            Next
            fillGClist() 'refresh the calendar list on screen.
            fillmemberlist()
            If ListBox1.Items.Count = 0 Then
                WritePrivateProfileString("GroupCalendars", vbNullString, vbNullString, inifile)
                WritePrivateProfileString("Indexes", "GCIndex", vbNullString, inifile)
            End If
        End If
        Button4.Visible = False
        cleanIniGCs()
        InformEGCtoLoadUserlist()
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        If ListBox2.SelectedIndex > -1 Then 'a user must be selected from the listbox containing all users
            Dim UserIndex As Integer = GetINIValue(inifile, "Indexes", "Userindex")
            Dim Useralreadythere As Boolean = False
            Dim c As Integer
            Dim GcIndex As Integer
            Dim GCNumb As Integer
            Dim NumbOfEntriesPergc As Integer
            Dim string1 As String

            'the first task is to find the selected user in the user list and get its index in the list
            For c = 1 To UserIndex Step 1 'loop through all user entries
                Dim value As String = ""
                value = GetINIValue(inifile, "Users", c) 'value=name of the user
                Useralreadythere = False
                If value = ListBox2.Text Then 'found the user that needs to be deleted
                    'the second task is to get rid of the entry in the ini file:
                    WritePrivateProfileString("Users", c, vbNullString, inifile)
                    'the third task is to get rid of all members of GC's that reference him:
                    GcIndex = GetINIValue(inifile, "Indexes", "GCindex") 'loop through all GCs
                    For CounterA = 1 To GcIndex Step 1
                        GCNumb = GetINIValue(inifile, "Indexes", "PGC-" & CounterA)  'every group has a N# of private calendars accordingly
                        NumbOfEntriesPergc = 0
                        For CounterC = 1 To GCNumb Step 1 'loop through every PGC
                            NumbOfEntriesPergc = GetINIValue(inifile, "PGC-" & CounterA, CounterC)
                            If c = NumbOfEntriesPergc Then
                                WritePrivateProfileString("PGC-" & CounterA, CounterC, vbNullString, inifile) 'delete calendar acl's
                            End If
                        Next
                    Next
                    For CounterA = 1 To GcIndex Step 1
                        'every group has a name and a N# of members and those numbers must be in a index variable
                        GCNumb = GetINIValue(inifile, "Indexes", "MemberIndex" & CounterA) 'the index containing # members of a GC
                        string1 = ""
                        For CounterC = 1 To GCNumb Step 1 'loop through every member of a GC
                            string1 = GetINIValue(inifile, "MembersOf-" & CounterA, CounterC) ' find the stringname
                            If string1 = c Then
                                WritePrivateProfileString("MembersOf-" & CounterA, CounterC, vbNullString, inifile)
                            End If
                        Next
                    Next
                    Exit For
                End If
            Next

            fillUSRlist() 'refresh listbox with user names
            CheckedListBox1.Items.Clear()
        End If
        'reset the whole form
        Button5.Visible = False
        cleanIni()
        InformEGCtoLoadUserlist()
    End Sub


    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        'this is the part where a member is added to a groupcalendar
        'what is involved: loop through the GC list and loop through the usernames list
        Dim c As Integer
        Dim ListFound As Boolean
        Dim GCindex As Integer
        Dim value As String


        'the quesion is: first find the index of the user in the GClist:
        'first search through the group calendars looking to find a name match
        'ListBox1 = list with groupcalendars
        'Listbox2 = list with users

        InformEGCtoLoadUserlist()
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("Select a groupcalendar on the left first")
            Exit Sub
        End If
        If ListBox2.SelectedIndex = -1 Then
            MsgBox("select a User on the right first")
            Exit Sub
        End If

        For c = 1 To CheckedListBox1.Items.Count Step 1 'loop through the current GC Members to see if the selected user is already in there
            If ListBox2.Text = CheckedListBox1.Items(c - 1) Then Exit Sub
        Next

        Dim GroupIndex As String = ""
        Dim UserIndex As String = ""
        ListFound = False
        GCindex = GetINIValue(inifile, "Indexes", "GCindex")
        For c = 1 To GCindex Step 1 'loop through the groupcalendar list
            value = ""
            value = GetINIValue(inifile, "GroupCalendars", c)
            If value = ListBox1.Items(ListBox1.SelectedIndex) Then
                GroupIndex = c  'the index from the listbox which has been selected
                Exit For
            End If
        Next

        Dim UserIndx As Integer
        UserIndx = GetINIValue(inifile, "Indexes", "Userindex")
        For c = 1 To UserIndx Step 1
            value = ""
            value = GetINIValue(inifile, "Users", c)
            If value = ListBox2.Items(ListBox2.SelectedIndex) Then
                UserIndex = c
                Exit For
            End If
        Next

        If GroupIndex > 0 And UserIndex > 0 Then
            Dim IndexMembers As Integer = GetINIValue(inifile, "Indexes", "MemberIndex" & GroupIndex)
            WriteINIValue(inifile, "MembersOf-" & GroupIndex, IndexMembers + 1, UserIndex)  'inform ini file that a member is added to a group calendar
            WriteINIValue(inifile, "Indexes", "MemberIndex" & GroupIndex, IndexMembers + 1)
            fillmemberlist() 'refresh listbox with the members
        End If
    End Sub

    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("Select a groupcalendar above first")
            Exit Sub
        End If

        If CheckedListBox1.SelectedIndex = -1 Then
            MsgBox("select a member below first")
            Exit Sub
        End If

        Dim GCName As String = ListBox1.Text
        Dim GCMember As String = CheckedListBox1.Text
        Dim GCindex As Integer = GetINIValue(inifile, "Indexes", "GCindex")
        Dim GCnumb As Integer = 0
        Dim c As Integer
        For c = 1 To GCindex Step 1 'find out which usergroup number it has
            Dim value As String = "" 'value will hoold the string name
            value = GetINIValue(inifile, "GroupCalendars", c)
            If value = ListBox1.Items(ListBox1.SelectedIndex) Then
                GCnumb = c  'there we go
                Exit For
            End If
        Next
        If GCnumb = 0 Then Exit Sub

        Dim GCnumberofMembers As Integer = GetINIValue(inifile, "Indexes", "MemberIndex" & GCnumb)
        Dim Mem As String = ""

        For c = 1 To GCnumberofMembers Step 1
            Mem = GetINIValue(inifile, "MembersOf-" & GCnumb, c)
            Dim UserIndex As Integer = GetINIValue(inifile, "Indexes", "UserIndex")
            Dim ListOfUsermembers As String = GetINIValue(inifile, "Users", Mem)
            If ListOfUsermembers = CheckedListBox1.Text Then
                WritePrivateProfileString("MembersOf-" & GCnumb, c, vbNullString, inifile)
                Exit For
            End If
        Next

        Dim GCNumb3 As Integer = GetINIValue(inifile, "Indexes", "PGC-" & GCnumb)
        Dim GCNumb5 As Integer
        Dim GCStart As Integer = 0
        For c = 1 To GCNumb3 Step 1
            GCNumb5 = 0
            GCNumb5 = GetINIValue(inifile, "PGC-" & GCnumb, c)
            If GCNumb5 = Mem Then
                GCStart = c
                Exit For
            End If
        Next
        If GCStart > 0 Then WritePrivateProfileString("PGC-" & GCnumb, GCStart, vbNullString, inifile)
        fillmemberlist()
    End Sub

    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        'this is for browsing to where the ini file is located
        OpenFileDialog1.InitialDirectory = Application.StartupPath
        OpenFileDialog1.Filter = "EGC config file|Config.ini"
        OpenFileDialog1.Title = "Locate and select the config.ini file in the Exchange GroupCalendar installation directory"
        OpenFileDialog1.FileName = "find Config.ini"

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Label17.Text = OpenFileDialog1.FileName
        End If
        inifile = Label17.Text
        WriteINIValue(Application.StartupPath & "\ini.ini", "iniLocation", "Path", Label17.Text)
        loadForm()
    End Sub

    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        If bFilllist = True Then Exit Sub
        '1 determine the calendar name
        '2 determine the number of private calendar entries (PGC-x) of that calendar
        '3 determine the user name
        '4 if checked add the number of the user (where was it found?) as value for the above mentioned key
        '5 if unchecked then find the number of the user (match value) and delete it with WritePrivateProfileString
        Dim GCname As String = ListBox1.Text
        Dim GCIndex As Integer = 0
        Dim GCindex1 As Integer = GetINIValue(inifile, "Indexes", "GCindex")
        For a = 1 To GCindex1 Step 1
            Dim GCname1 As String = GetINIValue(inifile, "GroupCalendars", a)
            If UCase(GCname) = UCase(GCname1) Then
                GCIndex = a
                Exit For
            End If
        Next

        Dim StartOfCal As Integer = GetINIValue(inifile, "Indexes", "PGC-" & GCIndex)
        Dim UserToBeDeleted As String = CheckedListBox1.Text
        Dim Index As Integer = GetINIValue(inifile, "Indexes", "Userindex")
        Dim IndexU As Integer = 0
        For a = 1 To Index Step 1
            Dim UserName As String = GetINIValue(inifile, "Users", a)
            If UserName = UserToBeDeleted Then
                IndexU = a
                Exit For
            End If
        Next


        If e.NewValue = CheckState.Checked Then 'the user was checkboxed and must be added to the list
            Dim GCNumb As Integer
            Dim GCnumb4 As Integer = GetINIValue(inifile, "Indexes", "GCindex")
            For CounterA = 1 To GCnumb4 Step 1
                GCNumb = GetINIValue(inifile, "Indexes", "PGC-" & CounterA)  'every group has a N# of private calendars accordingly
                Dim GCNumb2 As Integer = 0
                'loop through every PGC
                For CounterC = 1 To GCNumb Step 1
                    GCNumb2 = GetINIValue(inifile, "PGC-" & CounterA, CounterC)
                    If IndexU = GCNumb2 Then
                        WritePrivateProfileString("PGC-" & CounterA, CounterC, vbNullString, inifile)
                    End If
                Next
            Next
            WriteINIValue(inifile, "PGC-" & GCIndex, StartOfCal + 1, IndexU) 'first index= the group number, second the temporal variable which is subsequent to the total entries + 1 , the value is the user index from the users ini file
            WriteINIValue(inifile, "Indexes", "PGC-" & GCIndex, StartOfCal + 1) 'the key is the group number, the value is the new number of entries
        End If

        If e.NewValue = CheckState.Unchecked Then 'the user was unchecked in checkboxlist and must be deleted
            Dim entries As Integer = 0
            For a = 1 To StartOfCal Step 1
                Dim value As Integer = 0
                value = GetINIValue(inifile, "PGC-" & GCIndex, a)
                If value = IndexU Then
                    entries = a
                    Exit For
                End If
            Next

            If entries > 0 Then WritePrivateProfileString("PGC-" & GCIndex, entries, vbNullString, inifile)

        End If
    End Sub

    Private Sub TextBox4_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        'find if the enter key was pressed
        If e.KeyChar = ControlChars.Cr Then
            Button3_Click(Me, Nothing)
        End If
    End Sub

    Private Sub TextBox1_GotFocus1(sender As Object, e As System.EventArgs) Handles TextBox1.GotFocus
        If TextBox1.Text = "..example /Office_1/Staff" Then TextBox1.Text = "/"
    End Sub


    Private Sub TextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        'find if the enter key was pressed
        If e.KeyChar = ControlChars.Cr Then
            Button1_Click(Me, Nothing)
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged_1(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        fillmemberlist()
        Dim calname As String = ""
        calname = ListBox1.Text
        If InStrRev(calname, "/", , CompareMethod.Text) <> 0 Then
            Dim ma As Integer = InStrRev(calname, "/", , CompareMethod.Text)
            calname = Mid(calname, ma + 1)
            TextBox6.Text = calname
            TextBox6.BackColor = Color.White
            TextBox6.Refresh()
            getCalendarSettings(calname)
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            WriteINIValue(inifile, "ExchangeServer", "Version", "2007")
            ServerVersion = "2007"
        ElseIf CheckBox1.Checked = False Then
            WriteINIValue(inifile, "ExchangeServer", "Version", "2010")
            ServerVersion = "2010"
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            writePrivatesettings(1)
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            writePrivatesettings(2)
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            writePrivatesettings(3)
        End If
    End Sub

    Sub writePrivatesettings(ByVal i As Integer)
        If bIsLoading = True Then Exit Sub
        Select Case i
            Case 1
                WriteINIValue(inifile, "Private", "DoNothing", "True")
                WriteINIValue(inifile, "Private", "Hide", "False")
                WriteINIValue(inifile, "Private", "ChangeSubject", "False")

            Case 2
                WriteINIValue(inifile, "Private", "Hide", "True")
                WriteINIValue(inifile, "Private", "DoNothing", "False")
                WriteINIValue(inifile, "Private", "ChangeSubject", "False")

            Case 3
                WriteINIValue(inifile, "Private", "ChangeSubject", "True")
                WriteINIValue(inifile, "Private", "DoNothing", "False")
                WriteINIValue(inifile, "Private", "Hide", "False")

        End Select

    End Sub

    Sub readPrivatesettings()
        If GetINIValue(inifile, "Private", "DoNothing") = "True" Then
            RadioButton1.Checked = True
        ElseIf GetINIValue(inifile, "Private", "Hide") = "True" Then
            RadioButton2.Checked = True
        ElseIf GetINIValue(inifile, "Private", "ChangeSubject") = "True" Then
            RadioButton3.Checked = True
        End If
        TextBox5.Text = GetINIValue(inifile, "Private", "SubjectText")
    End Sub

    Private Sub TextBox5_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox5.TextChanged
        If bIsLoading = True Then Exit Sub
        WriteINIValue(inifile, "Private", "SubjectText", TextBox5.Text)
    End Sub


    Function impersonateUser(ByVal service As ExchangeService, ByVal email As String) As Boolean
        Try
            Feedback.Text = "1: Will now try to request the Exchange URl from the autodiscover service "
            Feedback.Refresh()
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
            Thread.Sleep(2000)

            If TextBox15.Text = "" = False Then
                Feedback.Text = "1a: Manual url found. "
                Feedback.Refresh()
                My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
                Thread.Sleep(2000)
                service.Url = New Uri(TextBox15.Text)
                Return True
            End If


            service.AutodiscoverUrl(email)

            Feedback.Text = "2: request for Exchange URl from the autodiscover service issued."
            Feedback.Refresh()
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
            Thread.Sleep(2000)

            Feedback.Text = "3: The exchange url that Autodiscover found is " & service.Url.ToString
            Feedback.Refresh()
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
            Thread.Sleep(2000)

            service.ImpersonatedUserId =
                New Microsoft.Exchange.WebServices.Data.ImpersonatedUserId(
                    Microsoft.Exchange.WebServices.Data.ConnectingIdType.SmtpAddress, email)
        Catch e As Exception
            MsgBox("Impersonation error for user " & email & " : " & e.Message)
            Return False
        End Try
        Return True
    End Function


    Private Function ValidateCertificate(ByVal sender As Object, ByVal certificate As X509Certificate,
                                             ByVal chain As X509Chain, ByVal policyErrors As SslPolicyErrors) As Boolean

        If policyErrors = SslPolicyErrors.None Then Return True
        If boolIgnoreCert = True Then Return True

        If (policyErrors And SslPolicyErrors.RemoteCertificateChainErrors) <> 0 Then
            If chain IsNot Nothing AndAlso chain.ChainStatus IsNot Nothing Then
                For Each status As X509ChainStatus In chain.ChainStatus
                    If (certificate.Subject = certificate.Issuer) AndAlso
                                                       (status.Status = X509ChainStatusFlags.UntrustedRoot) Then
                        ' A self-signed certificate with an untrusted root is refused below as well.
                        Continue For
                    Else
                        If status.Status <> X509ChainStatusFlags.NoError Then
                            ' If there are any other errors in the certificate chain, the certificate is invalid, 
                            ' so the method returns false.
                            Return False
                        End If
                    End If
                Next
            End If

            ' When processing reaches this line, the only errors in the certificate chain are
            ' untrusted root errors for self-signed certificates. The callback is process-wide, so
            ' these are refused too unless the user ticked CheckBox2 to ignore certificate errors.
            Return False
        Else
            ' In all other cases, return false.
            Return False
        End If
    End Function

End Class
