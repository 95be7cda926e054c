' Backs the option controls on the main form and two Exchange Web Services checks. Several text
' box and check box handlers write their value to the INI file named by inifile on every change.
' Both Exchange buttons read the GCAMIN credentials from that file, build an ExchangeService the
' same way, set the process-wide certificate callback and call impersonateUser before any request.
' Button12 resolves the selected group calendar through the GroupCalendars section, checks the
' found folder's class and rights, then saves a test appointment into it. ShowMembership turns the
' selected user into the ListBox1 positions of the group calendars listing that user, then calls
' fillGClist.
Imports System.DirectoryServices
Imports System.IO
Imports System.Net
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Exchange.WebServices.Autodiscover

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds ListBox1 item indexes, which ShowMembership clears and refills before it calls
    ''' fillGClist.
    ''' </summary>
    Private ArlistUserCals As New ArrayList

    Public Sub extractDistlist(ByVal service As ExchangeService)
        Dim results As FindItemsResults(Of Item)
        ' The view asks for one item, so at most one distribution list is found and expanded.
        Dim view As New ItemView(1)
        ' The filter keeps only items of class IPM.DistList, so each result below is treated as a
        ' ContactGroup.
        Dim filter As SearchFilter = New SearchFilter.IsEqualTo(ItemSchema.ItemClass, "IPM.DistList")
        results = service.FindItems(WellKnownFolderName.Contacts, filter, view)

        Dim group As ContactGroup
        Dim expandResults As ExpandGroupResults
        Dim address As EmailAddress

        For Each group In results.Items
            Console.WriteLine("Group :" & group.Subject)
            ' ExpandGroup is a separate server call for each group, and each member is then shown
            ' in its own message box.
            expandResults = service.ExpandGroup(group.Id)
            For Each address In expandResults.Members
                MsgBox(address.ToString())
            Next
        Next
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click


        Dim service As ExchangeService
        Dim autoDiscover As AutodiscoverService

        Dim strEmail As String

        Dim strPwd As String
        service = New ExchangeService()

        strEmail = INIWrapper.GetINIValue(inifile, "GCAMIN", "EmailAddress")
        strPwd = INIWrapper.GetINIValue(inifile, "GCAMIN", "Password")

        ' The default service is replaced only when ServerVersion is exactly "2007"; any other
        ' value keeps the parameterless constructor's default version.
        If ServerVersion = "2007" Then
            service = New ExchangeService(ExchangeVersion.Exchange2007_SP1)
        End If
        autoDiscover = New AutodiscoverService
        service.Credentials = New WebCredentials(strEmail, strPwd)
        ' ServicePointManager holds this callback for the whole process, so it applies to every
        ' later HTTPS connection, not just this service.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate


        ' Impersonation must succeed before any folder is searched; on failure the exception
        ' leaves the click handler.
        If impersonateUser(service, strEmail) = False Then
            Throw New Exception("GCADMIN service account logon error")
        End If
        extractDistlist(service)
    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged
        INIWrapper.WriteINIValue(inifile, "CategoryList", "List", TextBox17.Text)
    End Sub


    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            INIWrapper.WriteINIValue(inifile, "CategoryList", "DeleteOthers", "True")
        Else
            INIWrapper.WriteINIValue(inifile, "CategoryList", "DeleteOthers", "False")
        End If
    End Sub


    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim bExists As Boolean
        Dim autoDiscover As AutodiscoverService
        Dim strEmail As String, strPwd As String
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("select a groupcalendar please")
            Exit Sub
        End If

        Dim lLbIndex As Integer
        Dim strSMTPAdler As String
        Dim i As Integer
        Dim strTmp As String

        Dim imax As Integer
        strSMTPAdler = ListBox1.Text
        lLbIndex = 0
        strTmp = ""

        ' GCindex gives the count of numbered keys under GroupCalendars, so keys 1 to that count
        ' are compared without regard to case. With no match strTmp keeps its initial value.
        imax = CInt(INIWrapper.GetINIValue(inifile, "Indexes", "GCindex"))
        For i = 1 To imax
            Dim j As String
            j = ""
            j = INIWrapper.GetINIValue(inifile, "GroupCalendars", i)

            If UCase$(strSMTPAdler) = UCase$(j) Then
                lLbIndex = i
                strTmp = j
                Exit For
            End If
        Next

        'check if public folder it really is

        strEmail = INIWrapper.GetINIValue(inifile, "GCAMIN", "EmailAddress")
        strPwd = INIWrapper.GetINIValue(inifile, "GCAMIN", "Password")
        If strEmail = "" Or strPwd = "" Then
            MsgBox("blank gcadmin name or password in config.ini file. Maybe a lack of read/write permissions.... Exiting.")
            Exit Sub
        End If



        Dim service As ExchangeService
        service = New ExchangeService()

        If ServerVersion = "2007" Then
            service = New ExchangeService(ExchangeVersion.Exchange2007_SP1)
        End If

        autoDiscover = New AutodiscoverService
        service.Credentials = New WebCredentials(strEmail, strPwd)
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate

        Feedback.Visible = True
        If impersonateUser(service, strEmail) = False Then
            Throw New Exception("GCADMIN service account logon error")
        End If


        Dim thisfolder As Folder


        ' The folder must exist, have a display name, have class IPF.Appointment and carry the
        ' full rights mask before the write test runs; each failure path shows its own message.
        thisfolder = FindPublicFolder(service, strTmp)
        bExists = False

        If Not thisfolder Is Nothing Then
            If Len(thisfolder.DisplayName) = 0 Then
                bExists = False
            ElseIf thisfolder.FolderClass = "IPF.Appointment" Then

                ' The rights must include all of 63; a folder lacking any of them is reported as
                ' lacking owner permissions.
                If (thisfolder.EffectiveRights And 63) = 63 Then
                    Feedback.Visible = False
                    bExists = True
                Else
                    Feedback.Text = "The GCADMIN account does not have OWNER permissions on this folder. Please correct this first"
                    Feedback.Refresh()
                    ' The message is repainted by Refresh first because the UI thread is blocked
                    ' by Sleep for three seconds and cannot repaint on its own.
                    Threading.Thread.Sleep(3000)
                    Feedback.Visible = False
                    bExists = False
                End If
            Else
                Feedback.Text = "GroupCalendars must be of type Calendar. This is not a calendar"
                Feedback.Refresh()
                Threading.Thread.Sleep(3000)
                Feedback.Visible = False
                bExists = False
            End If
        Else
            Feedback.Text = "the folder was not found in the exchange store"
            Feedback.Refresh()
            Threading.Thread.Sleep(3000)
            Feedback.Visible = False
            bExists = False
        End If

        If bExists Then
            Try

                Dim inMeeting As New Appointment(service)

                inMeeting.Subject = "test"
                inMeeting.Start = Now
                inMeeting.End = DateAdd(DateInterval.Hour, 1, Now)

                Dim fid As FolderId
                ' The folder is looked up a second time, and its UniqueId string is converted
                ' implicitly to a FolderId.
                fid = FindPublicFolder(service, strTmp).Id.UniqueId


                ' SendToNone saves the one-hour appointment without sending invitations; the test
                ' item stays in the folder, since no delete is made here.
                inMeeting.Save(fid, SendInvitationsMode.SendToNone)


            Catch ex As Exception
                MsgBox("Error: " & ex.Message)
                bExists = False
            End Try


            If bExists = True Then
                MsgBox("The gcadmin account was able to create a test appointment in " & strTmp)
            End If

        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        Dim strCal As String
        strCal = Trim(TextBox6.Text)
        ' The calendar name is the INI section name, so a trimmed name shorter than three
        ' characters stops the write.
        If Len(strCal) < 3 Then
            MsgBox("Please select a calendar first")
            Exit Sub
        End If

        If CheckBox4.Checked = True Then
            INIWrapper.WriteINIValue(inifile, strCal, "ShowOnlyOOF", "True")
        Else
            INIWrapper.WriteINIValue(inifile, strCal, "ShowOnlyOOF", "False")
        End If

    End Sub

    Private Sub TextBox18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged
        INIWrapper.WriteINIValue(inifile, "Localize", "Meeting", TextBox18.Text)
    End Sub

    Private boolflipflop As Boolean

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Each click alternates the form width between 1353 and 1121 pixels, with boolflipflop
        ' remembering the current state.
        If boolflipflop = False Then
            Width = 1353
            boolflipflop = True
        Else
            boolflipflop = False
            Width = 1121
        End If
    End Sub

    Public Sub ShowMembership()
        ArlistUserCals.Clear()
        If ListBox2.SelectedIndex = -1 Then Exit Sub
        Dim lLbIndex As Integer
        Dim strSMTPAdler As String
        Dim i As Integer
        Dim strTmp As String

        Dim imax As Integer
        strSMTPAdler = ListBox2.Text
        lLbIndex = 0
        strTmp = ""

        ' lLbIndex becomes the number of the Users key whose value matches the selected user,
        ' ignoring case; with no match it stays 0.
        imax = CInt(INIWrapper.GetINIValue(inifile, "Indexes", "Userindex"))
        For i = 1 To imax
            Dim j As String
            j = ""
            j = INIWrapper.GetINIValue(inifile, "Users", i)

            If UCase$(strSMTPAdler) = UCase$(j) Then
                lLbIndex = i
                Exit For
            End If
        Next


        Dim strAdler As String, strAdler2 As String
        strAdler = ListBox1.Text
        Dim lLbIndex1 As Integer
        lLbIndex1 = 0
        imax = CInt(INIWrapper.GetINIValue(inifile, "Indexes", "GCindex"))
        Dim j2, j3 As String
        j2 = "" : j3 = ""
        For i = 1 To imax
            j2 = "" : j3 = ""
            ' MemberIndex plus the calendar number gives how many entries that calendar's
            ' MembersOf section holds. For example, if Users key 3 matches, and MemberIndex1 is 2
            ' with MembersOf-1 entries 1=3 and 2=5, then the first entry matches, so calendar 1 is
            ' selected.
            j2 = INIWrapper.GetINIValue(inifile, "Indexes", "MemberIndex" & i)
            For j = 1 To CInt(j2)
                j3 = INIWrapper.GetINIValue(inifile, "MembersOf-" & i, j)

                ' The stored entry is compared numerically with the user's number; the calendar's
                ' name is then matched case-sensitively against every ListBox1 item, and each
                ' matching position is added.
                If CDbl(j3) = lLbIndex Then
                    strAdler2 = INIWrapper.GetINIValue(inifile, "GroupCalendars", i)
                    For index = 0 To ListBox1.Items.Count - 1
                        If ListBox1.Items.Count = 0 Then Exit For
                        If strAdler2 = ListBox1.Items(index) Then ArlistUserCals.Add(index)
                    Next
                End If
            Next
        Next
        ' fillGClist runs after ArlistUserCals is complete.
        fillGClist()
    End Sub

    Private Sub TextBox19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox19.TextChanged
        INIWrapper.WriteINIValue(inifile, "LicenseEmail", "Value", TextBox19.Text)
    End Sub


    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If CheckBox6.Checked = True Then
            ' Clearing CheckBox5 fires its handler, which does nothing when unchecked, so the two
            ' handlers do not loop.
            CheckBox5.Checked = False
            ListBox2.SelectionMode = SelectionMode.MultiSimple
        Else
            ListBox2.SelectionMode = SelectionMode.One
        End If
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            ListBox2.SelectionMode = SelectionMode.One
            ' Unchecking CheckBox6 fires its else branch, which sets single selection again, so
            ' the two boxes behave as exclusive choices.
            CheckBox6.Checked = False
        End If
    End Sub


End Class
