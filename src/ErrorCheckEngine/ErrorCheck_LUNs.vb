Option Explicit On
Option Strict On

Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_LUNs
    ''' <summary>
    ''' Runs independent tests on each LUN: zero size, no mapping, an invalid mapping target
    ''' (depending on PresetValue), a missing mount point for SDW presets and a missing type for the
    ''' iGroup preset. One LUN can therefore add several rows. Rows are keyed by LUNID, except the
    ''' host-without-HBA finding, which is keyed by HostID with object type "Host".
    ''' </summary>
    Friend Sub Check_LUNs()
        Dim strHostname As String
        Dim strDescription As String
        Dim strErrObjType As String
        Dim lunRow As FilerDataSet.LUNRow
        Dim HostRow As FilerDataSet.HostRow


        For Each lunRow In FilerDS.LUN

            strHostname = GetHostnamebyFilerID(CStr(lunRow.FilerID))
            strErrObjType = "LUN"

            ' Check that the LUN isn't of size 0
            If lunRow.Size = 0 Then
                ' Only an exact size of 0 matches. The description carries the row's own unit, for
                ' example "is 0 GB".
                strDescription = "LUN size for " & lunRow.expFullPath & " is 0 " & lunRow.Unit
                Call ErrDS.List.AddListRow(CStr(lunRow.LUNID), _
                                                    strDescription, _
                                                    strHostname, _
                                                    strErrObjType, _
                                                    lunRow.Name, _
                                                    "Error")
            End If

            'Check if unmapped and give a warning
            If lunRow.MappedTo = "" Then

                ' An empty MappedTo skips the mapping-target tests here, and also the mount-point
                ' test below, which needs a non-empty mapping.
                strDescription = "LUN " & lunRow.expFullPath & " is not mapped to a host or igroup."
                Call ErrDS.List.AddListRow(CStr(lunRow.LUNID), _
                                                   strDescription, _
                                                   strHostname, _
                                                   strErrObjType, _
                                                   lunRow.Name, _
                                                   "Warning")
            Else
                ' Find Windows hosts with no HBAs and complain.
                If lunRow.PresetValue = "SDW" Then
                    ' For the SDW preset, MappedTo is treated as a hostname. Every host with that
                    ' name and no HBA rows gets a Warning, once per LUN, so two LUNs mapped to the
                    ' same such host give two rows. If no host matches, nothing is reported.
                    For Each HostRow In FilerDS.Host.Select("Hostname = '" & Replace(lunRow.MappedTo, "'", "''") & "'")
                        If FilerDS.HBA.Select("HostID = " & CStr(HostRow.HostID)).Length = 0 Then
                            strDescription = "LUN " & lunRow.expFullPath & " is mapped to " & HostRow.Hostname & ".  This host has no HBAs defined."
                            Call ErrDS.List.AddListRow(CStr(HostRow.HostID), _
                                                                strDescription, _
                                                                HostRow.Hostname, _
                                                                "Host", _
                                                                HostRow.Hostname, _
                                                                "Warning")
                        End If
                    Next
                ElseIf lunRow.PresetValue = "iGroup" Then
                    'Catch LUN mapped to non-existant igroup.
                    If FilerDS.iGroup.Select("Name = '" & Replace(lunRow.MappedTo, "'", "''") & "' AND FilerID = " & CStr(lunRow.FilerID)).Length = 0 Then
                        ' For the iGroup preset, MappedTo must name an iGroup on the same FilerID.
                        ' This row takes its host column from the LUN's parent filer row and uses
                        ' the full path as the object name, unlike the other LUN rows.
                        strDescription = "LUN " & lunRow.expFullPath & " is mapped to a non-existant iGroup (" & lunRow.MappedTo & ") on this controller."
                        Call ErrDS.List.AddListRow(CStr(lunRow.LUNID), _
                                                                strDescription, _
                                                            lunRow.FilerRow.Hostname, _
                                                                "LUN", _
                                                                lunRow.expFullPath, _
                                                                "Error")
                    End If
                End If
            End If

            'Check that LUNs mapped to Windows hosts have been designated VMP or LTR (MountPoint would be empty)
            If lunRow.MountPoint = "" AndAlso lunRow.MappedTo <> "" Then
                ' SDW_Cluster is included here but not in the HBA test above. Only LUNs with a
                ' mapping reach this point.
                If lunRow.PresetValue = "SDW" Or lunRow.PresetValue = "SDW_Cluster" Then
                    strDescription = "LUN " & lunRow.expFullPath & " does not have a drive letter or VMP assigned."
                    Call ErrDS.List.AddListRow(CStr(lunRow.LUNID), _
                                                        strDescription, _
                                                        strHostname, _
                                                        strErrObjType, _
                                                        lunRow.Name, _
                                                        "Error")
                End If
            End If

            ' Check to ensure all igroup LUNs have a LUN type
            If lunRow.Type = "" Then
                ' Only LUNs using the iGroup preset are required to have a type; an empty type
                ' under any other preset passes.
                If lunRow.PresetValue = "iGroup" Then
                    strDescription = "LUN " & lunRow.expFullPath & " does not have a LUN type defined."
                    Call ErrDS.List.AddListRow(CStr(lunRow.LUNID), _
                                                        strDescription, _
                                                        strHostname, _
                                                        strErrObjType, _
                                                        lunRow.Name, _
                                                        "Error")
                End If
            End If
        Next
    End Sub

End Module
