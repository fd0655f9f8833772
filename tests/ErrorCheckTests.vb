' Builds storage designs with known faults and checks what the Error Check job reports for each.
' MakeErrorCheckDesign starts every design from the clean one and adds a single area's faults.
' ErrorCheckScenario opens each design in one plug-in window, clicks the job, and stores the
' findings under the design's name in the domain data. check runs that scenario for a list of
' designs and returns the stored arrays, which the tests compare line by line in the order
' reported.
Imports System.IO
Imports GaldaLor.ASPEN.StorageDesignStudio

' Designs made for the error check's rules. The clean one is MakeDesign's two clustered controllers
' filled in as the program fills them (RAID group sizes, a mapped LUN in an iGroup with a member,
' disk allocations with spares, a shelf stack cabled to both controllers, SnapMirror, network and
' an FC zone) and gives no finding; each other design adds one area's faults to it.
Public Module ErrorCheckDesigns
    Public Sub MakeErrorCheckDesign(ByVal strName As String)
        ' Starting from the clean design means any finding comes from the faults added below. A
        ' name matching no case, such as "clean", leaves the clean design as it is.
        MakeCleanDesign()
        Select Case strName
            Case "aggregates"
                ' filer1's aggr1 (2790510 MB usable) holds 2580 GB: past the 90% warning.
                NASAW_Utils.Create_Flexvol(FilerDS, "filer1", "volbig", "aggr1", 2400, "GB")
                ' A 0 GB volume is expected to give "Flexvol volempty is 0 GB".
                NASAW_Utils.Create_Flexvol(FilerDS, "filer1", "volempty", "aggr1", 0, "GB")
                ' 60 GB holding a reserved 50 GB LUN with 100% fractional reserve (100 GB).
                NASAW_Utils.Create_Flexvol(FilerDS, "filer1", "volfull", "aggr1", 60, "GB", FractionalSpaceReservation:=100)
                NASAW_Utils.Create_LUN(FilerDS, "filer1", "lunfull", "volfull", "windows", Nothing, True, 50, "GB")
                ' Mapping the LUN keeps it from being reported as unmapped, so only the overfull
                ' volume is reported.
                NASAW_Utils.Map_LUN_To_iGroup(FilerDS, "filer1", "ig1", "/vol/volfull/lunfull")
                ' A growing volume is neither too full nor empty; its qtree's quota counts in the aggregate.
                NASAW_Utils.Create_Flexvol(FilerDS, "filer1", "volauto", "aggr1", 0, "GB", AutoSize:=True)
                FilerDS.Qtree.AddQtreeRow(1, Vol("volauto"), "qtauto", 20, "GB", "unix", Nothing)
                ' filer2's aggr1 (4339770 MB usable) holds 4600 GB.
                NASAW_Utils.Create_Flexvol(FilerDS, "filer2", "volhuge", "aggr1", 4300, "GB")
                ' An aggregate whose disk type is empty should give "does not have a disk type
                ' defined".
                NASAW_Utils.Create_Aggregate(FilerDS, "filer2", "aggrnt", 8, "")
                NASAW_Utils.Create_Flexvol(FilerDS, "filer2", "volnt", "aggrnt", 10, "GB")
            Case "unknowndisk"
                ' A disk type absent from the hardware data makes the check throw, and the
                ' scenario records the dialog's summary instead of findings.
                NASAW_Utils.Create_Aggregate(FilerDS, "filer2", "aggrssd", 8, "2TB SSD", 5)
            Case "disks"
                ' Filer1's 144GB FC has 20 allocated but 18 assigned, giving "Not enough assigned"
                ' and an unmet spare policy. 72GB FC has 10 of 10, so there are no spares.
                ' Filer2's 1TB SATA has 30 of 31, which is 1 spare where 2 are needed. 300GB SAS
                ' has 60 of 61, 1 where 2 are needed. 300GB FC has 30 of 31, which meets its
                ' single spare. 450GB SAS with 0 of 0 gives nothing.
                AddDisks(1, "144GB FC", 20, 18)
                AddDisks(1, "72GB FC", 10, 10)
                AddDisks(2, "1TB SATA", 30, 31)
                AddDisks(2, "300GB SAS", 60, 61)
                AddDisks(2, "300GB FC", 30, 31)
                AddDisks(2, "450GB SAS", 0, 0)
            Case "shelves"
                ' Stacks 2-4 of the clustered system, and a single controller's stacks 1-3.
                AddStack(1, -1, -1)
                AddStack(1, 1, -1)
                AddStack(1, 1, 1)
                ' filer3 forms a second storage system alone. Its stack 1 is uncabled and
                ' reported; its stacks with only A, or with A and B on the same controller, give
                ' no finding in the expected results.
                FilerDS.Filer.AddFilerRow(3, "filer3", "FAS2050", 1, 7, 2, "")
                FilerDS.StorageSystem.AddStorageSystemRow(2, 3, -1, False, "filer3")
                AddStack(2, -1, -1)
                AddStack(2, 3, -1)
                AddStack(2, 3, 3)
            Case "luns"
                ' winhost has an HBA and nohba has none, so a LUN mapped to nohba draws the no-HBA
                ' warning.
                FilerDS.Host.AddHostRow("winhost", "Windows", "", "DOM\sd")
                NASAW_Utils.Add_HBA_To_Host(FilerDS, "winhost", "hba1", "21:00:00:e0:8b:00:00:01")
                FilerDS.Host.AddHostRow("nohba", "Windows", "", "DOM\sd")
                ' Each row is name, OS, cluster group and service account. wincl's accounts
                ' differ, so nodeB and nodeC are reported. okcl's accounts match, and the Linux
                ' cluster lincl is not reported despite differing accounts.
                For Each strHost As String() In {({"nodeA", "Windows", "wincl", "DOM\a"}), ({"nodeB", "Windows", "wincl", "DOM\b"}),
                                                  ({"nodeC", "Windows", "wincl", "DOM\a"}), ({"okA", "Windows", "okcl", "DOM\ok"}),
                                                  ({"okB", "Windows", "okcl", "DOM\ok"}), ({"linA", "Linux", "lincl", "x"}), ({"linB", "Linux", "lincl", "y"})}
                    FilerDS.Host.AddHostRow(strHost(0), strHost(1), strHost(2), strHost(3))
                Next
                ' ig2 has winhost's HBA as a member. igempty, igidle and igx have none; igempty,
                ' with a LUN mapped, is expected as an Error, and the other two as Warnings.
                NASAW_Utils.Create_iGroup(FilerDS, "filer2", "ig2", "fcp", "windows")
                NASAW_Utils.Add_Initiator_To_iGroup(FilerDS, "filer2", "ig2", "winhost", "hba1", "21:00:00:e0:8b:00:00:01")
                NASAW_Utils.Create_iGroup(FilerDS, "filer2", "igempty", "fcp", "linux")
                NASAW_Utils.Create_iGroup(FilerDS, "filer1", "igidle", "iscsi", "linux")
                NASAW_Utils.Create_iGroup(FilerDS, "filer1", "igx", "fcp", "windows")
                ' Each row is LUN name, preset, mapping target, mount point and LUN type. lunig
                ' names igx, which exists only on filer1 while the LUN is on filer2, so it is
                ' reported as non-existent on this controller.
                For Each strLun As String() In {({"lunsd", "SDW", "nohba", "", "windows"}), ({"lunok", "SDW", "winhost", "S:", "windows"}),
                                                 ({"luncl", "SDW_Cluster", "wincl", "", "windows"}), ({"lunig", "iGroup", "igx", "", "windows"}),
                                                 ({"lunnt", "iGroup", "ig2", "", ""}), ({"lunsdu", "SDU", "linhost", "", ""}),
                                                 ({"lunempty", "iGroup", "igempty", "", "linux"})}
                    NASAW_Utils.Create_LUN(FilerDS, "filer2", strLun(0), "vol2", strLun(4), Nothing, True, 1, "GB")
                    ' The mapping fields are set on the row directly rather than through the
                    ' mapping helper.
                    With Lun(strLun(0)) : .PresetValue = strLun(1) : .MappedTo = strLun(2) : .MountPoint = strLun(3) : End With
                Next
                FilerDS.Qtree.AddQtreeRow(2, Vol("vol2"), "qt2", 1, "GB", "unix", Nothing)
                ' No size is given, so the LUN is 0 GB, and it is left unmapped; both are
                ' reported.
                NASAW_Utils.Create_LUN(FilerDS, "filer2", "lun0", "vol2", "linux", "qt2")
            Case "multistore"
                Dim ips As FilerDataSet.IPSpaceRow = FilerDS.IPSpace.AddIPSpaceRow(1, "ips1")
                FilerDS.NetworkInterface.AddNetworkInterfaceRow(1, ips.IPSpaceID, "e0b", -1)
                NASAW_Utils.Create_Flexvol(FilerDS, "filer1", "vf2root", "aggr1", 1, "GB")
                NASAW_Utils.Create_Flexvol(FilerDS, "filer2", "vf3root", "aggr1", 1, "GB")
                ' The existing filer2 row, named vfiler0 in the finding, has its protocols cleared
                ' so it is reported as having none.
                With CType(FilerDS.MultiStore.Select("FilerID = 2")(0), FilerDataSet.MultiStoreRow)
                    .protoCIFS = False : .protoiSCSI = False : .protoNFS = False
                End With
                ' vf1 has no root volume (-1) and is reported for that. vf2 has a root volume but
                ' every flag is False, so it has no allowed protocols. vf3 has a root volume and
                ' its first flag set, and gives no finding.
                FilerDS.MultiStore.AddMultiStoreRow(1, "vf1", -1, ips.IPSpaceID, "192.0.2.5", False, False, False, False, True, False)
                FilerDS.MultiStore.AddMultiStoreRow(1, "vf2", Vol("vf2root").FlexVolID, ips.IPSpaceID, "192.0.2.6", False, False, False, False, False, False)
                FilerDS.MultiStore.AddMultiStoreRow(2, "vf3", Vol("vf3root").FlexVolID, 0, "192.0.2.7", True, False, False, False, False, False)
        End Select
    End Sub

    Private Sub MakeCleanDesign()
        MakeDesign()
        For Each aggr As FilerDataSet.AggregateRow In FilerDS.Aggregate
            ' RAID group sizes are set to the defaults for each aggregate's disk and RAID type, so
            ' no group-size rule fires.
            aggr.RGSize = WAFL.DefaultRGSize(aggr.DiskType, aggr.RAIDType)
        Next
        ' volzero is removed and lun1 is given a size, so neither raises a finding in the clean
        ' design.
        FilerDS.FlexVol.RemoveFlexVolRow(Vol("volzero"))
        Lun("lun1").Size = 10
        NASAW_Utils.Map_LUN_To_iGroup(FilerDS, "filer1", "ig1", "/vol/vol1/lun1")
        ' Putting host1's HBA in ig1 keeps the group from being reported as empty.
        NASAW_Utils.Add_Initiator_To_iGroup(FilerDS, "filer1", "ig1", "host1", "hba0", "10:00:00:00:c9:00:00:01")
        ' Both filers get 16 assigned disks with none allocated to new aggregates.
        AddDisks(1, "300GB FC", 0, 16)
        AddDisks(2, "500GB SATA", 0, 16)
        ' One stack cabled to both controllers, which passes the advanced shelf check.
        AddStack(1, 1, 2)
        ' vol1 on filer1 is mirrored to the new vol1m on filer2.
        NASAW_Utils.Create_Flexvol(FilerDS, "filer2", "vol1m", "aggr1", 100, "GB")
        FilerDS.SnapMirror.AddSnapMirrorRow(FilerDS.Filer.FindByFilerID(1), Vol("vol1"), -1, FilerDS.Filer.FindByFilerID(2), Vol("vol1m"), "", "", "0", "23", "*", "*", Nothing)
        ' Each filer gets a default IP space with interface e0a.
        For Each nFilerID As Long In {1L, 2L}
            FilerDS.NetworkInterface.AddNetworkInterfaceRow(nFilerID, FilerDS.IPSpace.AddIPSpaceRow(nFilerID, "default-ipspace").IPSpaceID, "e0a", -1)
        Next
        ' A FC target port on filer1 and host1's hba0 are both plugged into the switch and placed
        ' in one zone, so the fabric rules find nothing.
        Dim target As FilerDataSet.FilerPortRow = FilerDS.FilerPort.AddFilerPortRow(FilerDS.Filer.FindByFilerID(1), "0c", "FC", "Target", "50:0a:09:81:00:00:00:01", True, 0, Nothing)
        Dim hba0 As Long = DBHelper.GetHBAIDbyName("host1", "hba0")
        Dim fcs As FilerDataSet.FCSwitchRow = FilerDS.FCSwitch.AddFCSwitchRow("mds1", "Cisco", "MDS9124")
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(fcs.SwitchID, -1, "1", 0, 0, target.PortID, ASPEN_Globals.NodeType.FCPort, 10)
        FilerDS.FCSwitchPort.AddFCSwitchPortRow(fcs.SwitchID, -1, "2", 0, 0, hba0, ASPEN_Globals.NodeType.HBA, 10)
        Dim zone As FilerDataSet.ZoneRow = FilerDS.Zone.AddZoneRow(fcs.SwitchID, 0, "z_host1")
        FilerDS.ZoneMember.AddZoneMemberRow(zone.ZoneID, hba0, ASPEN_Globals.NodeType.HBA, False)
        FilerDS.ZoneMember.AddZoneMemberRow(zone.ZoneID, target.PortID, ASPEN_Globals.NodeType.FCPort, False)
    End Sub

    ' A controller's disks of one type: nAllocated more in a new aggregate, nAssigned in all.
    Private Sub AddDisks(ByVal nFilerID As Long, ByVal strType As String, ByVal nAllocated As Long, ByVal nAssigned As Long)
        ' The filer ID is passed to the lookup as text.
        Dim strHost As String = DBHelper.GetHostnamebyFilerID(CStr(nFilerID))
        If nAllocated > 0 Then
            ' The aggregate is named after the count before adding. With 2 aggregates it creates
            ' "aggr2", and after adding, Count - 1 is again 2, so the next line finds that same
            ' aggregate.
            NASAW_Utils.Create_Aggregate(FilerDS, strHost, "aggr" & FilerDS.Aggregate.Count, nAllocated, strType, 5)
            Aggr("aggr" & FilerDS.Aggregate.Count - 1).RGSize = WAFL.DefaultRGSize(strType, "RAID-DP")
        End If
        DBHelper.AddDiskAllocationRow(strType, nFilerID)
        ' The row just ensured by AddDiskAllocationRow is fetched back by filer and disk type, so
        ' the counts below land on it.
        Dim row As FilerDataSet.DiskAllocationRow = CType(FilerDS.DiskAllocation.Select("FilerID = " & nFilerID & " AND DiskType = '" & strType & "'")(0), FilerDataSet.DiskAllocationRow)
        ' DisksAllocated is recounted from the aggregates, so it includes any aggregate just
        ' created. Assigned and raw size follow nAssigned.
        row.DisksAllocated = DBHelper.GetDisksAllocated(nFilerID, strType)
        row.DisksAssigned = nAssigned
        row.RawSize = WAFL.CalculateRAWSize(nAssigned, strType)
    End Sub

    ' A stack of one shelf, its In ports cabled to the given controllers (-1: not cabled).
    Private Sub AddStack(ByVal nClusterID As Long, ByVal nAFilerID As Long, ByVal nBFilerID As Long)
        ' nPorts(1) gives two elements: index 0 for the A side and index 1 for the B side.
        Dim nPorts(1) As Long
        For Each i As Integer In {0, 1}
            Dim nFilerID As Long = If(i = 0, nAFilerID, nBFilerID)
            nPorts(i) = -1
            ' The port is named "0" plus a letter a–h chosen by the current port count mod 8. With
            ' 10 ports it gets "0c". An ID below 0 leaves -1, meaning not cabled.
            If nFilerID >= 0 Then nPorts(i) = FilerDS.FilerPort.AddFilerPortRow(FilerDS.Filer.FindByFilerID(nFilerID), "0" & Chr(97 + FilerDS.FilerPort.Count Mod 8), "FC", "Initiator", Nothing, True, 0, Nothing).PortID
        Next
        ' Stacks are numbered per cluster, so each call takes the next free number in that
        ' cluster.
        Dim nStack As Long = DBHelper.getNextStackNumberInCluster(nClusterID)
        Dim stack As FilerDataSet.ShelfStackRow = FilerDS.ShelfStack.AddShelfStackRow(nClusterID, nStack, "FC", nAFilerID, nPorts(0), nBFilerID, nPorts(1), -1, -1)
        FilerDS.DiskShelf.AddDiskShelfRow(nClusterID, stack.StackID, 1, "DS14MK4", "ESH4", "300GB FC", 14, 1, CInt(10 + 3 * stack.StackID))
    End Sub
