Option Explicit On
Option Strict On

Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_Hosts

    ''' <summary>
    ''' Works in two passes. The first gathers the distinct, non-null, non-empty ClusterGroup names
    ''' of hosts whose OS starts with "Windows". The second selects every host in each group and
    ''' compares each member's SnapDrive account with the member before it.
    ''' </summary>
    Friend Sub Check_Hosts()
        ' Make sure that all clustergroups have the same snapdrive service account names.

        Dim strDescription As String
        Dim strErrObjType As String = "Host"
        Dim hostRow As FilerDataSet.HostRow
        Dim setClusterGroups As New Generic.List(Of String)
        setClusterGroups.Clear()
        Dim strClusterGroup As String
        Dim lngClusterGroupCounter As Long
        Dim CmpHostRow As FilerDataSet.HostRow
        Dim CmpHostRows() As FilerDataSet.HostRow
        Dim strCmpSvcAcct As String

        'Get a list of all clustergroups from the host table.
        For Each hostRow In FilerDS.Host
            If hostRow.OS Like "Windows*" Then
                If Not hostRow.IsClusterGroupNull AndAlso hostRow.ClusterGroup <> "" AndAlso Not setClusterGroups.Contains(hostRow.ClusterGroup) Then
                    setClusterGroups.Add(hostRow.ClusterGroup)
                End If
            End If
        Next

        For Each strClusterGroup In setClusterGroups
            'Compare every cluster member's service account name.
            strCmpSvcAcct = Nothing
            lngClusterGroupCounter = 0
            ' This select takes every host in the group, not only Windows ones. Doubling the
            ' quotes lets group names with apostrophes work in the filter.
            CmpHostRows = CType(FilerDS.Host.Select("ClusterGroup = '" & Replace(strClusterGroup, "'", "''") & "'"), FilerDataSet.HostRow())
            For Each CmpHostRow In CmpHostRows
                lngClusterGroupCounter += 1
                ' Each member is compared with the previous member, not the first. For accounts A,
                ' B, B only the second host is flagged; for A, B, A both the second and third
                ' hosts are flagged. The first member is never flagged.
                If lngClusterGroupCounter > 1 AndAlso strCmpSvcAcct <> CmpHostRow.SnapDriveSvcAccount Then
                    strDescription = "Host " & CmpHostRow.Hostname & " in Cluster Group " & strClusterGroup & " has a different SnapDrive Service Account than other members of the ClusterGroup."
                    Call ErrDS.List.AddListRow(CStr(CmpHostRow.HostID), _
                                                        strDescription, _
                                                        CmpHostRow.Hostname, _
                                                        strErrObjType, _
                                                        CmpHostRow.Hostname, _
                                                        "Error")
                End If
                ' This is set after the comparison so that the next member is compared with this
                ' one.
                strCmpSvcAcct = CmpHostRow.SnapDriveSvcAccount
            Next
        Next


    End Sub
End Module
