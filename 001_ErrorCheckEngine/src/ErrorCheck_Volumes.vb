Option Explicit On
Option Strict On

Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_Volumes
    ''' <summary>
    ''' Runs second in RunErrorCheck, after the aggregate checks and before the LUN checks, walking
    ''' every row of FilerDS.Volume.
    ''' </summary>
    Friend Sub Check_Volumes()
        Dim volRow As FilerDataSet.VolumeRow

        Dim strHostname As String
        Dim strDescription As String
        Dim strErrObjType As String

        strErrObjType = "Volume"

        For Each volRow In FilerDS.Volume
        Next

    End Sub
End Module
