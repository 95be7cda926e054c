Partial Class SettingsForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Declared WithEvents so that any Handles clause naming these fields is bound automatically.
    ''' Assigning a new control to a field detaches its handlers from the old control and attaches
    ''' them to the new one. Each field is Nothing until a control is assigned to it.
    ''' </summary>
    Friend WithEvents _numericCount As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread through the message loop, so its handlers
    ''' can update the controls here directly, but a slow handler freezes the form.
    ''' </summary>
    Friend WithEvents _progressTimer As System.Windows.Forms.Timer
    Friend WithEvents _intervalLabel As System.Windows.Forms.Label
    Friend WithEvents _primaryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _labelRetry As System.Windows.Forms.Label
    Friend WithEvents _secondaryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _checkBoxEnable As System.Windows.Forms.CheckBox
    Friend WithEvents _buttonTest As System.Windows.Forms.Button
    Friend WithEvents _checkBoxSecure As System.Windows.Forms.CheckBox
    Friend WithEvents _labelSecure As System.Windows.Forms.Label
    Friend WithEvents _labelPort As System.Windows.Forms.Label
    ''' <summary>
    ''' The port is kept as free text rather than in a numeric control, so its Text may be empty or
    ''' non-numeric and must be parsed before use.
    ''' </summary>
    Friend WithEvents _textPort As System.Windows.Forms.TextBox
    Friend WithEvents _fourthLabel As System.Windows.Forms.Label
    Friend WithEvents _buttonConnect As System.Windows.Forms.Button
    Friend WithEvents _fifthLabel As System.Windows.Forms.Label
    Friend WithEvents _fifthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _checkBoxAutoLoad As System.Windows.Forms.CheckBox
    Friend WithEvents _checkBoxAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents _buttonUp As System.Windows.Forms.Button
    Friend WithEvents _buttonDown As System.Windows.Forms.Button
    Friend WithEvents _buttonSort As System.Windows.Forms.Button
    Friend WithEvents _checkBoxSort As System.Windows.Forms.CheckBox
    Friend WithEvents _groupNotify As System.Windows.Forms.GroupBox
    Friend WithEvents _buttonNotify As System.Windows.Forms.Button
    Friend WithEvents _optionsTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These three checkboxes each hold their own Checked state, and nothing here ties them
    ''' together, so any combination of them may be set at once.
    ''' </summary>
    Friend WithEvents _checkBoxNotify1 As System.Windows.Forms.CheckBox
    Friend WithEvents _checkBoxNotify2 As System.Windows.Forms.CheckBox
    Friend WithEvents _checkBoxNotify3 As System.Windows.Forms.CheckBox
    Friend WithEvents _buttonTestNotify As System.Windows.Forms.Button
    Friend WithEvents _buttonReset As System.Windows.Forms.Button
    Friend WithEvents _captionLabel As System.Windows.Forms.Label
    Friend WithEvents _checkBoxMail As System.Windows.Forms.CheckBox
    Friend WithEvents _checkBoxSound As System.Windows.Forms.CheckBox
    Friend WithEvents _buttonSound As System.Windows.Forms.Button
    Friend WithEvents _extraLabel As System.Windows.Forms.Label
    Friend WithEvents _buttonPlay As System.Windows.Forms.Button
    Friend WithEvents _extraTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _leaveTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _footerLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Changing this label's Text from a thread other than the UI thread needs Invoke, unlike
    ''' changes made from the timer's Tick handlers.
    ''' </summary>
    Friend WithEvents _labelStatus As System.Windows.Forms.Label
End Class
