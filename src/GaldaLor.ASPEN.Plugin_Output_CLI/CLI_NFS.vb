Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_NFS
    ''' <summary>
    ''' Public entry point; an exception from any export row is passed to ASPEN_Util.HandleEx with
    ''' True, and the rows after it are not written.
    ''' </summary>
    Public Sub Output_NFS()
        Try

            NFS_Exports()
            
        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try

    End Sub
    Private Sub NFS_Exports()

        Dim command As String = ""
        Dim filename As String = ""
        Dim hostname As String

        ' Each export row becomes one exportfs -p line in its own filer's file, e.g. ExportString
        ' X and expFullPath /vol/v1 give "exportfs -p X /vol/v1".
        For Each nfsexportrow As FilerDataSet.NFSExportRow In FilerDS.NFSExport

            hostname = DBHelper.GetHostnamebyFilerID(nfsexportrow.FilerID)
            filename = hostname + "_cmds.txt"

            command = "exportfs -p " + nfsexportrow.ExportString + " " + nfsexportrow.expFullPath

            CLI_Output_Engine.print_to_file(filename, command)

        Next

    End Sub
End Module
