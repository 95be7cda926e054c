' Edits the INI configuration that drives group calendar handling: on load it reads settings into
' the controls, lists group calendars and users kept in numbered INI sections, and writes fields
' back as the user edits them. Group calendars sit under [GroupCalendars] as keys 1..GCindex and
' users under [Users] as keys 1..userindex. For calendar N, its members are listed in
' [MembersOf-N] and the users who share with it in [PGC-N], each with a count under [Indexes].
' Selecting a calendar rebuilds the member checklist from those sections, and adding one checks
' the path, appends it at the next key and reloads the list. The flags bIsLoading and bFilllist
' are set while the form fills controls from code.
Imports r = WindowsApplication1.My.Resources
Imports System.IO
Imports System.IO.Directory
Imports Microsoft.Exchange.WebServices.Data
Imports System.Security.Cryptography
Imports System.DirectoryServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Colour used by lBox_DrawItem for rows listed in ArlistUserCals.
    ''' </summary>
    Private clrSelectedText As Color = Color.Red

    ''' <summary>
    ''' Owner-draws each ListBox1 row. A row is red when its position, as a string, matches an entry
    ''' of ArlistUserCals, so an entry "2" paints the third row red whatever its text; all other
    ''' rows are black.
    ''' </summary>
    Private Sub lBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem

        ' Set a Boolean IsItemChecked for Items Hilighetd in ArlistUserCals
        If ArlistUserCals.Count > 0 Then
            Dim IsItemChecked As Boolean = False
            Dim c = 0

            ' Scans the whole list without stopping early, so duplicate entries change nothing.
            For c = 0 To ArlistUserCals.Count - 1
                If e.Index.ToString = ArlistUserCals.Item(c).ToString Then

                    IsItemChecked = True

                End If
            Next

            If IsItemChecked = True Then

                ' Bind the List
                e.DrawBackground()
                ' The red brush is created per draw and disposed by Using, while Brushes.Black is
                ' a shared system brush and is not disposed.
                Using selectedBrush As New SolidBrush(clrSelectedText)
                    e.Graphics.DrawString(ListBox1.Items(e.Index).ToString, e.Font, selectedBrush, e.Bounds)
                End Using

            Else

                ' Bind the List
                e.DrawBackground()
                e.Graphics.DrawString(ListBox1.Items(e.Index).ToString, e.Font, Brushes.Black, e.Bounds)

            End If
        Else
            ' Bind the List
            e.DrawBackground()
            e.Graphics.DrawString(ListBox1.Items(e.Index).ToString, e.Font, Brushes.Black, e.Bounds)
        End If

    End Sub


    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' An ini.ini beside the executable can point elsewhere; a value shorter than two
        ' characters counts as unset and falls back to config.ini in the startup folder.
        inifile = GetINIValue(Application.StartupPath & "\ini.ini", "iniLocation", "Path")
        If Len(inifile) < 2 Then inifile = Application.StartupPath & "\config.ini"
        Label17.Text = inifile


        bIsLoading = True
        loadForm()
        bIsLoading = False

        tooltips()

        TextBox13.Text = GetINIValue(inifile, "Import", "PastDays")
        TextBox14.Text = GetINIValue(inifile, "Import", "FutureDays")

        ' InStr returns the position of "-", and any nonzero result is True, so a negative value
        ' such as "-3" is shown as 0.
        If InStr(TextBox13.Text, "-") Then TextBox13.Text = 0
        If InStr(TextBox14.Text, "-") Then TextBox14.Text = 0

        Button7.Refresh()
        TextBox14.Refresh()
        TextBox13.Refresh()
    End Sub


    Sub loadForm()
        readPrivatesettings()
        ReadLogSettings()
        TextBox2.Text = GetINIValue(inifile, "GCAMIN", "EmailAddress")
        TextBox3.Text = GetINIValue(inifile, "GCAMIN", "Password")
        Dim size As Integer = 0
        ' A stored 0 is written back as 0, which makes sure the key exists before fillGClist reads
        ' it.
        size = GetINIValue(inifile, "Indexes", "GCindex")
        If size = 0 Then WriteINIValue(inifile, "Indexes", "GCindex", 0)
        fillGClist()
        fillUSRlist()
        Button4.Visible = False
        Button5.Visible = False
        Me.MaximizeBox = False
        TextBox1.Text = "..example /Office_1/Staff"

        ' Only "2010" or "2007" change CheckBox1 and ServerVersion; any other value leaves both as
        ' they were.
        If GetINIValue(inifile, "ExchangeServer", "Version") = "2010" Then
            CheckBox1.Checked = False
            ServerVersion = "2010"
        ElseIf GetINIValue(inifile, "ExchangeServer", "Version") = "2007" Then
            CheckBox1.Checked = True
            ServerVersion = "2007"
        End If

        ' Values below 5 are replaced by 30: a stored 3 shows 30, a stored 45 shows 45.
        If GetINIValue(inifile, "ServerLoad", "SelectedValue") < 5 Then
            NumericUpDown1.Value = 30
        Else
            NumericUpDown1.Value = GetINIValue(inifile, "ServerLoad", "SelectedValue")
        End If

        TextBox16.Text = GetINIValue(inifile, "LicenseKey", "UniqueID")
        TextBox19.Text = GetINIValue(inifile, "LicenseEmail", "Value")
        TextBox17.Text = GetINIValue(inifile, "CategoryList", "List")
        If GetINIValue(inifile, "CategoryList", "DeleteOthers") = "True" Then CheckBox3.Checked = True


        ' An empty entry falls back to the default word "Meeting".
        If GetINIValue(inifile, "Localize", "Meeting") <> "" Then
            TextBox18.Text = GetINIValue(inifile, "Localize", "Meeting")
        Else
            TextBox18.Text = "Meeting"
        End If
    End Sub

    ''' <summary>
    ''' Settings are written as soon as the field loses focus, so there is no separate save step.
    ''' </summary>
    Private Sub TextBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Leave
        WriteINIValue(inifile, "GCAMIN", "Password", TextBox3.Text)
    End Sub

    Private Sub TextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        WriteINIValue(inifile, "GCAMIN", "EmailAddress", TextBox2.Text)
    End Sub

    Sub fillGClist()

        Dim IndexGC As Integer = GetINIValue(inifile, "Indexes", "GCindex")
        Dim student As String

        ListBox1.Items.Clear()

        ' Reads slots 1..GCindex in order, so GCindex must track the highest slot used.
        For i = 1 To IndexGC

            student = ""
            student = GetINIValue(inifile, "GroupCalendars", i)

            ' Blank or short entries (five characters or fewer) are skipped, so a ListBox1
            ' position need not equal the INI key number.
            If Len(student) > 5 Then

                ListBox1.Items.Add(student)

            End If

        Next

    End Sub

    Sub fillUSRlist()

        Dim IndexUSR As Integer = GetINIValue(inifile, "Indexes", "userindex")
        Dim student As String

        ListBox2.Items.Clear()

        For i = 1 To IndexUSR

            student = ""
            student = GetINIValue(inifile, "Users", i)

            If Len(student) > 5 Then

                ListBox2.Items.Add(student)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the member checklist for the calendar selected in ListBox1: it finds the calendar's
    ''' key, loads its members, then checks each member whose user key is listed in that calendar's
    ''' PGC section.
    ''' </summary>
    Sub fillmemberlist()
        bFilllist = True
        CheckedListBox1.Items.Clear()
        ' With nothing selected the checklist is left empty.
        If ListBox1.SelectedIndex = -1 Then Exit Sub

        Dim thisGC As String = ListBox1.Text


        '------FIND THE ID NUMBER OF THE SELECTED GC FIRST-------------------------
        Dim nrForTheGC As Integer = 0
        Dim IndexGC As Integer = GetINIValue(inifile, "Indexes", "GCindex")
        Dim student As String


        ' The match ignores case; with no match nrForTheGC stays 0, and sections MembersOf-0 and
        ' PGC-0 are read.
        For i = 1 To IndexGC

            student = ""
            student = GetINIValue(inifile, "GroupCalendars", i)

            If UCase(thisGC) = UCase(student) Then

                nrForTheGC = i
                Exit For

            End If

        Next


        '-------------GET MEMBERS OF GROUP CAL THAT MATCHES ABOVE NR---------------------------
        Dim IndexLM As Integer = GetINIValue(inifile, "Indexes", "MemberIndex" & nrForTheGC)

        CheckedListBox1.Items.Clear()

        For i = 1 To IndexLM

            student = ""
            ' Each member entry is itself a key into [Users]: a value "3" shows the text of Users
            ' key 3, and lookups that return nothing are skipped.
            student = GetINIValue(inifile, "MembersOf-" & nrForTheGC, i)

            If Not student Is Nothing Then

                Dim studentX As String = GetINIValue(inifile, "Users", student)
                If Len(studentX) > 0 Then
                    CheckedListBox1.Items.Add(studentX)
                End If

            End If

        Next

        '----------ok, now we have the COMPLETE LIST OF MEMBERS OF SELECTED GC,
        '----------FOR EACH of these members: we need to find out if this member shares his calendar with the selected GC,
        '----------presorted FOR EACH GC
        For i = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.Items.Count = 0 Then Exit For

            Dim thisUser As String = CheckedListBox1.Items.Item(i)
            Dim indexOfUser As Integer = 0

            '------find the index ID of thisuser------
            Dim IndexUSR As Integer = GetINIValue(inifile, "Indexes", "Userindex")
            Dim userX As String
            ' Finds the user's key again by exact, case-sensitive text; the first match wins, and
            ' no match leaves indexOfUser at 0.
            For y = 1 To IndexUSR

                userX = ""
                userX = GetINIValue(inifile, "Users", y)

                If thisUser = userX Then

                    indexOfUser = y
                    Exit For

                End If

            Next

            '-----THIS USER NOW HAS AN EXACT ID NUMBER

            Dim mini As Integer = GetINIValue(inifile, "Indexes", "PGC-" & nrForTheGC)

            ' PGC-N holds user key numbers: if PGC-2 contains 3, the user at Users key 3 is ticked
            ' in calendar 2's checklist.
            For mone = 1 To mini

                Dim Possible As Integer = 0
                Possible = GetINIValue(inifile, "PGC-" & nrForTheGC, mone)

                If Possible = indexOfUser Then

                    ' Ticking happens while bFilllist is still True.
                    CheckedListBox1.SetItemChecked(i, True)

                    '------we have an id match in the list of sharedcals for selected GC

                    Exit For

                End If

            Next

        Next

        bFilllist = False

    End Sub

    Private Sub ListBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.LostFocus
        If ListBox1.SelectedIndex = -1 Then
            Button4.Visible = False

        End If
    End Sub

    Private Sub ListBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox2.LostFocus
        If ListBox2.SelectedIndex = -1 Then
            Button5.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Button4 is shown only for entries longer than five characters; the checklist is then rebuilt
    ''' for the new selection.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex = -1 Then
            Exit Sub
        End If

        If Len(ListBox1.Items.Item(ListBox1.SelectedIndex)) > 5 Then

            Button4.Visible = True

        End If

        fillmemberlist()

    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged

        If ListBox2.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Same rule for ListBox2 and Button5, followed by ShowMembership for the chosen user.
        If Len(ListBox2.Items.Item(ListBox2.SelectedIndex)) > 5 Then

            Button5.Visible = True

        End If

        ShowMembership()

    End Sub

    ''' <summary>
    ''' Adds the path in TextBox1 as a new group calendar if it is not already listed and passes
    ''' CheckIfGCExists.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The placeholder text set in loadForm counts as no input.
        If TextBox1.Text = "..example /Office_1/Staff" Then

            MsgBox("Please enter a groupcalendar path in the field to the right")
            Exit Sub

        End If


        Dim IndexGC As Integer = GetINIValue(inifile, "Indexes", "GCindex")
        Dim student As String
        Dim existing As Boolean = False

        For i = 1 To IndexGC

            student = ""
            student = GetINIValue(inifile, "GroupCalendars", i)
            existing = False

            ' Duplicates are found ignoring case; Exit For keeps existing True once a match is
            ' seen.
            If UCase(student) = UCase(TextBox1.Text) Then

                existing = True

                Exit For

            End If

        Next

        If Not existing Then

            If Len(TextBox1.Text) > 5 Then

                If CheckIfGCExists(TextBox1.Text) Then


                    ' Appends at the next slot, then reads it back: if the file was not written,
                    ' the method stops before GCindex is raised, so the count never points at an
                    ' empty slot.
                    WriteINIValue(inifile, "GroupCalendars", IndexGC + 1, TextBox1.Text)

                    If Not UCase(Trim(GetINIValue(inifile, "GroupCalendars", IndexGC + 1))) = UCase(Trim(TextBox1.Text)) Then
                        MsgBox("Please check write permissions on the selected config.ini file")
                        Exit Sub
                    End If
                    WriteINIValue(inifile, "Indexes", "GCindex", IndexGC + 1)
                Else
                    Feedback.Text = "The folder " & TextBox1.Text & " can not be used as a groupcalendar."
                    Feedback.Refresh()
                    ' Blocks the UI thread for 800 ms so the message stays visible before the list
                    ' reloads.
                    Threading.Thread.Sleep(800)
                End If
            End If
        End If

        ' Reached for duplicates and rejected paths too, so the list is always reloaded after a
        ' real attempt.
        fillGClist()
        cleanIniGCs()


        InformEGCtoLoadUserlist()

    End Sub

End Class
