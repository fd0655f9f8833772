Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_Aggregates

    ''' <summary>
    ''' Every aggregate is created before any snapshot-reserve command is written, so in each
    ''' controller's command file the aggregate lines come first. Any exception stops the remaining
    ''' output and goes to HandleEx.
    ''' </summary>
    Public Sub Output_Aggregates()
        Try
            Aggr_Create()
            Aggr_SnapReserve()
        Catch ex As Exception
            HandleEx(ex, True)
        End Try
    End Sub

    Private Sub Aggr_Create()
        Dim hostname, cli_cmd, textfilename As String
        Dim DDRow As ASPEN_Utils.HardwareDataSet.DiskDrivesRow

        For Each AggrRow As ASPEN_Utils.FilerDataSet.AggregateRow In FilerDS.Aggregate
            hostname = GetHostnamebyFilerID(AggrRow.FilerID)
            textfilename = hostname & "_cmds.txt"

            ' FindByName returns Nothing for a disk type that has no matching row; the command then
            ' gives the disk count alone, with no size and no RPM option.
            DDRow = HardwareDS.DiskDrives.FindByName(AggrRow.DiskType)
            Dim disksize As String = If(DDRow Is Nothing, "", "@" & DDRow.ONTAPSize)

            ' Any RAIDType other than RAID4 or RAID0 falls back to raid_dp.
            Dim raidtype As String = "raid_dp"

            If AggrRow.RAIDType = "RAID4" Then raidtype = "raid4"
            If AggrRow.RAIDType = "RAID0" Then raidtype = "raid0"

            Dim disktype = ""

            Dim syncmirror As String = ""

            ' Only FC drives get the RPM option. The disk-type and mirror strings otherwise stay
            ' empty and leave only spacing in the command.
            If DDRow IsNot Nothing AndAlso DDRow.Type = "FC" Then disktype = " -R " & DDRow.RPM & " "
            If AggrRow.SyncMirrored = True Then syncmirror = "-m"

            ' A root aggregate is not created but grown: its raid size is set first, then disks
            ' are added. For example, Disks = 16 adds 13 disks of the drive's ONTAPSize.
            If AggrRow.RootAggr = True Then

                cli_cmd = "aggr options " & AggrRow.Name & " raidsize " & AggrRow.RGSize
                print_to_file(textfilename, cli_cmd)
                cli_cmd = "aggr add " & AggrRow.Name & " " & AggrRow.Disks - 3 & disksize

            Else
                cli_cmd = "aggr create " & AggrRow.Name & " " & syncmirror & " -r " & AggrRow.RGSize & " -t " & raidtype & " " & disktype & AggrRow.Disks & disksize
            End If
            print_to_file(textfilename, cli_cmd)

        Next
    End Sub


    ''' <summary>
    ''' One line per aggregate goes to the same hostname-based file as its create command, with the
    ''' SnapReserve value passed as stored.
    ''' </summary>
    Private Sub Aggr_SnapReserve()
        Dim hostname, cli_cmd, textfilename As String

        For Each AggrRow As ASPEN_Utils.FilerDataSet.AggregateRow In FilerDS.Aggregate
            hostname = GetHostnamebyFilerID(AggrRow.FilerID)
            textfilename = hostname & "_cmds.txt"
            cli_cmd = "snap reserve -A " & AggrRow.Name & " " & AggrRow.SnapReserve
            print_to_file(textfilename, cli_cmd)

        Next
    End Sub

End Module
