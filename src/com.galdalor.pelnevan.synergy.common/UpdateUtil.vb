Imports System.Diagnostics

''' <summary>
''' Starts helper programs that need administrator rights.
''' </summary>
Public Class UpdateUtil

    Private Shared ReadOnly theInstance As New UpdateUtil

    Public Shared ReadOnly Property Instance() As UpdateUtil
        Get
            Return theInstance
        End Get
    End Property

    ''' <summary>
    ''' Starts strFile elevated and waits up to nTimeout milliseconds (-1: until it ends) for it.
    ''' Returns False when it could not be started or did not end in time.
    ''' </summary>
    Public Function runAsAdmin(ByVal strFile As String, ByVal nTimeout As Integer) As Boolean
        Dim psi As New ProcessStartInfo(strFile) With {.Verb = "runas", .UseShellExecute = True}
        Try
            Using p As Process = Process.Start(psi)
                Return p IsNot Nothing AndAlso p.WaitForExit(nTimeout)
            End Using
        Catch ex As ComponentModel.Win32Exception
            Return False
        End Try
    End Function

End Class
