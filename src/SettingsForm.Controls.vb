' SettingsForm's control declarations, the accessor and alias names its code uses, the constructor,
' the one place that wires every handler, the Load handler and the owner-drawn calendar list.
Partial Public NotInheritable Class SettingsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>Text colour of the calendars that contain the selected user.</summary>
    Private Shared ReadOnly HighlightTextColor As Color = Color.Red

#Region "Controls"

    ' The controls InitializeComponent creates. Twelve of them already have a backing field in
    ' SettingsForm.Fields.vb; a WithEvents field of the same name would clash with it, so those
    ' are properties over that field.

    Friend WithEvents ReportGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each WithEvents field here is wired only by AddHandler in WireEvents. AddHandler attaches to
    ''' the control the field holds at that moment, so a control assigned to one of these fields
    ''' later would not carry the handlers with it.
    ''' </summary>
    Friend WithEvents OptionsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OptionsButton As System.Windows.Forms.Button
    Friend WithEvents EighthButton As System.Windows.Forms.Button
    Friend WithEvents SeventhButton As System.Windows.Forms.Button
    Friend WithEvents FifthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SixthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AutoCheckLabel As System.Windows.Forms.Label
    Friend WithEvents NumericInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents LastCheckLabel As System.Windows.Forms.Label
    Friend WithEvents RetrievedCountLabel As System.Windows.Forms.Label
    Friend WithEvents LastCheckTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RetrievedCountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AutoRetrievalButton As System.Windows.Forms.Button
    Friend WithEvents AutoCheckRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ReportDeletedRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InstanceGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ExtraButton As System.Windows.Forms.Button
    Friend WithEvents ExtraCheckBoxB As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheckBoxC As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheckBoxA As System.Windows.Forms.CheckBox
    Friend WithEvents ExtraCheckBoxA As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheckBoxB As System.Windows.Forms.CheckBox
    Friend WithEvents NinthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExtraActionButton As System.Windows.Forms.Button
    Friend WithEvents SixthButton As System.Windows.Forms.Button
    Friend WithEvents ThirdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SecondaryCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MailingAddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AgentAddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupedAddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FolderRootTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LetterheadTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InstanceNoteTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CalendarNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MailingAddressLabel As System.Windows.Forms.Label
    Friend WithEvents AgentAddressLabel As System.Windows.Forms.Label
    Friend WithEvents GroupedAddressLabel As System.Windows.Forms.Label
    Friend WithEvents LetterheadLabel As System.Windows.Forms.Label
    Friend WithEvents FolderRootLabel As System.Windows.Forms.Label
    Friend WithEvents InstanceNoteLabel As System.Windows.Forms.Label
    Friend WithEvents InstanceKeyLabel As System.Windows.Forms.Label
    Friend WithEvents IdentityGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents IdentityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ConfiguredRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents UnconfiguredRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InstanceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ToggleButton As System.Windows.Forms.Button
    Friend WithEvents TicketGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OptionButtonC As System.Windows.Forms.Button
    Friend WithEvents OptionButtonB As System.Windows.Forms.Button
    ''' <summary>
    ''' Status line for the Exchange code. VerifyMailboxAccess and ConnectToExchange set its Text
    ''' and Visible and call Refresh, because they block the UI thread with Thread.Sleep and the new
    ''' text would not be painted otherwise.
    ''' </summary>
    Friend WithEvents lb_status As System.Windows.Forms.TextBox
    Friend WithEvents SecondaryLabel As System.Windows.Forms.Label
    Friend WithEvents CountLabel As System.Windows.Forms.Label
    Friend WithEvents PrimaryButton As System.Windows.Forms.Button
    Friend WithEvents SubjectPanel As System.Windows.Forms.Panel
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents AutodiscoverUrlTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IniPathLabel As System.Windows.Forms.Label
    Friend WithEvents PhoneNotesLabel As System.Windows.Forms.Label
    Friend WithEvents PendingNoteLabel As System.Windows.Forms.Label
    Friend WithEvents AccessibilityLabel As System.Windows.Forms.Label
    Friend WithEvents BasicTicketLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' ItemCheck is raised before the item's checked state changes, so OnItemCheck has to take the
    ''' new state from its event arguments rather than from CheckedItems.
    ''' </summary>
    Friend WithEvents MemberListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents RemoveUserButton As System.Windows.Forms.Button
    Friend WithEvents SaveNoteButton As System.Windows.Forms.Button
    Friend WithEvents ForwardNoteButton As System.Windows.Forms.Button
    Friend WithEvents RemoveCalendarButton As System.Windows.Forms.Button
    Friend WithEvents OpenCrmButton As System.Windows.Forms.Button
    Friend WithEvents TemplateLabel As System.Windows.Forms.Label
    Friend WithEvents EntitiesLabel As System.Windows.Forms.Label
    Friend WithEvents StaffLabel As System.Windows.Forms.Label
    Friend WithEvents UserListBox As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Drawn by CalendarListBox_DrawItem. _checkedIndexes holds positions in this list, so
    ''' inserting or removing items shifts which calendars those positions name until
    ''' SelectMatchingEntry fills it again.
    ''' </summary>
    Friend WithEvents CalendarListBox As System.Windows.Forms.ListBox
    Friend WithEvents EntityNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EntityRootTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EntityNameLabel As System.Windows.Forms.Label
    Friend WithEvents EntityIdLabel As System.Windows.Forms.Label
    Friend WithEvents NewUserTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NewCalendarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RefreshNotesCopyButton As System.Windows.Forms.Button
    Friend WithEvents RefreshNotesButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Filled by ApplyTooltips when the form loads.
    ''' </summary>
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents IniOpenFileDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A Forms timer: RefreshStatusDisplay runs on the UI thread at each Tick, so it can touch
    ''' controls directly but holds up the form while it runs.
    ''' </summary>
    Friend WithEvents ImportStatusTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Same kind of timer; UpdateItemCount runs on the UI thread at each Tick.
    ''' </summary>
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents PrimaryLabel As System.Windows.Forms.Label
    Friend WithEvents PrimaryCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FourthButton As System.Windows.Forms.Button

    ''' <summary>
    ''' Passes straight through to _optionsTextBox in SettingsForm.Fields.vb. The setter attaches no
    ''' handler, which is why OptionsTextBox.TextChanged is wired in WireEvents.
    ''' </summary>
    Friend Property OptionsTextBox As System.Windows.Forms.TextBox
        Get
            Return _optionsTextBox
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            _optionsTextBox = value
        End Set
    End Property

    ''' <summary>
    ''' Same pass-through to _extraTextBox; WireEvents attaches SaveExtraText to its TextChanged.
    ''' </summary>
    Friend Property ExtraTextBox As System.Windows.Forms.TextBox
        Get
            Return _extraTextBox
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            _extraTextBox = value
        End Set
    End Property

    ''' <summary>
    ''' This label property and the other label properties below only pass through to their backing
    ''' fields; WireEvents attaches no handler to any of them.
    ''' </summary>
    Friend Property ExtraLabel As System.Windows.Forms.Label
        Get
            Return _extraLabel
        End Get
        Set(ByVal value As System.Windows.Forms.Label)
            _extraLabel = value
        End Set
    End Property

    Friend Property FourthLabel As System.Windows.Forms.Label
        Get
            Return _fourthLabel
        End Get
        Set(ByVal value As System.Windows.Forms.Label)
            _fourthLabel = value
        End Set
    End Property

    Friend Property CaptionLabel As System.Windows.Forms.Label
        Get
            Return _captionLabel
        End Get
        Set(ByVal value As System.Windows.Forms.Label)
            _captionLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to _leaveTextBox; its TextChanged runs SaveDisplayName.
    ''' </summary>
    Friend Property LeaveTextBox As System.Windows.Forms.TextBox
        Get
            Return _leaveTextBox
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            _leaveTextBox = value
        End Set
    End Property

    Friend Property FooterLabel As System.Windows.Forms.Label
        Get
            Return _footerLabel
        End Get
        Set(ByVal value As System.Windows.Forms.Label)
            _footerLabel = value
        End Set
    End Property

    Friend Property IntervalLabel As System.Windows.Forms.Label
        Get
            Return _intervalLabel
        End Get
        Set(ByVal value As System.Windows.Forms.Label)
            _intervalLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to _primaryTextBox; its TextChanged runs SaveTextValue3Changed.
    ''' </summary>
    Friend Property PrimaryTextBox As System.Windows.Forms.TextBox
        Get
            Return _primaryTextBox
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            _primaryTextBox = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to _secondaryTextBox; its TextChanged runs SaveTextValue4Changed.
    ''' </summary>
    Friend Property SecondaryTextBox As System.Windows.Forms.TextBox
        Get
            Return _secondaryTextBox
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            _secondaryTextBox = value
        End Set
    End Property

    Friend Property FifthLabel As System.Windows.Forms.Label
        Get
            Return _fifthLabel
        End Get
        Set(ByVal value As System.Windows.Forms.Label)
            _fifthLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to _fifthTextBox; its TextChanged runs SaveLicenseEmail.
    ''' </summary>
    Friend Property FifthTextBox As System.Windows.Forms.TextBox
        Get
            Return _fifthTextBox
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            _fifthTextBox = value
        End Set
    End Property

