' A design made for the CLI scripts' command rules: MakeDesign's two controllers with a root
' aggregate, a mirrored RAID4 aggregate, one of a disk type not in the hardware data, volumes with every option, qtrees, an NFS export, CIFS
' shares with access (and an access row for no share), iGroups with initiators, mapped LUNs, SnapDrive LUNs for a host and a
' cluster, SnapMirror and SnapVault between the controllers, an IP space, a vFiler, and a Cisco
' and a Brocade FC switch with zones, and a second Cisco switch with a VSAN of its own.
Public Module CliDesign
    Public Sub MakeCliDesign()
        MakeDesign()
        Dim f1 As FilerDataSet.FilerRow = FilerDS.Filer.FindByFilerID(1)
        Dim f2 As FilerDataSet.FilerRow = FilerDS.Filer.FindByFilerID(2)
        f2.CFMode = "partner"

        NASAW_Utils.Create_Aggregate(FilerDS, "filer1", "aggr0", 16, "300GB FC")
        With Aggr("aggr0") : .RootAggr = True : .RGSize = 16 : End With
        NASAW_Utils.Create_Aggregate(FilerDS, "filer2", "aggrm", 8, "500GB SATA", 0, True)
        With Aggr("aggrm") : .RAIDType = "RAID4" : .RGSize = 8 : End With
        NASAW_Utils.Create_Aggregate(FilerDS, "filer2", "aggrx", 6, "999GB XX")

        NASAW_Utils.Create_Flexvol(FilerDS, "filer1", "vol0", "aggr0", 20, "GB")
        With Vol("vol0") : .RootVolume = True : .HourlySchedule = "" : End With
        NASAW_Utils.Create_Flexvol(FilerDS, "filer1", "volopt", "aggr1", 512, "MB", 20, , True, True, 50, True, True, "sun-sat@0")
        With Vol("volopt")
            .Commitment = "try" : .Trigger = "volume" : .TargetFreeSpace = 20 : .DeleteOrder = "oldest_first"
            .VolumeAutoGrowIncrement = 10 : .VolumeAutoGrowIncrementUnit = "GB"
            .VolumeAutoGrowMax = 500 : .VolumeAutoGrowMaxUnit = "GB" : .TryFirst = "volume_grow"
            .SecurityStyle = "ntfs" : .WeeklySnapshots = 1 : .NightlySnapshots = 2 : .HourlySnapshots = 6
            .HourlySchedule = "8,12,16,20"
        End With
        With Vol("volzero") : .SIS = True : .SIS_Schedule = "" : End With
        NASAW_Utils.Create_Flexvol(FilerDS, "filer2", "vol1m", "aggr1", 100, "GB")
        NASAW_Utils.Create_Flexvol(FilerDS, "filer2", "vol3", "aggr1", 50, "GB")
        NASAW_Utils.Create_Flexvol(FilerDS, "filer1", "vfvol", "aggr1", 10, "GB")

        ' Rows get IDs that no other row of the rules' lookups shares, so a lookup by the wrong ID fails.
        Dim qt1 As FilerDataSet.QtreeRow = AddQtree(11, 1, "vol1", "qt1", "unix")
        AddQtree(13, 2, "vol3", "qt3", "")

        NASAW_Utils.Create_NFS_Export(FilerDS, "filer1", "-sec=sys,rw=host1,root=host1", "vol1", "qt1")
        Dim share As FilerDataSet.CIFSShareRow = AddShare(1, "data", "vol1", qt1)
        FilerDS.ACL.AddACLRow(share.CIFSShareID, "DOM\admins", "Change")
        share = AddShare(2, "pub", "vol2", Nothing)
        FilerDS.ACL.AddACLRow(share.CIFSShareID, "Everyone", "Full Control")
        FilerDS.ACL.AddACLRow(99, "DOM\nobody", "Read")

        ' Hosts for SnapDrive: winhost, and the nodes of cluster wincl.
        FilerDS.Host.AddHostRow("nodeA", "Windows", "wincl", "")
        FilerDS.Host.AddHostRow("nodeB", "Windows", "wincl", "DOM\clsvc")
        FilerDS.Host.AddHostRow("winhost", "Windows", "", "DOM\sdsvc")
        NASAW_Utils.Add_HBA_To_Host(FilerDS, "winhost", "hba1", "21:00:00:e0:8b:00:00:01")
        NASAW_Utils.Add_HBA_To_Host(FilerDS, "winhost", "hba2", "21:00:00:e0:8b:00:00:02")
        NASAW_Utils.Add_HBA_To_Host(FilerDS, "nodeA", "hba0", "21:00:00:e0:8b:00:00:0a")
        NASAW_Utils.Add_HBA_To_Host(FilerDS, "nodeB", "hba0", "21:00:00:e0:8b:00:00:0b")

        ' iGroups with initiators; host1's and host2's HBAs are made on the way.
        NASAW_Utils.Create_iGroup(FilerDS, "filer2", "ig2", "iscsi", "linux")
        NASAW_Utils.Add_Initiator_To_iGroup(FilerDS, "filer1", "ig1", "host1", "hba0", "10:00:00:00:c9:00:00:01")
        NASAW_Utils.Add_Initiator_To_iGroup(FilerDS, "filer2", "ig2", "host2", "iqn0", "iqn.1991-05.com.microsoft:host2")

        ' LUNs for iGroups: lun1 (MakeDesign's) stays unmapped, lunq maps with ID 0, lun2 without one.
        NASAW_Utils.Create_LUN(FilerDS, "filer1", "lunq", "vol1", "linux", "qt1", False, 50, "GB")
        NASAW_Utils.Map_LUN_To_iGroup(FilerDS, "filer1", "ig1", "/vol/vol1/qt1/lunq")
        Lun("lunq").ID = 0
        NASAW_Utils.Create_LUN(FilerDS, "filer2", "lun2", "vol2", "linux", Nothing, True, 2, "TB")
        NASAW_Utils.Map_LUN_To_iGroup(FilerDS, "filer2", "ig2", "/vol/vol2/lun2")

        ' SnapDrive: winhost's dedicated disks and the wincl cluster's shared disks, all on vol3.
        SnapDriveLun("lunsd1", Nothing, 10, "GB", "SDW", "winhost", "S:")
        SnapDriveLun("lunsd2", Nothing, 1, "TB", "SDW", "winhost", "T:")
        SnapDriveLun("luncl1", "qt3", 512, "MB", "SDW_Cluster", "wincl", "U:")
        SnapDriveLun("luncl2", Nothing, 1, "GB", "SDW_Cluster", "wincl", "V:")

        ' SnapMirror filer1 -> filer2: a volume with no options or schedule, and a qtree.
        FilerDS.SnapMirror.AddSnapMirrorRow(f1, Vol("vol1"), -1, f2, Vol("vol1m"), "", "", "", "", "", "", Nothing)
        FilerDS.SnapMirror.AddSnapMirrorRow(f1, Vol("vol1"), qt1.QtreeID, f2, Vol("vol3"), "qt1m", "kbs=2000", "0", "23", "*", "*", Nothing)

        ' SnapVault of qt1 into filer2's vol3; the plain schedule row comes before the transfer row.
        Dim sv As FilerDataSet.SnapVaultRow = FilerDS.SnapVault.NewSnapVaultRow()
        sv.DestFilerID = 2 : sv.SrcFilerID = 1 : sv.SrcVolumeID = Vol("vol1").FlexVolID
        sv.SrcQtreeID = qt1.QtreeID : sv.DestVolumeID = Vol("vol3").FlexVolID : sv.DestQtree = "qt1sv"
        FilerDS.SnapVault.AddSnapVaultRow(sv)
        FilerDS.SnapVaultSnapSchedule.AddSnapVaultSnapScheduleRow(2, Vol("vol3"), False, "sv_nightly", 1, "0")
        FilerDS.SnapVaultSnapSchedule.AddSnapVaultSnapScheduleRow(2, Vol("vol3"), True, "sv_daily", 7, "23")

        ' IP spaces (each controller has its default one) and interfaces; vf1 lives in ips1.
        Dim ips1 As FilerDataSet.IPSpaceRow = FilerDS.IPSpace.AddIPSpaceRow(1, "ips1")
        Dim def1 As FilerDataSet.IPSpaceRow = FilerDS.IPSpace.AddIPSpaceRow(1, "default-ipspace")
        Dim def2 As FilerDataSet.IPSpaceRow = FilerDS.IPSpace.AddIPSpaceRow(2, "default-ipspace")
        FilerDS.NetworkInterface.AddNetworkInterfaceRow(1, def1.IPSpaceID, "e0a", -1)
        FilerDS.NetworkInterface.AddNetworkInterfaceRow(1, ips1.IPSpaceID, "e0b", -1)
        FilerDS.NetworkInterface.AddNetworkInterfaceRow(1, ips1.IPSpaceID, "e0c", -1)
        FilerDS.NetworkInterface.AddNetworkInterfaceRow(2, def2.IPSpaceID, "e0a", -1)
        Dim vf1 As FilerDataSet.MultiStoreRow = FilerDS.MultiStore.AddMultiStoreRow(1, "vf1", Vol("vfvol").FlexVolID, ips1.IPSpaceID, "10.0.0.5", True, False, False, False, True, False)
        Vol("vfvol").vFilerID = vf1.vFilerID

        ' FC: each controller's target port, a Cisco switch (VSAN 10 on two ports, VSAN 1 on a
        ' module-2 port) and a Brocade one, each with one zone of an HBA and a target port.
        Dim p0c As FilerDataSet.FilerPortRow = AddTargetPort(1, "0c", "50:0a:09:81:00:00:00:01")
        Dim p0d As FilerDataSet.FilerPortRow = AddTargetPort(2, "0d", "50:0a:09:82:00:00:00:02")
        Dim hba0 As Long = DBHelper.GetHBAIDbyName("host1", "hba0")
        Dim hba1 As Long = DBHelper.GetHBAIDbyName("winhost", "hba1")
        Dim mds As FilerDataSet.FCSwitchRow = FilerDS.FCSwitch.AddFCSwitchRow("mds1", "Cisco", "MDS9124")
        Dim bro As FilerDataSet.FCSwitchRow = FilerDS.FCSwitch.AddFCSwitchRow("bro1", "Brocade", "200E")
        Dim mod2 As FilerDataSet.FCSwitchModuleRow = FilerDS.FCSwitchModule.AddFCSwitchModuleRow(2, "mod2")
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(mds.SwitchID, -1, "1", 0, 0, p0c.PortID, ASPEN_Globals.NodeType.FCPort, 10)
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(mds.SwitchID, -1, "2", 0, 0, hba0, ASPEN_Globals.NodeType.HBA, 10)
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(mds.SwitchID, mod2.ModuleID, "3", 0, 0, -1, -1, 1)
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(bro.SwitchID, -1, "0", 0, 0, p0d.PortID, ASPEN_Globals.NodeType.FCPort, 0).SetVSANNull()
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(bro.SwitchID, -1, "1", 0, 0, hba1, ASPEN_Globals.NodeType.HBA, 0).SetVSANNull()
        Dim zone As FilerDataSet.ZoneRow = FilerDS.Zone.AddZoneRow(mds.SwitchID, 0, "z_host1")
        FilerDS.ZoneMember.AddZoneMemberRow(zone.ZoneID, hba0, ASPEN_Globals.NodeType.HBA, False)
        FilerDS.ZoneMember.AddZoneMemberRow(zone.ZoneID, p0c.PortID, ASPEN_Globals.NodeType.FCPort, False)
        zone = FilerDS.Zone.AddZoneRow(bro.SwitchID, 0, "z_winhost")
        FilerDS.ZoneMember.AddZoneMemberRow(zone.ZoneID, hba1, ASPEN_Globals.NodeType.HBA, False)
        FilerDS.ZoneMember.AddZoneMemberRow(zone.ZoneID, p0d.PortID, ASPEN_Globals.NodeType.FCPort, False)
        ' mds2: a free port in VSAN 20, and winhost's hba2 on a port with no VSAN.
        Dim mds2 As FilerDataSet.FCSwitchRow = FilerDS.FCSwitch.AddFCSwitchRow("mds2", "Cisco", "MDS9124")
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(mds2.SwitchID, -1, "1", 0, 0, -1, -1, 20)
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(mds2.SwitchID, -1, "2", 0, 0, DBHelper.GetHBAIDbyName("winhost", "hba2"), ASPEN_Globals.NodeType.HBA, 0).SetVSANNull()
    End Sub

    Public Function Aggr(ByVal strName As String) As FilerDataSet.AggregateRow
        Return CType(FilerDS.Aggregate.Select("Name = '" & strName & "'")(0), FilerDataSet.AggregateRow)
    End Function

    Public Function Vol(ByVal strName As String) As FilerDataSet.FlexVolRow
        Return CType(FilerDS.FlexVol.Select("Name = '" & strName & "'")(0), FilerDataSet.FlexVolRow)
    End Function

    Public Function Lun(ByVal strName As String) As FilerDataSet.LUNRow
        Return CType(FilerDS.LUN.Select("Name = '" & strName & "'")(0), FilerDataSet.LUNRow)
    End Function

    Private Function AddQtree(ByVal nID As Long, ByVal nFilerID As Long, ByVal strVol As String, ByVal strName As String, ByVal strStyle As String) As FilerDataSet.QtreeRow
        Dim row As FilerDataSet.QtreeRow = FilerDS.Qtree.NewQtreeRow()
        row.QtreeID = nID : row.FilerID = nFilerID : row.VolumeID = Vol(strVol).FlexVolID : row.Name = strName : row.SecurityStyle = strStyle
        FilerDS.Qtree.AddQtreeRow(row)
        Return row
    End Function

    Private Function AddShare(ByVal nFilerID As Long, ByVal strName As String, ByVal strVol As String, ByVal qtree As FilerDataSet.QtreeRow) As FilerDataSet.CIFSShareRow
        Dim row As FilerDataSet.CIFSShareRow = FilerDS.CIFSShare.NewCIFSShareRow()
        row.FilerID = nFilerID : row.Name = strName : row.VolumeID = Vol(strVol).FlexVolID
        If qtree IsNot Nothing Then row.QtreeID = qtree.QtreeID
        FilerDS.CIFSShare.AddCIFSShareRow(row)
        Return row
    End Function

    Private Sub SnapDriveLun(ByVal strName As String, ByVal strQtree As String, ByVal nSize As Long, ByVal strUnit As String,
                             ByVal strPreset As String, ByVal strMappedTo As String, ByVal strMount As String)
        NASAW_Utils.Create_LUN(FilerDS, "filer2", strName, "vol3", "windows", strQtree, True, nSize, strUnit)
        With Lun(strName)
            .PresetValue = strPreset : .MappedTo = strMappedTo : .MountPoint = strMount
            If strPreset = "SDW_Cluster" Then .ResourceGroup = "rg1"
        End With
    End Sub

    Private Function AddTargetPort(ByVal nFilerID As Long, ByVal strName As String, ByVal strWWPN As String) As FilerDataSet.FilerPortRow
        Dim row As FilerDataSet.FilerPortRow = FilerDS.FilerPort.NewFilerPortRow()
        row.FilerID = nFilerID : row.PortName = strName : row.PortType = "FC" : row.PortMode = "Target" : row.WWPN = strWWPN
        FilerDS.FilerPort.AddFilerPortRow(row)
        Return row
    End Function
End Module
