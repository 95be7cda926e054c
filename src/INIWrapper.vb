Imports System.Text

''' <summary>
''' The program's one INI access. A key that is missing or empty reads as Nothing, so callers can
''' test Is Nothing and CInt gives 0.
''' </summary>
Public Module INIWrapper

    Public Function GetINIValue(ByVal fileName As String, ByVal section As String, ByVal key As String) As String
        Dim value As New StringBuilder(32768)
        GetPrivateProfileString(section, key, "", value, value.Capacity, fileName)
        If value.Length = 0 Then Return Nothing
        Return value.ToString()
    End Function

    Public Sub WriteINIValue(ByVal fileName As String, ByVal section As String, ByVal key As String, ByVal value As String)
        WritePrivateProfileString(section, key, value, fileName)
    End Sub

End Module
