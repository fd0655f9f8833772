Option Explicit On
Option Strict On

Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_Aggregates
    ''' <summary>
    ''' For each aggregate, this computes a fill ratio as used space over usable size. It adds an
    ''' Error above 100% or a Warning above the configured threshold, and it also flags an empty
    ''' disk type. A single aggregate can produce both a capacity finding and a disk-type finding.
    ''' </summary>
    Friend Sub Check_Aggrs()
        Dim strHostname As String
        Dim strErrObjType As String
        Dim strDescription As String
        Dim aggrRow As FilerDataSet.AggregateRow
        Dim ErrWarn As New ASPEN_ErrWarn
        Dim aggrSize As Long
        Dim aggrUsedSpace As Long
        Dim aggrPercentUsed As Double
        Dim warningPercentUsed As Double      'Pulled out of the Config table

        ErrWarn.ObjectType = NodeType.Aggregate

        For Each aggrRow In FilerDS.Aggregate
            strHostname = GetHostnamebyFilerID(CStr(aggrRow.FilerID))
            ' CStr turns the numeric AggregateID into the row key when a finding is added.
            Dim aggrID As Long = aggrRow.AggregateID
            Dim strObjectName As String = aggrRow.Name
            strErrObjType = "Aggregate"

            If aggrRow.HasErrors Then
                ErrWarn.Description = "Generic Row Error"
            End If

            ' Check for aggr full
            ' Get Aggregate UsableSize
            aggrSize = WAFL.AggrUsableSize(aggrRow.DiskType, aggrRow.Disks, aggrRow.RGSize, aggrRow.RAIDType, aggrRow.SnapReserve / 100, aggrRow.SyncMirrored, "MB")

            'Get Aggregate Used Space
            aggrUsedSpace = GetAggrUsedSpace(aggrRow.AggregateID)

            ' Usable size is computed in MB, with SnapReserve turned from a percentage into a
            ' fraction. aggrPercentUsed holds the used fraction: 900 used of
            ' 1000 MB gives 0.9. A size of 0 or less gives a ratio of 0, which avoids the division
            ' and means that aggregate never gets a capacity finding.
            If aggrSize > 0 Then
                aggrPercentUsed = aggrUsedSpace / aggrSize
            Else
                aggrPercentUsed = 0
            End If

            ' The setting is a percentage: 85 becomes 0.85. With that setting, 900 of 1000 MB
            ' (0.9) raises the Warning and 1010 MB (1.01) takes the Error branch instead. The
            ' setting is read again for every aggregate.
            warningPercentUsed = CDbl(getApplicationSetting("WarningAggregateCapacity")) / 100

            ' If slightly full, throw a Warning, if full throw an Error.
            If aggrPercentUsed > 1.0 Then
                strDescription = "Aggregate " & aggrRow.Name & " 100+% full."
                Call ErrDS.List.AddListRow(CStr(aggrID), strDescription, strHostname, strErrObjType, strObjectName, "Error")
            ElseIf aggrPercentUsed > warningPercentUsed Then
                ' The text shows the threshold as a percentage, for example "85+% full." for a
                ' setting of 85.
                strDescription = "Aggregate " & aggrRow.Name & " " & warningPercentUsed * 100 & "+% full."
                Call ErrDS.List.AddListRow(CStr(aggrID), strDescription, strHostname, strErrObjType, strObjectName, "Warning")
            End If

            ' Check to ensure Aggregates have a disk type
            If aggrRow.DiskType = "" Then
                strDescription = "Aggregate " & aggrRow.Name & " does not have a disk type defined."
                Call ErrDS.List.AddListRow(CStr(aggrID), strDescription, strHostname, strErrObjType, strObjectName, "Error")
            End If
        Next
    End Sub
End Module
