Imports ASPEN_Utils.ASPEN_Util
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_CFmode

    Public Sub Output_CFMode()
        Try
            CF_mode()
        Catch ex As Exception
            HandleEx(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' One line is written per controller. The cfmode change is wrapped between switching to the
    ''' advanced privilege level and back to admin, so each line leaves the session at admin level.
    ''' The -f value is taken unchanged from the CFMode column.
    ''' </summary>
    Private Sub CF_mode()
        Dim hostname As String
        Dim cli_cmd As String = ""
        Dim textfilename As String = ""

        For Each filer As ASPEN_Utils.FilerDataSet.FilerRow In FilerDS.Filer
            hostname = GetHostnamebyFilerID(filer.FilerID)
            textfilename = hostname & "_cmds.txt"
            cli_cmd = "priv set advanced ; fcp set cfmode -f " & filer.CFMode & " ; priv set admin"
            print_to_file(textfilename, cli_cmd)
        Next

    End Sub

End Module
