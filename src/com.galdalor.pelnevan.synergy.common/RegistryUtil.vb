' Registers .clv only under the current user's classes key, so no administrator rights are needed.
' checkFileAssociations reports True only when the extension's default value is the ProgID and the
' open command matches what setFileAssociations writes. Both build that command through
' openCommand, so the two stay in step. Callers check first and set when the check returns False.
Imports Microsoft.Win32

''' <summary>
''' Keeps the portfolio file type (.clv) opening with this program, in the user's classes.
''' </summary>
Public Class RegistryUtil

    Private Const CLV_EXTENSION As String = ".clv"
    Private Const CLV_PROG_ID As String = "GaldaLor.Synergy.Portfolio"

    Private Shared Function openCommand() As String
        ' Both the executable path and %1 are quoted, so paths with spaces survive:
        ' C:\Apps\Synergy.exe gives "C:\Apps\Synergy.exe" "%1". Because the text holds the entry
        ' assembly's location, running from another folder makes the check fail until the
        ' association is set again.
        Return """" & Reflection.Assembly.GetEntryAssembly().Location & """ ""%1"""
    End Function

    ''' <summary>True when .clv files open with this program.</summary>
    Public Shared Function checkFileAssociations() As Boolean
        Using keyExt As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Classes\" & CLV_EXTENSION)
            ' A missing extension key, or a default value naming any other ProgID, counts as not
            ' associated.
            If keyExt Is Nothing OrElse CStr(keyExt.GetValue("")) <> CLV_PROG_ID Then Return False
        End Using
        Using keyCmd As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Classes\" & CLV_PROG_ID & "\shell\open\command")
            ' The comparison is exact and case-sensitive, so a command that differs only in
            ' quoting or case counts as unset.
            Return keyCmd IsNot Nothing AndAlso CStr(keyCmd.GetValue("")) = openCommand()
        End Using
    End Function

    ''' <summary>Makes .clv files open with this program; False when the registry refused.</summary>
    Public Shared Function setFileAssociations() As Boolean
        Try
            ' CreateSubKey opens an existing key, so running this again overwrites the values
            ' instead of failing. The command key is written last, so a failure partway through
            ' still leaves the check returning False.
            Using keyExt As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\" & CLV_EXTENSION)
                keyExt.SetValue("", CLV_PROG_ID)
            End Using
            Using keyProg As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\" & CLV_PROG_ID)
                keyProg.SetValue("", "Synergy Portfolio")
            End Using
            Using keyCmd As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\" & CLV_PROG_ID & "\shell\open\command")
                keyCmd.SetValue("", openCommand())
            End Using
            Return True
        Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException OrElse TypeOf ex Is IO.IOException
            Return False
        End Try
    End Function

End Class
