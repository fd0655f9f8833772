Option Explicit On
Option Strict On

Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_Volumes
    ''' <summary>
    ''' Runs second in RunErrorCheck, after the aggregate checks and before the LUN checks, walking
    ''' every row of FilerDS.FlexVol.
    ''' </summary>
    Friend Sub Check_Volumes()
        Dim volRow As FilerDataSet.FlexVolRow

        Dim strHostname As String
        Dim strDescription As String
        Dim strErrObjType As String

        strErrObjType = "Volume"

        For Each volRow In FilerDS.FlexVol
            strHostname = GetHostnamebyFilerID(CStr(volRow.FilerID))

            ' Only a fixed-size volume can overflow or be empty: its contents, counted with its
            ' fractional reserve, against its size in MB, and a size of 0.
            If Not volRow.AutoSize Then
                If GetVolumeSubContainerSize(volRow.FlexVolID, volRow.FractionalReserve) > WAFL.ConvertSize(volRow.Size, volRow.Unit, "MB") Then
                    strDescription = "The contents of Flexvol " & volRow.Name & " exceed the size of the volume."
                    ErrDS.List.AddListRow(CStr(volRow.FlexVolID), strDescription, strHostname, strErrObjType, volRow.Name, "Error")
                End If
                If volRow.Size = 0 Then
                    strDescription = "Flexvol " & volRow.Name & " is 0 " & volRow.Unit
                    ErrDS.List.AddListRow(CStr(volRow.FlexVolID), strDescription, strHostname, strErrObjType, volRow.Name, "Error")
                End If
            End If
        Next

    End Sub
End Module
