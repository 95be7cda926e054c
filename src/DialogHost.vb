' The shared help window SettingsForm's five help buttons use, written for it because no file
' held it: DialogHost.Forms.GetHelpForm() returns one HelpForm, a small window whose read-only
' message box (GetMessageTextBox) shows the text the caller sets before ShowDialog.
Public Module DialogHost

    Public ReadOnly Forms As New DialogForms()

End Module

Public NotInheritable Class DialogForms

    Private _helpForm As HelpForm

    Public Function GetHelpForm() As HelpForm
        If _helpForm Is Nothing OrElse _helpForm.IsDisposed Then _helpForm = New HelpForm()
        Return _helpForm
    End Function

End Class

Public Class HelpForm
    Inherits Form

    Private ReadOnly _messageTextBox As TextBox

    Public Sub New()
        _messageTextBox = New TextBox()
        _messageTextBox.Multiline = True
        _messageTextBox.ReadOnly = True
        _messageTextBox.ScrollBars = ScrollBars.Vertical
        _messageTextBox.Dock = DockStyle.Fill
        Me.ClientSize = New Size(420, 300)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.Add(_messageTextBox)
    End Sub

    Public Function GetMessageTextBox() As TextBox
        Return _messageTextBox
    End Function

End Class