End Module

' Opens each named design through the plug-in's window and clicks its Error Check job, as the
' program does; args: the scenario, "advanced" or "basic" (Feature_Advanced), then the designs.
' Each design's findings come back as its ErrDS rows, then the exception dialog's summary if one showed.
Public Class ErrorCheckScenario
    Public Shared Sub Run(ByVal args As String())
        Dim form As frmStorageDesignStudio = StartWindow()
        ' The mode applies to every design in this run. That is why check takes one mode per call.
        Feature_Advanced = (args(1) = "advanced")
        For Each strDesign As String In args.Skip(2)
            MakeErrorCheckDesign(strDesign)
            OpenDesign(form)
            Dim findings As New List(Of String)
            ' If an exception dialog appears, it is answered with OK and its summary is captured.
            ' Otherwise no line is added.
            Dim answer As New ModalAnswer(DialogResult.OK) With {.Fill = Sub(f) findings.Add("dialog: " & CType(Member(f, "TextBox_Summary"), TextBox).Text)}
            ClickJob(form, "Error Check")
            answer.Done()
            ' The job's error rows are placed before any dialog line, each as "Severity
            ' Controller: Description".
            findings.InsertRange(0, ErrDS.List.Cast(Of ErrorList.ListRow)().Select(Function(r) r.Severity & " " & r.Controller & ": " & r.Description))
            ' Empty entries are dropped, so a design with no findings stores an empty array.
            AppDomain.CurrentDomain.SetData(strDesign, findings.Where(Function(s) s <> "").ToArray())
        Next
    End Sub

    ' The plug-in started as the program starts it (no licence), and its window.
    Public Shared Function StartWindow() As frmStorageDesignStudio
        Dim plugin As New StorageDesignStudioPlugin
        plugin.startPlugin(New RecordingOwner)
        ' The new form is cast to the plug-in's window type.
        Return CType(plugin.openNewForm(), frmStorageDesignStudio)
    End Function

    ' Opens FilerDS's design in the window as a saved design file.
    Public Shared Sub OpenDesign(ByVal form As frmStorageDesignStudio)
        Dim strFile As String = SaveDesign()
        form.openDesign(strFile)
        ' The design file is deleted once openDesign has read it.
        File.Delete(strFile)
    End Sub

    Public Shared Sub ClickJob(ByVal form As frmStorageDesignStudio, ByVal strJob As String)
        ' Single requires exactly one toolbar item with that text and throws otherwise.
        CType(Member(form, "tsJobs"), ToolStrip).Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = strJob).PerformClick()
    End Sub
