' SettingsForm's name for the program's one INI access. It holds no INI code of its own and hands
' every call on to INIWrapper: the 3-argument form reads (Nothing for a missing or empty key),
' the 4-argument form writes (a Nothing value deletes the key).
Public Module IniFile

    Public Function IniValue(ByVal fileName As String, ByVal section As String, ByVal key As String) As String
        Return INIWrapper.GetINIValue(fileName, section, key)
    End Function

    Public Sub IniValue(ByVal fileName As String, ByVal section As String, ByVal key As String, ByVal value As String)
        INIWrapper.WriteINIValue(fileName, section, key, value)
    End Sub

End Module
