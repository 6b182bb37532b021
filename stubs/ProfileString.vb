' Stand-in for KERNEL32.DLL's GetPrivateProfileString and WritePrivateProfileString, which modIniFile
' declared from a Windows DLL these machines lack: it reads and writes the same "[section]" and "key=value"
' lines of an INI file.
Imports System.IO
Imports System.Text

Module ProfileString

    Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal iniFilename As String) As Integer
        Dim value As String = lpDefault
        If File.Exists(iniFilename) Then
            Dim section As String = Nothing
            For Each line As String In File.ReadAllLines(iniFilename)
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    section = line.Substring(1, line.Length - 2)
                ElseIf section = lpAppName AndAlso line.StartsWith(lpKeyName & "=") Then
                    value = line.Substring(lpKeyName.Length + 1)
                    Exit For
                End If
            Next
        End If
        If value.Length > nSize - 1 Then value = value.Substring(0, nSize - 1)
        lpReturnedString.Length = 0
        lpReturnedString.Append(value)
        Return value.Length
    End Function

    ''' <summary>
    ''' Nothing as key or string deletes nothing here, unlike Windows, which removes the section or
    ''' key.
    ''' </summary>
    Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim lines As New List(Of String)
        If File.Exists(lpFileName) Then lines.AddRange(File.ReadAllLines(lpFileName))
        Dim header As String = "[" & lpApplicationName & "]"
        Dim entry As String = lpKeyName & "=" & lpString
        Dim i As Integer = lines.IndexOf(header) + 1
        If i = 0 Then
            lines.Add(header)
            lines.Add(entry)
        Else
            Do While i < lines.Count AndAlso Not lines(i).StartsWith("[") AndAlso Not lines(i).StartsWith(lpKeyName & "=")
                i += 1
            Loop
            If i < lines.Count AndAlso Not lines(i).StartsWith("[") Then lines(i) = entry Else lines.Insert(i, entry)
        End If
        File.WriteAllLines(lpFileName, lines)
        Return 1
    End Function

End Module
