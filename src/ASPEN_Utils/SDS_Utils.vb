Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography

Imports System.Data

Imports com.galdalor.pelnevan.synergy.pluginAPI

Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.FilerDataSet

''' <summary>
''' Builds storage configuration rows in a FilerDataSet, works out RAID and capacity figures, logs
''' usage metrics and keeps run dates in the registry. The NASAW_Utils routines turn a controller
''' host name, and where needed an aggregate, volume, qtree, iGroup, host or LUN name, into an ID
''' through lookup helpers that are not given the dataset. Each routine returns quietly when a
''' required lookup gives a negative ID; otherwise it fills a new typed row and adds it to the
''' dataset passed in. Because every lookup goes by name, whatever a routine refers to must already
''' be findable by those helpers before it is called. WAFL derives RAID group sizes, usable and raw
''' capacity and binary unit factors from disk model, RAID type and counts. SDSMetricsLog sends a
''' MetricCode with the project's company and name to the plugin, and RunDate reads and writes first
''' and last run dates under one local-machine key and can encrypt a date as Base64.
''' </summary>
Public Module NASAW_Utils
    '===============================================================================
    '* NAME: 	Create_Aggregate
    '* DESCRIPTION: Adds an aggregate into a Controller (identified by its public HostName)
    '===============================================================================
    Public Sub Create_Aggregate(ByRef FilerDS As FilerDataSet, _
                                         ByVal ControllerHostName As String, _
                                         ByVal Name As String, _
                                         Optional ByVal DiskCount As Long = 0, _
                                         Optional ByVal DiskSize As String = Nothing, _
                                         Optional ByVal SnapReserve As Long = 0, _
                                         Optional ByVal SyncMirror As Boolean = False)

        '======= Initialize the given row =======
        Dim newAggregateRow As FilerDataSet.AggregateRow
        Dim FilerID As Long

        '------- Get Filer ID from given controller HostName ---------
        FilerID = GetFilerIDbyHostname(ControllerHostName)

        ' A negative ID means the host name was not found. The sub then returns without adding a
        ' row or raising anything, so a caller cannot tell a skipped aggregate from an added one.
        If FilerID < 0 Then Exit Sub    '----- Controller not found... Exit sub!

        '------ Create a new Aggregate -------
        newAggregateRow = FilerDS.Aggregate.NewAggregateRow

        newAggregateRow.Name = Name
        newAggregateRow.FilerID = FilerID
        If DiskCount > 0 Then newAggregateRow.Disks = DiskCount
        ' RAID type is always RAID-DP for aggregates made here, and DiskSize, a disk model name,
        ' is stored in DiskType.
        newAggregateRow.RAIDType = "RAID-DP"
        newAggregateRow.DiskType = DiskSize
        ' SnapReserve is stored exactly as passed, whereas Create_Flexvol divides its own
        ' SnapReserve by 100 before storing it.
        newAggregateRow.SnapReserve = SnapReserve
        newAggregateRow.SyncMirrored = SyncMirror
        FilerDS.Aggregate.AddAggregateRow(newAggregateRow)

    End Sub

    '==================================================================================================
    '* NAME: 	Create_Flexvol
    '* DESCRIPTION: Adds an flexvol into a Controller (identified by its public HostName) and an aggregate
    '==================================================================================================
    Public Sub Create_Flexvol(ByRef FilerDS As FilerDataSet, _
                                          ByVal ControllerHostname As String, _
                                          ByVal Name As String, _
                                          ByVal ParentAggrName As String, _
                                          Optional ByVal Size As Long = 0, _
                                          Optional ByVal Unit As String = "GB", _
                                          Optional ByVal SnapReserve As Long = 20, _
                                          Optional ByVal SnapSchedule As String = "0 0 0", _
                                          Optional ByVal SnapshotAutoDelete As Boolean = False, _
                                          Optional ByVal VolumeAutoGrow As Boolean = False, _
                                          Optional ByVal FractionalSpaceReservation As Long = 0, _
                                          Optional ByVal NoAtimeUpdate As Boolean = False, _
                                          Optional ByVal DeDuplication As Boolean = False, _
                                          Optional ByVal DeDuplicationSchedule As String = "", _
                                          Optional ByVal AutoSize As Boolean = False, _
                                          Optional ByVal VolumePreset As String = "Manual")
        '======= Initialize the given row =======
        Dim FilerID As Long
        Dim AggregateID As Long
        Dim newFlexVolRow As FilerDataSet.FlexVolRow

        '------- Get Filer ID from given controller HostName ---------
        FilerID = GetFilerIDbyHostname(ControllerHostname)

        If FilerID < 0 Then Exit Sub    '----- Controller not found... Exit sub!

        ' The aggregate is found by controller host name and aggregate name, not by the FilerID
        ' just found, so both names must match for the volume to be placed.
        AggregateID = GetAggregateIDByName(ControllerHostname, ParentAggrName)

        ' Both lookups must succeed; a missing controller or aggregate drops the request with no
        ' row added.
        If AggregateID < 0 Then Exit Sub    '----- Aggregate not found... Exit sub!

        newFlexVolRow = FilerDS.FlexVol.NewFlexVolRow

        newFlexVolRow.Name = Name
        newFlexVolRow.FilerID = FilerID
        newFlexVolRow.AggregateID = AggregateID
        newFlexVolRow.Size = Size
        newFlexVolRow.Unit = Unit
        ' The percentage is divided by 100 with floating division, so the default of 20 is handed
        ' to the column as 0.2.
        newFlexVolRow.SnapReserve = SnapReserve / 100
        newFlexVolRow.FractionalReserve = FractionalSpaceReservation
        newFlexVolRow.HourlySchedule = "0"
        ' Hourly, nightly and weekly snapshot counts always start at zero for a volume made here.
        newFlexVolRow.HourlySnapshots = 0
        newFlexVolRow.NightlySnapshots = 0
        newFlexVolRow.WeeklySnapshots = 0
        newFlexVolRow.SnapshotAutoDelete = SnapshotAutoDelete
        newFlexVolRow.VolumeAutoGrow = VolumeAutoGrow
        newFlexVolRow.NoATimeUpdate = NoAtimeUpdate
        ' Deduplication goes into the SIS column with its schedule string, which defaults to
        ' empty.
        newFlexVolRow.SIS = DeDuplication
        newFlexVolRow.SIS_Schedule = DeDuplicationSchedule
        newFlexVolRow.AutoSize = AutoSize
        ' The volume is attached to the ID that GetVfiler0ID returns for the same FilerID.
        newFlexVolRow.vFilerID = GetVfiler0ID(FilerID)
        newFlexVolRow.VolumePreset = VolumePreset

        '------Add to DB--------
        FilerDS.FlexVol.AddFlexVolRow(newFlexVolRow)

    End Sub

    '===============================================================================
    '* NAME: 	Create_LUN
    '* DESCRIPTION: Adds an LUN into the given Controller and Volume (identified by their public Names)
    '===============================================================================
    Public Sub Create_LUN(ByRef FilerDS As FilerDataSet, _
                                          ByVal ControllerHostname As String, _
                                          ByVal Name As String, _
                                          ByVal VolumeName As String, _
                                          ByVal OSType As String, _
                                          Optional ByVal QtreeName As String = Nothing, _
                                          Optional ByVal LUN_Reservation As Boolean = True, _
                                          Optional ByVal Size As Long = 0, _
                                          Optional ByVal Unit As String = "GB", _
                                          Optional ByVal SpacepctforChanges As Long = Nothing)
        '======= Initialize the given row =======
        Dim newLUN As FilerDataSet.LUNRow
        Dim FilerID As Long
        Dim VolumeID As Long
        Dim QtreeID As Long

        '------- Get Filer ID from given controller HostName ---------
        FilerID = GetFilerIDbyHostname(ControllerHostname)

        If FilerID < 0 Then Exit Sub    '----- Controller not found... Exit sub!

        '------- Get Volume ID (or -1 if not found) ---------
        VolumeID = GetVolumeIDbyName(FilerID, VolumeName)

        ' A LUN needs a volume found on that controller; without one the sub returns and nothing
        ' is added.
        If VolumeID < 0 Then Exit Sub   '----- Volume not found... Exit sub!

        '------- Get QtreeID (or -1 if not found) ---------
        QtreeID = GetQtreeIDByName(FilerID, VolumeID, QtreeName)

        '------ Create a new LUN -------
        newLUN = FilerDS.LUN.NewLUNRow

        newLUN.Name = Name
        newLUN.FilerID = FilerID
        newLUN.VolumeID = VolumeID
        ' QtreeID is not checked like the other IDs: whatever the lookup returns for a Nothing or
        ' unknown qtree name, including its not-found value, is written into the row.
        newLUN.QtreeID = QtreeID
        newLUN.Type = OSType
        newLUN.Reserved = LUN_Reservation
        newLUN.Size = Size
        newLUN.Unit = Unit
        ' SpacepctforChanges defaults to Nothing, which for a Long parameter is 0, so an omitted
        ' value stores 0.
        newLUN.SnapForChanges = SpacepctforChanges
        ' PresetValue is always "iGroup" for LUNs created through this routine.
        newLUN.PresetValue = "iGroup"

        '------ Add to the LUN table -------
        FilerDS.LUN.AddLUNRow(newLUN)

    End Sub

    '===============================================================================
    '* NAME: 	Create_iGroup
    '* DESCRIPTION: Adds an iGroup into a Controller (identified by its public HostName)
    '===============================================================================
    Public Sub Create_iGroup(ByRef FilerDS As FilerDataSet, _
                                         ByVal ControllerHostname As String, _
                                         ByVal Name As String, _
                                         ByVal iGroupType As String, _
                                         ByVal OSType As String)

        '======= Initialize the given row =======
        Dim newiGroupRow As FilerDataSet.iGroupRow
        Dim FilerID As Long

        '------- Get Filer ID from given controller HostName ---------
        FilerID = GetFilerIDbyHostname(ControllerHostname)

        If FilerID < 0 Then Exit Sub    '----- Controller not found... Exit sub!

        '------ Create a new iGroup -------
        newiGroupRow = FilerDS.iGroup.NewiGroupRow

        newiGroupRow.Name = Name
        newiGroupRow.FilerID = FilerID
        ' iGroupType and OSType are stored as the given strings with no check against known
        ' values.
        newiGroupRow.Type = iGroupType
        newiGroupRow.OSType = OSType
        FilerDS.iGroup.AddiGroupRow(newiGroupRow)

    End Sub

    '===============================================================================
    '* NAME: 	Create_Host
    '* DESCRIPTION: Adds an Host into a Controller (identified by its public HostName)
    '===============================================================================
    Public Sub Create_Host(ByVal FilerDS As FilerDataSet, _
                                        ByVal Hostname As String, _
                                        Optional ByVal OS As String = Nothing)

        '======= Initialize the given row =======
        Dim newHostRow As FilerDataSet.HostRow

        '------ Create a new Host -------
        newHostRow = FilerDS.Host.NewHostRow

        ' No lookup precedes the add, so two calls with one host name add two Host rows unless the
        ' table itself rejects the second.
        newHostRow.Hostname = Hostname
        newHostRow.OS = OS
        FilerDS.Host.AddHostRow(newHostRow)

    End Sub

    '===============================================================================
    '* NAME: 	Add_HBA_To_Host
    '* DESCRIPTION:  Add the given WWPN to the given HostName
    '===============================================================================
    Public Function Add_HBA_To_Host(ByVal FilerDS As FilerDataSet, _
                                                    ByVal Hostname As String, _
                                                    ByVal HBAName As String, _
                                                    ByVal HBA_Address As String, _
                                                    Optional ByVal FirmwareVersion As String = Nothing, _
                                                    Optional ByVal DriverVersion As String = Nothing) As Long
        ' HostID comes from GetHostIDbyName, which is not given FilerDS. When the host is not
        ' found the function exits and returns 0, the default Long, rather than a negative value.
        Dim HostID As Long
        Dim newHBARow As FilerDataSet.HBARow

        '----- Get the HOST ID from database
        HostID = GetHostIDbyName(Hostname)

        '----- If HOST not present, EXIT FUNCTION
        If HostID < 0 Then Exit Function

        ' Create a new HBA row
        newHBARow = FilerDS.HBA.NewHBARow
        newHBARow.HostID = HostID
        newHBARow.HBADescription = HBAName
        newHBARow.Address = HBA_Address

        '---- Add Firmware and Driver version IF given.
        If Not FirmwareVersion Is Nothing Then newHBARow.Firmware = FirmwareVersion
        ' Firmware and Driver are only written when given, so omitted versions leave those columns
        ' at their defaults.
        If Not DriverVersion Is Nothing Then newHBARow.Driver = DriverVersion

        '----- Add the new WWPN to the FilerDS.HBA table.
        FilerDS.HBA.AddHBARow(newHBARow)

        ' The ID is read after the row has been added to the HBA table; Add_Initiator_To_iGroup
        ' stores this value as the member's HBA_ID.
        Add_HBA_To_Host = newHBARow.HBA_ID

    End Function

    '===============================================================================
    '* NAME: 	Add_Initiator_To_iGroup
    '* DESCRIPTION:  Adds the given WWPN Initiator to the given Controller and iGroup.
    '===============================================================================
    Public Sub Add_Initiator_To_iGroup(ByVal FilerDS As FilerDataSet, _
                                                          ByVal ControllerName As String, _
                                                          ByVal iGroupName As String, _
                                                          ByVal Hostname As String, _
                                                          ByVal InitiatorName As String, _
                                                          ByVal InitiatorAddress As String)
        Dim FilerID As Long
        Dim iGroupID As Long
        Dim HostId As Long
        Dim WWPNid As Long
        Dim newiGroupMemberRow As FilerDataSet.iGroupMemberRow

        ' Find iGroup Id
        FilerID = GetFilerIDbyHostname(ControllerName)

        If FilerID < 0 Then Exit Sub    ' Controller not found...

        iGroupID = GetiGroupIDbyName(FilerID, iGroupName)
        ' The iGroup is searched within this controller's FilerID, so a same-named iGroup on
        ' another controller is not matched.
        If iGroupID < 0 Then Exit Sub   ' iGroup not found...

        ' Find Host Id (or create it...)
        HostId = GetHostIDbyName(Hostname)
        ' A missing host is created with OS "vmware". Its ID is not kept here, because
        ' Add_HBA_To_Host looks the host up again by name, which is why the host has to be created
        ' first.
        If HostId < 0 Then
            Create_Host(FilerDS, Hostname, "vmware")
        End If

        ' Find WWPN Id (or create it).
        WWPNid = GetHBAIDbyName(Hostname, InitiatorName)
        ' The HBA is found by host name and initiator name. A new one is added with
        ' InitiatorAddress only when none is found, so an existing HBA keeps its stored address
        ' even if another is passed.
        If WWPNid < 0 Then
            WWPNid = Add_HBA_To_Host(FilerDS, Hostname, InitiatorName, InitiatorAddress)
        End If

        ' Add new iGroup Member to FilerDS.
        newiGroupMemberRow = FilerDS.iGroupMember.NewiGroupMemberRow
        newiGroupMemberRow.Existing = False
        newiGroupMemberRow.HBA_ID = WWPNid
        newiGroupMemberRow.iGroupID = iGroupID

        ' No check is made for an existing member row, so repeating a call adds the same HBA to
        ' the iGroup again.
        FilerDS.iGroupMember.AddiGroupMemberRow(newiGroupMemberRow)

    End Sub

    '===============================================================================
    '* NAME: 	Map_LUN_To_iGroup
    '* DESCRIPTION: Map given LUN into the given Controller and iGroup
    '===============================================================================
    Public Sub Map_LUN_To_iGroup(ByVal FilerDS As FilerDataSet, _
                                            ByVal ControllerHostname As String, _
                                            ByVal iGroupName As String, _
                                            ByVal LUNPath As String, _
                                            Optional ByVal LUN_ID As Long = -1)
        '======= Initialize the given row =======
        Dim FilerID As Long
        Dim LunID As Long
        Dim iGroupID As Long
        Dim updateLUN As FilerDataSet.LUNRow

        '------- Get Filer and LUN ID's from given controller HostName and LunPath ---------
        FilerID = GetFilerIDbyHostname(ControllerHostname)
        If FilerID < 0 Then Exit Sub    '----- Controller not found... Exit sub!

        iGroupID = GetiGroupIDbyName(FilerID, iGroupName)
        If iGroupID < 0 Then Exit Sub    '----- iGroup not found... Exit sub!

        ' The LUN is located by its path on this controller; all three lookups must succeed before
        ' anything is changed.
        LunID = GetLUNIDbyPath(FilerID, LUNPath)
        If LunID < 0 Then Exit Sub    '----- LUN not found... Exit sub!

        '------ Update Existing LUN with Binding to given iGroup -------
        updateLUN = FilerDS.LUN.FindByLUNID(LunID)
        ' This sub records the mapping only as the iGroup's name in MappedTo.
        updateLUN.MappedTo = iGroupName
        ' AcceptChanges sets the row's state to Unchanged, so this edit no longer shows up in
        ' GetChanges or in a data adapter update.
        updateLUN.AcceptChanges()

    End Sub

    '===============================================================================
    '* NAME: 	Create_NFS_Export
    '* DESCRIPTION: Adds an NFS export into a Controller and Volume
    '===============================================================================
    Public Sub Create_NFS_Export(ByRef FilerDS As FilerDataSet, _
                                           ByVal ControllerHostname As String, _
                                           ByVal ExportString As String, _
                                           ByVal VolumeName As String, _
                                           Optional ByVal QtreeName As String = Nothing, _
                                           Optional ByVal ExtraPath As String = Nothing)
        '======= Initialize the given row =======
        Dim newNFSExportRow As FilerDataSet.NFSExportRow
        Dim FilerID As Long

        '------- Get Filer ID from given controller HostName ---------
        FilerID = GetFilerIDbyHostname(ControllerHostname)
        If FilerID < 0 Then Exit Sub    '----- Controller not found... Exit sub!

        '------ Create a new NFS export -------
        newNFSExportRow = FilerDS.NFSExport.NewNFSExportRow

        newNFSExportRow.ExportString = ExportString
        newNFSExportRow.FilerID = FilerID
        ' VolumeID is taken straight from the lookup without the negative check used elsewhere, so
        ' an unknown volume name stores the lookup's not-found value.
        newNFSExportRow.VolumeID = GetVolumeIDbyName(FilerID, VolumeName)
        ' QtreeID is only looked up, and set, when a qtree name is given; the lookup uses the
        ' VolumeID just written to the row.
        If Not QtreeName Is Nothing Then newNFSExportRow.QtreeID = GetQtreeIDByName(FilerID, newNFSExportRow.VolumeID, QtreeName)
        ' Path is only set when ExtraPath is given; otherwise it keeps the column default.
        If Not ExtraPath Is Nothing Then newNFSExportRow.Path = ExtraPath
        newNFSExportRow.ExportString = ExportString
        '------Add to DB--------
        FilerDS.NFSExport.AddNFSExportRow(newNFSExportRow)

    End Sub

