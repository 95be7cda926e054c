Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsForm))
        Me.ReportGroupBox = New System.Windows.Forms.GroupBox()
        Me.OptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.OptionsTextBox = New System.Windows.Forms.TextBox()
        Me.OptionsButton = New System.Windows.Forms.Button()
        Me.EighthButton = New System.Windows.Forms.Button()
        Me.SeventhButton = New System.Windows.Forms.Button()
        Me.FifthCheckBox = New System.Windows.Forms.CheckBox()
        Me.SixthCheckBox = New System.Windows.Forms.CheckBox()
        Me.AutoCheckLabel = New System.Windows.Forms.Label()
        Me.NumericInterval = New System.Windows.Forms.NumericUpDown()
        Me.LastCheckLabel = New System.Windows.Forms.Label()
        Me.RetrievedCountLabel = New System.Windows.Forms.Label()
        Me.LastCheckTextBox = New System.Windows.Forms.TextBox()
        Me.RetrievedCountTextBox = New System.Windows.Forms.TextBox()
        Me.AutoRetrievalButton = New System.Windows.Forms.Button()
        Me.AutoCheckRadioButton = New System.Windows.Forms.RadioButton()
        Me.ReportDeletedRadioButton = New System.Windows.Forms.RadioButton()
        Me.InstanceGroupBox = New System.Windows.Forms.GroupBox()
        Me.ExtraButton = New System.Windows.Forms.Button()
        Me.ExtraCheckBoxB = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBoxC = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBoxA = New System.Windows.Forms.CheckBox()
        Me.ExtraCheckBoxA = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBoxB = New System.Windows.Forms.CheckBox()
        Me.NinthCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExtraActionButton = New System.Windows.Forms.Button()
        Me.SixthButton = New System.Windows.Forms.Button()
        Me.ExtraTextBox = New System.Windows.Forms.TextBox()
        Me.ThirdTextBox = New System.Windows.Forms.TextBox()
        Me.ExtraLabel = New System.Windows.Forms.Label()
        Me.FourthLabel = New System.Windows.Forms.Label()
        Me.SecondaryCheckBox = New System.Windows.Forms.CheckBox()
        Me.MailingAddressTextBox = New System.Windows.Forms.TextBox()
        Me.AgentAddressTextBox = New System.Windows.Forms.TextBox()
        Me.GroupedAddressTextBox = New System.Windows.Forms.TextBox()
        Me.FolderRootTextBox = New System.Windows.Forms.TextBox()
        Me.LetterheadTextBox = New System.Windows.Forms.TextBox()
        Me.InstanceNoteTextBox = New System.Windows.Forms.TextBox()
        Me.CalendarNameTextBox = New System.Windows.Forms.TextBox()
        Me.MailingAddressLabel = New System.Windows.Forms.Label()
        Me.AgentAddressLabel = New System.Windows.Forms.Label()
        Me.GroupedAddressLabel = New System.Windows.Forms.Label()
        Me.LetterheadLabel = New System.Windows.Forms.Label()
        Me.FolderRootLabel = New System.Windows.Forms.Label()
        Me.InstanceNoteLabel = New System.Windows.Forms.Label()
        Me.InstanceKeyLabel = New System.Windows.Forms.Label()
        Me.IdentityGroupBox = New System.Windows.Forms.GroupBox()
        Me.IdentityTextBox = New System.Windows.Forms.TextBox()
        Me.ConfiguredRadioButton = New System.Windows.Forms.RadioButton()
        Me.UnconfiguredRadioButton = New System.Windows.Forms.RadioButton()
        Me.InstanceRadioButton = New System.Windows.Forms.RadioButton()
        Me.ToggleButton = New System.Windows.Forms.Button()
        Me.TicketGroupBox = New System.Windows.Forms.GroupBox()
        Me.CaptionLabel = New System.Windows.Forms.Label()
        Me.OptionButtonC = New System.Windows.Forms.Button()
        Me.OptionButtonB = New System.Windows.Forms.Button()
        Me.lb_status = New System.Windows.Forms.TextBox()
        Me.SecondaryLabel = New System.Windows.Forms.Label()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.PrimaryButton = New System.Windows.Forms.Button()
        Me.SubjectPanel = New System.Windows.Forms.Panel()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.SubjectLabel = New System.Windows.Forms.Label()
        Me.AutodiscoverUrlTextBox = New System.Windows.Forms.TextBox()
        Me.IniPathLabel = New System.Windows.Forms.Label()
        Me.PhoneNotesLabel = New System.Windows.Forms.Label()
        Me.PendingNoteLabel = New System.Windows.Forms.Label()
        Me.AccessibilityLabel = New System.Windows.Forms.Label()
        Me.BasicTicketLabel = New System.Windows.Forms.Label()
        Me.MemberListBox = New System.Windows.Forms.CheckedListBox()
        Me.RemoveUserButton = New System.Windows.Forms.Button()
        Me.SaveNoteButton = New System.Windows.Forms.Button()
        Me.ForwardNoteButton = New System.Windows.Forms.Button()
        Me.RemoveCalendarButton = New System.Windows.Forms.Button()
        Me.OpenCrmButton = New System.Windows.Forms.Button()
        Me.TemplateLabel = New System.Windows.Forms.Label()
        Me.EntitiesLabel = New System.Windows.Forms.Label()
        Me.StaffLabel = New System.Windows.Forms.Label()
        Me.UserListBox = New System.Windows.Forms.ListBox()
        Me.CalendarListBox = New System.Windows.Forms.ListBox()
        Me.LeaveTextBox = New System.Windows.Forms.TextBox()
        Me.EntityNameTextBox = New System.Windows.Forms.TextBox()
        Me.FooterLabel = New System.Windows.Forms.Label()
        Me.EntityRootTextBox = New System.Windows.Forms.TextBox()
        Me.EntityNameLabel = New System.Windows.Forms.Label()
        Me.EntityIdLabel = New System.Windows.Forms.Label()
        Me.NewUserTextBox = New System.Windows.Forms.TextBox()
        Me.NewCalendarTextBox = New System.Windows.Forms.TextBox()
        Me.RefreshNotesCopyButton = New System.Windows.Forms.Button()
        Me.RefreshNotesButton = New System.Windows.Forms.Button()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.IniOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ImportStatusTimer = New System.Windows.Forms.Timer(Me._components)
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.IntervalLabel = New System.Windows.Forms.Label()
        Me.PrimaryTextBox = New System.Windows.Forms.TextBox()
        Me.PrimaryLabel = New System.Windows.Forms.Label()
        Me.SecondaryTextBox = New System.Windows.Forms.TextBox()
        Me.PrimaryCheckBox = New System.Windows.Forms.CheckBox()
        Me.FourthButton = New System.Windows.Forms.Button()
        Me.FifthLabel = New System.Windows.Forms.Label()
        Me.FifthTextBox = New System.Windows.Forms.TextBox()
        Me.ReportGroupBox.SuspendLayout()
        Me.OptionsGroupBox.SuspendLayout()
        CType(Me.NumericInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InstanceGroupBox.SuspendLayout()
        Me.IdentityGroupBox.SuspendLayout()
        Me.TicketGroupBox.SuspendLayout()
        Me.SubjectPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReportGroupBox
        '
        Me.ReportGroupBox.Controls.Add(Me.OptionsGroupBox)
        Me.ReportGroupBox.Controls.Add(Me.EighthButton)
        Me.ReportGroupBox.Controls.Add(Me.SeventhButton)
        Me.ReportGroupBox.Controls.Add(Me.FifthCheckBox)
        Me.ReportGroupBox.Controls.Add(Me.SixthCheckBox)
        Me.ReportGroupBox.Controls.Add(Me.AutoCheckLabel)
        Me.ReportGroupBox.Controls.Add(Me.NumericInterval)
        Me.ReportGroupBox.Controls.Add(Me.LastCheckLabel)
        Me.ReportGroupBox.Controls.Add(Me.RetrievedCountLabel)
        Me.ReportGroupBox.Controls.Add(Me.LastCheckTextBox)
        Me.ReportGroupBox.Controls.Add(Me.RetrievedCountTextBox)
        Me.ReportGroupBox.Controls.Add(Me.AutoRetrievalButton)
        Me.ReportGroupBox.Controls.Add(Me.AutoCheckRadioButton)
        Me.ReportGroupBox.Controls.Add(Me.ReportDeletedRadioButton)
        Me.ReportGroupBox.Controls.Add(Me.InstanceGroupBox)
        Me.ReportGroupBox.Controls.Add(Me.IdentityGroupBox)
        Me.ReportGroupBox.Location = New System.Drawing.Point(764, 1)
        Me.ReportGroupBox.Name = "grpEmRep"
        Me.ReportGroupBox.Size = New System.Drawing.Size(316, 695)
        Me.ReportGroupBox.TabIndex = 13
        Me.ReportGroupBox.TabStop = False
        Me.ReportGroupBox.Text = "Email Reporting"
        '
        'OptionsGroupBox
        '
        Me.OptionsGroupBox.Controls.Add(Me.OptionsTextBox)
        Me.OptionsGroupBox.Controls.Add(Me.OptionsButton)
        Me.OptionsGroupBox.Location = New System.Drawing.Point(7, 529)
        Me.OptionsGroupBox.Name = "grpEmRec"
        Me.OptionsGroupBox.Size = New System.Drawing.Size(299, 45)
        Me.OptionsGroupBox.TabIndex = 40
        Me.OptionsGroupBox.TabStop = False
        Me.OptionsGroupBox.Text = "Email Remidner"
        '
        'OptionsTextBox
        '
        Me.OptionsTextBox.Location = New System.Drawing.Point(6, 15)
        Me.OptionsTextBox.Name = "txtEmRecRem"
        Me.OptionsTextBox.Size = New System.Drawing.Size(256, 20)
        Me.OptionsTextBox.TabIndex = 40
        '
        'OptionsButton
        '
        Me.OptionsButton.BackColor = System.Drawing.SystemColors.Info
        Me.OptionsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionsButton.Location = New System.Drawing.Point(269, 15)
        Me.OptionsButton.Name = "Button1"
        Me.OptionsButton.Size = New System.Drawing.Size(22, 20)
        Me.OptionsButton.TabIndex = 39
        Me.OptionsButton.Text = "X"
        Me.OptionsButton.UseVisualStyleBackColor = False
        '
        'EighthButton
        '
        Me.EighthButton.BackColor = System.Drawing.SystemColors.Info
        Me.EighthButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EighthButton.Location = New System.Drawing.Point(276, 625)
        Me.EighthButton.Name = "btnEmRecAdd"
        Me.EighthButton.Size = New System.Drawing.Size(22, 20)
        Me.EighthButton.TabIndex = 39
        Me.EighthButton.Text = "X"
        Me.EighthButton.UseVisualStyleBackColor = False
        '
        'SeventhButton
        '
        Me.SeventhButton.BackColor = System.Drawing.SystemColors.Info
        Me.SeventhButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SeventhButton.Location = New System.Drawing.Point(129, 580)
        Me.SeventhButton.Name = "btnEmRecRem"
        Me.SeventhButton.Size = New System.Drawing.Size(22, 20)
        Me.SeventhButton.TabIndex = 39
        Me.SeventhButton.Text = "X"
        Me.SeventhButton.UseVisualStyleBackColor = False
        '
        'FifthCheckBox
        '
        Me.FifthCheckBox.AutoSize = True
        Me.FifthCheckBox.Location = New System.Drawing.Point(115, 626)
        Me.FifthCheckBox.Name = "chkRepFoldU"
        Me.FifthCheckBox.Size = New System.Drawing.Size(148, 17)
        Me.FifthCheckBox.TabIndex = 16
        Me.FifthCheckBox.Text = "Report ""Folder Updated"""
        Me.FifthCheckBox.UseVisualStyleBackColor = True
        '
        'SixthCheckBox
        '
        Me.SixthCheckBox.AutoSize = True
        Me.SixthCheckBox.Checked = True
        Me.SixthCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SixthCheckBox.Location = New System.Drawing.Point(13, 625)
        Me.SixthCheckBox.Name = "ckBxRepSubj"
        Me.SixthCheckBox.Size = New System.Drawing.Size(97, 17)
        Me.SixthCheckBox.TabIndex = 15
        Me.SixthCheckBox.Text = "Report Subject"
        Me.SixthCheckBox.UseVisualStyleBackColor = True
        '
        'AutoCheckLabel
        '
        Me.AutoCheckLabel.AutoSize = True
        Me.AutoCheckLabel.Location = New System.Drawing.Point(12, 582)
        Me.AutoCheckLabel.Name = "lblAutoEm"
        Me.AutoCheckLabel.Size = New System.Drawing.Size(65, 13)
        Me.AutoCheckLabel.TabIndex = 13
        Me.AutoCheckLabel.Text = "Auto check"
        '
        'NumericInterval
        '
        Me.NumericInterval.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericInterval.Location = New System.Drawing.Point(76, 580)
        Me.NumericInterval.Name = "numEmRepTim"
        Me.NumericInterval.Size = New System.Drawing.Size(47, 20)
        Me.NumericInterval.TabIndex = 12
        '
        'LastCheckLabel
        '
        Me.LastCheckLabel.AutoSize = True
        Me.LastCheckLabel.Location = New System.Drawing.Point(9, 674)
        Me.LastCheckLabel.Name = "lblAutoTim"
        Me.LastCheckLabel.Size = New System.Drawing.Size(172, 13)
        Me.LastCheckLabel.TabIndex = 11
        Me.LastCheckLabel.Text = "Time last auto check (minutes/ago)"
        '
        'RetrievedCountLabel
        '
        Me.RetrievedCountLabel.AutoSize = True
        Me.RetrievedCountLabel.Location = New System.Drawing.Point(9, 653)
        Me.RetrievedCountLabel.Name = "lblEmAR"
        Me.RetrievedCountLabel.Size = New System.Drawing.Size(165, 13)
        Me.RetrievedCountLabel.TabIndex = 11
        Me.RetrievedCountLabel.Text = "Total emails auto-retreived so far:"
        '
        'LastCheckTextBox
        '
        Me.LastCheckTextBox.Location = New System.Drawing.Point(185, 667)
        Me.LastCheckTextBox.Name = "txtTimeLA"
        Me.LastCheckTextBox.Size = New System.Drawing.Size(27, 20)
        Me.LastCheckTextBox.TabIndex = 10
        '
        'RetrievedCountTextBox
        '
        Me.RetrievedCountTextBox.Location = New System.Drawing.Point(185, 646)
        Me.RetrievedCountTextBox.Name = "txtTotEmR"
        Me.RetrievedCountTextBox.Size = New System.Drawing.Size(27, 20)
        Me.RetrievedCountTextBox.TabIndex = 9
        '
        'AutoRetrievalButton
        '
        Me.AutoRetrievalButton.Location = New System.Drawing.Point(217, 649)
        Me.AutoRetrievalButton.Name = "btnEmAutoRec"
        Me.AutoRetrievalButton.Size = New System.Drawing.Size(89, 38)
        Me.AutoRetrievalButton.TabIndex = 8
        Me.AutoRetrievalButton.Text = "Turn On Auto Retrieval"
        Me.AutoRetrievalButton.UseVisualStyleBackColor = True
        '
        'AutoCheckRadioButton
        '
        Me.AutoCheckRadioButton.AutoSize = True
        Me.AutoCheckRadioButton.Location = New System.Drawing.Point(183, 606)
        Me.AutoCheckRadioButton.Name = "ckBxAutoEmRec"
        Me.AutoCheckRadioButton.Size = New System.Drawing.Size(76, 17)
        Me.AutoCheckRadioButton.TabIndex = 7
        Me.AutoCheckRadioButton.Text = "Auto check"
        Me.AutoCheckRadioButton.UseVisualStyleBackColor = True
        '
        'ReportDeletedRadioButton
        '
        Me.ReportDeletedRadioButton.AutoSize = True
        Me.ReportDeletedRadioButton.Location = New System.Drawing.Point(12, 606)
        Me.ReportDeletedRadioButton.Name = "chkRepDelE"
        Me.ReportDeletedRadioButton.Size = New System.Drawing.Size(165, 17)
        Me.ReportDeletedRadioButton.TabIndex = 5
        Me.ReportDeletedRadioButton.Text = "Report Deleted e-mail item(s)"
        Me.ReportDeletedRadioButton.UseVisualStyleBackColor = True
        '
        'InstanceGroupBox
        '
        Me.InstanceGroupBox.Controls.Add(Me.ExtraButton)
        Me.InstanceGroupBox.Controls.Add(Me.ExtraCheckBoxB)
        Me.InstanceGroupBox.Controls.Add(Me.OptionCheckBoxC)
        Me.InstanceGroupBox.Controls.Add(Me.OptionCheckBoxA)
        Me.InstanceGroupBox.Controls.Add(Me.ExtraCheckBoxA)
        Me.InstanceGroupBox.Controls.Add(Me.OptionCheckBoxB)
        Me.InstanceGroupBox.Controls.Add(Me.NinthCheckBox)
        Me.InstanceGroupBox.Controls.Add(Me.ExtraActionButton)
        Me.InstanceGroupBox.Controls.Add(Me.SixthButton)
        Me.InstanceGroupBox.Controls.Add(Me.ExtraTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.ThirdTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.ExtraLabel)
        Me.InstanceGroupBox.Controls.Add(Me.FourthLabel)
        Me.InstanceGroupBox.Controls.Add(Me.SecondaryCheckBox)
        Me.InstanceGroupBox.Controls.Add(Me.MailingAddressTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.AgentAddressTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.GroupedAddressTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.FolderRootTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.LetterheadTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.InstanceNoteTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.CalendarNameTextBox)
        Me.InstanceGroupBox.Controls.Add(Me.MailingAddressLabel)
        Me.InstanceGroupBox.Controls.Add(Me.AgentAddressLabel)
        Me.InstanceGroupBox.Controls.Add(Me.GroupedAddressLabel)
        Me.InstanceGroupBox.Controls.Add(Me.LetterheadLabel)
        Me.InstanceGroupBox.Controls.Add(Me.FolderRootLabel)
        Me.InstanceGroupBox.Controls.Add(Me.InstanceNoteLabel)
        Me.InstanceGroupBox.Controls.Add(Me.InstanceKeyLabel)
        Me.InstanceGroupBox.Location = New System.Drawing.Point(6, 114)
        Me.InstanceGroupBox.Name = "grpBxBas"
        Me.InstanceGroupBox.Size = New System.Drawing.Size(300, 409)
        Me.InstanceGroupBox.TabIndex = 4
        Me.InstanceGroupBox.TabStop = False
        Me.InstanceGroupBox.Text = "Basic instance config and local directory structure"
        '
        'ExtraButton
        '
        Me.ExtraButton.Image = Global.WindowsApplication1.My.Resources.Resources.icon_new
        Me.ExtraButton.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ExtraButton.Location = New System.Drawing.Point(270, 325)
        Me.ExtraButton.Name = "ckBxBasNav"
        Me.ExtraButton.Size = New System.Drawing.Size(22, 22)
        Me.ExtraButton.TabIndex = 42
        Me.MainToolTip.SetToolTip(Me.ExtraButton, "The BasicTicket-1 Navigation excel template is used by the IT team when designing" & _
        " BasicTickets for instances.")
        Me.ExtraButton.UseVisualStyleBackColor = True
        '
        'ExtraCheckBoxB
        '
        Me.ExtraCheckBoxB.AutoSize = True
        Me.ExtraCheckBoxB.Location = New System.Drawing.Point(6, 327)
        Me.ExtraCheckBoxB.Name = "ckBxBasPass"
        Me.ExtraCheckBoxB.Size = New System.Drawing.Size(265, 17)
        Me.ExtraCheckBoxB.TabIndex = 41
        Me.ExtraCheckBoxB.TabStop = False
        Me.ExtraCheckBoxB.Text = "An updated instance passemplate is avialable"
        Me.ExtraCheckBoxB.UseVisualStyleBackColor = True
        '
        'OptionCheckBoxC
        '
        Me.OptionCheckBoxC.AutoSize = True
        Me.OptionCheckBoxC.Location = New System.Drawing.Point(6, 311)
        Me.OptionCheckBoxC.Name = "ckBxBasToRcA"
        Me.OptionCheckBoxC.Size = New System.Drawing.Size(161, 17)
        Me.OptionCheckBoxC.TabIndex = 41
        Me.OptionCheckBoxC.TabStop = False
        Me.OptionCheckBoxC.Text = "Instance ToRe-review -Archive"
        Me.OptionCheckBoxC.UseVisualStyleBackColor = True
        '
        'OptionCheckBoxA
        '
        Me.OptionCheckBoxA.AutoSize = True
        Me.OptionCheckBoxA.Location = New System.Drawing.Point(6, 294)
        Me.OptionCheckBoxA.Name = "ckBxBasEmAutoRh"
        Me.OptionCheckBoxA.Size = New System.Drawing.Size(128, 17)
        Me.OptionCheckBoxA.TabIndex = 41
        Me.OptionCheckBoxA.Text = "Email autoresponder"
        Me.OptionCheckBoxA.UseVisualStyleBackColor = True
        '
        'ExtraCheckBoxA
        '
        Me.ExtraCheckBoxA.AutoSize = True
        Me.ExtraCheckBoxA.Location = New System.Drawing.Point(171, 311)
        Me.ExtraCheckBoxA.Name = "ckBxBasPkReAn"
        Me.ExtraCheckBoxA.Size = New System.Drawing.Size(94, 17)
        Me.ExtraCheckBoxA.TabIndex = 40
        Me.ExtraCheckBoxA.Text = "EVERY YEAR"
        Me.ExtraCheckBoxA.UseVisualStyleBackColor = True
        '
        'OptionCheckBoxB
        '
        Me.OptionCheckBoxB.AutoSize = True
        Me.OptionCheckBoxB.Location = New System.Drawing.Point(171, 294)
        Me.OptionCheckBoxB.Name = "ckBxAutoFoldUpd"
        Me.OptionCheckBoxB.Size = New System.Drawing.Size(125, 17)
        Me.OptionCheckBoxB.TabIndex = 40
        Me.OptionCheckBoxB.Text = "Auto update Folders"
        Me.OptionCheckBoxB.UseVisualStyleBackColor = True
        '
        'NinthCheckBox
        '
        Me.NinthCheckBox.AutoSize = True
        Me.NinthCheckBox.Location = New System.Drawing.Point(171, 276)
        Me.NinthCheckBox.Name = "ckBxNamMB"
        Me.NinthCheckBox.Size = New System.Drawing.Size(112, 17)
        Me.NinthCheckBox.TabIndex = 40
        Me.NinthCheckBox.Text = "Name mailbox(es)"
        Me.NinthCheckBox.UseVisualStyleBackColor = True
        '
        'ExtraActionButton
        '
        Me.ExtraActionButton.BackColor = System.Drawing.SystemColors.Info
        Me.ExtraActionButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExtraActionButton.Location = New System.Drawing.Point(109, 379)
        Me.ExtraActionButton.Name = "btnNewTtl"
        Me.ExtraActionButton.Size = New System.Drawing.Size(22, 20)
        Me.ExtraActionButton.TabIndex = 39
        Me.ExtraActionButton.Text = "X"
        Me.ExtraActionButton.UseVisualStyleBackColor = False
        '
        'SixthButton
        '
        Me.SixthButton.BackColor = System.Drawing.SystemColors.Info
        Me.SixthButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SixthButton.Location = New System.Drawing.Point(270, 15)
        Me.SixthButton.Name = "btnBasTTL"
        Me.SixthButton.Size = New System.Drawing.Size(22, 20)
        Me.SixthButton.TabIndex = 39
        Me.SixthButton.Text = "X"
        Me.SixthButton.UseVisualStyleBackColor = False
        '
        'ExtraTextBox
        '
        Me.ExtraTextBox.Location = New System.Drawing.Point(137, 379)
        Me.ExtraTextBox.Name = "txtNewTtl"
        Me.ExtraTextBox.Size = New System.Drawing.Size(150, 20)
        Me.ExtraTextBox.TabIndex = 38
        '
        'ThirdTextBox
        '
        Me.ThirdTextBox.Location = New System.Drawing.Point(160, 355)
        Me.ThirdTextBox.Name = "txtBasKey"
        Me.ThirdTextBox.Size = New System.Drawing.Size(128, 20)
        Me.ThirdTextBox.TabIndex = 38
        '
        'ExtraLabel
        '
        Me.ExtraLabel.AutoSize = True
        Me.ExtraLabel.Location = New System.Drawing.Point(6, 382)
        Me.ExtraLabel.Name = "lblNewTtl"
        Me.ExtraLabel.Size = New System.Drawing.Size(103, 13)
        Me.ExtraLabel.TabIndex = 37
        Me.ExtraLabel.Text = "Create New Title ID:"
        '
        'FourthLabel
        '
        Me.FourthLabel.AutoSize = True
        Me.FourthLabel.Location = New System.Drawing.Point(6, 357)
        Me.FourthLabel.Name = "lblBasKey"
        Me.FourthLabel.Size = New System.Drawing.Size(141, 13)
        Me.FourthLabel.TabIndex = 37
        Me.FourthLabel.Text = "Instance Basic Access Key:"
        '
        'SecondaryCheckBox
        '
        Me.SecondaryCheckBox.AutoSize = True
        Me.SecondaryCheckBox.Location = New System.Drawing.Point(6, 276)
        Me.SecondaryCheckBox.Name = "ckBxOfPa"
        Me.SecondaryCheckBox.Size = New System.Drawing.Size(165, 17)
        Me.SecondaryCheckBox.TabIndex = 36
        Me.SecondaryCheckBox.Text = "Scan for new/updated forms"
        Me.SecondaryCheckBox.UseVisualStyleBackColor = True
        '
        'MailingAddressTextBox
        '
        Me.MailingAddressTextBox.Location = New System.Drawing.Point(7, 247)
        Me.MailingAddressTextBox.Name = "lblMLInsCRM"
        Me.MailingAddressTextBox.Size = New System.Drawing.Size(280, 20)
        Me.MailingAddressTextBox.TabIndex = 11
        '
        'AgentAddressTextBox
        '
        Me.AgentAddressTextBox.Location = New System.Drawing.Point(7, 208)
        Me.AgentAddressTextBox.Name = "lblMLBasTick"
        Me.AgentAddressTextBox.Size = New System.Drawing.Size(281, 20)
        Me.AgentAddressTextBox.TabIndex = 10
        '
        'GroupedAddressTextBox
        '
        Me.GroupedAddressTextBox.Location = New System.Drawing.Point(7, 170)
        Me.GroupedAddressTextBox.Name = "lblMLTicoTBW"
        Me.GroupedAddressTextBox.Size = New System.Drawing.Size(281, 20)
        Me.GroupedAddressTextBox.TabIndex = 9
        '
        'FolderRootTextBox
        '
        Me.FolderRootTextBox.Location = New System.Drawing.Point(7, 131)
        Me.FolderRootTextBox.Name = "lblCURRCRM"
        Me.FolderRootTextBox.Size = New System.Drawing.Size(281, 20)
        Me.FolderRootTextBox.TabIndex = 8
        '
        'LetterheadTextBox
        '
        Me.LetterheadTextBox.Location = New System.Drawing.Point(7, 92)
        Me.LetterheadTextBox.Name = "lblFolINBX"
        Me.LetterheadTextBox.Size = New System.Drawing.Size(281, 20)
        Me.LetterheadTextBox.TabIndex = 7
        '
        'InstanceNoteTextBox
        '
        Me.InstanceNoteTextBox.Location = New System.Drawing.Point(7, 55)
        Me.InstanceNoteTextBox.Name = "lblBgtAlloc"
        Me.InstanceNoteTextBox.Size = New System.Drawing.Size(281, 20)
        Me.InstanceNoteTextBox.TabIndex = 6
        '
        'CalendarNameTextBox
        '
        Me.CalendarNameTextBox.Enabled = False
        Me.CalendarNameTextBox.Location = New System.Drawing.Point(76, 16)
        Me.CalendarNameTextBox.Name = "lblSrtBud"
        Me.CalendarNameTextBox.Size = New System.Drawing.Size(188, 20)
        Me.CalendarNameTextBox.TabIndex = 5
        Me.CalendarNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MailingAddressLabel
        '
        Me.MailingAddressLabel.AutoSize = True
        Me.MailingAddressLabel.Location = New System.Drawing.Point(6, 231)
        Me.MailingAddressLabel.Name = "lblMLcustm"
        Me.MailingAddressLabel.Size = New System.Drawing.Size(267, 13)
        Me.MailingAddressLabel.TabIndex = 4
        Me.MailingAddressLabel.Text = "Mailing address is specified in crmSecurity Settings"
        '
        'AgentAddressLabel
        '
        Me.AgentAddressLabel.AutoSize = True
        Me.AgentAddressLabel.Location = New System.Drawing.Point(6, 193)
        Me.AgentAddressLabel.Name = "lblMLauth"
        Me.AgentAddressLabel.Size = New System.Drawing.Size(291, 13)
        Me.AgentAddressLabel.TabIndex = 4
        Me.AgentAddressLabel.Text = "Pay to Authorized agent address is specified in crmSecurity Settings"
        '
        'GroupedAddressLabel
        '
        Me.GroupedAddressLabel.AutoSize = True
        Me.GroupedAddressLabel.Location = New System.Drawing.Point(6, 154)
        Me.GroupedAddressLabel.Name = "lblMLtigr"
        Me.GroupedAddressLabel.Size = New System.Drawing.Size(247, 13)
        Me.GroupedAddressLabel.TabIndex = 4
        Me.GroupedAddressLabel.Text = "Grouped Mailing Address is specified in crmSettings"
        '
        'LetterheadLabel
        '
        Me.LetterheadLabel.AutoSize = True
        Me.LetterheadLabel.Location = New System.Drawing.Point(6, 78)
        Me.LetterheadLabel.Name = "lblMLplcy"
        Me.LetterheadLabel.Size = New System.Drawing.Size(220, 13)
        Me.LetterheadLabel.TabIndex = 4
        Me.LetterheadLabel.Text = "Pay to Solrario Letrterhead address is in crmSettings"
        '
        'FolderRootLabel
        '
        Me.FolderRootLabel.AutoSize = True
        Me.FolderRootLabel.Location = New System.Drawing.Point(6, 115)
        Me.FolderRootLabel.Name = "lblFoldRoot"
        Me.FolderRootLabel.Size = New System.Drawing.Size(258, 13)
        Me.FolderRootLabel.TabIndex = 4
        Me.FolderRootLabel.Text = "Default profile runs from (TicketOnly Folder directory path):"
        '
        'InstanceNoteLabel
        '
        Me.InstanceNoteLabel.AutoSize = True
        Me.InstanceNoteLabel.Location = New System.Drawing.Point(6, 39)
        Me.InstanceNoteLabel.Name = ResourceStrings.jh(-733514957)
        Me.InstanceNoteLabel.Size = New System.Drawing.Size(231, 13)
        Me.InstanceNoteLabel.TabIndex = 4
        Me.InstanceNoteLabel.Text = ResourceStrings.jh(-733514970)
        '
        'InstanceKeyLabel
        '
        Me.InstanceKeyLabel.AutoSize = True
        Me.InstanceKeyLabel.Location = New System.Drawing.Point(7, 19)
        Me.InstanceKeyLabel.Name = ResourceStrings.jh(-733514893)
        Me.InstanceKeyLabel.Size = New System.Drawing.Size(63, 13)
        Me.InstanceKeyLabel.TabIndex = 4
        Me.InstanceKeyLabel.Text = ResourceStrings.jh(-733514906)
        '
        'IdentityGroupBox
        '
        Me.IdentityGroupBox.Controls.Add(Me.IdentityTextBox)
        Me.IdentityGroupBox.Controls.Add(Me.ConfiguredRadioButton)
        Me.IdentityGroupBox.Controls.Add(Me.UnconfiguredRadioButton)
        Me.IdentityGroupBox.Controls.Add(Me.InstanceRadioButton)
        Me.IdentityGroupBox.Location = New System.Drawing.Point(6, 19)
        Me.IdentityGroupBox.Name = "GroupBox1"
        Me.IdentityGroupBox.Size = New System.Drawing.Size(300, 86)
        Me.IdentityGroupBox.TabIndex = 1
        Me.IdentityGroupBox.TabStop = False
        Me.IdentityGroupBox.Text = "Solrario Adiministration Information"
        '
        'IdentityTextBox
        '
        Me.IdentityTextBox.Location = New System.Drawing.Point(5, 56)
        Me.IdentityTextBox.Name = "txtSRTID"
        Me.IdentityTextBox.Size = New System.Drawing.Size(282, 20)
        Me.IdentityTextBox.TabIndex = 4
        '
        'ConfiguredRadioButton
        '
        Me.ConfiguredRadioButton.AutoSize = True
        Me.ConfiguredRadioButton.Location = New System.Drawing.Point(6, 38)
        Me.ConfiguredRadioButton.Name = "rdEXTIp"
        Me.ConfiguredRadioButton.Size = New System.Drawing.Size(200, 17)
        Me.ConfiguredRadioButton.TabIndex = 3
        Me.ConfiguredRadioButton.TabStop = True
        Me.ConfiguredRadioButton.Text = "Configured under instance's Identities"
        Me.ConfiguredRadioButton.UseVisualStyleBackColor = True
        '
        'UnconfiguredRadioButton
        '
        Me.UnconfiguredRadioButton.AutoSize = True
        Me.UnconfiguredRadioButton.Location = New System.Drawing.Point(109, 15)
        Me.UnconfiguredRadioButton.Name = "rdCLNIp"
        Me.UnconfiguredRadioButton.Size = New System.Drawing.Size(144, 17)
        Me.UnconfiguredRadioButton.TabIndex = 2
        Me.UnconfiguredRadioButton.TabStop = True
        Me.UnconfiguredRadioButton.Text = "Clean / or Unconfigured"
        Me.UnconfiguredRadioButton.UseVisualStyleBackColor = True
        '
        'InstanceRadioButton
        '
        Me.InstanceRadioButton.AutoSize = True
        Me.InstanceRadioButton.Location = New System.Drawing.Point(6, 15)
        Me.InstanceRadioButton.Name = "ckBxInstCA"
        Me.InstanceRadioButton.Size = New System.Drawing.Size(77, 17)
        Me.InstanceRadioButton.TabIndex = 1
        Me.InstanceRadioButton.TabStop = True
        Me.InstanceRadioButton.Text = "Tigerbase"
        Me.InstanceRadioButton.UseVisualStyleBackColor = True
        '
        'ToggleButton
        '
        Me.ToggleButton.Location = New System.Drawing.Point(86, 664)
        Me.ToggleButton.Name = "btnTCKTX"
        Me.ToggleButton.Size = New System.Drawing.Size(52, 23)
        Me.ToggleButton.TabIndex = 2
        Me.ToggleButton.Text = "Toggle"
        Me.ToggleButton.UseVisualStyleBackColor = True
        '
        'TicketGroupBox
        '
        Me.TicketGroupBox.Controls.Add(Me.CaptionLabel)
        Me.TicketGroupBox.Controls.Add(Me.OptionButtonC)
        Me.TicketGroupBox.Controls.Add(Me.OptionButtonB)
        Me.TicketGroupBox.Controls.Add(Me.lb_status)
        Me.TicketGroupBox.Controls.Add(Me.SecondaryLabel)
        Me.TicketGroupBox.Controls.Add(Me.CountLabel)
        Me.TicketGroupBox.Controls.Add(Me.PrimaryButton)
        Me.TicketGroupBox.Controls.Add(Me.SubjectPanel)
        Me.TicketGroupBox.Controls.Add(Me.IniPathLabel)
        Me.TicketGroupBox.Controls.Add(Me.PhoneNotesLabel)
        Me.TicketGroupBox.Controls.Add(Me.PendingNoteLabel)
        Me.TicketGroupBox.Controls.Add(Me.AccessibilityLabel)
        Me.TicketGroupBox.Controls.Add(Me.ToggleButton)
        Me.TicketGroupBox.Controls.Add(Me.BasicTicketLabel)
        Me.TicketGroupBox.Controls.Add(Me.MemberListBox)
        Me.TicketGroupBox.Controls.Add(Me.RemoveUserButton)
        Me.TicketGroupBox.Controls.Add(Me.SaveNoteButton)
        Me.TicketGroupBox.Controls.Add(Me.ForwardNoteButton)
        Me.TicketGroupBox.Controls.Add(Me.RemoveCalendarButton)
        Me.TicketGroupBox.Controls.Add(Me.OpenCrmButton)
        Me.TicketGroupBox.Controls.Add(Me.TemplateLabel)
        Me.TicketGroupBox.Controls.Add(Me.EntitiesLabel)
        Me.TicketGroupBox.Controls.Add(Me.StaffLabel)
        Me.TicketGroupBox.Controls.Add(Me.UserListBox)
        Me.TicketGroupBox.Controls.Add(Me.CalendarListBox)
        Me.TicketGroupBox.Controls.Add(Me.LeaveTextBox)
        Me.TicketGroupBox.Controls.Add(Me.EntityNameTextBox)
        Me.TicketGroupBox.Controls.Add(Me.FooterLabel)
        Me.TicketGroupBox.Controls.Add(Me.EntityRootTextBox)
        Me.TicketGroupBox.Controls.Add(Me.EntityNameLabel)
        Me.TicketGroupBox.Controls.Add(Me.EntityIdLabel)
        Me.TicketGroupBox.Controls.Add(Me.NewUserTextBox)
        Me.TicketGroupBox.Controls.Add(Me.NewCalendarTextBox)
        Me.TicketGroupBox.Controls.Add(Me.RefreshNotesCopyButton)
        Me.TicketGroupBox.Controls.Add(Me.RefreshNotesButton)
        Me.TicketGroupBox.Location = New System.Drawing.Point(3, 1)
        Me.TicketGroupBox.Name = "grpBxTkt"
        Me.TicketGroupBox.Size = New System.Drawing.Size(755, 695)
        Me.TicketGroupBox.TabIndex = 14
        Me.TicketGroupBox.TabStop = False
        '
        'CaptionLabel
        '
        Me.CaptionLabel.AutoSize = True
        Me.CaptionLabel.Location = New System.Drawing.Point(385, 283)
        Me.CaptionLabel.MinimumSize = New System.Drawing.Size(150, 20)
        Me.CaptionLabel.Name = "btnResetTkt"
        Me.CaptionLabel.Size = New System.Drawing.Size(150, 20)
        Me.CaptionLabel.TabIndex = 46
        Me.CaptionLabel.Text = "Reset Ticket Options"
        '
        'OptionButtonC
        '
        Me.OptionButtonC.Location = New System.Drawing.Point(383, 309)
        Me.OptionButtonC.Name = "chkCleanNotes"
        Me.OptionButtonC.Size = New System.Drawing.Size(152, 23)
        Me.OptionButtonC.TabIndex = 45
        Me.OptionButtonC.Text = "Clear TEXT Note Fields"
        Me.OptionButtonC.UseVisualStyleBackColor = True
        '
        'OptionButtonB
        '
        Me.OptionButtonB.Location = New System.Drawing.Point(284, 444)
        Me.OptionButtonB.Name = "ckBxOpTkt"
        Me.OptionButtonB.Size = New System.Drawing.Size(86, 32)
        Me.OptionButtonB.TabIndex = 44
        Me.OptionButtonB.Text = "Open Ticket after Saving"
        Me.OptionButtonB.UseVisualStyleBackColor = True
        '
        'lb_status
        '
        Me.lb_status.BackColor = System.Drawing.SystemColors.Info
        Me.lb_status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_status.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lb_status.HideSelection = False
        Me.lb_status.Location = New System.Drawing.Point(146, 665)
        Me.lb_status.Name = "ckBxCRC"
        Me.lb_status.Size = New System.Drawing.Size(601, 22)
        Me.lb_status.TabIndex = 31
        Me.lb_status.Visible = False
        '
        'SecondaryLabel
        '
        Me.SecondaryLabel.AutoSize = True
        Me.SecondaryLabel.Location = New System.Drawing.Point(391, 114)
        Me.SecondaryLabel.Name = "ckBxTHRIVE"
        Me.SecondaryLabel.Size = New System.Drawing.Size(79, 13)
        Me.SecondaryLabel.TabIndex = 43
        Me.SecondaryLabel.Text = "CRC Links for "
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        Me.CountLabel.Location = New System.Drawing.Point(484, 114)
        Me.CountLabel.Name = "ckBxGA"
        Me.CountLabel.Size = New System.Drawing.Size(13, 13)
        Me.CountLabel.TabIndex = 42
        Me.CountLabel.Text = "?"
        '
        'PrimaryButton
        '
        Me.PrimaryButton.Location = New System.Drawing.Point(56, 112)
        Me.PrimaryButton.Name = "ckBxSendGrid"
        Me.PrimaryButton.Size = New System.Drawing.Size(74, 39)
        Me.PrimaryButton.TabIndex = 41
        Me.PrimaryButton.Text = "Open GridID in SendGrid"
        Me.PrimaryButton.UseVisualStyleBackColor = True
        '
        'SubjectPanel
        '
        Me.SubjectPanel.BackColor = System.Drawing.SystemColors.Control
        Me.SubjectPanel.Controls.Add(Me.StatusLabel)
        Me.SubjectPanel.Controls.Add(Me.SubjectLabel)
        Me.SubjectPanel.Controls.Add(Me.AutodiscoverUrlTextBox)
        Me.SubjectPanel.Location = New System.Drawing.Point(388, 377)
        Me.SubjectPanel.Name = "grpBxCol"
        Me.SubjectPanel.Size = New System.Drawing.Size(360, 113)
        Me.SubjectPanel.TabIndex = 40
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(3, 6)
        Me.StatusLabel.Name = "txtTickSubj"
        Me.StatusLabel.Size = New System.Drawing.Size(336, 78)
        Me.StatusLabel.TabIndex = 40
        Me.StatusLabel.Text = resources.GetString("txtTickSubj.Text")
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Location = New System.Drawing.Point(3, 93)
        Me.SubjectLabel.Name = "lblTkSub"
        Me.SubjectLabel.Size = New System.Drawing.Size(83, 13)
        Me.SubjectLabel.TabIndex = 40
        Me.SubjectLabel.Text = "Ticket Subject:"
        '
        'AutodiscoverUrlTextBox
        '
        Me.AutodiscoverUrlTextBox.Location = New System.Drawing.Point(92, 90)
        Me.AutodiscoverUrlTextBox.Name = "txt_Subject"
        Me.AutodiscoverUrlTextBox.Size = New System.Drawing.Size(265, 20)
        Me.AutodiscoverUrlTextBox.TabIndex = 38
        '
        'IniPathLabel
        '
        Me.IniPathLabel.AutoSize = True
        Me.IniPathLabel.Location = New System.Drawing.Point(144, 668)
        Me.IniPathLabel.Name = "btnTktSave"
        Me.IniPathLabel.Size = New System.Drawing.Size(45, 13)
        Me.IniPathLabel.TabIndex = 5
        Me.IniPathLabel.Text = "btnTktSave"
        '
        'PhoneNotesLabel
        '
        Me.PhoneNotesLabel.AutoSize = True
        Me.PhoneNotesLabel.Location = New System.Drawing.Point(52, 648)
        Me.PhoneNotesLabel.Name = "lblPhNOtes"
        Me.PhoneNotesLabel.Size = New System.Drawing.Size(87, 13)
        Me.PhoneNotesLabel.TabIndex = 5
        Me.PhoneNotesLabel.Text = "Phone Call Notes"
        '
        'PendingNoteLabel
        '
        Me.PendingNoteLabel.Location = New System.Drawing.Point(7, 187)
        Me.PendingNoteLabel.Name = "btnNotesTB"
        Me.PendingNoteLabel.Size = New System.Drawing.Size(130, 148)
        Me.PendingNoteLabel.TabIndex = 33
        Me.PendingNoteLabel.Text = resources.GetString("btnNotesTB.Text")
        '
        'AccessibilityLabel
        '
        Me.AccessibilityLabel.Location = New System.Drawing.Point(484, 17)
        Me.AccessibilityLabel.Name = "accNotsTxt"
        Me.AccessibilityLabel.Size = New System.Drawing.Size(242, 54)
        Me.AccessibilityLabel.TabIndex = 35
        Me.AccessibilityLabel.Text = "Accessibility requires notes of at least 24 characters.  Please come up"
        '
        'BasicTicketLabel
        '
        Me.BasicTicketLabel.Location = New System.Drawing.Point(10, 496)
        Me.BasicTicketLabel.Name = "ckBxBasicTicket"
        Me.BasicTicketLabel.Size = New System.Drawing.Size(127, 105)
        Me.BasicTicketLabel.TabIndex = 34
        Me.BasicTicketLabel.Text = "Update/Edit Basic Ticket Fields"
        '
        'MemberListBox
        '
        Me.MemberListBox.FormattingEnabled = True
        Me.MemberListBox.Location = New System.Drawing.Point(145, 496)
        Me.MemberListBox.MultiColumn = True
        Me.MemberListBox.Name = "btnListTktsTMPLS"
        Me.MemberListBox.Size = New System.Drawing.Size(603, 169)
        Me.MemberListBox.Sorted = True
        Me.MemberListBox.TabIndex = 32
        '
        'RemoveUserButton
        '
        Me.RemoveUserButton.Image = Global.WindowsApplication1.My.Resources.Resources.HeaderPics3
        Me.RemoveUserButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RemoveUserButton.Location = New System.Drawing.Point(649, 75)
        Me.RemoveUserButton.Name = "btnSearchPhn"
        Me.RemoveUserButton.Size = New System.Drawing.Size(96, 30)
        Me.RemoveUserButton.TabIndex = 27
        Me.RemoveUserButton.Text = "Search By Phone"
        Me.RemoveUserButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RemoveUserButton.UseVisualStyleBackColor = True
        '
        'SaveNoteButton
        '
        Me.SaveNoteButton.Image = Global.WindowsApplication1.My.Resources.Resources.save_32
        Me.SaveNoteButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.SaveNoteButton.Location = New System.Drawing.Point(145, 377)
        Me.SaveNoteButton.Name = "btnSaveNote"
        Me.SaveNoteButton.Size = New System.Drawing.Size(124, 100)
        Me.SaveNoteButton.TabIndex = 30
        Me.SaveNoteButton.Text = "Save Ticket First"
        Me.SaveNoteButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SaveNoteButton.UseVisualStyleBackColor = True
        '
        'ForwardNoteButton
        '
        Me.ForwardNoteButton.Image = Global.WindowsApplication1.My.Resources.Resources.note_forward
        Me.ForwardNoteButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ForwardNoteButton.Location = New System.Drawing.Point(403, 169)
        Me.ForwardNoteButton.Name = "btnForwNOte"
        Me.ForwardNoteButton.Size = New System.Drawing.Size(124, 101)
        Me.ForwardNoteButton.TabIndex = 28
        Me.ForwardNoteButton.Text = "Approve on Accessibility"
        Me.ForwardNoteButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ForwardNoteButton.UseVisualStyleBackColor = True
        '
        'RemoveCalendarButton
        '
        Me.RemoveCalendarButton.Image = Global.WindowsApplication1.My.Resources.Resources.HeaderPics3
        Me.RemoveCalendarButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RemoveCalendarButton.Location = New System.Drawing.Point(232, 75)
        Me.RemoveCalendarButton.Name = "btnPhone"
        Me.RemoveCalendarButton.Size = New System.Drawing.Size(138, 30)
        Me.RemoveCalendarButton.TabIndex = 29
        Me.RemoveCalendarButton.Text = "Call in Phone #"
        Me.RemoveCalendarButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RemoveCalendarButton.UseVisualStyleBackColor = True
        '
        'OpenCrmButton
        '
        Me.OpenCrmButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OpenCrmButton.Location = New System.Drawing.Point(383, 22)
        Me.OpenCrmButton.Name = "btnOpBtc"
        Me.OpenCrmButton.Size = New System.Drawing.Size(95, 41)
        Me.OpenCrmButton.TabIndex = 13
        Me.OpenCrmButton.Text = "Open CRM For Instance"
        Me.OpenCrmButton.UseVisualStyleBackColor = True
        '
        'TemplateLabel
        '
        Me.TemplateLabel.AutoSize = True
        Me.TemplateLabel.Location = New System.Drawing.Point(143, 480)
        Me.TemplateLabel.Name = "btnTktTop"
        Me.TemplateLabel.Size = New System.Drawing.Size(227, 13)
        Me.TemplateLabel.TabIndex = 25
        Me.TemplateLabel.Text = "USE TICKET TEMPLATE FROM BASIC INSTANCE"
        '
        'EntitiesLabel
        '
        Me.EntitiesLabel.AutoSize = True
        Me.EntitiesLabel.Location = New System.Drawing.Point(538, 92)
        Me.EntitiesLabel.Name = "lblGDEnt"
        Me.EntitiesLabel.Size = New System.Drawing.Size(34, 13)
        Me.EntitiesLabel.TabIndex = 22
        Me.EntitiesLabel.Text = "None"
        '
        'StaffLabel
        '
        Me.StaffLabel.AutoSize = True
        Me.StaffLabel.Location = New System.Drawing.Point(143, 92)
        Me.StaffLabel.Name = "lblrpt"
        Me.StaffLabel.Size = New System.Drawing.Size(83, 13)
        Me.StaffLabel.TabIndex = 24
        Me.StaffLabel.Text = "INSTANCE STAFF"
        '
        'UserListBox
        '
        Me.UserListBox.FormattingEnabled = True
        Me.UserListBox.HorizontalExtent = 500
        Me.UserListBox.HorizontalScrollbar = True
        Me.UserListBox.Location = New System.Drawing.Point(541, 110)
        Me.UserListBox.Name = "ckBxGDEnts"
        Me.UserListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.UserListBox.Size = New System.Drawing.Size(207, 225)
        Me.UserListBox.Sorted = True
        Me.UserListBox.TabIndex = 23
        '
        'CalendarListBox
        '
        Me.CalendarListBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CalendarListBox.FormattingEnabled = True
        Me.CalendarListBox.HorizontalExtent = 500
        Me.CalendarListBox.HorizontalScrollbar = True
        Me.CalendarListBox.Location = New System.Drawing.Point(147, 110)
        Me.CalendarListBox.Name = "ckBxNAStaff"
        Me.CalendarListBox.Size = New System.Drawing.Size(223, 225)
        Me.CalendarListBox.Sorted = True
        Me.CalendarListBox.TabIndex = 19
        '
        'LeaveTextBox
        '
        Me.LeaveTextBox.Location = New System.Drawing.Point(145, 54)
        Me.LeaveTextBox.Name = "txtEntLoc"
        Me.LeaveTextBox.Size = New System.Drawing.Size(231, 20)
        Me.LeaveTextBox.TabIndex = 16
        '
        'EntityNameTextBox
        '
        Me.EntityNameTextBox.Location = New System.Drawing.Point(146, 31)
        Me.EntityNameTextBox.Name = "txtEntName"
        Me.EntityNameTextBox.Size = New System.Drawing.Size(231, 20)
        Me.EntityNameTextBox.TabIndex = 16
        '
        'FooterLabel
        '
        Me.FooterLabel.AutoSize = True
        Me.FooterLabel.Location = New System.Drawing.Point(2, 58)
        Me.FooterLabel.Name = "txtEntLocl"
        Me.FooterLabel.Size = New System.Drawing.Size(130, 13)
        Me.FooterLabel.TabIndex = 15
        Me.FooterLabel.Text = "Entity Primary Location:"
        '
        'EntityRootTextBox
        '
        Me.EntityRootTextBox.Location = New System.Drawing.Point(146, 10)
        Me.EntityRootTextBox.Name = "txtEntRoot"
        Me.EntityRootTextBox.Size = New System.Drawing.Size(231, 20)
        Me.EntityRootTextBox.TabIndex = 14
        '
        'EntityNameLabel
        '
        Me.EntityNameLabel.AutoSize = True
        Me.EntityNameLabel.Location = New System.Drawing.Point(3, 35)
        Me.EntityNameLabel.Name = "txtEntName2"
        Me.EntityNameLabel.Size = New System.Drawing.Size(111, 13)
        Me.EntityNameLabel.TabIndex = 15
        Me.EntityNameLabel.Text = "Entity Region Name:"
        '
        'EntityIdLabel
        '
        Me.EntityIdLabel.AutoSize = True
        Me.EntityIdLabel.Location = New System.Drawing.Point(3, 14)
        Me.EntityIdLabel.Name = "txtEntID"
        Me.EntityIdLabel.Size = New System.Drawing.Size(127, 13)
        Me.EntityIdLabel.TabIndex = 17
        Me.EntityIdLabel.Text = "Entity Region Label/Code:"
        '
        'NewUserTextBox
        '
        Me.NewUserTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewUserTextBox.Location = New System.Drawing.Point(541, 341)
        Me.NewUserTextBox.Name = "btnForward"
        Me.NewUserTextBox.Size = New System.Drawing.Size(207, 21)
        Me.NewUserTextBox.TabIndex = 21
        '
        'NewCalendarTextBox
        '
        Me.NewCalendarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewCalendarTextBox.Location = New System.Drawing.Point(146, 341)
        Me.NewCalendarTextBox.Name = "btnCCrc"
        Me.NewCalendarTextBox.Size = New System.Drawing.Size(224, 21)
        Me.NewCalendarTextBox.TabIndex = 18
        '
        'RefreshNotesCopyButton
        '
        Me.RefreshNotesCopyButton.Image = Global.WindowsApplication1.My.Resources.Resources.icon_minus
        Me.RefreshNotesCopyButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RefreshNotesCopyButton.Location = New System.Drawing.Point(383, 337)
        Me.RefreshNotesCopyButton.Name = "btnAddNot_Copy"
        Me.RefreshNotesCopyButton.Size = New System.Drawing.Size(152, 29)
        Me.RefreshNotesCopyButton.TabIndex = 26
        Me.RefreshNotesCopyButton.Text = "Refresh Notes                                                     "
        Me.RefreshNotesCopyButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RefreshNotesCopyButton.UseVisualStyleBackColor = True
        '
        'RefreshNotesButton
        '
        Me.RefreshNotesButton.Image = Global.WindowsApplication1.My.Resources.Resources.icon_minus
        Me.RefreshNotesButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RefreshNotesButton.Location = New System.Drawing.Point(7, 337)
        Me.RefreshNotesButton.Name = "btnRefNot"
        Me.RefreshNotesButton.Size = New System.Drawing.Size(130, 29)
        Me.RefreshNotesButton.TabIndex = 20
        Me.RefreshNotesButton.Text = "Refresh Notes"
        Me.RefreshNotesButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RefreshNotesButton.UseVisualStyleBackColor = True
        '
        'MainToolTip
        '
        Me.MainToolTip.AutoPopDelay = 5000
        Me.MainToolTip.InitialDelay = 200
        Me.MainToolTip.IsBalloon = True
        Me.MainToolTip.ReshowDelay = 100
        Me.MainToolTip.UseAnimation = False
        Me.MainToolTip.UseFading = False
        '
        'IniOpenFileDialog
        '
        Me.IniOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'ImportStatusTimer
        '
        Me.ImportStatusTimer.Enabled = True
        Me.ImportStatusTimer.Interval = 1000
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Enabled = True
        Me.RefreshTimer.Interval = 2000
        '
        'IntervalLabel
        '
        Me.IntervalLabel.AutoSize = True
        Me.IntervalLabel.Location = New System.Drawing.Point(6, 702)
        Me.IntervalLabel.Name = "Label1"
        Me.IntervalLabel.Size = New System.Drawing.Size(65, 13)
        Me.IntervalLabel.TabIndex = 15
        Me.IntervalLabel.Text = "Accelerator"
        '
        'PrimaryTextBox
        '
        Me.PrimaryTextBox.Location = New System.Drawing.Point(77, 698)
        Me.PrimaryTextBox.Name = "txtAccel"
        Me.PrimaryTextBox.Size = New System.Drawing.Size(271, 20)
        Me.PrimaryTextBox.TabIndex = 16
        '
        'PrimaryLabel
        '
        Me.PrimaryLabel.Location = New System.Drawing.Point(1086, 9)
        Me.PrimaryLabel.Name = "LgsSrtct"
        Me.PrimaryLabel.Size = New System.Drawing.Size(149, 575)
        Me.PrimaryLabel.TabIndex = 17
        Me.PrimaryLabel.Text = resources.GetString("LgsSrtct.Text")
        '
        'SecondaryTextBox
        '
        Me.SecondaryTextBox.AllowDrop = True
        Me.SecondaryTextBox.Location = New System.Drawing.Point(1086, 571)
        Me.SecondaryTextBox.Multiline = True
        Me.SecondaryTextBox.Name = "tXTcostms"
        Me.SecondaryTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SecondaryTextBox.Size = New System.Drawing.Size(146, 111)
        Me.SecondaryTextBox.TabIndex = 18
        '
        'PrimaryCheckBox
        '
        Me.PrimaryCheckBox.Location = New System.Drawing.Point(1090, 683)
        Me.PrimaryCheckBox.Name = "clrcosts"
        Me.PrimaryCheckBox.Size = New System.Drawing.Size(142, 36)
        Me.PrimaryCheckBox.TabIndex = 19
        Me.PrimaryCheckBox.Text = "Clear Cost Fields"
        Me.PrimaryCheckBox.UseVisualStyleBackColor = True
        '
        'FourthButton
        '
        Me.FourthButton.Location = New System.Drawing.Point(941, 699)
        Me.FourthButton.Name = "hgcntscr"
        Me.FourthButton.Size = New System.Drawing.Size(139, 20)
        Me.FourthButton.TabIndex = 20
        Me.FourthButton.Text = "Manage New Content Screen"
        Me.FourthButton.UseVisualStyleBackColor = True
        '
        'FifthLabel
        '
        Me.FifthLabel.AutoSize = True
        Me.FifthLabel.Location = New System.Drawing.Point(364, 702)
        Me.FifthLabel.Name = "Label2"
        Me.FifthLabel.Size = New System.Drawing.Size(229, 13)
        Me.FifthLabel.TabIndex = 21
        Me.FifthLabel.Text = "Entity PhID for Solrario Association Inc. (Solrario)"
        '
        'FifthTextBox
        '
        Me.FifthTextBox.Location = New System.Drawing.Point(599, 698)
        Me.FifthTextBox.Name = "txtPhIDGA"
        Me.FifthTextBox.Size = New System.Drawing.Size(157, 20)
        Me.FifthTextBox.TabIndex = 22
        '
        'SettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1084, 803)
        Me.Controls.Add(Me.FifthTextBox)
        Me.Controls.Add(Me.FifthLabel)
        Me.Controls.Add(Me.FourthButton)
        Me.Controls.Add(Me.PrimaryCheckBox)
        Me.Controls.Add(Me.SecondaryTextBox)
        Me.Controls.Add(Me.PrimaryLabel)
        Me.Controls.Add(Me.PrimaryTextBox)
        Me.Controls.Add(Me.IntervalLabel)
        Me.Controls.Add(Me.TicketGroupBox)
        Me.Controls.Add(Me.ReportGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BELRAVIK - v3.0.8 - Solrario Administrative Platform  ///Make sure logged in " & _
    "user has appropriate permissions"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.ReportGroupBox.ResumeLayout(False)
        Me.ReportGroupBox.PerformLayout()
        Me.OptionsGroupBox.ResumeLayout(False)
        Me.OptionsGroupBox.PerformLayout()
        CType(Me.NumericInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InstanceGroupBox.ResumeLayout(False)
        Me.InstanceGroupBox.PerformLayout()
        Me.IdentityGroupBox.ResumeLayout(False)
        Me.IdentityGroupBox.PerformLayout()
        Me.TicketGroupBox.ResumeLayout(False)
        Me.TicketGroupBox.PerformLayout()
        Me.SubjectPanel.ResumeLayout(False)
        Me.SubjectPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
