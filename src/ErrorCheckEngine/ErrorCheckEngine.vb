Option Explicit On
Option Strict On

Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Public Module ErrorCheckEngine
    ''' <summary>
    ''' Clears the shared ErrDS list first, so each run reports only the findings of this pass. The
    ''' checks then append rows in the order they are called, so the list follows this sequence:
    ''' aggregates, volumes, LUNs, disks, iGroups, SnapMirror, MultiStore, network, hosts and SAN.
    ''' </summary>
    Public Sub RunErrorCheck(Optional ByVal FeatureAdvanced As Boolean = True)
        'Start fresh
        ErrDS.List.Clear()

        'Call the error check checks

        'Aggr checks
        Call ErrorCheck_Aggregates.Check_Aggrs()

        ' Volume checks

        Call ErrorCheck_Volumes.Check_Volumes()

        'LUN check
        Call ErrorCheck_LUNs.Check_LUNs()

        'Disk checks
        Call ErrorCheck_Disks.Check_Disks()
        ' Check_ShelfMapping returns without adding rows unless the global Feature_Advanced is
        ' set.
        Call ErrorCheck_Disks.Check_ShelfMapping()

        'iGroup checks
        Call ErrorCheck_iGroups.Check_iGroups()

        'SnapMirror checks
        Call ErrorCheck_SnapMirror.Check_SnapMirror()

        'MultiStore checks
        Call ErrorCheck_MultiStore.Check_MultiStore()

        'Other networking checks (not VIFs or iFGs or VLANs)
        Call ErrorCheck_Network.Check_Network()

        'Host checks
        Call ErrorCheck_Hosts.Check_Hosts()

        'SAN Checks
        Call ErrorCheck_SAN.Check_SAN()
        Call ErrorCheck_SAN.Check_Zoning()
        Call ErrorCheck_SAN.Check_SAN_Connectivity()

    End Sub

End Module