#End Region

#Region "Accessors and aliases"

    ''' <summary>
    ''' Each accessor in this region returns the control object itself, not a copy, so anything set
    ''' through an alias changes the control on the form and raises that control's wired handlers.
    ''' </summary>
    Private Function GetPrimaryTextBox() As TextBox
        Return PrimaryTextBox
    End Function

    Private Function GetSecondaryTextBox() As TextBox
        Return SecondaryTextBox
    End Function

    Private Function GetPrimaryCheckBox() As CheckBox
        Return PrimaryCheckBox
    End Function

    Private Function GetFifthTextBox() As TextBox
        Return FifthTextBox
    End Function

    Private Function GetLeaveTextBox() As TextBox
        Return LeaveTextBox
    End Function

    Private Function GetCaptionLabel() As Label
        Return CaptionLabel
    End Function

    ''' <summary>
    ''' Value1 to Value6 map, in order, to the six text boxes whose TextChanged runs SaveValue1Click
    ''' to SaveValue6Click in WireEvents. If a box is swapped here, the wiring must change with it
    ''' to keep the pairs matched.
    ''' </summary>
    Private Function GetValue1TextBox() As TextBox
        Return InstanceNoteTextBox
    End Function

    Private Function GetValue2TextBox() As TextBox
        Return LetterheadTextBox
    End Function

    Private Function GetValue3TextBox() As TextBox
        Return FolderRootTextBox
    End Function

    Private Function GetValue4TextBox() As TextBox
        Return GroupedAddressTextBox
    End Function

    Private Function GetValue5TextBox() As TextBox
        Return AgentAddressTextBox
    End Function

    Private Function GetValue6TextBox() As TextBox
        Return MailingAddressTextBox
    End Function

    Private Function GetSecondaryCheckBox() As CheckBox
        Return SecondaryCheckBox
    End Function

    Private Function GetNinthCheckBox() As CheckBox
        Return NinthCheckBox
    End Function

    Private Function GetOptionCheckBoxA() As CheckBox
        Return OptionCheckBoxA
    End Function

    Private Function GetOptionCheckBoxB() As CheckBox
        Return OptionCheckBoxB
    End Function

    Private Function GetOptionCheckBoxC() As CheckBox
        Return OptionCheckBoxC
    End Function

    Private Function GetExtraCheckBoxA() As CheckBox
        Return ExtraCheckBoxA
    End Function

    Private Function GetExtraCheckBoxB() As CheckBox
        Return ExtraCheckBoxB
    End Function

    ''' <summary>
    ''' Returns ThirdTextBox, the box whose TextChanged runs SaveServerAddress.
    ''' </summary>
    Private Function GetServerAddressTextBox() As TextBox
        Return ThirdTextBox
    End Function

    Private Function GetExtraTextBox() As TextBox
        Return ExtraTextBox
    End Function

    Private Function GetOptionsTextBox() As TextBox
        Return OptionsTextBox
    End Function

    ''' <summary>
    ''' NumericInterval; its ValueChanged runs SaveServerLoad.
    ''' </summary>
    Private Function GetIntervalControl() As NumericUpDown
        Return NumericInterval
    End Function

    ''' <summary>
    ''' Option1 and Option2 are ReportDeletedRadioButton and AutoCheckRadioButton. Their
    ''' CheckedChanged runs OnOption1CheckedChanged and OnOption2CheckedChanged respectively.
    ''' </summary>
    Private Function GetOption1RadioButton() As RadioButton
        Return ReportDeletedRadioButton
    End Function

    Private Function GetOption2RadioButton() As RadioButton
        Return AutoCheckRadioButton
    End Function

    Private Function GetSixthCheckBox() As CheckBox
        Return SixthCheckBox
    End Function

    Private Function GetFifthCheckBox() As CheckBox
        Return FifthCheckBox
    End Function

    ''' <summary>
    ''' Setting1 and Setting2 are RetrievedCountTextBox and LastCheckTextBox, wired to
    ''' SaveTextValue1Changed and SaveTextValue2Changed.
    ''' </summary>
    Private Function GetSetting1TextBox() As TextBox
        Return RetrievedCountTextBox
    End Function

    Private Function GetSetting2TextBox() As TextBox
        Return LastCheckTextBox
    End Function

    ''' <summary>
    ''' The first, second and third mode options are InstanceRadioButton, UnconfiguredRadioButton
    ''' and ConfiguredRadioButton, in the same order as OnFirstRadioChanged, OnSecondRadioChanged
    ''' and OnThirdRadioChanged are wired.
    ''' </summary>
    Private ReadOnly Property FirstModeOption As RadioButton
        Get
            Return InstanceRadioButton
        End Get
    End Property

    Private ReadOnly Property SecondModeOption As RadioButton
        Get
            Return UnconfiguredRadioButton
        End Get
    End Property

    Private ReadOnly Property ThirdModeOption As RadioButton
        Get
            Return ConfiguredRadioButton
        End Get
    End Property

    ''' <summary>
    ''' IdentityTextBox, whose TextChanged runs OnSettingTextChanged.
    ''' </summary>
    Private ReadOnly Property SettingTextBox As TextBox
        Get
            Return IdentityTextBox
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The order of steps matters. The fields that handlers and drawing read are set first, and
    ''' InitializeComponent then creates the controls. WireEvents comes last, because AddHandler on
    ''' a control field that is still Nothing throws a NullReferenceException.
    ''' </summary>
    Public Sub New()
        ' SelectMatchingEntry fills it and DrawItem reads it, so it must exist before the first draw.
        _checkedIndexes = New ArrayList()
        ' Found as OpenOrCreateConfig finds it, and before InitializeComponent starts the timers.
        _iniPath = IniFile.IniValue(Application.StartupPath & ResourceStrings.GetString(-733522704), ResourceStrings.GetString(-733522719), ResourceStrings.GetString(-733522737))
        ' Len of Nothing is 0, so a missing key, an empty key or a one-character value all fall
        ' back to a file under the startup folder. A stored path must therefore be at least two
        ' characters long to be used.
        If Len(_iniPath) < 2 Then _iniPath = Application.StartupPath & ResourceStrings.GetString(-733522814)
        InitializeComponent()
        WireEvents()
    End Sub

    ''' <summary>
    ''' This is the single place where handlers are attached. Running it a second time would add
    ''' every handler again, and each event would then run its handler twice.
    ''' </summary>
    Private Sub WireEvents()
        AddHandler Me.Load, AddressOf SettingsForm_Load

        ' Calendars, users and members.
        AddHandler CalendarListBox.DrawItem, AddressOf CalendarListBox_DrawItem
        ' Both handlers run on every selection change, ShowSelectedPath first, because an event
        ' calls its handlers in the order they were added.
        AddHandler CalendarListBox.SelectedIndexChanged, AddressOf ShowSelectedPath
        AddHandler CalendarListBox.SelectedIndexChanged, AddressOf OnCalendarSelectionChanged
        AddHandler CalendarListBox.LostFocus, AddressOf OnCalendarListLostFocus
        AddHandler UserListBox.SelectedIndexChanged, AddressOf OnUserSelectionChanged
        AddHandler UserListBox.LostFocus, AddressOf OnUserListLostFocus
        AddHandler MemberListBox.ItemCheck, AddressOf OnItemCheck
        ' The button names do not describe their actions: RefreshNotesButton runs AddCalendar and
        ' RefreshNotesCopyButton runs AddUser. This wiring is the only link between each button
        ' and what it does.
        AddHandler RefreshNotesButton.Click, AddressOf AddCalendar
        AddHandler NewCalendarTextBox.GotFocus, AddressOf ClearPlaceholderText
        AddHandler NewCalendarTextBox.KeyPress, AddressOf OnNewCalendarKeyPress
        AddHandler RemoveCalendarButton.Click, AddressOf RemoveCalendar
        AddHandler RefreshNotesCopyButton.Click, AddressOf AddUser
        AddHandler NewUserTextBox.KeyPress, AddressOf OnNewUserKeyPress
        AddHandler RemoveUserButton.Click, AddressOf RemoveSelectedUsers
        ' Here too, only the wiring ties the buttons to their actions: ForwardNoteButton runs
        ' AddSelectedMembers and SaveNoteButton runs RemoveSelectedMember.
        AddHandler ForwardNoteButton.Click, AddressOf AddSelectedMembers
        AddHandler SaveNoteButton.Click, AddressOf RemoveSelectedMember

        ' Config file, credentials and global settings.
        AddHandler ToggleButton.Click, AddressOf BrowseForIniFile
        ' These two save on Leave, once when focus moves away. The boxes below save on
        ' TextChanged, which fires on every keystroke and also whenever code assigns Text.
        AddHandler EntityRootTextBox.Leave, AddressOf SaveAdminEmail
        AddHandler EntityNameTextBox.Leave, AddressOf SaveAdminPassword
        AddHandler LeaveTextBox.TextChanged, AddressOf SaveDisplayName
        AddHandler PrimaryTextBox.TextChanged, AddressOf SaveTextValue3Changed
        AddHandler SecondaryTextBox.TextChanged, AddressOf SaveTextValue4Changed
        ' CheckedChanged and ValueChanged, like TextChanged, also fire when code sets the value,
        ' not only when the user changes it.
        AddHandler PrimaryCheckBox.CheckedChanged, AddressOf SaveDeleteOthers
        AddHandler FifthTextBox.TextChanged, AddressOf SaveLicenseEmail
        AddHandler ThirdTextBox.TextChanged, AddressOf SaveServerAddress
        AddHandler NumericInterval.ValueChanged, AddressOf SaveServerLoad
        AddHandler FourthButton.Click, AddressOf ToggleWidth

        ' Private-appointment mode and logging.
        AddHandler InstanceRadioButton.CheckedChanged, AddressOf OnFirstRadioChanged
        AddHandler UnconfiguredRadioButton.CheckedChanged, AddressOf OnSecondRadioChanged
        AddHandler ConfiguredRadioButton.CheckedChanged, AddressOf OnThirdRadioChanged
        AddHandler IdentityTextBox.TextChanged, AddressOf OnSettingTextChanged
        AddHandler ReportDeletedRadioButton.CheckedChanged, AddressOf OnOption1CheckedChanged
        AddHandler AutoCheckRadioButton.CheckedChanged, AddressOf OnOption2CheckedChanged

        ' Per-calendar settings.
        AddHandler InstanceNoteTextBox.TextChanged, AddressOf SaveValue1Click
        AddHandler LetterheadTextBox.TextChanged, AddressOf SaveValue2Click
        AddHandler FolderRootTextBox.TextChanged, AddressOf SaveValue3Click
        AddHandler GroupedAddressTextBox.TextChanged, AddressOf SaveValue4Click
        AddHandler AgentAddressTextBox.TextChanged, AddressOf SaveValue5Click
        AddHandler MailingAddressTextBox.TextChanged, AddressOf SaveValue6Click
        AddHandler ExtraTextBox.TextChanged, AddressOf SaveExtraText
        AddHandler SecondaryCheckBox.CheckedChanged, AddressOf SaveRetentionMode
        AddHandler NinthCheckBox.CheckedChanged, AddressOf SaveLoginMode
        AddHandler OptionCheckBoxA.CheckedChanged, AddressOf SaveAccessMode
        AddHandler OptionCheckBoxB.CheckedChanged, AddressOf SaveFilterMode
        AddHandler OptionCheckBoxC.CheckedChanged, AddressOf SaveFolderMode
        AddHandler ExtraCheckBoxA.CheckedChanged, AddressOf SaveArchiveMode
        AddHandler ExtraCheckBoxB.CheckedChanged, AddressOf SaveSyncMode
        AddHandler ExtraButton.Click, AddressOf OpenOrCreateConfig
        AddHandler OptionsTextBox.TextChanged, AddressOf SaveUserInfo

        ' Import and the two timers.
        AddHandler AutoRetrievalButton.Click, AddressOf ToggleImport
        AddHandler FifthCheckBox.CheckedChanged, AddressOf OnOptionOneChecked
        AddHandler SixthCheckBox.CheckedChanged, AddressOf OnOptionTwoChecked
        AddHandler RetrievedCountTextBox.TextChanged, AddressOf SaveTextValue1Changed
        AddHandler LastCheckTextBox.TextChanged, AddressOf SaveTextValue2Changed
        ' Both timers are wired here, after InitializeComponent, so any tick that arrives before
        ' this line has no handler.
        AddHandler ImportStatusTimer.Tick, AddressOf RefreshStatusDisplay
        AddHandler RefreshTimer.Tick, AddressOf UpdateItemCount

        ' Exchange, directory, export and help.
        AddHandler PrimaryButton.Click, AddressOf CreateCalendarAppointment
        AddHandler OptionButtonC.Click, AddressOf VerifyMailboxes
        AddHandler OpenCrmButton.Click, AddressOf LookupDirectoryEmail
        AddHandler OptionButtonB.Click, AddressOf ExportEntriesToFiles
        AddHandler SixthButton.Click, AddressOf ShowSetupHelp
        AddHandler SeventhButton.Click, AddressOf ShowLicenseInfo
        AddHandler EighthButton.Click, AddressOf ShowOptionsHelp
        AddHandler OptionsButton.Click, AddressOf ShowAboutBox
        AddHandler ExtraActionButton.Click, AddressOf ShowReadme
    End Sub

    ''' <summary>
    ''' Load runs after the constructor has wired every handler. Values that LoadSettings writes
    ''' into controls therefore raise their TextChanged and CheckedChanged handlers. ApplyTooltips
    ''' follows and only sets tooltip text.
    ''' </summary>
    Private Sub SettingsForm_Load(ByVal sender As Object, ByVal e As EventArgs)
        LoadSettings()
        ApplyTooltips()
    End Sub

    ''' <summary>
    ''' Owner-drawn items: a calendar whose position is in _checkedIndexes is drawn in
    ''' HighlightTextColor, and any other in black. ArrayList.Contains compares with Equals, so the
    ''' boxed Integer 2 matches e.Index 2. For example, with _checkedIndexes holding 0 and 2, items
    ''' 0 and 2 are red and item 1 is black.
    ''' </summary>
    Private Sub CalendarListBox_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' Index is -1 when there is no item to draw, for example in an empty list. Indexing Items
        ' with -1 would throw.
        If e.Index < 0 Then Return
        ' This paints the normal or selected background. The text colour below ignores selection,
        ' so a highlighted calendar stays red while selected and no focus rectangle is drawn.
        e.DrawBackground()
        ' SelectMatchingEntry collects the list positions (boxed Integers) of the calendars that
        ' contain the selected user.
        If _checkedIndexes.Contains(e.Index) Then
            ' This brush is created and disposed for each item. Brushes.Black below is a shared
            ' system brush and must not be disposed.
            Using highlight As New SolidBrush(HighlightTextColor)
                e.Graphics.DrawString(CalendarListBox.Items(e.Index).ToString(), e.Font, highlight, e.Bounds)
            End Using
        Else
            e.Graphics.DrawString(CalendarListBox.Items(e.Index).ToString(), e.Font, Brushes.Black, e.Bounds)
        End If
    End Sub

End Class
