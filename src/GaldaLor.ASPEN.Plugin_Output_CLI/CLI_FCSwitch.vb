Imports ASPEN_Utils
''' <summary>
''' Builds per-switch command scripts from the FCSwitch, FCSwitchPort, Zone and ZoneMember tables of
''' ASPEN_Globals.FilerDS, sending each line through CLI_Output_Engine.print_to_file to a file named
''' after the switch. Switches that IsBrocadeSwitch accepts get bare alicreate/zonecreate lines.
''' Switches that IsCiscoSwitch accepts get fcalias-style blocks, each step wrapping its lines in
''' its own "conf t" … "end" session. Output_FCSwitch runs the steps in a fixed order: VSAN
''' creation, VSAN membership, port config, aliases, then zoning. As a result, a "_switchconfig.txt"
''' file lists its VSAN blocks before its aliases, and zones go to a separate "_zoning.txt" file.
''' Switch names come from GetSwitchNameBySwitchID, so switches that resolve to the same name write
''' to the same file.
''' </summary>
Module CLI_FCSwitch

#Region "Output Methods"
    ''' <summary>
    ''' Output FCSwitch related command lines
    ''' </summary>
    Public Sub Output_FCSwitch()
        ' The order matters because later steps write into the same switch files after earlier
        ' ones. An exception in any step skips all later steps and is passed to HandleEx with
        ' True.
        Try
            Switch_VSAN_Create()
            Switch_VSAN_Membership()
            Switch_PortConfig()
            Switch_Aliases()
            Switch_Zoning()
        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try
    End Sub
#End Region