End Class

' The window's Email Project job on a design without a project, then with one and the address
' prompt cancelled.
Public Class EmailProjectScenario
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        Dim form As frmStorageDesignStudio = ErrorCheckScenario.StartWindow()
        Dim strOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        ' A fresh output folder means its existence alone shows whether the job wrote anything.
        ASPEN_Settings(ASPENKey_OutputPath) = strOut
        Try
            MakeDesign()
            ' With no project rows, the job should show only its message and write nothing.
            FilerDS.Project.Clear()
            ErrorCheckScenario.OpenDesign(form)
            Dim strMessage As String = Nothing
            ' The first dialog's msgbox_text is captured as the message.
            Dim answer As New ModalAnswer(DialogResult.OK, DialogResult.OK) With {.Fill = Sub(f) strMessage = CStr(Member(f, "msgbox_text"))}
            ErrorCheckScenario.ClickJob(form, "Email Project")
            answer.Done()
            data.SetData("noproject", strMessage)
            data.SetData("noprojectwritten", Directory.Exists(strOut))

            MakeDesign()
            ErrorCheckScenario.OpenDesign(form)
            ' The design's XML is captured before the job so the written file can be compared with
            ' it.
            Dim strDesign As String = FilerDS.GetXml()
            ' The address prompt is cancelled. The recorded titles are expected to contain only
            ' that prompt.
            answer = New ModalAnswer(DialogResult.Cancel, DialogResult.OK)
            ErrorCheckScenario.ClickJob(form, "Email Project")
            answer.Done()
            data.SetData("cancelled", String.Join("|", answer.Titles))
            ' The project sent is the design's XML.
            Dim sent As New FilerDataSet
            sent.ReadXml(Path.Combine(strOut, "TempOutput", "Acme_Refresh.ads"))
            ' The file written under TempOutput must reproduce the design's XML exactly and hold
            ' its three volumes.
            data.SetData("sent", sent.GetXml() = strDesign AndAlso sent.FlexVol.Count = 3)
        Finally
            ' The output folder is removed even when a step throws.
            If Directory.Exists(strOut) Then Directory.Delete(strOut, True)
        End Try
    End Sub
