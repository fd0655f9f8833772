Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_OSSV

    ''' <summary>
    ''' Public entry point; any exception while writing goes to ASPEN_Util.HandleEx with True, so
    ''' the first failing row ends the whole pass.
    ''' </summary>
    Public Sub Output_OSSV()
        Try

            OSSV_Start()

        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try

    End Sub
    Private Sub OSSV_Start()

        Dim command As String = ""
        Dim filename As String = ""
        Dim destHostname As String

        ' Each OSSV row becomes one snapvault start line, filed under the destination filer's
        ' hostname, e.g. destination host d1 gives d1_cmds.txt.
        For Each ossvRow As FilerDataSet.OSSVRow In FilerDS.OSSV
            
            destHostname = DBHelper.GetHostnamebyFilerID(ossvRow.DestFilerID)
            filename = destHostname + "_cmds.txt"

            command = "snapvault start -S " + ossvRow.expSrcPath + " " + ossvRow.expDestPath

            CLI_Output_Engine.print_to_file(filename, command)

        Next

    End Sub

End Module
