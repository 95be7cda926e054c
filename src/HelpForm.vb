' The shared help window of SettingsForm's five help buttons (My.Forms.HelpForm): a read-only
' message box that shows the text the caller sets before ShowDialog.
Public Class HelpForm
    Inherits Form

    Friend ReadOnly MessageTextBox As TextBox

    Public Sub New()
        MessageTextBox = New TextBox()
        MessageTextBox.Multiline = True
        MessageTextBox.ReadOnly = True
        MessageTextBox.ScrollBars = ScrollBars.Vertical
        MessageTextBox.Dock = DockStyle.Fill
        Me.ClientSize = New Size(420, 300)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.Add(MessageTextBox)
    End Sub

End Class
