Option Explicit On
Option Strict On

Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_Disks
    ''' <summary>
    ''' Walks every DiskAllocation row, using its FilerID as the row key and its DiskType as the
    ''' object name. Three independent tests can each fire for the same row: negative spares
    ''' (Error), zero spares with disks allocated (Warning) and a failed spare ratio (Warning).
    ''' </summary>
    Friend Sub Check_Disks()
        Dim strHostname As String
        Dim strDescription As String
        Dim strErrObjType As String
        Dim diskRow As FilerDataSet.DiskAllocationRow

        For Each diskRow In FilerDS.DiskAllocation
            Dim Spares As Long = diskRow.Spares
            strHostname = GetHostnamebyFilerID(CStr(diskRow.FilerID))
            strErrObjType = "Disks"

            'Spare Count <0 means there's an aggregate error.
            If Spares < 0 Then
                ' A negative spare count with a non-negative allocated count also fails the ratio
                ' test below, because the ideal count is then 0 or more. Such a row therefore gets
                ' this Error plus a ratio Warning.
                strDescription = "Not enough " & diskRow.DiskType & " assigned."
                Call ErrDS.List.AddListRow(CStr(diskRow.FilerID), _
                                                        strDescription, _
                                                        strHostname, _
                                                        strErrObjType, _
                                                        diskRow.DiskType, _
                                                        "Error")
            End If

            'Spare count 0 while disks are allocated means no spares for this disk type
            If Spares = 0 AndAlso diskRow.DisksAllocated > 0 Then
                ' With zero spares and some disks allocated, the ratio test below usually fires as
                ' well. For example, 10 allocated disks at a ratio of 28 need 1 spare, so the row
                ' gets two Warnings.
                strDescription = "No spares for " & diskRow.DiskType
                Call ErrDS.List.AddListRow(CStr(diskRow.FilerID), _
                                                        strDescription, _
                                                        strHostname, _
                                                        strErrObjType, _
                                                        diskRow.DiskType, _
                                                        "Warning")
            End If

            'Check for recommended spare ratio.
            If MeetsSpareRatioPolicy(diskRow.DisksAllocated, diskRow.Spares, diskRow.DiskType) = False Then
                ' The ratio test runs whatever the results of the two tests above, so it can
                ' repeat their finding as a second row.
                strDescription = "Spare Policy for " & diskRow.DiskType & " is not met."
                Call ErrDS.List.AddListRow(CStr(diskRow.FilerID), _
                                                        strDescription, _
                                                        strHostname, _
                                                        strErrObjType, _
                                                        diskRow.DiskType, _
                                                        "Warning")
            End If
        Next

    End Sub

    ''' <summary>
    ''' The ideal spare count is the allocated count divided by the ratio, rounded up, and the
    ''' policy holds when the spare count reaches it. The ratio comes from the setting for the disk
    ''' type's connectivity (SATA, FibreChannel or SAS) and stays 28 for any other type. For
    ''' example, 30 allocated at a ratio of 28 gives Ceiling(1.07) = 2, so 1 spare fails and 2
    ''' spares pass.
    ''' </summary>
    Friend Function MeetsSpareRatioPolicy(ByVal AllocatedCount As Long, ByVal SpareCount As Long, ByVal DiskType As String) As Boolean
        Dim DDSpareRatio As Long = 28
        Dim Ideal_Spare_Count As Long
        'Get DDSpareRatio based on connectivity type
        Select Case GetDiskConnectivityType(DiskType)
            Case DiskConnectivityType.ATA
                DDSpareRatio = CLng(getApplicationSetting("SparesRatioSATA"))
            Case DiskConnectivityType.FC
                DDSpareRatio = CLng(getApplicationSetting("SparesRatioFC"))
            Case DiskConnectivityType.SAS
                DDSpareRatio = CLng(getApplicationSetting("SpareRatioSAS"))
        End Select

        'Make sure we aren't dividing by 0
        If DDSpareRatio > 0 Then
            ' The / operator divides as Double here, so Math.Ceiling sees the fraction. Zero
            ' allocated disks give an ideal of 0, which means no spares are required.
            Ideal_Spare_Count = CLng(Math.Ceiling(AllocatedCount / DDSpareRatio))
        Else
            ' A setting of 0 or less makes the ideal count 0, so any non-negative spare count
            ' passes.
            Ideal_Spare_Count = 0
        End If
        If SpareCount < Ideal_Spare_Count Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' For each shelf stack, this checks the two In-port mappings, where -1 means unmapped. Because
    ''' the tests form an ElseIf chain, each stack reports at most one finding. The host column is
    ''' the ClusterName of the StorageSystem row found by the stack's ClusterID, so each lookup
    ''' expects such a row to exist.
    ''' </summary>
    Friend Sub Check_ShelfMapping()
        ' This is for the error engine, ensure that disk shelves are mapped to an InPort
        If Not Feature_Advanced Then Exit Sub

        Dim strDescription As String
        Dim strErrObjType As String
        Dim shelfStackRow As FilerDataSet.ShelfStackRow
        Dim diskShelfRow As FilerDataSet.DiskShelfRow

        For Each shelfStackRow In FilerDS.ShelfStack
            For Each diskShelfRow In FilerDS.DiskShelf.Select("StackID = " & CStr(shelfStackRow.StackID))
                ' Gets called once for each DiskShelf
            Next

            ' An unmapped A port is reported whether or not the system is clustered. It also skips
            ' the B tests, so a stack with both ports unmapped yields a single Error.
            If shelfStackRow.InAFilerID = -1 Then
                strDescription = "Disk Shelves in Stack " & CStr(shelfStackRow.StackNumber) & " are not mapped to a controller."
                strErrObjType = "Disk Shelf"
                Call ErrDS.List.AddListRow(CStr(shelfStackRow.StackID), _
                                            strDescription, _
                                            FilerDS.StorageSystem.FindByClusterID(shelfStackRow.ClusterID).ClusterName, _
                                            strErrObjType, _
                                            "Stack " & CStr(shelfStackRow.StackNumber), _
                                            "Error")
            ElseIf shelfStackRow.InBFilerID = -1 Then
                ' An unmapped B port is reported only when the storage system is clustered. An
                ' unclustered system with only B unmapped passes.
                If FilerDS.StorageSystem.FindByClusterID(shelfStackRow.ClusterID).Clustered Then
                    strDescription = "B module in Stack " & CStr(shelfStackRow.StackNumber) & " is not mapped to a controller."
                    strErrObjType = "Disk Shelf"
                    Call ErrDS.List.AddListRow(CStr(shelfStackRow.StackID), _
                                                strDescription, _
                                                FilerDS.StorageSystem.FindByClusterID(shelfStackRow.ClusterID).ClusterName, _
                                                strErrObjType, _
                                                "Stack " & CStr(shelfStackRow.StackNumber), _
                                                "Error")
                End If
            ElseIf shelfStackRow.InAFilerID = shelfStackRow.InBFilerID Then
                ' This test is reached only when neither port is -1. For example, A = 3 and B = 3
                ' gives an Error on a clustered system, while the same mapping on an unclustered
                ' system passes.
                If FilerDS.StorageSystem.FindByClusterID(shelfStackRow.ClusterID).Clustered Then
                    strDescription = "Disk Shelves in Stack " & CStr(shelfStackRow.StackNumber) & " both In Port are mapped to same controller."
                    strErrObjType = "Disk Shelf"
                    Call ErrDS.List.AddListRow(CStr(shelfStackRow.StackID), _
                                                strDescription, _
                                                FilerDS.StorageSystem.FindByClusterID(shelfStackRow.ClusterID).ClusterName, _
                                                strErrObjType, _
                                                "Stack " & CStr(shelfStackRow.StackNumber), _
                                                "Error")
                End If
            End If
        Next
    End Sub
End Module