End Module

''' <summary>
''' Capacity arithmetic for aggregates and volumes; all unit steps here use a factor of 1024.
''' </summary>
Public Module WAFL
    ''' <summary>
    ''' The size starts at 14 and only changes when both arguments are given. Like patterns are
    ''' tried in the order FC, ATA, SAS, so a model containing "SATA" matches *ATA* (14 for RAID-DP,
    ''' 7 for RAID4), and a model holding both FC and ATA gets the FC size.
    ''' </summary>
    Public Function DefaultRGSize(ByVal DiskModel As String, ByVal RaidType As String) As Long

        Dim RGSize As Long = 14

        If Not DiskModel Is Nothing AndAlso Not RaidType Is Nothing Then
            Select Case RaidType
                Case "RAID-DP"
                    If DiskModel Like "*FC*" Then
                        RGSize = 16
                    ElseIf DiskModel Like "*ATA*" Then
                        RGSize = 14
                    ElseIf DiskModel Like "*SAS*" Then
                        RGSize = 16
                    End If
                Case "RAID4"
                    If DiskModel Like "*FC*" Then
                        RGSize = 8
                    ElseIf DiskModel Like "*ATA*" Then
                        RGSize = 7
                    ElseIf DiskModel Like "*SAS*" Then
                        RGSize = 8
                    End If
                ' RAID0 uses 8 for any model, and an unknown RAID type keeps 14.
                Case "RAID0"
                    RGSize = 8
            End Select
        End If
        Return RGSize

    End Function
    ''' <summary>
    ''' An unknown or Nothing RAID type yields 0 parity disks, the same as RAID0.
    ''' </summary>
    Public Function ParityDisksPerRG(ByVal RAIDType As String) As Long
        Dim NmbParityDisks As Long = 0

        Select Case RAIDType
            Case "RAID-DP"
                NmbParityDisks = 2
            Case "RAID4"
                NmbParityDisks = 1
            Case "RAID0"
                NmbParityDisks = 0
        End Select

        Return NmbParityDisks
    End Function
    ''' <summary>
    ''' For each known type the minimum is one more than ParityDisksPerRG; an unknown type falls
    ''' back to 1.
    ''' </summary>
    Public Function MinDisksPerRG(ByVal RAIDType As String) As Long
        Dim MinDisks As Long = 1

        Select Case RAIDType
            Case "RAID-DP"
                MinDisks = 3
            Case "RAID4"
                MinDisks = 2
            Case "RAID0"
                MinDisks = 1
        End Select

        Return MinDisks
    End Function

    ''' <summary>
    ''' Returns usable capacity after parity disks, a per-disk overhead, a 0.9 factor and the
    ''' snapshot reserve. SnapReserve is a fraction (0.05 for 5%), not a percent, and a Nothing or
    ''' empty model or a zero disk count returns 0.
    ''' </summary>
    Public Function AggrUsableSize(ByVal DiskModel As String, ByVal DiskCount As Long, ByVal RGSize As Long, ByVal RaidType As String, ByVal SnapReserve As Double, ByVal SyncMirrored As Boolean, _
                                   Optional ByVal unit As String = "MB") As UInt32
        Dim diskSize As Integer = 0
        Dim ParityDisks As Long
        Dim DisksInPartialRG As Long
        Dim DataDisks As Long
        Dim RGCount As UInt32 = 0
        Dim MinDisks As Long
        Dim ParityDisksInRG As Long
        Dim UsableSize As UInt64
        Dim OverheadMB As Long = 0

        DataDisks = 0
        ParityDisks = 0
        DisksInPartialRG = 0
        RGCount = 0
        ParityDisksInRG = 2

        If DiskModel Is Nothing Then
            Return 0
        End If

        If DiskCount = 0 Then
            Return 0
        End If

        ParityDisksInRG = ParityDisksPerRG(RaidType)
        MinDisks = MinDisksPerRG(RaidType)
        ' RGSize is raised to the RAID type's minimum, which is always at least 1, so 0 for
        ' RAID-DP becomes 3 and the divisions below never divide by zero.
        If RGSize < MinDisks Then RGSize = MinDisks

        ' A mirrored aggregate counts half its disks, and an odd count drops one first, so 21
        ' becomes 10.
        If SyncMirrored Then
            If DiskCount Mod 2 = 0 Then '  If Evenly divisible by 2, cut in half.
                DiskCount = DiskCount / 2
            Else
                DiskCount = (DiskCount - 1) / 2
            End If
        End If
        '---- Get Number of Full and Partial RAID GROUPS
        RGCount = Math.Ceiling(DiskCount / RGSize)
        DisksInPartialRG = DiskCount Mod RGSize

        If DiskModel = "" Then
            Return 0
        End If

        ' The per-disk size in MB comes from GetDiskSizeMB and is held as an Integer.
        diskSize = GetDiskSizeMB(DiskModel)

        '---- Get Number of DATA DISKS in Full and Partial RAID GROUPS
        ParityDisks = RGCount * ParityDisksInRG

        ' RGCount holds the number of RAID groups (disks over group size, rounded up), and
        ' ParityDisks that number times parity disks per group. So this leaves the data
        ' disks: 20 RAID-DP disks with RGSize 16 make 2 groups, 4 parity disks and 16 data disks.
        DataDisks = DiskCount - ParityDisks

        ' With no data disks left, as with 2 RAID-DP disks, the function ends without a Return and
        ' yields 0; an unit not listed below does the same.
        If DataDisks >= 1 Then
            '----- For workaround for BUG 180955
            OverheadMB = DataDisks * 20.5
            ' Worked example: 16 data disks give an overhead of 16 × 20.5 = 328. With a 1000 MB
            ' disk and SnapReserve 0.05, (16000 − 328) × 0.9 × 0.95 = 13399.56, which CULng rounds
            ' to 13400 MB.
            UsableSize = CULng(((diskSize * DataDisks - OverheadMB) * 0.9) * (1.0 - SnapReserve))

            '----- Return value based on given Capacity Unit
            Select Case unit
                Case "KB"
                    ' KB multiplies by 1024, and Convert.ToUInt32 throws OverflowException once
                    ' the MB figure passes 4194303.
                    Return Convert.ToUInt32(UsableSize * 1024)
                Case "MB"
                    Return UsableSize
                Case "GB"
                    ' GB and TB divide with /, giving a Double that is rounded to a whole UInt32,
                    ' so 13400 MB returns 13 for GB and 0 for TB.
                    Return UsableSize / 1024
                Case "TB"
                    Return UsableSize / 1024 / 1024
            End Select
        End If

    End Function

    ''' <summary>
    ''' Example with RGSize 16 and RAID-DP: 18 disks leave a partial group of 2 and are rejected, 19
    ''' leave 3 and pass, and 32 leave 0 and pass.
    ''' </summary>
    Public Function ValidDiskCountForRG(ByVal DiskCount As Long, ByVal RGSize As Long, ByVal RAIDType As String) As Boolean
        '-------------------------------------------------------------------------
        'RULE:  Number of disks in partial RG cannot be less than 1 or <= of Parity Disks per RG
        '-------------------------------------------------------------------------
        Dim DisksInPartialRG As Long

        '----- RG Size of ZERO means that do NOT allow this Disk Count
        If RGSize = 0 Then Return False

        '---- Get Number of Full and Partial RAID GROUPS
        DisksInPartialRG = DiskCount Mod RGSize

        ' A remainder of 0 means only full groups and is always accepted; for an unknown RAID type
        ' parity is 0, so any count passes.
        If DisksInPartialRG > 0 And (DisksInPartialRG <= ParityDisksPerRG(RAIDType)) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' An unit name that UnitConvert does not list, on either side, gives a factor of 0 and so a
    ''' size of 0.
    ''' </summary>
    Public Function ConvertSize(ByVal Size As Double, ByVal InputUnit As String, ByVal ConvertUnit As String) As Double

        ConvertSize = Size * UnitConvert(InputUnit, ConvertUnit)

    End Function

    ''' <summary>
    ''' Factors step by 1024 between KB, MB, GB and TB; any pair not listed falls out of the Select
    ''' and returns 0.
    ''' </summary>
    Public Function UnitConvert(ByVal SrcUnit As String, ByVal DestUnit As String) As Double

        Select Case SrcUnit
            Case "GB"
                Select Case DestUnit
                    Case "GB" : Return 1
                    Case "TB" : Return 1 / 1024
                    Case "MB" : Return 1 * 1024
                    Case "KB" : Return 1 * 1024 * 1024
                End Select
            Case "TB"
                Select Case DestUnit
                    Case "GB" : Return 1 * 1024
                    Case "TB" : Return 1
                    Case "MB" : Return 1 * 1024 * 1024
                    ' The largest factor, 1024 cubed, is 1073741824, which still fits an Integer
                    ' before it is returned as Double.
                    Case "KB" : Return 1 * 1024 * 1024 * 1024
                End Select
            Case "MB"
                Select Case DestUnit
                    Case "GB" : Return 1 / 1024
                    Case "TB" : Return 1 / 1024 / 1024
                    Case "MB" : Return 1
                    Case "KB" : Return 1 * 1024
                End Select
            Case "KB"
                Select Case DestUnit
                    Case "GB" : Return 1.0 / 1024 / 1024
                    Case "TB" : Return 1.0 / 1024 / 1024 / 1024
                    Case "MB" : Return 1.0 / 1024
                    Case "KB" : Return 1.0
                End Select
        End Select

    End Function

    Public Function CalculateEffectiveSize(ByVal Size As Long, ByVal Unit As String, ByVal Reserved As Boolean, ByVal FractionalReserve As Double, ByVal SpaceForSnapShots As Double, Optional ByVal OutputUnit As String = "MB") As Long

        Dim EffectiveSize As Long
        Dim Fractional As Double
        Dim SnapShots As Double

        ' FractionalReserve above 1 is read as a percent and scaled down; 1 or less is already a
        ' fraction, so 1 means 100% and 0.5 means 50%. SpaceForSnapShots is never rescaled and
        ' must already be a fraction.
        If FractionalReserve > 1 Then
            Fractional = FractionalReserve / 100
        Else
            Fractional = FractionalReserve
        End If

        SnapShots = SpaceForSnapShots

        If Reserved = True Then
            ' Example: 100 GB, Reserved, FractionalReserve 100 and SpaceForSnapShots 0.2 give 100
            ' + 100 + 20 = 220, then × 1024 = 225280 MB. Each assignment to the Long rounds, so
            ' fractional parts are lost before the unit factor applies.
            EffectiveSize = Size + Size * Fractional + Size * SnapShots
            EffectiveSize = UnitConvert(Unit, OutputUnit) * EffectiveSize
        Else
            ' Without reservation the fractional reserve is ignored and only snapshot space is
            ' added.
            EffectiveSize = Size + Size * SnapShots
            EffectiveSize = UnitConvert(Unit, OutputUnit) * EffectiveSize
        End If

        Return EffectiveSize

    End Function

    ''' <summary>
    ''' The named drive's RAWSize, from the global hardware dataset, is multiplied by the disk
    ''' count; an unknown drive name returns 0.
    ''' </summary>
    Public Function CalculateRAWSize(ByVal DiskCount As Long, ByVal DiskSize As String) As Long
        Dim nRowSize As HardwareDataSet.DiskDrivesRow
        Dim DiskRawSizeGB As Long = 0

        nRowSize = ASPEN_Globals.HardwareDS.DiskDrives.FindByName(DiskSize)

        If nRowSize Is Nothing Then Return 0

        DiskRawSizeGB = nRowSize.RAWSize

        Return DiskRawSizeGB * DiskCount

    End Function


End Module

''' <summary>
''' Members after None take the next values in order, 1 through 5, and these numbers are what
''' logSDSMetrics receives as an Integer.
''' </summary>
Public Enum MetricCode
    None = 0
    SDS_VisioOutput
    SDS_CLIOutput
    SDS_DocOutput
    SDS_RDSQuestionaireOutput
    SDS_CopyToMyportfolio
End Enum

Public Class SDSMetricsLog
    ''' <summary>
    ''' Lock object that serializes access to Instance across threads.
    ''' </summary>
    Private Shared lckInstance As New Object
    Private Shared lckLog As New Object
    Private Shared smlInstance As SDSMetricsLog = Nothing

    Shared Public ReadOnly Property Instance() As SDSMetricsLog
        Get
            SyncLock (lckInstance)
                If smlInstance Is Nothing Then
                    smlInstance = New SDSMetricsLog
                End If
                Instance = smlInstance
            End SyncLock
        End Get
    End Property

    '--- As of 03/12/08 this function has not being used.
    Public Shared Sub logSDSMetrics(ByVal metricsCode As Integer)
        '----- Log Metrics for SDS (New way) Plugin -----
        '====================================================
        Dim rowProject As FilerDataSet.ProjectRow
        Dim msgCustomer As Object
        Dim msgProject As Object
        Dim msgComment As Object

        ' Metrics are only logged when the dataset holds exactly one Project row; zero or several
        ' rows skip logging silently.
        If ASPEN_Globals.FilerDS.Project.Rows.Count <> 1 Then Exit Sub

        rowProject = ASPEN_Globals.FilerDS.Project.Rows(0)
        msgProject = rowProject.ProjectName
        msgCustomer = rowProject.CompanyName
        ' The message joins company and project with a slash, so company X and project Y give
        ' "X/Y".
        msgComment = msgCustomer & "/" & msgProject

        ' The numeric metric code and this message are handed to the plugin's logMetric.
        ASPEN_Globals.myPlugin.logMetric(metricsCode, msgComment)

    End Sub
End Class

''' <summary>
''' Keeps first and last run dates under one HKEY_LOCAL_MACHINE key, and turns a date into encrypted
''' Base64 or reads a Date out of such a string.
''' </summary>
Public Module RunDate
    '*-----------------------------------------------------------------------------
    '* NAME:	    MakeCryptDate
    '* DESCRIPTION:	Create an encrypted date (Base64 string)
    '*-----------------------------------------------------------------------------
    Public Function MakeCryptDate(ByVal myDate As Date)
        ' The date's 64-bit ToBinary value becomes 8 bytes and is written through a
        ' RijndaelManaged encryptor with default settings. Padding fills one 16-byte block, which
        ' Base64 renders as 24 characters.
        Dim _ms As New MemoryStream
        Dim _crp As New RijndaelManaged
        Dim _cst As New CryptoStream(_ms, _crp.CreateEncryptor, CryptoStreamMode.Write)
        Dim _ba() As Byte
        Dim _data() As Byte = BitConverter.GetBytes(myDate.ToBinary)
        _cst.Write(_data, 0, _data.Length)
        ' FlushFinalBlock writes the padded last block; reading the memory stream before it would
        ' miss that block.
        _cst.FlushFinalBlock()
        _ms.Position = 0
        _ba = _ms.ToArray
        _ms.Close()
        _cst.Close()
        ' The function declares no return type, so callers receive the Base64 String typed as
        ' Object.
        Return Convert.ToBase64String(_ba)
    End Function

    '*-----------------------------------------------------------------------------
    '* NAME:	    GetCryptDate
    '* DESCRIPTION:	Get a date from an encrypted string(Base64 string)
    '*-----------------------------------------------------------------------------
    Public Function GetCryptDate(ByVal myCrypt As String) As Date
        ' An invalid Base64 string throws FormatException before any decryption is attempted.
        Dim _ebn As Byte() = Convert.FromBase64String(myCrypt)
        Dim _ms As New MemoryStream(_ebn, 0, _ebn.Length)
        Dim _crp As New RijndaelManaged
        Dim _cst As New CryptoStream(_ms, _crp.CreateDecryptor, CryptoStreamMode.Read)
        Dim _reader As New BinaryReader(_cst)
        ' Exactly 8 decrypted bytes are read as an Int64 and passed to Date.FromBinary, which
        ' restores the Kind that ToBinary encoded.
        Dim _data As Date = Date.FromBinary(_reader.ReadInt64)
        Return _data
    End Function

    '*-----------------------------------------------------------------------------
    '* NAME:	    GetLastRunDate
    '* DESCRIPTION:	Retrieve the last run date
    '*-----------------------------------------------------------------------------
    Public Function GetLastRunDate() As Date
        Dim _dt As Date = Date.Today
        Dim _key As Microsoft.Win32.RegistryKey
        ' The key is opened read-only; when it is absent today's date is returned, so a machine
        ' with no key reads as having run today.
        _key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\GaldaLor\ASPEN")
        If _key Is Nothing Then
            Return Date.Today
        End If
        ' GetValue returns Object; a stored string goes through VB's conversion to Date, and a
        ' missing value (Nothing) converts to the default Date, not to today.
        _dt = _key.GetValue("LastRunDate")
        Return _dt
    End Function
    '*-----------------------------------------------------------------------------
    '* NAME:	    SetLastRunDate
    '* DESCRIPTION:	Store the current date inside the registry
    '*-----------------------------------------------------------------------------
    Public Sub SetLastRunDate()
        Dim _dt As Date = Date.Today
        Dim _key As Microsoft.Win32.RegistryKey
        ' The key must be opened writable and is created when missing; under HKEY_LOCAL_MACHINE
        ' both steps need administrative rights or they throw.
        _key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\GaldaLor\ASPEN", True)
        If _key Is Nothing Then
            _key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\GaldaLor\ASPEN")
        End If
        ' SetValue given a Date stores its string form, so the getters read back a string that is
        ' converted using the current culture.
        _key.SetValue("LastRunDate", Date.Today)
    End Sub
    '*-----------------------------------------------------------------------------
    '* NAME:	    GetFirstRunDate
    '* DESCRIPTION:	Retrieve the first run date
    '*-----------------------------------------------------------------------------
    Public Function GetFirstRunDate() As Date
        Dim _dt As Date = Date.Today
        Dim _key As Microsoft.Win32.RegistryKey
        _key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\GaldaLor\ASPEN")
        If _key Is Nothing Then
            Return Date.Today
        End If
        ' Same read path as GetLastRunDate: a missing key gives today and a missing value gives
        ' the default Date.
        _dt = _key.GetValue("FirstRunDate")
        Return _dt
    End Function
    '*-----------------------------------------------------------------------------
    '* NAME:	    SetFirstRunDate
    '* DESCRIPTION:	Store the current date inside the registry
    '*-----------------------------------------------------------------------------
    Public Sub SetFirstRunDate()
        Dim _dt As Date = Date.Today
        Dim _key As Microsoft.Win32.RegistryKey
        _key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\GaldaLor\ASPEN", True)
        If _key Is Nothing Then
            _key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\GaldaLor\ASPEN")
        End If
        ' Each call overwrites FirstRunDate with today; the sub itself does not check for an
        ' earlier value.
        _key.SetValue("FirstRunDate", Date.Today)
    End Sub

End Module
