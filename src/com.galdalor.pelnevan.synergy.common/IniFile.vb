#Region " Imports "
Imports System.Runtime.InteropServices
#End Region

''' <summary>
''' Functionality for reading and setting values of an associated INI File
''' </summary>
Public Class IniFile

#Region " Constants "
    ' Buffer size to read entire inifile in RAM

    Const nBufSize As Integer = 4100
#End Region

#Region " Attributes "
    ' Name of the file
    Private strFilename As String = Nothing
#End Region

#Region " Shared Declarations (for allocating one common buffer for threadsafe-ness "

    ''' <summary>
    ''' Shared by every IniFile instance, this lock serializes all use of lpBuffer; any method
    ''' that passes lpBuffer to a profile API must take the same lock, or two threads could
    ''' overwrite each other's results in the one buffer.
    ''' </summary>
    Private Shared objLock As New Object
    ''' <summary>
    ''' One unmanaged ANSI buffer of nBufSize null characters plus a terminator is allocated
    ''' once for the whole process and reused by every read that returns text; callers pass
    ''' nBufSize as its size, so a single result never exceeds that many characters.
    ''' </summary>
    Private Shared lpBuffer As IntPtr = Marshal.StringToHGlobalAnsi(New String(ControlChars.NullChar, nBufSize))

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="theFilename">IniFile to access</param>
    ''' <remarks>
    ''' this cannot be a network path, it must be local
    ''' </remarks>
    Public Sub New(ByVal theFilename As String)
        ' The name is stored as given and handed unchanged to each profile API call, so no
        ' existence check happens here; a missing file only shows up as defaults or empty
        ' results when reading.
        strFilename = theFilename
    End Sub

#End Region

