Public Module ErrorChecker


#Region "Error Detection 1"

  ''' <summary>
  ''' Rebuilds the problem list from scratch. It clears ErrDS.List, then each check appends rows for
  ''' the current FilerDS contents. Each row holds the object ID, description, host name, type
  ''' label, object name and a severity of "Error" or "Warning". Because of the clear, running it
  ''' twice gives the same list, not duplicates.
  ''' </summary>
  Public Sub RunErrorCheck1()
        ASPEN_Globals.ErrDS.List.Clear()

        Check_Aggrs()
        Check_Volumes()
        Check_LUNs()
        Check_Disks()
        Check_iGroups()
        Check_SnapMirror()
        Check_MultiStore()
        Check_Network()
        Check_SAN()
    End Sub

#Region "Errors and Redundancy"


    ''' <summary>
    ''' Reports any aggregate whose used space goes past its usable capacity (Error) or past the
    ''' configured warning percentage (Warning). It also reports any aggregate with no disk type.
    ''' </summary>
    Private Sub Check_Aggrs()
       
        Dim dsNode As FilerDataSet.AggregateRow
        Dim strHost As String
        Dim strDesc As String
        Dim strType As String
        Dim strName As String
        Dim AggSize As Long
        Dim aggrUsage As Long
        Dim Overage As Double
        Dim PercentUsed As Double
        Dim lngID As Long

        Dim ASPEN_Err As New ASPEN_Globals.ASPEN_ErrWarn
        ASPEN_Err.ObjectType = ASPEN_Globals.NodeType.Aggregate

        For Each dsNode In FilerDS.Aggregate

            strHost = GetHostnamebyFilerID(dsNode.FilerID)
            lngID = dsNode.AggregateID
            strName = dsNode.Name
            strType = "Aggregate"

            If dsNode.HasErrors Then
                ASPEN_Err.Description = "Generic Row Error"
            End If

            ' Usable capacity in MB, worked out from disk type, disk count, RAID group size, RAID
            ' type and mirroring. The snap reserve is passed as a fraction, so 20 becomes 0.2.
            AggSize = AggrUsableSize(dsNode.DiskType, CInt(dsNode.Disks), CInt(dsNode.RGSize), dsNode.RAIDType, dsNode.SnapReserve / 100, dsNode.SyncMirrored, "MB")
            aggrUsage = GetAggrUsedSpace(dsNode.AggregateID)
            ' A usable size of zero or less, such as no disks, counts as 0% used. This avoids
            ' dividing by zero, and such an aggregate is never reported as full.
            If AggSize > 0 Then
                PercentUsed = aggrUsage / AggSize
            Else
                PercentUsed = 0
            End If
            ' The setting holds a percentage, so "90" becomes 0.9. It is read again for every
            ' aggregate.
            Overage = CDbl(ASPEN_Util.getApplicationSetting("WarningAggregateCapacity")) / 100
          

            ' At most one capacity row is added. With a setting of 90, 950 MB used of 1000 gives
            ' 0.95, which is a Warning. 1100 of 1000 gives 1.1, which is an Error only. Exactly
            ' 1.0 falls through to the Warning test. The warning text quotes the threshold, not
            ' the actual usage.
            If PercentUsed > 1.0 Then
                strDesc = "Aggregate " & dsNode.Name & " 100+% full."
                ErrDS.List.AddListRow(lngID, strDesc, strHost, strType, strName, "Error")
            ElseIf PercentUsed > Overage Then
                strDesc = "Aggregate " & dsNode.Name & " " & Math.Round(Overage * 100, 2) & "+% full."
                ErrDS.List.AddListRow(lngID, strDesc, strHost, strType, strName, "Warning")
            End If

            ' Runs separately from the capacity test, so one aggregate can produce two rows.
            If dsNode.DiskType = "" Then
                strDesc = "Aggregate " & dsNode.Name & " does not have a disk type defined."
                ErrDS.List.AddListRow(lngID, strDesc, strHost, strType, strName, "Error")
            End If

        Next

    End Sub

    ''' <summary>
    ''' Checks each FlexVol against its declared size. Volumes with AutoSize on skip both checks.
    ''' </summary>
    Private Sub Check_Volumes()
        Dim strHost As String
        Dim strDesc As String
        Dim strType As String

        Dim fDS As FilerDataSet.FlexVolRow
        Dim volSize As Double
        For Each fDS In FilerDS.FlexVol

            strHost = GetHostnamebyFilerID(fDS.FilerID)
            strType = "Flexvol"
            volSize = 0
            ' Total of what the volume holds, in MB, given the volume's fractional reserve. The
            ' declared size is converted from its own unit to MB before comparing, so both sides
            ' use the same unit.
            volSize = GetVolumeSubContainerSize(fDS.FlexVolID, fDS.FractionalReserve)

            If Not fDS.AutoSize Then
                If volSize > WAFL.ConvertSize(fDS.Size, fDS.Unit, "MB") Then
                    strDesc = "The contents of Flexvol " & fDS.Name & " exceed the size of the volume."
                    ErrDS.List.AddListRow(fDS.FlexVolID, strDesc, strHost, strType, fDS.Name, "Error")
                End If
            End If

            ' A zero size is an Error only for fixed-size volumes. The message always reads 0
            ' followed by the volume's own unit.
            If fDS.Size = 0 Then
                If Not fDS.AutoSize Then
                    strDesc = "Flexvol " & fDS.Name & " is " & 0 & " " & fDS.Unit
                    ErrDS.List.AddListRow(fDS.FlexVolID, strDesc, strHost, strType, fDS.Name, "Error")
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Each LUN can produce two rows: zero size (Error) and not mapped (Warning). Messages use
    ''' expFullPath, while the name column gets Name.
    ''' </summary>
    Private Sub Check_LUNs()
        Dim strHost As String
        Dim strDesc As String
        Dim strType As String
        Dim lun_ds As FilerDataSet.LUNRow
        For Each lun_ds In FilerDS.LUN

            strHost = GetHostnamebyFilerID(lun_ds.FilerID)
            strType = "LUN"

            If lun_ds.Size = 0 Then
                strDesc = "LUN size for " & lun_ds.expFullPath & " is " & 0 & " " & lun_ds.Unit
                ErrDS.List.AddListRow(lun_ds.LUNID, strDesc, strHost, strType, lun_ds.Name, "Error")
            End If


            ' An empty MappedTo means no host or igroup. Check_iGroups matches this same column
            ' against igroup names.
            If lun_ds.MappedTo = "" Then
                strDesc = "LUN " & lun_ds.expFullPath & " is not mapped to a host or igroup."
                ErrDS.List.AddListRow(lun_ds.LUNID, strDesc, strHost, strType, lun_ds.Name, "Warning")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Spares per disk-allocation row: a negative value means more disks are used than assigned
    ''' (Error), zero means no spares (Warning), and a positive value reports nothing. Rows use
    ''' FilerID as the ID and disk type as the name, and the two tests exclude each other.
    ''' </summary>
    Private Sub Check_Disks()
        Dim strHost As String
        Dim strDesc As String
        Dim strType As String
        Dim numSpares As Long

        Dim disk_ds As FilerDataSet.DiskAllocationRow
        For Each disk_ds In FilerDS.DiskAllocation
            numSpares = disk_ds.Spares
            strHost = GetHostnamebyFilerID(disk_ds.FilerID)
            strType = "Disks"
            If numSpares < 0 Then
                strDesc = "Not enough " & disk_ds.DiskType & " assigned."
                ErrDS.List.AddListRow(disk_ds.FilerID, strDesc, strHost, strType, disk_ds.DiskType, "Error")

            End If
            If numSpares = 0 Then
                strDesc = "No spares for " & disk_ds.DiskType
                ErrDS.List.AddListRow(disk_ds.FilerID, strDesc, strHost, strType, disk_ds.DiskType, "Warning")
            End If


        Next

    End Sub

    Private Sub Check_iGroups()
        Dim strHost As String
        Dim strDesc As String
        Dim strType As String
        Dim ig_ds As FilerDataSet.iGroupRow
        For Each ig_ds In FilerDS.iGroup
            strHost = GetHostnamebyFilerID(ig_ds.FilerID)
            strType = "iGroups"

            ' An igroup with no member rows is always reported, with the same text either way. It
            ' is an Error if a LUN on the same filer is mapped to it by name, and a Warning
            ' otherwise. Apostrophes in the name are doubled so the DataTable Select filter stays
            ' a valid string literal.
            If FilerDS.iGroupMember.Select("iGroupID = " & ig_ds.iGroupID).Length = 0 Then
                'handle error #5
                If FilerDS.LUN.Select("MappedTo = '" & ig_ds.Name.Replace("'", "''") & "' AND FilerID = " & ig_ds.FilerID).Length > 0 Then
                    strDesc = "iGroup " & ig_ds.Name & " contains no members (HBAs)"
                    ErrDS.List.AddListRow(ig_ds.iGroupID, strDesc, strHost, strType, ig_ds.Name, "Error")
                Else
                    strDesc = "iGroup " & ig_ds.Name & " contains no members (HBAs)"
                    ErrDS.List.AddListRow(ig_ds.iGroupID, strDesc, strHost, strType, ig_ds.Name, "Warning")
                End If
            End If


        Next

    End Sub

    Private Sub Check_SnapMirror()

        Dim sm_ds As FilerDataSet.SnapMirrorRow
    
        For Each sm_ds In FilerDS.SnapMirror

        Next

    End Sub

    ''' <summary>
    ''' A negative RootStorageUnitID means no root volume. Only the vFiler named exactly "vfiler0"
    ''' is exempt from that test, but the protocol test applies to every vFiler.
    ''' </summary>
    Private Sub Check_MultiStore()
        Dim strHost As String
        Dim strDesc As String
        Dim strType As String

        Dim vFiler_ds As FilerDataSet.MultiStoreRow
        For Each vFiler_ds In FilerDS.MultiStore
            strHost = GetHostnamebyFilerID(vFiler_ds.FilerID)
            strType = "MultiStore"

            If vFiler_ds.RootStorageUnitID < 0 AndAlso vFiler_ds.Name <> "vfiler0" Then
                strDesc = "vFiler " & vFiler_ds.Name & " does not have a root storage unit (flexvol) defined"
                ErrDS.List.AddListRow(vFiler_ds.vFilerID, strDesc, strHost, strType, vFiler_ds.Name, "Error")
            End If
            ' An Error only when all six protocol flags are off. Any single allowed protocol
            ' passes.
            If Not vFiler_ds.protoCIFS AndAlso Not vFiler_ds.protoFTP AndAlso Not vFiler_ds.protoHTTP AndAlso Not vFiler_ds.protoiSCSI AndAlso Not vFiler_ds.protoNFS AndAlso Not vFiler_ds.protoRSH Then
                strDesc = "vFiler " & vFiler_ds.Name & " does not have any allowed protocols"
                ErrDS.List.AddListRow(vFiler_ds.vFilerID, strDesc, strHost, strType, vFiler_ds.Name, "Error")
            End If


        Next

    End Sub

    Private Sub Check_Network()

    End Sub

    Private Sub Check_SAN()

    End Sub
#End Region

#End Region

End Module
