Imports System.Security.Cryptography
Imports System.DirectoryServices
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.Exchange.WebServices.Data
Imports System.Xml
Imports System.Xml.XPath
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports System.Globalization
Imports Microsoft.Exchange.WebServices.Autodiscover.GetUserSettingsResponse
Imports System.Threading
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only while getCalendarSettings loads a calendar's filters into TextBox7 to TextBox12, so
    ''' that their TextChanged handlers neither write the loaded text back to the INI file nor clear
    ''' the opposite filter boxes.
    ''' </summary>
    Dim bdisableTxtBoxEvents As Boolean
    ''' <summary>
    ''' Shared by the TextBox7 to TextBox12 handlers so that "Please select a calendar first"
    ''' appears once per attempt, even though clearing the box raises the same handler again; the
    ''' trace is in TextBox7_TextChanged.
    ''' </summary>
    Dim blimitmessage As Boolean

    ''' <summary>
    ''' Returns True only when the path resolves to a public folder that has a display name, has
    ''' class IPF.Appointment, and grants the service account all six owner rights. Every failure
    ''' shows a reason in Feedback for three seconds and returns False.
    ''' </summary>
    Function CheckIfGCExists(ByVal gcpath As String) As Boolean
        Feedback.Visible = True
        Feedback.Text = "Checking Exchange store for existence of " & gcpath
        Feedback.Refresh()
        Try
            ' Credentials come from the GCAMIN section. If either value is blank, the function
            ' exits without assigning a result, so it returns the Boolean default, False.
            Dim EmailAddress As String = INIWrapper.GetINIValue(inifile, "GCAMIN", "EmailAddress")
            Dim Password As String = INIWrapper.GetINIValue(inifile, "GCAMIN", "Password")
            If EmailAddress = "" Or Password = "" Then
                MsgBox("blank gcadmin name or password in config.ini file. Maybe a lack of read/write permissions.... Exiting.")
                Exit Function
            End If
            ' Without an explicit version the service uses its library default. Only a
            ' ServerVersion of exactly "2007" pins it to Exchange2007_SP1.
            Dim service As ExchangeService = New ExchangeService
            If ServerVersion = "2007" Then
                service = New ExchangeService(ExchangeVersion.Exchange2007_SP1)
            End If

            Dim oAutoDiscover As New AutodiscoverService()
            service.Credentials = New WebCredentials(EmailAddress, Password)
            ' This sets the process-wide certificate callback, so it applies to every later HTTPS
            ' request the program makes, not only to this check.
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate
            ' A failed impersonation throws, so it ends up in the Catch below, which shows the
            ' message and returns False.
            If impersonateUser(service, EmailAddress) = False Then
                Throw New Exception("GCADMIN service account logon error")

            End If
            Dim gcfolder As Folder
            gcfolder = FindPublicFolder(service, gcpath)
            If (gcfolder IsNot Nothing) Then
                ' FindPublicFolder can return the public folders root itself when the path
                ' contains no "/", so a folder without a display name is treated as not found.
                If Len(gcfolder.DisplayName) = 0 Then
                    CheckIfGCExists = False
                    Exit Function
                End If
                If gcfolder.FolderClass = "IPF.Appointment" Then
                    ' Owner here means having every one of these six rights. The And mask below
                    ' fails if even one bit is missing, for example when the account has Read and
                    ' Modify but not Delete.
                    Dim ownerRights As EffectiveRights = EffectiveRights.CreateAssociated Or EffectiveRights.CreateContents Or EffectiveRights.CreateHierarchy Or EffectiveRights.Delete Or EffectiveRights.Modify Or EffectiveRights.Read
                    If (gcfolder.EffectiveRights And ownerRights) <> ownerRights Then
                        Feedback.Text = "The GCADMIN account does not have OWNER permissions on this folder. Please correct this first"
                        Feedback.Refresh()
                        Threading.Thread.Sleep(3000)
                        Feedback.Visible = False
                        CheckIfGCExists = False
                        Exit Function
                    End If
                    Feedback.Visible = False
                    CheckIfGCExists = True
                    Exit Function
                Else
                    Feedback.Text = "GroupCalendars must be of type Calendar. This is not a calendar"
                    Feedback.Refresh()
                    Threading.Thread.Sleep(3000)
                    Feedback.Visible = False
                    CheckIfGCExists = False
                    Exit Function
                End If
            Else
                Feedback.Text = "the folder was not found in the exchange store"
                Feedback.Refresh()
                Threading.Thread.Sleep(3000)
                Feedback.Visible = False
                CheckIfGCExists = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Feedback.Visible = False
            CheckIfGCExists = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Walks the public folder tree one path segment at a time and returns the folder matched by
    ''' the last segment, or Nothing as soon as a segment has no match or any EWS call throws.
    ''' </summary>
    Function FindPublicFolder(ByVal service As ExchangeService, ByVal FolderPath As String) As Folder
        Try
            Dim strTestPath As String
            strTestPath = FolderPath
            Dim folder As Folder = Folder.Bind(service, WellKnownFolderName.PublicFoldersRoot)
            ' Index 0 is skipped, so the path is expected to start with "/". For example,
            ' "/Calendars/Team" splits into "", "Calendars" and "Team", giving two lookups. A path
            ' without "/" gives no lookups and returns the root.
            Dim split As String() = strTestPath.Split(New [Char]() {"/"c})
            Dim Startfolder As Folder
            Startfolder = folder
            For i As Integer = 1 To split.Length - 1
                ' Only direct children of the current folder are searched. Display names are not
                ' unique, so a view of size 1 keeps just the first child whose name is an exact
                ' match.
                Dim view1 As FolderView = New FolderView(1)
                Dim searchFilter1 As SearchFilter = New SearchFilter.IsEqualTo(FolderSchema.DisplayName, split(i))
                Dim findFolderResults1 As FindFoldersResults = service.FindFolders(Startfolder.Id, searchFilter1, view1)
                If findFolderResults1.TotalCount = 0 Then
                    Startfolder = Nothing
                    Exit For

                Else
                    Startfolder = findFolderResults1.Folders(0)
                End If
            Next

            FindPublicFolder = Startfolder
        Catch ex As Exception
            MsgBox(ex.Message)
            FindPublicFolder = Nothing
            Exit Function
        End Try


    End Function
    ''' <summary>
    ''' Compacts the numbered Users section. Each empty slot is filled with the next non-empty user,
    ''' whose old key is deleted, and every group calendar's member and PGC lists that pointed at
    ''' the old number are renumbered to the new one.
    ''' </summary>
    Sub cleanIni()
        Dim totUsers As Integer = GetINIValue(inifile, "Indexes", "UserIndex")
        Dim deletedUser As Integer = 0
        Dim GCcount As Integer = GetINIValue(inifile, "Indexes", "GCindex")
        For i As Integer = 1 To totUsers
            Dim thing As String = GetINIValue(inifile, "Users", i)
            ' This branch runs only when GetINIValue gives Nothing for that numbered key, i.e. the
            ' slot is empty.
            If thing Is Nothing Then
                Dim newstring As String = ""
                Dim t As Integer = 0
                ' The scan stops at the first later slot holding a value, and t keeps that slot
                ' number for the renumbering below.
                For t = i + 1 To totUsers
                    newstring = GetINIValue(inifile, "Users", t)
                    If Not newstring Is Nothing And Not newstring Is "" Then
                        Exit For
                    End If
                Next
                If Not newstring Is Nothing And Not newstring Is "" Then
                    WriteINIValue(inifile, "Users", i, newstring)
                    ' Passing Nothing as the value to WritePrivateProfileString removes the key,
                    ' so the moved user exists only at slot i.
                    WritePrivateProfileString("Users", CStr(t), Nothing, inifile)
                    deletedUser = i
                    ' Every group calendar is checked. In each list only the first entry equal to
                    ' t is rewritten to i, because the Exit For stops after one match.
                    For n As Integer = 1 To GCcount
                        Dim somecount As Integer = GetINIValue(inifile, "Indexes", "MemberIndex" & n)
                        Dim somecount2 As Integer = GetINIValue(inifile, "Indexes", "PGC-" & n)
                        For I2 As Integer = 1 To somecount
                            If t = GetINIValue(inifile, "Membersof-" & n, I2) Then
                                WriteINIValue(inifile, "Membersof-" & n, I2, i)
                                Exit For
                            End If
                        Next
                        For I2 As Integer = 1 To somecount2
                            If t = GetINIValue(inifile, "PGC-" & n, I2) Then
                                WriteINIValue(inifile, "PGC-" & n, I2, i)
                                Exit For
                            End If
                        Next
                    Next
                End If
            End If
        Next
        ' Example: with Users 1 and 3 set and 2 empty, slot 2 takes user 3, key 3 is removed,
        ' references to 3 become 2, and UserIndex drops from 3 to 2.
        If deletedUser > 0 Then
            WriteINIValue(inifile, "Indexes", "UserIndex", deletedUser)
        End If
    End Sub
    ''' <summary>
    ''' Compacts the numbered GroupCalendars section in the same way as cleanIni. When calendar t2
    ''' moves down into empty slot t, its MembersOf and PGC sections and its two count keys in
    ''' Indexes move with it, and the t2 copies are deleted.
    ''' </summary>
    Sub cleanIniGCs()
        Dim GCcount As Integer = GetINIValue(inifile, "Indexes", "GCIndex")
        Dim deletedUser As Integer = 0
        For t As Integer = 1 To GCcount
            Dim thing As String = GetINIValue(inifile, "GroupCalendars", t)
            ' An empty slot is one for which GetINIValue gives Nothing.
            If thing Is Nothing Then
                Dim newstring As String = ""
                Dim t2 As Integer = 0
                For t2 = t + 1 To GCcount
                    newstring = GetINIValue(inifile, "GroupCalendars", t2)
                    If Not newstring Is Nothing And Not newstring Is "" Then
                        Exit For
                    End If
                Next
                If Not newstring Is Nothing And Not newstring Is "" Then
                    WriteINIValue(inifile, "GroupCalendars", t, newstring)
                    WritePrivateProfileString("GroupCalendars", CStr(t2), Nothing, inifile)
                    deletedUser = t
                    ' The member count must be read before the Indexes keys for t2 are deleted
                    ' further down, because it bounds the copy loop.
                    Dim m1 As Integer = GetINIValue(inifile, "Indexes", "Memberindex" & t2)
                    'add the ones I moved to the new entry
                    For m As Integer = 1 To m1
                        Dim membersof As String = GetINIValue(inifile, "MembersOf-" & t2, m)
                        WriteINIValue(inifile, "MembersOf-" & t, m, membersof)
                    Next
                    ' then delete the entry I moved from 
                    WritePrivateProfileString("MembersOf-" & t2, Nothing, Nothing, inifile)

                    ' The copy loops read per-key counts from Indexes before the source sections
                    ' are removed. Passing Nothing as the key deletes the whole section.
                    Dim pgc1 As Integer = GetINIValue(inifile, "Indexes", "PGC-" & t2)
                    For m As Integer = 1 To pgc1
                        Dim membersof As String = GetINIValue(inifile, "PGC-" & t2, m)
                        WriteINIValue(inifile, "PGC-" & t, m, membersof)
                    Next
                    'then delete the entry I moved from 
                    WritePrivateProfileString("PGC-" & t2, Nothing, Nothing, inifile)
                    ' The counts are copied to slot t's keys before the t2 keys are deleted.
                    ' Otherwise the moved calendar would keep its members but lose the counts that
                    ' the loops in cleanIni rely on.
                    Dim value As String = GetINIValue(inifile, "Indexes", "PGC-" & t2)
                    WriteINIValue(inifile, "Indexes", "PGC-" & t, value)
                    Dim value2 As String = GetINIValue(inifile, "Indexes", "Memberindex" & t2)
                    WriteINIValue(inifile, "Indexes", "Memberindex" & t, value2)
                    ' then delete the entry I moved from 
                    WritePrivateProfileString("Indexes", "Memberindex" & t2, Nothing, inifile)
                    ' then delete the entry I moved from 
                    WritePrivateProfileString("Indexes", "PGC-" & t2, Nothing, inifile)

                End If
            End If
        Next
        ' GCIndex becomes the last slot that was filled. For example, with calendars at 1 and 3,
        ' calendar 3 moves to 2 and GCIndex becomes 2.
        If deletedUser > 0 Then
            WriteINIValue(inifile, "Indexes", "GCIndex", deletedUser)
        End If
    End Sub
    Sub tooltips()
        ToolTip1.SetToolTip(TextBox1, "The groupcalendar public folder should already be present in the public folders store with the gcadmin account having OWNER permissions to it.")
        ToolTip1.SetToolTip(TextBox2, "Email address of the GCADMIN service account")
        ToolTip1.SetToolTip(ListBox1, "Select a groupcalendar to display the members below")
        ToolTip1.SetToolTip(CheckedListBox1, "Select a member twice to set the selected groupcalendar as the PGC for that member")
        ToolTip1.SetToolTip(TextBox4, "Type the email address of the user who has to become member of a groupcalendar. Click the add button to add.")
        ToolTip1.SetToolTip(Me.Button10, "The SCP object in the Active Directory contains the authoritative list of Autodiscover service URLs for the forest. You can use the Set-ClientAccessServer cmdlet to update the SCP object. This button queries the Active Directory for the configured SCP.")
    End Sub
    ''' <summary>
    ''' Loads the six filter strings and the ShowOnlyOOF flag stored under the calendar's own INI
    ''' section. The guard flag is raised first, so the programmatic Text changes are not persisted
    ''' or cross-cleared.
    ''' </summary>
    Sub getCalendarSettings(ByVal CalendarName As String)
        bdisableTxtBoxEvents = True

        TextBox7.Text = GetINIValue(inifile, CalendarName, "HideWhenSubjectContains")
        TextBox8.Text = GetINIValue(inifile, CalendarName, "HideWhenBodyContains")
        TextBox9.Text = GetINIValue(inifile, CalendarName, "ShowWhenSubjectContains")
        TextBox10.Text = GetINIValue(inifile, CalendarName, "ShowWhenBodyContains")
        TextBox11.Text = GetINIValue(inifile, CalendarName, "ShowWhenCatContains")
        TextBox12.Text = GetINIValue(inifile, CalendarName, "HideWhenCatContains")
        ' "True" checks the box, and "False" or an empty value clear it. Any other stored value
        ' leaves the checkbox as it was.
        If GetINIValue(inifile, CalendarName, "ShowOnlyOOF") = "True" Then
            CheckBox4.Checked = True
        End If
        If GetINIValue(inifile, CalendarName, "ShowOnlyOOF") = "False" Then
            CheckBox4.Checked = False
        End If
        If GetINIValue(inifile, CalendarName, "ShowOnlyOOF") = "" Then
            CheckBox4.Checked = False
        End If
        bdisableTxtBoxEvents = False
    End Sub

    ''' <summary>
    ''' Saves the hide-by-subject filter for the calendar named in TextBox6. It then clears the show
    ''' filters (TextBox9 to TextBox11), so hide and show rules are not kept together.
    ''' </summary>
    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        If bdisableTxtBoxEvents = True Then
            Exit Sub
        End If
        Dim strCalendarText As String = TextBox7.Text
        Dim strCalendarName As String = Trim(TextBox6.Text)
        ' A name shorter than three characters counts as no calendar selected.
        If Len(strCalendarName) < 3 Then
            ' Clearing the box raises this handler again. On that call the Text is already "" so
            ' no further event fires, blimitmessage is False, the message shows and the flag
            ' becomes True. Back in the outer call the flag is True, so it is reset to False
            ' without a second message.
            TextBox7.Text = ""
            If blimitmessage = False Then
                MsgBox("Please select a calendar first")
                blimitmessage = True
                Exit Sub
            Else
                blimitmessage = False
                Exit Sub
            End If
        End If
        WriteINIValue(inifile, strCalendarName, "HideWhenSubjectContains", strCalendarText)
        ' Clearing a box that holds text raises that box's own handler, which writes its empty
        ' value to the INI file.
        TextBox9.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
    End Sub


    ''' <summary>
    ''' Same pattern as TextBox7: it stores HideWhenBodyContains and clears the show filters in
    ''' TextBox9 to TextBox11.
    ''' </summary>
    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        If bdisableTxtBoxEvents = True Then
            Exit Sub
        End If
        Dim strCalendarText As String = TextBox8.Text
        Dim strCalendarName As String = Trim(TextBox6.Text)
        If Len(strCalendarName) < 3 Then
            TextBox8.Text = ""
            If blimitmessage = False Then
                MsgBox("Please select a calendar first")
                blimitmessage = True
                Exit Sub
            Else
                blimitmessage = False
                Exit Sub
            End If
        End If
        WriteINIValue(inifile, strCalendarName, "HideWhenBodyContains", strCalendarText)
        TextBox9.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
    End Sub


    ''' <summary>
    ''' Stores ShowWhenSubjectContains and clears the hide filters in TextBox7, TextBox8 and
    ''' TextBox12, mirroring the hide handlers.
    ''' </summary>
    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged
        If bdisableTxtBoxEvents = True Then
            Exit Sub
        End If
        Dim strCalendarText As String = TextBox9.Text
        Dim strCalendarName As String = Trim(TextBox6.Text)
        If Len(strCalendarName) < 3 Then
            TextBox9.Text = ""
            If blimitmessage = False Then
                MsgBox("Please select a calendar first")
                blimitmessage = True
                Exit Sub
            Else
                blimitmessage = False
                Exit Sub
            End If
        End If
        WriteINIValue(inifile, strCalendarName, "ShowWhenSubjectContains", strCalendarText)
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox12.Text = ""
    End Sub


    ''' <summary>
    ''' Stores ShowWhenBodyContains and clears the hide filters in TextBox7, TextBox8 and TextBox12.
    ''' </summary>
    Private Sub TextBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged
        If bdisableTxtBoxEvents = True Then
            Exit Sub
        End If
        Dim strCalendarText As String = TextBox10.Text
        Dim strCalendarName As String = Trim(TextBox6.Text)
        If Len(strCalendarName) < 3 Then
            TextBox10.Text = ""
            If blimitmessage = False Then
                MsgBox("Please select a calendar first")
                blimitmessage = True
                Exit Sub
            Else
                blimitmessage = False
                Exit Sub
            End If
        End If
        WriteINIValue(inifile, strCalendarName, "ShowWhenBodyContains", strCalendarText)
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox12.Text = ""
    End Sub

    ''' <summary>
    ''' Stores ShowWhenCatContains and clears the hide filters in TextBox12, TextBox7 and TextBox8.
    ''' </summary>
    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged
        If bdisableTxtBoxEvents = True Then
            Exit Sub
        End If
        Dim strCalendarText As String = TextBox11.Text
        Dim strCalendarName As String = Trim(TextBox6.Text)
        If Len(strCalendarName) < 3 Then
            TextBox11.Text = ""
            If blimitmessage = False Then
                MsgBox("Please select a calendar first")
                blimitmessage = True
                Exit Sub
            Else
                blimitmessage = False
                Exit Sub
            End If
        End If
        WriteINIValue(inifile, strCalendarName, "ShowWhenCatContains", strCalendarText)
        TextBox12.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
    End Sub

    ''' <summary>
    ''' Stores HideWhenCatContains and clears the show filters in TextBox9 to TextBox11.
    ''' </summary>
    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged
        If bdisableTxtBoxEvents = True Then
            Exit Sub
        End If
        Dim strCalendarText As String = TextBox12.Text
        Dim strCalendarName As String = Trim(TextBox6.Text)
        If Len(strCalendarName) < 3 Then
            TextBox12.Text = ""
            If blimitmessage = False Then
                MsgBox("Please select a calendar first")
                blimitmessage = True
                Exit Sub
            Else
                blimitmessage = False
                Exit Sub
            End If
        End If
        WriteINIValue(inifile, strCalendarName, "HideWhenCatContains", strCalendarText)
        TextBox11.Text = ""
        TextBox10.Text = ""
        TextBox9.Text = ""
    End Sub

    ''' <summary>
    ''' Only the button that becomes checked writes, so switching radio buttons produces one write
    ''' rather than one for each button.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked = True Then
            WriteINIValue(inifile, "Logging", "Method", "txt")
        End If
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked = True Then
            WriteINIValue(inifile, "Logging", "Method", "None")
        End If
    End Sub

    ''' <summary>
    ''' Selecting a radio button here raises its CheckedChanged handler, which writes the same value
    ''' back. The "Console" value and any unknown value leave both buttons untouched.
    ''' </summary>
    Sub ReadLogSettings()
        Dim strLogSetting As String = GetINIValue(inifile, "Logging", "Method")
        If strLogSetting = "txt" Then
            RadioButton4.Checked = True
        ElseIf strLogSetting = "Console" Then
        ElseIf strLogSetting = "None" Then
            RadioButton6.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' Toggles the ImportNow flag in the INI file and starts Timer1, which keeps the button text
    ''' and status line in step with that flag.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Timer1.Enabled = True
        ' The user list is cleared on every click. When CheckBox6 is checked it is refilled with
        ' the selected ListBox2 items, each followed by ";", for example "a;b;".
        WriteINIValue(inifile, "Import", "Users", "")
        If CheckBox6.Checked = True Then
            If ListBox2.SelectedIndex = -1 Then
                MsgBox("No users selected! Select a user or import all users.")
                Exit Sub
            End If
            Dim usersstring As String = ""
            For q As Integer = 0 To ListBox2.SelectedItems.Count - 1
                usersstring = usersstring & ListBox2.SelectedItems.Item(q)
                usersstring = usersstring & ";"
            Next
            WriteINIValue(inifile, "Import", "Users", usersstring)
            CheckBox6.Checked = False
        End If
        ' Only the exact strings "True" and "False" are toggled. Any other value is left alone
        ' here and is reset to "False" on Timer1's next tick.
        If GetINIValue(inifile, "Import", "ImportNow") = "True" Then
            WriteINIValue(inifile, "Import", "ImportNow", "False")
            Button7.Text = "Start import"
            Timer1.Enabled = False
        ElseIf GetINIValue(inifile, "Import", "ImportNow") = "False" Then
            WriteINIValue(inifile, "Import", "ImportNow", "True")
            Button7.Text = "Stop import"

        End If
    End Sub


    ''' <summary>
    ''' Polls the INI file. While ImportNow is "True" it shows the user and item counts from
    ''' ImportStatus, and on any value other than "True" or "False" it writes "False".
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If GetINIValue(inifile, "Import", "ImportNow") = "True" Then
            Button7.Text = "Stop import"
            Dim currentuserscount As Integer = GetINIValue(inifile, "ImportStatus", "UserCount")
            Dim currentitemscount As Integer = GetINIValue(inifile, "ImportStatus", "ItemCount")
            Feedback.Text = "IMPORT IS IN PROGRESS. " & currentuserscount & " users with a total of " & currentitemscount & " items."
            Feedback.Refresh()
            Feedback.Visible = True
        ElseIf GetINIValue(inifile, "Import", "ImportNow") = "False" Then
            Button7.Text = "Start import"
            Feedback.Text = ""
            Feedback.Refresh()
            Feedback.Visible = False
        Else
            Button7.Text = "Start import"
            WriteINIValue(inifile, "Import", "ImportNow", "False")
        End If
        TextBox13.Text = GetINIValue(inifile, "Import", "PastDays")
        TextBox14.Text = GetINIValue(inifile, "Import", "FutureDays")
        ' Any "-" anywhere in the text turns the value into 0. Setting the Text raises TextBox13
        ' or TextBox14's TextChanged, which saves it, so for example a stored "-5" is rewritten as
        ' 0.
        If InStr(TextBox13.Text, "-") <> 0 Then TextBox13.Text = 0
        If InStr(TextBox14.Text, "-") <> 0 Then TextBox14.Text = 0
        Button7.Refresh()
        TextBox14.Refresh()
        TextBox13.Refresh()
    End Sub


    ''' <summary>
    ''' Saves on every keystroke, including text that is partly typed or not numeric.
    ''' </summary>
    Private Sub TextBox13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox13.TextChanged
        WriteINIValue(inifile, "Import", "PastDays", TextBox13.Text)
    End Sub

    Private Sub TextBox14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged
        WriteINIValue(inifile, "Import", "FutureDays", TextBox14.Text)
    End Sub

    ''' <summary>
    ''' Reads the Configuration naming context from RootDSE and searches that whole subtree for one
    ''' serviceConnectionPoint whose keywords match either of the two identifiers. It then shows
    ''' that object's serviceBindingInformation.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            Dim strVer2007 As String = "77378F46-2C66-4aa9-A6A6-3E7A48B19596"
            Dim strVer2010 As String = "67661d7F-8FC4-4fa7-BFAC-E1D7794C1F68"
            Dim adRootDSE As New DirectoryEntry("LDAP://RootDSE")
            Dim adAutodiscoverScp As New DirectoryEntry("LDAP://" + adRootDSE.Properties("configurationnamingcontext").Value.ToString())
            Dim adSearcher As New DirectorySearcher(adAutodiscoverScp)
            adSearcher.Filter = "(&(objectClass=serviceConnectionPoint)" + _
                "(|(keywords=" + strVer2010 + ")(keywords=" + strVer2007 + ")))"
            adSearcher.SearchScope = SearchScope.Subtree
            ' FindOne returns only the first match, so when several SCPs exist just one URL is
            ' shown.
            Dim results As SearchResult = adSearcher.FindOne
            Dim scpUrl As String = ""
            If Not results Is Nothing Then
                Dim serviceBindingInformation As DirectoryEntry = results.GetDirectoryEntry
                scpUrl = serviceBindingInformation.Properties("serviceBindingInformation").Value.ToString()
                MsgBox("The Autodiscover URL from the SCP in the AD is : " & ControlChars.Lf & scpUrl)
                serviceBindingInformation.Dispose()
            Else
                MsgBox("No SCP found in the AD!!")
            End If
            adSearcher.Dispose()
            adAutodiscoverScp.Dispose()
            adRootDSE.Dispose()
        Catch ex As Exception
            MsgBox("The following error occured." & ex.ToString())
        End Try


    End Sub

    ''' <summary>
    ''' Copies the checkbox state into the boolIgnoreCert flag.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            boolIgnoreCert = True
        Else
            boolIgnoreCert = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the value under ServerLoad every time it changes.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        WriteINIValue(inifile, "ServerLoad", "SelectedValue", NumericUpDown1.Value)

    End Sub

    ''' <summary>
    ''' Shows how many calendars the INI file lists as not licensed, and refreshes Label27 with the
    ''' total number of entries in ListBox1 and ListBox2.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim notlic As Integer = GetINIValue(inifile, "License", "NotLicensed")
        If notlic > 0 Then
            Timer1.Enabled = False
            Feedback.Text = "There are currently " & notlic & " calendars not licensed and not being processed"
            Feedback.Visible = True

            Feedback.Refresh()
            ' Timer1 is enabled afterwards whatever its state was before. Its next tick rewrites
            ' the Feedback text according to ImportNow.
            Timer1.Enabled = True
        End If
        Dim foldercount As Integer = 0
        foldercount = ListBox1.Items.Count + ListBox2.Items.Count
        Label27.Text = foldercount
        Label27.Refresh()

    End Sub

    ''' <summary>
    ''' The UniqueID under LicenseKey is written on every keystroke.
    ''' </summary>
    Private Sub TextBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox16.TextChanged
        WriteINIValue(inifile, "LicenseKey", "UniqueID", TextBox16.Text)
    End Sub
End Class
