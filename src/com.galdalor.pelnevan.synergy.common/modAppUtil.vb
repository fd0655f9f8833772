Imports System.Reflection
Imports System.Configuration

Public Module modAppUtil

    Public Function getApplicationDirectory() As String
        Dim ass As Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly
        Dim strPath As String = ass.Location
        Dim nLastIndex As Integer

        ' Example: an entry assembly at C:\Tools\app.exe gives C:\Tools (/opt/app/app.exe gives
        ' /opt/app); a path with no separator, or with one only at index 0, comes back unchanged.
        nLastIndex = strPath.LastIndexOf(IO.Path.DirectorySeparatorChar)
        If (nLastIndex > 0) Then
            strPath = strPath.Substring(0, nLastIndex)
        End If

        Return strPath
    End Function

    Public Function getApplicationSetting(ByVal strKey As String) As String
        Dim strSetting As String = Nothing

        If (strKey IsNot Nothing) Then
            ' This level opens a merged view of the exe's configuration and the current user's
            ' roaming and local user.config files, so a value saved for the user is found along
            ' with the configured defaults.
            Dim config As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)

            If (Not config Is Nothing) Then
                Dim ugs As UserSettingsGroup = config.GetSectionGroup("userSettings")
                If (Not ugs Is Nothing) Then
                    ' The section name must match the settings class name exactly, or every lookup
                    ' returns Nothing.
                    Dim css As ClientSettingsSection = ugs.Sections("GaldaLor_Synergy.My.MySettings")
                    If (Not css Is Nothing) Then
                        Dim set1 As SettingElement = css.Settings.Get(strKey)
                        If (Not set1 Is Nothing) Then
                            ' InnerXml returns the raw serialized text, so characters escaped in
                            ' XML stay escaped; an ampersand is returned as &amp;.
                            strSetting = set1.Value.ValueXml.InnerXml
                        End If
                    End If
                End If
            End If
        End If

        Return strSetting
    End Function

    Public Function getApplicationSettingBoolean(ByVal strKey As String) As Boolean
        Dim bReturn As Boolean
        Dim strSetting As String = getApplicationSetting(strKey)

        ' Any missing setting or unrecognized text yields False.
        bReturn = False

        If (Not strSetting Is Nothing) Then
            strSetting = strSetting.ToUpper.Trim
            ' Example: a stored " yes" becomes "YES" after ToUpper and Trim and counts as True,
            ' while "on" counts as False.
            If (strSetting = "TRUE" Or strSetting = "YES" Or strSetting = "1") Then
                bReturn = True
            End If
        End If

        Return bReturn
    End Function


    Public Function getApplicationGUID() As String
        Dim ass As Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly
        Return getAssemblyGUID(ass)
    End Function

    Public Function getApplicationVersion() As Version
        Dim ass As Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly
        Return getAssemblyVersion(ass)
    End Function

    Public Function getAssemblyGUID(ByVal assem As Assembly) As String
        Dim strGUID As String = String.Empty

        If Not (assem Is Nothing) Then
            ' Get the Guid associated with this assembly by the AssemblyInfo
            ' class.
            Dim aCustomAttributes() As Object = assem.GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), False)

            ' Only the first GuidAttribute is used; with none the result stays an empty string, as
            ' it does for a Nothing assembly.
            If Not (aCustomAttributes Is Nothing) AndAlso aCustomAttributes.Length > 0 Then
                Dim guid As Runtime.InteropServices.GuidAttribute = _
                    DirectCast(aCustomAttributes(0), System.Runtime.InteropServices.GuidAttribute)

                strGUID = guid.Value
            End If
        End If

        Return strGUID
    End Function

    Public Function getAssemblyVersion(ByVal assem As Assembly) As Version
        Dim ver As Version = Nothing
        Dim assemName As AssemblyName

        If Not (assem Is Nothing) Then
            assemName = assem.GetName()
            If Not (assemName Is Nothing) Then
                ' Left as Nothing when the assembly or its name is Nothing, so callers must check
                ' before comparing versions.
                ver = assemName.Version
            End If
        End If

        Return ver
    End Function

End Module
