' Stand-in for the five images SettingsForm's designer puts on its buttons. The art is not in the
' sources, so each one is a blank (transparent) 16x16 placeholder.
Public Module ImageResources

    Public ReadOnly Property icon_new As New Bitmap(16, 16)
    Public ReadOnly Property HeaderPics3 As New Bitmap(16, 16)
    Public ReadOnly Property save_32 As New Bitmap(16, 16)
    Public ReadOnly Property note_forward As New Bitmap(16, 16)
    Public ReadOnly Property icon_minus As New Bitmap(16, 16)

End Module
