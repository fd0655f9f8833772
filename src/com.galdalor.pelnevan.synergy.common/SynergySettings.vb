Imports System.IO

''' <summary>
''' The framework's settings, kept for the user in an INI file under the application data folder.
''' Values are read once when the instance is made; setValue changes them in memory and save
''' writes them all back to the file.
''' </summary>
Public Class SynergySettings

    Private Shared theInstance As SynergySettings = Nothing
    Private Shared objLock As New Object

    Private ReadOnly iniSettings As IniFile
    Private ReadOnly dictValues As New Dictionary(Of String, Dictionary(Of String, Object))(StringComparer.OrdinalIgnoreCase)

    Public Shared ReadOnly Property Instance() As SynergySettings
        Get
            SyncLock objLock
                If theInstance Is Nothing Then
                    Dim strFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "GaldaLor", "Synergy")
                    theInstance = New SynergySettings(Path.Combine(strFolder, "SynergySettings.ini"))
                End If
            End SyncLock
            Return theInstance
        End Get
    End Property

    Public Sub New(ByVal strFilename As String)
        iniSettings = New IniFile(strFilename)
        Dim lstSections As List(Of String) = iniSettings.GetSectionNames()
        If lstSections Is Nothing Then Return
        For Each strSection As String In lstSections
            Dim lstKeys As List(Of String) = iniSettings.GetSectionKeys(strSection)
            If lstKeys Is Nothing Then Continue For
            For Each strKey As String In lstKeys
                setValue(strSection, strKey, iniSettings.GetString(strSection, strKey, Nothing))
            Next
        Next
    End Sub

    ''' <summary>
    ''' The stored value, or objDefault when the section or key is absent.
    ''' </summary>
    Public Function getValue(ByVal strSection As String, ByVal strKey As String, ByVal objDefault As Object) As Object
        Dim dictSection As Dictionary(Of String, Object) = Nothing
        If dictValues.TryGetValue(strSection, dictSection) AndAlso dictSection.ContainsKey(strKey) Then
            Return dictSection(strKey)
        End If
        Return objDefault
    End Function

    Public Sub setValue(ByVal strSection As String, ByVal strKey As String, ByVal objValue As Object)
        If Not dictValues.ContainsKey(strSection) Then
            dictValues(strSection) = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        End If
        dictValues(strSection)(strKey) = objValue
    End Sub

    Public Sub save()
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(iniSettings.FileName)))
        For Each section As KeyValuePair(Of String, Dictionary(Of String, Object)) In dictValues
            For Each entry As KeyValuePair(Of String, Object) In section.Value
                iniSettings.WriteString(section.Key, entry.Key, If(entry.Value Is Nothing, "", entry.Value.ToString()))
            Next
        Next
    End Sub

End Class