#Region "Private Methods - FCSwitch"
    ''' <summary>
    ''' Writes aliases in three passes. The first opens a session on every fcalias-style switch, the
    ''' second writes one alias per connected port, and the third closes each session. This way
    ''' every "conf t" comes before the alias lines in its file and every "end" comes after them.
    ''' </summary>
    Private Sub Switch_Aliases()
        Dim cmd As String = ""
        Dim strSwitchFile As String = ""
        Dim strSwitchName As String

        ' First of all, enable Cisco zoning
        Dim oSwitchRow As FilerDataSet.FCSwitchRow
        ' This pass walks the switch table rather than the ports, so a switch with no connected
        ' ports still gets an empty "conf t"/"end" pair.
        For Each oSwitchRow In ASPEN_Globals.FilerDS.FCSwitch
            If DBHelper.IsCiscoSwitch(oSwitchRow.SwitchID) Then   'Cisco Enable zoning
                strSwitchName = DBHelper.GetSwitchNameBySwitchID(oSwitchRow.SwitchID)
                strSwitchFile = strSwitchName & "_switchconfig.txt"
                cmd = "conf t"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
            End If
        Next

        ' Aliases for the connected devices
        Dim strConnectedDevicePWWN As String
        Dim oSwitchPortRow As FilerDataSet.FCSwitchPortRow
        For Each oSwitchPortRow In ASPEN_Globals.FilerDS.FCSwitchPort
            strSwitchName = DBHelper.GetSwitchNameBySwitchID(oSwitchPortRow.SwitchID)
            strSwitchFile = strSwitchName & "_switchconfig.txt"
            ' Ports whose ConnectedItemID is -1 are skipped, so only ports with a connected item
            ' receive an alias.
            If oSwitchPortRow.ConnectedItemID <> -1 Then
                ' The same ConnectedItemID/ConnectedItemType pair feeds both GetSANAddress and
                ' CreateSANAlias, so the alias name and the address always describe the same item.
                strConnectedDevicePWWN = DBHelper.GetSANAddress(oSwitchPortRow.ConnectedItemID, oSwitchPortRow.ConnectedItemType)

                ' Output create alias command line as well as the parameters
                'fcalias name A_linux250_HBA vsan 2
                '  member pwwn 10:00:00:00:c9:48:64:e3

                If DBHelper.IsBrocadeSwitch(oSwitchPortRow.SwitchID) Then   'Brocade
                    ' The doubled quotes produce literal quotes, so alias h1 with address aa:bb
                    ' gives: alicreate "h1", "aa:bb".
                    cmd = "alicreate """ & DBHelper.CreateSANAlias(oSwitchPortRow.ConnectedItemID, oSwitchPortRow.ConnectedItemType) & """, """ & strConnectedDevicePWWN & """"
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                ElseIf DBHelper.IsCiscoSwitch(oSwitchPortRow.SwitchID) Then  ' Cisco
                    ' These three lines form one block: the alias is tagged with this port's VSAN
                    ' (1 when it has none), its member address follows, and "exit" returns to
                    ' config mode before the next alias.
                    cmd = "fcalias name " & DBHelper.CreateSANAlias(oSwitchPortRow.ConnectedItemID, oSwitchPortRow.ConnectedItemType) & " vsan " & If(oSwitchPortRow.IsVSANNull, 1, oSwitchPortRow.VSAN)
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                    cmd = "member pwwn " & strConnectedDevicePWWN
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                    cmd = "exit"
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)

                End If
            End If
        Next

        ' Finally
        ' For Cisco switch, end Zoning
        For Each oSwitchRow In ASPEN_Globals.FilerDS.FCSwitch
            ' This closing pass mirrors the opening one, so each file that received "conf t" above
            ' gets exactly one "end".
            If DBHelper.IsCiscoSwitch(oSwitchRow.SwitchID) Then   'Cisco Enable zoning
                strSwitchName = DBHelper.GetSwitchNameBySwitchID(oSwitchRow.SwitchID)
                strSwitchFile = strSwitchName & "_switchconfig.txt"
                cmd = "end"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
            End If
        Next
    End Sub

    ' Zoning
    Private Sub Switch_Zoning()
        ' Writes zones to "<switch>_zoning.txt". For alicreate-style switches each zone becomes a
        ' single zonecreate line listing its members. For fcalias-style switches, zone-name lines
        ' are wrapped in "conf t"/"end" and each zone is closed with "exit".
        Dim cmd As String = ""
        Dim strSwitchFile As String = ""
        Dim strSwitchName As String

        ' First of all, enable Cisco zoning
        Dim oZoneRow As FilerDataSet.ZoneRow
        ' This pass runs once per zone row, so an fcalias-style switch holding three zones gets
        ' three "conf t" lines, all written before any zone line.
        For Each oZoneRow In ASPEN_Globals.FilerDS.Zone
            If DBHelper.IsCiscoSwitch(oZoneRow.SwitchID) Then   'Cisco Enable zoning
                strSwitchName = DBHelper.GetSwitchNameBySwitchID(oZoneRow.SwitchID)
                strSwitchFile = strSwitchName & "_zoning.txt"
                cmd = "conf t"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
            End If
        Next

        ' Counts members of the current zone. It is reset for each zone and used only to decide
        ' whether a "; " separator comes before a member.
        Dim iCounter As Long
        For Each oZoneRow In ASPEN_Globals.FilerDS.Zone
            strSwitchName = DBHelper.GetSwitchNameBySwitchID(oZoneRow.SwitchID)
            strSwitchFile = strSwitchName & "_zoning.txt"

            ' Zone name definition
            ' zonecreate "A_linux2_hba", "A_linux2_hba; A_2100_0"
            If DBHelper.IsBrocadeSwitch(oZoneRow.SwitchID) Then
                ' The alicreate-style command is built up over the member loop and written only
                ' after it. For zone Z with members a and b, cmd grows from zonecreate "Z", " to
                ' …"a, then …"a; b, and the closing quote completes it as zonecreate "Z", "a; b".
                cmd = "zonecreate """ & oZoneRow.Name & """, """
            ElseIf DBHelper.IsCiscoSwitch(oZoneRow.SwitchID) Then
                ' zone name A vsan 1, the VSAN of the port its first member is wired to
                Dim zoneMembers() As DataRow = ASPEN_Globals.FilerDS.ZoneMember.Select("ZoneID = " & oZoneRow.ZoneID)
                cmd = "zone name " & oZoneRow.Name & " vsan " & If(zoneMembers.Length > 0, DBHelper.GetVSAN(zoneMembers(0)("MemberID"), zoneMembers(0)("MemberType")), 1)
                ' The fcalias-style zone line is written right away instead of being accumulated.
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
            End If

            ' All members for a zone
            iCounter = 0
            Dim oZoneMemberRow As FilerDataSet.ZoneMemberRow
            ' DataTable.Select filters ZoneMember by the zone's ZoneID. A zone with no members
            ' leaves the alicreate-style command as zonecreate "Z", "" once it is closed below.
            For Each oZoneMemberRow In ASPEN_Globals.FilerDS.ZoneMember.Select("ZoneID = " & oZoneRow.ZoneID)
                iCounter += 1
                ' The zone members are a semicolon separated list of alias names:
                'alicreate "linux2_HBA_0","A_linux2_hba_0"
                'alicreate "linux2_HBA_1","A_linux2_hba_1"
                'alicreate "A_2100_0","20:00:00:e0:8b:13:2c:1c"
                'alicreate "A_2100_1","20:01:00:e0:8b:33:2c:1c"
                'cfgcreate "A","linux2_HBA_0; A_2100_0"

                If DBHelper.IsBrocadeSwitch(oZoneRow.SwitchID) Then
                    ' iCounter is 1 only for the first member, so the separator goes only between
                    ' members and never before the first one.
                    cmd = cmd & IIf(iCounter <> 1, "; ", "") & DBHelper.CreateSANAlias(oZoneMemberRow.MemberID, oZoneMemberRow.MemberType)
                ElseIf DBHelper.IsCiscoSwitch(oZoneRow.SwitchID) Then
                    ' Zonemember Definition for Cisco: member fcalias A_linux2_HBA
                    cmd = "member fcalias " & DBHelper.CreateSANAlias(oZoneMemberRow.MemberID, oZoneMemberRow.MemberType)
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                End If

            Next oZoneMemberRow

            ' Closing the quote finishes the accumulated alicreate-style command, and only now is
            ' it written. The fcalias-style "exit" leaves the zone's submode.
            If DBHelper.IsBrocadeSwitch(oZoneRow.SwitchID) Then
                cmd = cmd & """"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
            ElseIf DBHelper.IsCiscoSwitch(oZoneRow.SwitchID) Then 'Cisco
                cmd = "exit"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
            End If
        Next

        ' Output Cisco end of zoning session
        For Each oZoneRow In ASPEN_Globals.FilerDS.Zone
            ' Writes one "end" per zone row of an fcalias-style switch, matching the number of
            ' "conf t" lines written by the first pass.
            If DBHelper.IsCiscoSwitch(oZoneRow.SwitchID) Then   'Cisco end zoning
                strSwitchName = DBHelper.GetSwitchNameBySwitchID(oZoneRow.SwitchID)
                strSwitchFile = strSwitchName & "_zoning.txt"
                cmd = "end"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
            End If
        Next
    End Sub

    ' Port Config
    Private Sub Switch_PortConfig()

    End Sub

    '   switch2(config-vsan-db)# vsan 1 interface fc1/1 
    ' switch2(config-vsan-db)# vsan 1 interface fc2/1
    Private Sub Switch_VSAN_Membership()
        ' For each fcalias-style switch, groups ports by VSAN into a comma-separated interface
        ' list, then writes one "vsan N interface …" line per VSAN inside the VSAN database mode.
        Dim cmd As String = ""
        Dim strSwitchFile As String = ""
        Dim strSwitchName As String

        ' Maps a VSAN number to a value such as "fc1/1, fc2/1". It is cleared for each switch
        ' before being refilled.
        Dim dctVsanMembership As New Dictionary(Of Long, String)    'Key of Dictionary is VSAN id; the value is the ZM portion strVsanMember
        Dim strVsanMember As String                                 'Temp variable to build vsan member string
        Dim oSwitchRow As FilerDataSet.FCSwitchRow

        For Each oSwitchRow In ASPEN_Globals.FilerDS.FCSwitch

            If DBHelper.IsCiscoSwitch(oSwitchRow.SwitchID) Then
                ' The name turns to be the VDI name of the managed switch object
                strSwitchName = DBHelper.GetSwitchNameBySwitchID(oSwitchRow.SwitchID)
                strSwitchFile = strSwitchName & "_switchconfig.txt"
                cmd = "conf t"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)

                ' Clear the vsan membership dictionary
                dctVsanMembership.Clear()

                'Loop thru all ports in this switch, add vsan membership info into the dctVSANMembership
                Dim OSwitchPortRow As FilerDataSet.FCSwitchPortRow
                ' Walks the rows of FCSwitchPort that belong to this switch.
                For Each OSwitchPortRow In ASPEN_Globals.FilerDS.FCSwitchPort
                    If OSwitchPortRow.SwitchID <> oSwitchRow.SwitchID Then Continue For

                    ' Only treat those ports whose VSAN is defined (non-null)
                    ' For those ports whose VSAN is not defined, the assumption is this port does not belong to any VSAN.
                    If Not OSwitchPortRow.IsVSANNull Then
                        ' The first port seen for a VSAN creates an empty entry, so the separator
                        ' check and the append below always find a key.
                        If Not dctVsanMembership.ContainsKey(OSwitchPortRow.VSAN) Then
                            dctVsanMembership.Add(OSwitchPortRow.VSAN, "")
                        End If

                        'If length not 0, put a ", " in it since  we are going to  multiple statements
                        If dctVsanMembership(OSwitchPortRow.VSAN).Length > 0 Then
                            ' The separator is added only once the list already holds an
                            ' interface, so the string never starts with ", ".
                            dctVsanMembership(OSwitchPortRow.VSAN) &= ", "
                        End If
                    End If

                    'Cisco needs vsan membership for all ports including Fabric port.
                    If Not OSwitchPortRow.IsVSANNull Then
                        ' The interface is "fc" plus the module slot plus "/" plus the port name.
                        ' For example, VSAN 2 ports on slot 1 port 1 and slot 2 port 1 make the
                        ' value "fc1/1" and then "fc1/1, fc2/1".
                        strVsanMember = dctVsanMembership(OSwitchPortRow.VSAN) & "fc" & DBHelper.GetSwitchModuleSlotByPortID(OSwitchPortRow.PortID) & "/" & OSwitchPortRow.Name
                        dctVsanMembership(OSwitchPortRow.VSAN) = strVsanMember
                    End If

                Next

                ' Reset the switch file name
                strSwitchName = DBHelper.GetSwitchNameBySwitchID(oSwitchRow.SwitchID)
                strSwitchFile = strSwitchName & "_switchconfig.txt"

                ' This is the second "conf t" this method writes for the switch. "vsan database"
                ' then enters the mode that the vsan lines below require.
                cmd = "conf t"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                cmd = "vsan database"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)

                'node is a KeyValuePair containing VSANid and the membership string
                For Each node As KeyValuePair(Of Long, String) In dctVsanMembership

                    'Get the VDI name for this swithc; this will be the cli prompt
                    strSwitchName = DBHelper.GetSwitchNameBySwitchID(oSwitchRow.SwitchID)
                    ' For VSAN 2 this writes "vsan 2", then "vsan 2 interface fc1/1, fc2/1".
                    cmd = "vsan " & node.Key
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                    cmd = "vsan " & node.Key & " interface " & node.Value
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)

                Next 'next VSAN node in the  dictionary

                'Closeout the vsan db mode once every VSAN is done
                cmd = "exit"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)


                ' One "end" per fcalias-style switch closes the session opened for the membership
                ' lines.
                cmd = "end"
                CLI_Output_Engine.print_to_file(strSwitchFile, cmd)

            End If 'Cisco switch only

        Next

    End Sub

    '   switch2(config-vsan-db)# vsan 1 name SampleVsan
    Private Sub Switch_VSAN_Create()
        ' For each fcalias-style switch, collects the distinct non-null VSAN numbers other than 1
        ' and creates each one with the name VSAN_<n>.
        Dim cmd As String = ""
        Dim strSwitchFile As String = ""
        Dim strSwitchName As String

        ' Create a list of unique VSAN ids' of each Cisco switch
        Dim lstVSAN As New List(Of Long)

        Dim oSwitchRow As FilerDataSet.FCSwitchRow
        Dim oSwitchPortRow As FilerDataSet.FCSwitchPortRow
        For Each oSwitchRow In ASPEN_Globals.FilerDS.FCSwitch

            If DBHelper.IsCiscoSwitch(oSwitchRow.SwitchID) Then     ' For Cisco switches
                ' The list is cleared for each switch, and the port loop below covers this
                ' switch's FCSwitchPort rows.
                lstVSAN.Clear()
                ' Find out all the unique VSAN ids from the switch ports
                For Each OSwitchPortRow In ASPEN_Globals.FilerDS.FCSwitchPort
                    If OSwitchPortRow.SwitchID <> oSwitchRow.SwitchID Then Continue For
                    If Not OSwitchPortRow.IsVSANNull Then  ' Only treat those ports whose VSAN is defined (non-null)
                        ' VSAN 1 is the switch's default VSAN, so it is never created here. The
                        ' Contains check keeps the list distinct, in the order each VSAN is first
                        ' seen.
                        If (OSwitchPortRow.VSAN <> 1) AndAlso ((Not lstVSAN.Contains(OSwitchPortRow.VSAN))) Then  ' VSAN != 1
                            lstVSAN.Add(OSwitchPortRow.VSAN)
                        End If
                    End If
                Next

                ' Generate VSAN Commands for the current Cisco switch
                If lstVSAN.Count > 0 Then
                    ' Nothing is written when the list is empty, so a switch whose ports are only
                    ' in VSAN 1 or have no VSAN gets no lines from this step.
                    strSwitchName = DBHelper.GetSwitchNameBySwitchID(oSwitchRow.SwitchID)
                    strSwitchFile = strSwitchName & "_switchconfig.txt"
                    ' <SampleVsan (VDI name)>.txt: 
                    '******************************************************************************************
                    '******************************************************************************************
                    '              Switch Name: Cisco_MDS9020_3-3
                    ''******************************************************************************************
                    '******************************************************************************************
                    '!!!!! CONFIGURE START COMMANDS ON THE SWITCH !!!!!!!!!!!!!!!
                    cmd = "conf t"
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                    cmd = "vsan database"
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)

                    For Each item As Long In lstVSAN
                        cmd = "vsan " & item
                        CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                        ' For item 5 this writes "vsan 5" and then "vsan 5 name VSAN_5".
                        cmd = "vsan " & item & " name VSAN_" & item
                        CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                    Next

                    ' "exit" leaves VSAN database mode and "end" ends the configuration session,
                    ' one pair per switch that had VSANs.
                    cmd = "exit"
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                    cmd = "end"
                    CLI_Output_Engine.print_to_file(strSwitchFile, cmd)
                End If
            End If
        Next
    End Sub

#End Region

End Module
