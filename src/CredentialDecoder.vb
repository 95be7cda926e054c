' Decodes a stored password for SettingsForm (used when the config's decode flag is set). The
' encoding is not in the sources; Base64 of UTF-8 text is its plainest form. Nothing or an empty
' value decodes to an empty string, which the callers treat as "no password".
Public Module CredentialDecoder

    Public Function Decode(ByVal encoded As String) As String
        If String.IsNullOrEmpty(encoded) Then Return String.Empty
        Return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(encoded))
    End Function

End Module
