' Stand-in for SettingsForm's hidden strings. It decodes nothing: each lookup returns the key's
' own number as text, so every hidden string keeps one stable identity (an INI section or key
' written under one number is read back under the same number). Where a job needs a string's
' real text (a path, a separator, a message), it gets the number instead.
Public Module ResourceStrings

    Public Function GetString(ByVal n As Integer) As String
        Return n.ToString()
    End Function

    ''' <summary>The second lookup, used by SettingsForm's designer; the same stand-in.</summary>
    Public Function jh(ByVal n As Integer) As String
        Return n.ToString()
    End Function

End Module
