' Stand-in for the kernel32 private profile (INI file) functions that IniFile calls, which Mono
' does not have. Managed code with the Win32 rules the callers rely on: names match without
' regard to case, values are trimmed, a Nothing key lists the keys, a Nothing value deletes the
' key and a Nothing key deletes the section; lists come back null-separated and double-null ended.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Friend Module Kernel32

    Private Function ReadLines(ByVal lpFileName As String) As List(Of String)
        If File.Exists(lpFileName) Then Return New List(Of String)(File.ReadAllLines(lpFileName, Encoding.Default))
        Return New List(Of String)
    End Function

    Private Function SectionOf(ByVal strLine As String) As String
        strLine = strLine.Trim
        If strLine.StartsWith("[") AndAlso strLine.EndsWith("]") Then Return strLine.Substring(1, strLine.Length - 2).Trim
        Return Nothing
    End Function

    ' The index of the section's header line, or -1.
    Private Function FindSection(ByVal lines As List(Of String), ByVal strSection As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            If String.Equals(SectionOf(lines(i)), strSection, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ' The index of the line after the section's last line.
    Private Function SectionEnd(ByVal lines As List(Of String), ByVal nHeader As Integer) As Integer
        Dim i As Integer = nHeader + 1
        While i < lines.Count AndAlso SectionOf(lines(i)) Is Nothing
            i += 1
        End While
        Return i
    End Function

    ' The key and value of an entry line, or Nothing for a blank, comment or header line.
    Private Function EntryOf(ByVal strLine As String) As String()
        Dim n As Integer = strLine.IndexOf("="c)
        If n <= 0 OrElse strLine.TrimStart.StartsWith(";") Then Return Nothing
        Return New String() {strLine.Substring(0, n).Trim, strLine.Substring(n + 1).Trim}
    End Function

    Private Function FindKey(ByVal lines As List(Of String), ByVal nHeader As Integer, ByVal strKey As String) As Integer
        For i As Integer = nHeader + 1 To SectionEnd(lines, nHeader) - 1
            Dim entry As String() = EntryOf(lines(i))
            If entry IsNot Nothing AndAlso String.Equals(entry(0), strKey, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ' Copies the text into the caller's ANSI buffer, cut to fit, and returns the characters copied.
    Private Function CopyOut(ByVal strText As String, ByVal lpBuffer As IntPtr, ByVal nSize As Integer, ByVal bList As Boolean) As Integer
        If nSize <= 0 Then Return 0
        Dim nRoom As Integer = If(bList, nSize - 2, nSize - 1)
        If strText.Length > nRoom Then strText = strText.Substring(0, Math.Max(nRoom, 0))
        Dim bytes As Byte() = Encoding.Default.GetBytes(strText & New String(ControlChars.NullChar, If(bList, 2, 1)))
        Marshal.Copy(bytes, 0, lpBuffer, Math.Min(bytes.Length, nSize))
        Return strText.Length
    End Function

    Private Function JoinList(ByVal items As List(Of String)) As String
        Dim sb As New StringBuilder
        For Each strItem As String In items
            sb.Append(strItem).Append(ControlChars.NullChar)
        Next
        Return sb.ToString
    End Function

    Public Function GetPrivateProfileSectionNames(ByVal lpReturnedString As IntPtr, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim names As New List(Of String)
        For Each strLine As String In ReadLines(lpFileName)
            If SectionOf(strLine) IsNot Nothing Then names.Add(SectionOf(strLine))
        Next
        If names.Count = 0 Then Return 0
        Return CopyOut(JoinList(names), lpReturnedString, nSize, True)
    End Function

    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String,
                                            ByVal lpReturnedString As IntPtr, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        If lpApplicationName Is Nothing Then Return GetPrivateProfileSectionNames(lpReturnedString, nSize, lpFileName)
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim nHeader As Integer = FindSection(lines, lpApplicationName)
        If lpKeyName Is Nothing Then
            If nHeader < 0 Then Return CopyOut("", lpReturnedString, nSize, True)
            Dim keys As New List(Of String)
            For i As Integer = nHeader + 1 To SectionEnd(lines, nHeader) - 1
                If EntryOf(lines(i)) IsNot Nothing Then keys.Add(EntryOf(lines(i))(0))
            Next
            If keys.Count = 0 Then Return CopyOut("", lpReturnedString, nSize, True)
            Return CopyOut(JoinList(keys), lpReturnedString, nSize, True)
        End If
        Dim strValue As String = If(lpDefault, "").Trim
        If nHeader >= 0 Then
            Dim nKey As Integer = FindKey(lines, nHeader, lpKeyName)
            If nKey >= 0 Then strValue = EntryOf(lines(nKey))(1)
        End If
        Return CopyOut(strValue, lpReturnedString, nSize, False)
    End Function

    Public Function GetPrivateProfileInt(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim nHeader As Integer = FindSection(lines, lpApplicationName)
        Dim nKey As Integer = If(nHeader < 0, -1, FindKey(lines, nHeader, lpKeyName))
        If nKey < 0 Then Return nDefault
        ' Like the Win32 call, the leading digits count and anything after them is ignored.
        Dim strValue As String = EntryOf(lines(nKey))(1)
        Dim nLen As Integer = If(strValue.StartsWith("-"), 1, 0)
        While nLen < strValue.Length AndAlso Char.IsDigit(strValue(nLen))
            nLen += 1
        End While
        Dim nValue As Integer
        If Integer.TryParse(strValue.Substring(0, nLen), nValue) Then Return nValue
        Return 0
    End Function

    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        If lpApplicationName Is Nothing Then Return 1
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim nHeader As Integer = FindSection(lines, lpApplicationName)
        If lpKeyName Is Nothing Then
            If nHeader >= 0 Then lines.RemoveRange(nHeader, SectionEnd(lines, nHeader) - nHeader)
        Else
            Dim nKey As Integer = If(nHeader < 0, -1, FindKey(lines, nHeader, lpKeyName))
            If lpString Is Nothing Then
                If nKey >= 0 Then lines.RemoveAt(nKey)
            ElseIf nKey >= 0 Then
                lines(nKey) = lpKeyName & "=" & lpString
            Else
                If nHeader < 0 Then
                    lines.Add("[" & lpApplicationName & "]")
                    nHeader = lines.Count - 1
                End If
                lines.Insert(SectionEnd(lines, nHeader), lpKeyName & "=" & lpString)
            End If
        End If
        Try
            File.WriteAllLines(lpFileName, lines.ToArray, Encoding.Default)
        Catch ex As IOException
            Return 0
        Catch ex As UnauthorizedAccessException
            Return 0
        End Try
        Return 1
    End Function

    ' The files are written at once, so there is no cached copy to flush.
    Public Function FlushPrivateProfileString(ByVal lpApplicationName As Integer, ByVal lpKeyName As Integer, ByVal lpString As Integer, ByVal lpFileName As String) As Integer
        Return 1
    End Function

End Module
