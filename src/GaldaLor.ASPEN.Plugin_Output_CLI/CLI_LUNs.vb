Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_LUNs
    ''' <summary>
    ''' Create and map lines go to each controller's _cmds.txt, while LUN_SDCLI writes client disk
    ''' commands to per-host _snapdrive.txt files; an exception in one step skips the steps after
    ''' it.
    ''' </summary>
    Public Sub Output_LUNs()
        Try

            LUN_Create()
            LUN_Map()

            LUN_SDCLI()

        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try

    End Sub
    Private Sub LUN_Create()

        Dim command As String = ""
        Dim filename As String = ""
        Dim hostname As String

        For Each lunRow As FilerDataSet.LUNRow In FilerDS.LUN

            hostname = DBHelper.GetHostnamebyFilerID(lunRow.FilerID)
            filename = hostname + "_cmds.txt"

            ' Only iGroup-preset rows get controller create lines; Size is joined directly to the
            ' short unit, and "-o noreserve " is added only when Reserved is false.
            If lunRow.PresetValue = "iGroup" Then
                command = "lun create -s " & lunRow.Size & ASPEN_Util.ConvertToShortUnit(lunRow.Unit) & " -t " & lunRow.Type & " " & IIf(lunRow.Reserved, "", "-o noreserve ") & lunRow.expFullPath
                CLI_Output_Engine.print_to_file(filename, command)
            End If

        Next

    End Sub
    Private Sub LUN_Map()

        Dim command As String = ""
        Dim filename As String = ""
        Dim hostname As String

        For Each lunRow As FilerDataSet.LUNRow In FilerDS.LUN

            hostname = DBHelper.GetHostnamebyFilerID(lunRow.FilerID)
            filename = hostname + "_cmds.txt"

            If lunRow.PresetValue = "iGroup" Then

                ' A LUN is treated as unmapped only when MappedTo is empty and iGroupID is null;
                ' it then gets a # comment line instead of a map command.
                If lunRow.MappedTo = "" And lunRow.IsiGroupIDNull Then

                    command = "# LUN mapping skipped for " & lunRow.expFullPath & " since LUN is not mapped to an iGroup."

                Else

                    command = "lun map " & lunRow.expFullPath & " " & lunRow.MappedTo & " "
                    ' The LUN ID is added only when it is present and not negative; otherwise the
                    ' line ends "lun map path group " with no ID.
                    If lunRow.IsIDNull = False AndAlso lunRow.ID >= 0 Then command = command & lunRow.ID

                End If

                CLI_Output_Engine.print_to_file(filename, command)

            End If

        Next

    End Sub
    Private Sub LUN_SDCLI()

        Dim command As String = ""
        Dim filename As String = ""
        Dim hostname As String
        ' Holds the ResourceGroup names already written during this call, so the first LUN of a
        ' group is told apart from later ones.
        Dim SD_Cluster_Names As New List(Of String)

        For Each lunRow As FilerDataSet.LUNRow In FilerDS.LUN

            hostname = DBHelper.GetHostnamebyFilerID(lunRow.FilerID)
            filename = hostname + "_cmds.txt"

            ' Rows with no MappedTo are skipped first, since the host lookups and the output
            ' filename both depend on it.
            If lunRow.MappedTo = "" Then Continue For

            If lunRow.PresetValue = "SDW" Or lunRow.PresetValue = "SDW_Cluster" Then

                Dim LUN_Path As String = "\\controller\share$\LUN"

                ' The UNC path is filer hostname, then volume share, then optional qtree, then LUN
                ' name, e.g. f1, v1, q1, l1 give \\f1\v1$\q1\l1; a negative QtreeID leaves the
                ' qtree out.
                LUN_Path = "\\" + DBHelper.GetHostnamebyFilerID(lunRow.FilerID) + "\"
                LUN_Path = LUN_Path + FilerDS.FlexVol.FindByFlexVolID(lunRow.VolumeID).Name + "$\"
                If lunRow.QtreeID >= 0 Then LUN_Path = LUN_Path + FilerDS.Qtree.FindByQtreeID(lunRow.QtreeID).Name + "\"
                LUN_Path = LUN_Path + lunRow.Name

                command = "sdcli disk create -p " + LUN_Path + " -d " + lunRow.MountPoint + " -z " + CStr(lunRow.expSizeMB)

                If lunRow.PresetValue = "SDW" AndAlso lunRow.MappedTo <> "" Then

                    command = command + " -dtype dedicated  -I "

                    ' A dedicated disk lists initiators only when exactly one Host row has
                    ' Hostname equal to MappedTo; each of that host's HBAs then adds a "hostname
                    ' address" pair after -I.
                    Dim hostArr() As FilerDataSet.HostRow = FilerDS.Host.Select("Hostname = '" & lunRow.MappedTo & "'")

                    If hostArr.Length = 1 Then

                        Dim hostRow As FilerDataSet.HostRow = hostArr(0)

                        For Each hbaRow As FilerDataSet.HBARow In FilerDS.HBA.Select("HostID = " & hostRow.HostID)

                            command = command & hostRow.Hostname & " " & hbaRow.Address & " "

                        Next

                    End If

                ElseIf lunRow.PresetValue = "SDW_Cluster" Then

                    command = command + " -dtype shared  -I "

                    ' For a cluster, MappedTo is matched against ClusterGroup, and every member
                    ' host adds one "hostname address" pair per HBA.
                    For Each hostRow As FilerDataSet.HostRow In FilerDS.Host.Select("ClusterGroup = '" & lunRow.MappedTo & "'")

                        For Each hbaRow As FilerDataSet.HBARow In FilerDS.HBA.Select("HostID = " & hostRow.HostID)

                            command = command & hostRow.Hostname & " " & hbaRow.Address & " "

                        Next

                    Next

                    ' The first LUN seen for a ResourceGroup gets -n with the name twice; later
                    ' LUNs of the same group get -e with the name once.
                    If Not SD_Cluster_Names.Contains(lunRow.ResourceGroup) Then

                        command = command & " -n """ & lunRow.ResourceGroup & """ """ & lunRow.ResourceGroup & """"
                        SD_Cluster_Names.Add(lunRow.ResourceGroup)
                    Else
                        command = command + " -e """ & lunRow.ResourceGroup & """"
                    End If

                End If

                ' Replaces the controller filename set above, so client commands go to MappedTo's
                ' file, e.g. host h1 gives h1_snapdrive.txt.
                filename = lunRow.MappedTo & "_snapdrive.txt"

                CLI_Output_Engine.print_to_file(filename, command)

            End If

        Next

    End Sub

End Module