End Class

Public Class ErrorCheckTests

    ' Each design's findings, checked in one run of the program: Feature_Advanced as strMode says.
    Private Shared Function check(ByVal strMode As String, ByVal ParamArray designs As String()) As Dictionary(Of String, String())
        ' All designs run in one scenario run, so the window and mode are shared, and each array
        ' is read back under its design's name.
        Dim found As New Dictionary(Of String, String())
        InEntryDomain(Sub(domain)
                          For Each strDesign As String In designs
                              found(strDesign) = CType(domain.GetData(strDesign), String())
                          Next
                      End Sub, {"ErrorCheckScenario", strMode}.Concat(designs).ToArray())
        Return found
    End Function

    <Fact>
    Public Sub AggregateAndVolumeCapacity()
        ' Findings are compared in the order the check reports them.
        Dim found As Dictionary(Of String, String()) = check("basic", "aggregates", "unknowndisk")
        Assert.Equal({"Warning filer1: Aggregate aggr1 90+% full.",
                      "Error filer2: Aggregate aggr1 100+% full.",
                      "Error filer2: Aggregate aggrnt does not have a disk type defined.",
                      "Error filer1: Flexvol volempty is 0 GB",
                      "Error filer1: The contents of Flexvol volfull exceed the size of the volume."}, found("aggregates"))
        ' A disk model the hardware data lacks stops the check: the job shows the exception.
        Assert.Equal({"dialog: Cannot find Disk Size 2TB SSD in DiskDrives table."}, found("unknowndisk"))
    End Sub

    <Fact>
    Public Sub DiskSpareRules()
        ' Spare ratios as the plug-in's settings give them: FC 56, SATA 28, SAS 56 (30 FC disks need 1 spare, 30 SATA 2, 60 SAS 2).
        Assert.Equal({"Error filer1: Not enough 144GB FC assigned.",
                      "Warning filer1: Spare Policy for 144GB FC is not met.",
                      "Warning filer1: No spares for 72GB FC",
                      "Warning filer1: Spare Policy for 72GB FC is not met.",
                      "Warning filer2: Spare Policy for 1TB SATA is not met.",
                      "Warning filer2: Spare Policy for 300GB SAS is not met."}, check("basic", "disks")("disks"))
    End Sub

    <Fact>
    Public Sub ShelfMappingIsCheckedOnlyWithTheAdvancedFeature()
        ' Without the feature (the plug-in unlicensed) every other check runs and the shelves pass;
        ' the clean design, with SnapMirror, interfaces and an FC zone too, gives nothing either way.
        Dim found As Dictionary(Of String, String()) = check("basic", "clean", "shelves")
        ' The clean design gives nothing without the feature, and the shelf faults are not
        ' reported either.
        Assert.Empty(found("clean"))
        Assert.Empty(found("shelves"))
        found = check("advanced", "clean", "shelves")
        Assert.Empty(found("clean"))
        ' With the feature, only the shelf faults of stacks 2–4 and filer3's uncabled stack are
        ' reported.
        Assert.Equal({"Error cluster1: Disk Shelves in Stack 2 are not mapped to a controller.",
                      "Error cluster1: B module in Stack 3 is not mapped to a controller.",
                      "Error cluster1: Disk Shelves in Stack 4 both In Port are mapped to same controller.",
                      "Error filer3: Disk Shelves in Stack 1 are not mapped to a controller."}, found("shelves"))
    End Sub

    <Fact>
    Public Sub LunIGroupAndHostRules()
        Assert.Equal({"Warning nohba: LUN /vol/vol2/lunsd is mapped to nohba.  This host has no HBAs defined.",
                      "Error filer2: LUN /vol/vol2/lunsd does not have a drive letter or VMP assigned.",
                      "Error filer2: LUN /vol/vol2/luncl does not have a drive letter or VMP assigned.",
                      "Error filer2: LUN /vol/vol2/lunig is mapped to a non-existant iGroup (igx) on this controller.",
                      "Error filer2: LUN /vol/vol2/lunnt does not have a LUN type defined.",
                      "Error filer2: LUN size for /vol/vol2/qt2/lun0 is 0 GB",
                      "Warning filer2: LUN /vol/vol2/qt2/lun0 is not mapped to a host or igroup.",
                      "Error filer2: iGroup igempty contains no members (HBAs)",
                      "Warning filer1: iGroup igidle contains no members (HBAs)",
                      "Warning filer1: iGroup igx contains no members (HBAs)",
                      "Error nodeB: Host nodeB in Cluster Group wincl has a different SnapDrive Service Account than other members of the ClusterGroup.",
                      "Error nodeC: Host nodeC in Cluster Group wincl has a different SnapDrive Service Account than other members of the ClusterGroup."},
                     check("basic", "luns")("luns"))
    End Sub

    <Fact>
    Public Sub MultiStoreRules()
        Assert.Equal({"Error filer2: vFiler vfiler0 does not have any allowed protocols",
                      "Error filer1: vFiler vf1 does not have a root storage unit (flexvol) defined",
                      "Error filer1: vFiler vf2 does not have any allowed protocols"}, check("basic", "multistore")("multistore"))
    End Sub

    <Fact>
    Public Sub EmailProjectWritesTheDesignAndStartsNoMailWhenCancelled()
        InEntryDomain(Sub(domain)
                          ' Without project rows, the job's message is shown and no output folder
                          ' is created.
                          Assert.Equal("No project information.  Can't email project.", domain.GetData("noproject"))
                          Assert.False(CBool(domain.GetData("noprojectwritten")))
                          ' Only the address prompt: a mail started would fail under Mono and show the exception.
                          Assert.Equal("Enter email address", domain.GetData("cancelled"))
                          ' Cancelling the address prompt still leaves the design's file written
                          ' and matching.
                          Assert.True(CBool(domain.GetData("sent")))
                      End Sub, "EmailProjectScenario")
    End Sub

End Class
