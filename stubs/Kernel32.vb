' Stand-in for the three kernel32 INI functions the program calls (kernel32 is a Windows DLL and
' is not to be had here). It keeps Windows' rules: sections and keys match without regard to
' case, a Nothing value deletes the key, a Nothing key deletes the section, and the file is made
' on the first write. Backslashes in the path are read as Windows reads them.
Imports System.IO
Imports System.Text

Public Module Kernel32

    Private Function LocalPath(ByVal fileName As String) As String
        Return fileName.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    Private Function SectionOf(ByVal line As String) As String
        Dim t As String = line.Trim()
        If t.StartsWith("[") AndAlso t.EndsWith("]") Then Return t.Substring(1, t.Length - 2).Trim()
        Return Nothing
    End Function

    Private Function KeyOf(ByVal line As String) As String
        Dim eq As Integer = line.IndexOf("="c)
        If eq < 0 Then Return Nothing
        Return line.Substring(0, eq).Trim()
    End Function

    ''' <summary>
    ''' Unlike Windows, this stub has no listing mode: Windows returns all section names when
    ''' lpAppName is Nothing, and all of a section's keys when lpKeyName is Nothing. This stub also
    ''' keeps the quotes around a quoted value, which Windows strips.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String,
                                            ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        lpReturnedString.Length = 0
        lpReturnedString.Append(lpDefault)
        Dim file As String = LocalPath(lpFileName)
        If IO.File.Exists(file) Then
            Dim current As String = Nothing
            For Each line As String In IO.File.ReadAllLines(file)
                Dim section As String = SectionOf(line)
                If section IsNot Nothing Then
                    current = section
                ElseIf String.Equals(current, lpAppName, StringComparison.OrdinalIgnoreCase) AndAlso
                       String.Equals(KeyOf(line), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
                    lpReturnedString.Length = 0
                    lpReturnedString.Append(line.Substring(line.IndexOf("="c) + 1).Trim())
                    Exit For
                End If
            Next
        End If
        If lpReturnedString.Length > nSize - 1 Then lpReturnedString.Length = Math.Max(nSize - 1, 0)
        Return lpReturnedString.Length
    End Function

    Public Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long
        Dim file As String = LocalPath(lpFileName)
        Dim lines As New List(Of String)
        If IO.File.Exists(file) Then lines.AddRange(IO.File.ReadAllLines(file))
        Dim current As String = Nothing
        Dim sectionStart As Integer = -1
        Dim sectionEnd As Integer = lines.Count
        Dim keyLine As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim section As String = SectionOf(lines(i))
            If section IsNot Nothing Then
                If sectionStart >= 0 AndAlso sectionEnd = lines.Count Then sectionEnd = i
                current = section
                If sectionStart < 0 AndAlso String.Equals(section, lpAppName, StringComparison.OrdinalIgnoreCase) Then sectionStart = i
            ElseIf sectionStart >= 0 AndAlso sectionEnd = lines.Count AndAlso keyLine < 0 AndAlso
                   String.Equals(KeyOf(lines(i)), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
                keyLine = i
            End If
        Next
        If lpKeyName Is Nothing Then
            If sectionStart < 0 Then Return 1
            lines.RemoveRange(sectionStart, sectionEnd - sectionStart)
        ElseIf lpString Is Nothing Then
            If keyLine < 0 Then Return 1
            lines.RemoveAt(keyLine)
        ElseIf keyLine >= 0 Then
            lines(keyLine) = lpKeyName & "=" & lpString
        ElseIf sectionStart >= 0 Then
            Dim at As Integer = sectionEnd
            While at > sectionStart + 1 AndAlso lines(at - 1).Trim() = ""
                at -= 1
            End While
            lines.Insert(at, lpKeyName & "=" & lpString)
        Else
            lines.Add("[" & lpAppName & "]")
            lines.Add(lpKeyName & "=" & lpString)
        End If
        IO.File.WriteAllLines(file, lines)
        Return 1
    End Function

    Public Function WritePrivateProfileStringA(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long
        Return WritePrivateProfileString(lpAppName, lpKeyName, lpString, lpFileName)
    End Function

End Module