#Region " Properties "
    ' To get the name of the file.

    Public ReadOnly Property FileName() As String
        Get
            Return strFilename
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' get all section names
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSectionNames() As List(Of String)
        Dim lstSectionNames As List(Of String) = Nothing
        Dim nChars As Integer

        ' Held across both the API call and the parse, because the parse reads lpBuffer and
        ' another thread could refill it in between.
        SyncLock (objLock)

            ' The API fills the buffer with the section names, each ending in a null and the
            ' list ending in a second null; nChars counts the characters copied, not including
            ' that final null.
            nChars = GetPrivateProfileSectionNames(lpBuffer, nBufSize, strFilename)
            ' No sections, or a missing file, gives zero, and the method then returns Nothing
            ' rather than an empty list, so callers must test for Nothing.
            If (nChars > 0) Then
                lstSectionNames = ParseStringsFromBuffer(lpBuffer, nChars)
            End If
        End SyncLock

        Return lstSectionNames

    End Function

    ''' <summary>
    ''' get all key names of a section
    ''' </summary>
    ''' <param name="strSection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSectionKeys(ByVal strSection As String) As List(Of String)
        Dim lstKeyNames As List(Of String) = Nothing
        Dim nChars As Integer

        SyncLock (objLock)
            ' Passing Nothing for both key and default makes GetPrivateProfileString return
            ' every key name of the section as a null-separated list instead of a single
            ' value.
            nChars = GetPrivateProfileString(strSection, Nothing, Nothing, lpBuffer, nBufSize, strFilename)
            ' An unknown section yields zero characters, so Nothing is returned, just as in
            ' GetSectionNames.
            If (nChars > 0) Then
                lstKeyNames = ParseStringsFromBuffer(lpBuffer, nChars)
            End If
        End SyncLock

        Return lstKeyNames
    End Function

    ''' <summary>
    ''' parse utility
    ''' </summary>
    ''' <param name="buffer"></param>
    ''' <param name="nLength"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ParseStringsFromBuffer(ByVal buffer As IntPtr, ByVal nLength As Integer) As List(Of String)
        ' Reads exactly nLength ANSI characters with the embedded nulls included, so the whole
        ' list survives the conversion instead of stopping at the first name.
        Dim strBuffer As String = Marshal.PtrToStringAnsi(buffer, nLength)
        Dim arrStrings As String() = Nothing
        Dim lstReturnStrings As List(Of String) = New List(Of String)

        If (Not strBuffer Is Nothing) Then
            ' Example: with the buffer alpha, null, beta, null and nLength 11, the split
            ' yields alpha, beta and a trailing empty piece; empty pieces are dropped below,
            ' so the list is alpha and beta.
            arrStrings = Split(strBuffer, Chr(0))

            If Not arrStrings Is Nothing Then
                Dim strCurrent As String
                For Each strCurrent In arrStrings
                    If (strCurrent.Length > 0) Then lstReturnStrings.Add(strCurrent)
                Next
            End If
        End If

        Return lstReturnStrings
    End Function

    ''' <summary>
    ''' Reads a string from the Inifile
    ''' </summary>
    ''' <param name="strSection">the section in the ini file</param>
    ''' <param name="strKey">the key under the section to set</param>
    ''' <param name="strDefault">default value if the key is not found</param>
    ''' <returns>
    ''' A string representing the value if found, otherwise strDefault
    ''' </returns>
    ''' <remarks>
    ''' The value is returned with leading and trailing spaces removed
    ''' </remarks>
    Public Function GetString(ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String) As String
        Dim strValue As String
        Dim nChars As Integer

        SyncLock (objLock)

            ' When the key is missing the API copies strDefault into the buffer, so the
            ' default goes through the same trim as a real value.
            nChars = GetPrivateProfileString(strSection, strKey, strDefault, lpBuffer, nBufSize, strFilename)
            strValue = Nothing
            ' A zero count, from an empty value or from an empty or Nothing default, yields
            ' Nothing rather than an empty string.
            If (nChars > 0) Then
                Dim strTemp As String = Marshal.PtrToStringAnsi(lpBuffer, nChars)
                If Not strTemp Is Nothing Then
                    ' Example: a stored value of "  42 " comes back as "42".
                    strValue = strTemp.Trim
                End If
            End If
            ' Returning inside SyncLock still releases the lock, because the block exits as if
            ' wrapped in Try/Finally.
            Return strValue
        End SyncLock
    End Function

    ''' <summary>
    ''' Reads an Integer from the Ini File
    ''' </summary>
    ''' <param name="strSection">the section in the ini file</param>
    ''' <param name="strKey">the key under the section to set</param>
    ''' <param name="nDefault">default value if the key is not found</param>
    ''' <returns>
    ''' An integer value if found, or nDefault is not found
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetInteger(ByVal strSection As String, ByVal strKey As String, ByVal nDefault As Integer) As Integer
        ' No lock is taken because GetPrivateProfileInt returns the number directly and never
        ' touches the shared buffer.
        Return GetPrivateProfileInt(strSection, strKey, nDefault, strFilename)
    End Function

    ''' <summary>
    ''' Reads a Boolean from the Ini File
    ''' </summary>
    ''' <param name="strSection">the section in the ini file</param>
    ''' <param name="strKey">the key under the section to read</param>
    ''' <param name="bDefault">default value if the key is not found</param>
    ''' <returns>
    ''' A boolean value if found, or bDefault is not found
    ''' </returns>
    ''' <remarks>
    ''' If found, the value is determined by one of the following on an inifile:
    '''  - "true","yes","1" map to a boolean "True"
    '''  - "false","no","0" map to a boolean "False"
    ''' </remarks>
    Public Function GetBoolean(ByVal strSection As String, ByVal strKey As String, ByVal bDefault As Boolean) As Boolean
        Dim strValue As String
        Dim bTemp As Boolean

        ' The default is passed as its text "True" or "False", so a missing key comes back as
        ' that text and maps back to bDefault below.
        strValue = GetString(strSection, strKey, bDefault.ToString)

        bTemp = bDefault

        ' Nothing here means GetString read zero characters, for example when the key exists
        ' with an empty value; bDefault is then kept.
        If (strValue IsNot Nothing) Then
            strValue = strValue.ToLower
            ' Matching ignores case because of ToLower and ignores outer spaces because
            ' GetString trimmed them; example: " Yes " becomes "yes" and gives True, while
            ' "on" matches neither case and leaves bDefault.
            Select Case strValue
                Case "true", "yes", "1"
                    bTemp = True
                Case "false", "no", "0"
                    bTemp = False
            End Select
        End If

        Return bTemp
    End Function

    ''' <summary>
    ''' Writes a string to the inifile
    ''' </summary>
    ''' <param name="strSection">the section in the ini file</param>
    ''' <param name="strKey">the key under the section to set</param>
    ''' <param name="strValue">new value for the key</param>
    ''' <returns>True if written successfully</returns>
    ''' <remarks></remarks>
    Public Function WriteString(ByVal strSection As String, ByVal strKey As String, ByVal strValue As String) As Boolean
        Dim nReturnCode As Integer

        ' Under the Win32 rules a Nothing strValue deletes the key and a Nothing strKey
        ' deletes the whole section, so this method also serves for removal.
        nReturnCode = WritePrivateProfileString(strSection, strKey, strValue, strFilename)
        ' Flushing right after each write pushes the change to the file on disk before the
        ' method returns, rather than leaving it only in the system's cached copy.
        Flush()
        ' I like to declare successful if I get a nonzero code
        Return Not (nReturnCode = 0)
    End Function

    ''' <summary>
    ''' Writes an integer to the INI file
    ''' </summary>
    ''' <param name="strSection">the section in the ini file</param>
    ''' <param name="strKey">the key under the section to set</param>
    ''' <param name="nValue">new value for the key</param>
    ''' <returns>True if written successfully</returns>
    ''' <remarks></remarks>
    Public Function WriteInteger(ByVal strSection As String, ByVal strKey As String, ByVal nValue As Integer) As Boolean
        Dim bSuccess As Boolean

        ' WriteString already flushes, so the value is on disk before this returns; example:
        ' 42 is stored as the text 42, which GetInteger reads back as 42.
        bSuccess = WriteString(strSection, strKey, nValue.ToString)
        Flush()
        Return bSuccess
    End Function


    ''' <summary>
    ''' Writes a boolean to the INI file
    ''' </summary>
    ''' <param name="strSection">the section in the ini file</param>
    ''' <param name="strKey">the key under the section to set</param>
    ''' <param name="bValue">new value for the key</param>
    ''' <returns>True if written successfully</returns>
    ''' <remarks>Stores in the file the words "True" or "False"</remarks>
    Public Function WriteBoolean(ByVal strSection As String, ByVal strKey As String, ByVal bValue As Boolean) As Boolean
        Dim bSuccess As Boolean
        ' Boolean.ToString gives "True" or "False", both of which GetBoolean recognizes after
        ' lowering case, so values round-trip.
        bSuccess = WriteString(strSection, strKey, bValue.ToString)
        Flush()
        Return bSuccess
    End Function

    ''' <summary>
    ''' To write or read from the inifile you should call this function as well, 
    ''' otherwise the system file cache might not show all the changes
    ''' </summary>
    Private Sub Flush()
        ' Calling WritePrivateProfileString with section, key and value all null (the zeros
        ' passed through this alias's Integer parameters) flushes the system's cached copy of
        ' the file to disk and writes no entry.
        FlushPrivateProfileString(0, 0, 0, strFilename)
    End Sub

#End Region

End Class
