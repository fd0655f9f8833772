Imports ASPEN_Utils
''' <summary>
''' Writes volume commands to "&lt;hostname&gt;_cmds.txt" for each filer, taking them from the
''' FlexVol table of ASPEN_Globals.FilerDS. Output_Flexvols calls the generators in a fixed order,
''' and each one makes a full pass over every FlexVol row. Each file is therefore grouped by setting
''' (all creates, then all snap reserves, and so on) rather than by volume, and every volume's
''' create line comes before its options. Most generators skip rows whose Size is 0, while the sis
''' generators test only the SIS flag. Where no command applies, several generators pass Nothing to
''' print_to_file, and what that writes depends on CLI_Output_Engine.
''' </summary>
Module CLI_FlexVols
    ' Output create flexvol commands
    ' vol create volumename [-l language] [-s {none|file|inode}] aggrname size{k|m|g|t} 
    Public Sub Output_Flexvols()
        ' Creation runs first so that every later option line refers to a volume already created
        ' earlier in the file. An exception skips the remaining generators and goes to HandleEx.
        Try
            Output_FlexvolCreate()
            Output_VolumeSnapReserve()
            Output_VolumeFractionalReserve()
            Output_VolumeSnapAutoDelete()
            Output_VolumeAutoGrow()
            Output_VolumeTryFirst()
            Output_VolumeATimeUpdate()
            Output_VolumeSecurityStyle()
            Output_SnapshotSchedule()
            Output_SIS()
            Output_SIS_Schedule()
        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try
    End Sub

    ' vol create volumename [-l language] [-s {none|file|inode}] 
    '               aggrname size{k|m|g|t} 
    ' Example: vol created -l en_US -s file aggr2 200m
    Private Sub Output_FlexvolCreate()
        ' Writes one sizing command per volume with a nonzero Size. Root volumes are resized with
        ' "vol size" because they already exist, while all other volumes are created on their
        ' expAggregate.
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol

            ' filename  
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            ' Rows with Size 0 produce no line here, and the generators below that test Size skip
            ' them too, so such a volume gets none of those options.
            If oFlexVolRow.Size <> 0 Then
                ' If the volume to be created is the /vol/vol0 root volume, use the VOL SIZE command instead
                If oFlexVolRow.RootVolume Then
                    ' With Name vol0, Size 20 and a Unit that ConvertToShortUnit turns into "g",
                    ' this gives "vol size vol0 20g".
                    cmd = "vol size " & oFlexVolRow.Name & " " & oFlexVolRow.Size & ASPEN_Util.ConvertToShortUnit(oFlexVolRow.Unit)
                Else
                    ' Generated command
                    ' vol create <volname> <aggr.expected> <size>
                    ' --> Assumption: on the predefined aggregate
                    cmd = "vol create " & oFlexVolRow.Name & " " & oFlexVolRow.expAggregate & " " & oFlexVolRow.Size & ASPEN_Util.ConvertToShortUnit(oFlexVolRow.Unit)
                End If
                CLI_Output_Engine.print_to_file(filename, cmd)
            End If
        Next oFlexVolRow
    End Sub

    ' vol options vol {-v} snap-reserve [n] 
    ' -v - Apply to all containing aggregates if the -v option is present
    Private Sub Output_VolumeSnapReserve()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            If oFlexVolRow.Size <> 0 Then 
                ' SnapReserve is multiplied by 100, so a stored 0.25 gives "snap reserve v 25".
                cmd = "snap reserve " & oFlexVolRow.Name & " " & oFlexVolRow.SnapReserve * 100
                CLI_Output_Engine.print_to_file(filename, cmd)
            End If

        Next oFlexVolRow
    End Sub

    ' vol options volname fractional_reserve percent
    Private Sub Output_VolumeFractionalReserve()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            ' Unlike snap reserve, FractionalReserve is written exactly as stored, with no
            ' scaling.
            If oFlexVolRow.Size <> 0 Then 
                ' Generated command
                ' vol options <volname> fractional_reserve [0..100] 
                cmd = "vol options " & oFlexVolRow.Name & " fractional_reserve " & oFlexVolRow.FractionalReserve
                CLI_Output_Engine.print_to_file(filename, cmd)
            End If

        Next oFlexVolRow
    End Sub
    ' snap autodelete volname on 
    ' [commitment commit_level]
    ' [trigger trigger_level]
    ' [target_free_space percent]
    ' [delete_order {newest_first|oldest_first}]
    ' [defer_delete prefix|scheduled|user_created|none]
    ' [prefix prefix_pattern]
    Private Sub Output_VolumeSnapAutoDelete()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            If oFlexVolRow.Size <> 0 Then 
                ' Every sized volume gets exactly one autodelete line, either "on" with options or
                ' "off".
                If oFlexVolRow.SnapshotAutoDelete Then
                    ' Each option is appended only when set: Commitment, Trigger and DeleteOrder
                    ' must be non-null and non-empty. For example, commitment try and trigger
                    ' volume give "snap autodelete v on  commitment try trigger volume".
                    cmd = "snap autodelete " & oFlexVolRow.Name & " on "
                    If Not oFlexVolRow.IsCommitmentNull AndAlso oFlexVolRow.Commitment <> "" Then
                        cmd = cmd & " commitment " & oFlexVolRow.Commitment
                    End If
                    If Not oFlexVolRow.IsTriggerNull AndAlso oFlexVolRow.Trigger <> "" Then
                        cmd = cmd & " trigger " & oFlexVolRow.Trigger
                    End If
                    ' TargetFreeSpace has no null test here, and a value of 0 or less omits the
                    ' option.
                    If oFlexVolRow.TargetFreeSpace > 0 Then
                        cmd = cmd & " target_free_space " & oFlexVolRow.TargetFreeSpace
                    End If
                    If Not oFlexVolRow.IsDeleteOrderNull AndAlso oFlexVolRow.DeleteOrder <> "" Then
                        cmd = cmd & " delete_order " & oFlexVolRow.DeleteOrder
                    End If
                Else
                    cmd = "snap autodelete " & oFlexVolRow.Name & " off"
                End If
                CLI_Output_Engine.print_to_file(filename, cmd)
            End If
        Next oFlexVolRow

    End Sub

    ' vol autosize <vol-name> 
    '       [-m <max-size> [k|m|g|t]? ]? 
    '       [-i <increment-size> [k|m|g|t]? ]? 
    '       [on|off]? 
    Private Sub Output_VolumeAutoGrow()
        ' Writes one autosize line per sized volume: "on" with optional increment and maximum, or
        ' "off".
        Dim strFilerName As String
        Dim strIncrementSize As String
        Dim strMaxSize As String
        Dim cmd As String = ""
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            If oFlexVolRow.Size <> 0 Then 
                'NOTE: Experience error with off being set
                If oFlexVolRow.VolumeAutoGrow Then
                    cmd = "vol autosize " & oFlexVolRow.Name
                    ' And evaluates both operands. Each of -i and -m needs both a nonzero amount
                    ' and a non-empty unit, so increment 10 and max 500, with units converted to
                    ' "g", give "vol autosize v -i 10g -m 500g on".
                    If (oFlexVolRow.VolumeAutoGrowIncrement <> 0) And (oFlexVolRow.VolumeAutoGrowIncrementUnit <> "") Then
                        strIncrementSize = oFlexVolRow.VolumeAutoGrowIncrement & ASPEN_Util.ConvertToShortUnit(oFlexVolRow.VolumeAutoGrowIncrementUnit)
                        cmd = cmd & " -i " & strIncrementSize
                    End If
                    If (oFlexVolRow.VolumeAutoGrowMax <> 0) And (oFlexVolRow.VolumeAutoGrowMaxUnit <> "") Then
                        strMaxSize = oFlexVolRow.VolumeAutoGrowMax & ASPEN_Util.ConvertToShortUnit(oFlexVolRow.VolumeAutoGrowMaxUnit)
                        cmd = cmd & " -m " & strMaxSize
                    End If
                    cmd = cmd & " on"
                Else
                    cmd = "vol autosize " & oFlexVolRow.Name & " off"
                End If
                CLI_Output_Engine.print_to_file(filename, cmd)
            End If
        Next oFlexVolRow
    End Sub

    ' vol options volname try_first [volume_grow|snap_delete]
    Private Sub Output_VolumeTryFirst()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            If oFlexVolRow.Size <> 0 Then 
                ' try_first chooses between autogrow and snapshot autodelete, so it is written
                ' only when both are enabled. Otherwise Nothing is passed.
                If oFlexVolRow.SnapshotAutoDelete AndAlso oFlexVolRow.VolumeAutoGrow Then
                    cmd = "vol options " & oFlexVolRow.Name & " try_first " & oFlexVolRow.TryFirst
                Else
                    cmd = Nothing 
                End If
                CLI_Output_Engine.print_to_file(filename, cmd)
            End If
        Next oFlexVolRow
    End Sub

    ' snap sched volname weeks days hours@hours
    Private Sub Output_SnapshotSchedule()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            If oFlexVolRow.Size <> 0 Then 
                ' Weekly 0, Nightly 2, Hourly 6 and HourlySchedule "8,12,16,20" give "snap sched v
                ' 0 2 6@8,12,16,20". An empty HourlySchedule drops the "@" part.
                cmd = "snap sched " & oFlexVolRow.Name & " " & oFlexVolRow.WeeklySnapshots & " " & oFlexVolRow.NightlySnapshots & " " & oFlexVolRow.HourlySnapshots & IIf(oFlexVolRow.HourlySchedule = "", "", "@" & oFlexVolRow.HourlySchedule)
            Else
                cmd = Nothing 
            End If
            CLI_Output_Engine.print_to_file(filename, cmd)
        Next oFlexVolRow
    End Sub

    ' Sis On <vol_path>
    Private Sub Output_SIS()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            ' The SIS column is checked for null by name first, and AndAlso then reads the typed
            ' flag only when it holds a value. Size is not tested, so zero-size rows are included.
            If Not oFlexVolRow.IsNull("SIS") AndAlso oFlexVolRow.SIS Then 
                cmd = "sis on /vol/" & oFlexVolRow.Name
            Else
                cmd = Nothing
            End If
            CLI_Output_Engine.print_to_file(filename, cmd)
        Next oFlexVolRow
    End Sub

    'sis config -s <schedule> <vol_path>
    Private Sub Output_SIS_Schedule()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            If Not oFlexVolRow.IsNull("SIS") AndAlso oFlexVolRow.SIS Then 
                ' This uses the same condition as Output_SIS, so a volume gets a schedule line
                ' exactly when it gets "sis on". SIS_Schedule is inserted as stored.
                cmd = "sis config -s " & oFlexVolRow.SIS_Schedule & " /vol/" & oFlexVolRow.Name
            Else
                cmd = Nothing
            End If
            CLI_Output_Engine.print_to_file(filename, cmd)
        Next oFlexVolRow

    End Sub

    'qtree security <path> [mixed|ntfs|unix]
    ' qtree security /vol/asqa_oracle unix
    Private Sub Output_VolumeSecurityStyle()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            ' Only output qtree security command if size <>0 and qtree security is not empty
            If oFlexVolRow.Size <> 0 AndAlso oFlexVolRow.SecurityStyle <> "" Then 
                ' Applies the style to the volume's root path /vol/<Name>, and only for sized
                ' volumes with a non-empty SecurityStyle.
                cmd = "qtree security /vol/" & oFlexVolRow.Name & " " & oFlexVolRow.SecurityStyle
            Else
                cmd = Nothing
            End If
            CLI_Output_Engine.print_to_file(filename, cmd)
        Next oFlexVolRow
    End Sub

    ' vol options <volname> no_atime_update {on|off}
    Private Sub Output_VolumeATimeUpdate()
        Dim strFilerName As String
        Dim cmd As String
        Dim filename As String
        Dim oFlexVolRow As FilerDataSet.FlexVolRow
        For Each oFlexVolRow In ASPEN_Globals.FilerDS.FlexVol
            strFilerName = DBHelper.GetHostnamebyFilerID(oFlexVolRow.FilerID)
            filename = strFilerName & "_cmds.txt"

            If oFlexVolRow.Size <> 0 AndAlso Not oFlexVolRow.IsNoATimeUpdateNull Then 
                ' A True NoATimeUpdate gives "on" and False gives "off". A null value, or Size 0,
                ' passes Nothing instead.
                cmd = "vol options " & oFlexVolRow.Name & " no_atime_update " & IIf(oFlexVolRow.NoATimeUpdate, "on", "off")
            Else
                cmd = Nothing
            End If
            CLI_Output_Engine.print_to_file(filename, cmd)
        Next oFlexVolRow
    End Sub

End Module
