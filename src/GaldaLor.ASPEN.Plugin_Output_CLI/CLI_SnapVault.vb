Imports ASPEN_Utils

Module CLI_SnapVault
    ''' <summary>
    ''' Schedule lines are written before "snapvault start" lines in each controller's _cmds.txt.
    ''' </summary>
    Sub Output_SnapVault()
        Try
            SnapVault_Schedule()
            SnapVault_Start()

        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try
    End Sub

    Private Sub SnapVault_Start()

        Dim output As String = ""
        Dim file As String = ""
        Dim hostname As String

        For Each tempSnapVaultRow As FilerDataSet.SnapVaultRow In FilerDS.SnapVault
            ' Start lines go to the destination controller's file. They use the row's prepared
            ' expSrcPath and expDestPath as they stand.
            hostname = DBHelper.GetHostnamebyFilerID(tempSnapVaultRow.DestFilerID)
            file = hostname & CLI_Output_Engine.FileExtCommands
            output = "snapvault start -S " & _
                     tempSnapVaultRow.expSrcPath & " " & tempSnapVaultRow.expDestPath
            CLI_Output_Engine.print_to_file(file, output)
        Next

    End Sub


    ''' <summary>
    ''' Two passes over the same rows: all transfer ("-x") schedules come first, then all
    ''' non-transfer ones.
    ''' </summary>
    Private Sub SnapVault_Schedule()

        Dim hostname, output, file As String

        output = ""
        file = ""

        For Each tempSnapVaultSnapScheduleRow As FilerDataSet.SnapVaultSnapScheduleRow In FilerDS.SnapVaultSnapSchedule
            hostname = DBHelper.GetHostnamebyFilerID(tempSnapVaultSnapScheduleRow.FilerID)
            file = hostname & CLI_Output_Engine.FileExtCommands
            output = "" 'to make sure of the value of schedule (for each loop)
            If tempSnapVaultSnapScheduleRow.Transfer Then
                ' For example, volume vol1, snapshot sv_daily, count 7 and schedule 23 give
                ' "snapvault snap sched -x vol1 sv_daily 7@23".
                output = "snapvault snap sched -x " & _
                tempSnapVaultSnapScheduleRow.FlexVolRow.Name & " " & _
                tempSnapVaultSnapScheduleRow.SnapName & " " & _
                tempSnapVaultSnapScheduleRow.SnapCount & "@" & _
                tempSnapVaultSnapScheduleRow.SnapSchedule
            End If

            If output <> "" Then
                CLI_Output_Engine.print_to_file(file, output)
            End If

        Next


        For Each tempSnapVaultSnapScheduleRow As FilerDataSet.SnapVaultSnapScheduleRow In FilerDS.SnapVaultSnapSchedule
            hostname = DBHelper.GetHostnamebyFilerID(tempSnapVaultSnapScheduleRow.FilerID)
            file = hostname & CLI_Output_Engine.FileExtCommands
            output = "" 'to make sure the value of schedule (for each loop)
            ' Second pass: the rows skipped above, written without "-x".
            If tempSnapVaultSnapScheduleRow.Transfer = False Then
                output = "snapvault snap sched " & _
                tempSnapVaultSnapScheduleRow.FlexVolRow.Name & " " & _
                tempSnapVaultSnapScheduleRow.SnapName & " " & _
                tempSnapVaultSnapScheduleRow.SnapCount & "@" & _
                tempSnapVaultSnapScheduleRow.SnapSchedule
            End If
            If output <> "" Then
                CLI_Output_Engine.print_to_file(file, output)
            End If
        Next

    End Sub
End Module
