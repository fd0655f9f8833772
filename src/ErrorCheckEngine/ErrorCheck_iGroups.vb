Option Explicit On
Option Strict On

Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_iGroups
    ''' <summary>
    ''' For each iGroup, this counts member rows by iGroupID. Only an iGroup with no members is
    ''' examined further. It then looks for LUNs on the same filer whose MappedTo equals the group's
    ''' name: an Error if any exist, otherwise a Warning, with the same description either way.
    ''' </summary>
    Friend Sub Check_iGroups()
        Dim strHostname As String
        Dim strDescription As String
        Dim strErrObjType As String
        Dim igRow As FilerDataSet.iGroupRow

        For Each igRow In FilerDS.iGroup
            strHostname = GetHostnamebyFilerID(CStr(igRow.FilerID))
            strErrObjType = "iGroups"
            'If this iGroup has no igmember(s), flag it.
            If FilerDS.iGroupMember.Select("iGroupID = " & CStr(igRow.iGroupID)).Length = 0 Then
                ' If attached LUNs, error, else just a warning
                If FilerDS.LUN.Select("MappedTo = '" & Replace(igRow.Name, "'", "''") & "' AND FilerID = " & CStr(igRow.FilerID)).Length > 0 Then
                    ' A LUN must match both the name and the FilerID, so a LUN mapped to a
                    ' same-named group on another filer does not raise this to an Error. Quotes
                    ' are doubled so names with apostrophes fit the filter.
                    strDescription = "iGroup " & igRow.Name & " contains no members (HBAs)"
                    Call ErrDS.List.AddListRow(CStr(igRow.iGroupID), _
                                                    strDescription, _
                                                    strHostname, _
                                                    strErrObjType, _
                                                    igRow.Name, _
                                                    "Error")
                Else
                    strDescription = "iGroup " & igRow.Name & " contains no members (HBAs)"
                    Call ErrDS.List.AddListRow(CStr(igRow.iGroupID), _
                                                    strDescription, _
                                                    strHostname, _
                                                    strErrObjType, _
                                                    igRow.Name, _
                                                    "Warning")
                End If
            End If
        Next

    End Sub
End Module
