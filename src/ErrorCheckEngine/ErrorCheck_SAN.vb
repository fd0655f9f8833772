Option Explicit On
Option Strict On

Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

''' <summary>
''' Its three checks run last in RunErrorCheck, after the host checks, in the order Check_SAN,
''' Check_Zoning, Check_SAN_Connectivity.
''' </summary>
Module ErrorCheck_SAN

    Friend Sub Check_SAN()

    End Sub

    Friend Sub Check_Zoning()
        Dim strHostname As String
        Dim strDescription As String
        Dim strErrObjType As String
        strErrObjType = "SAN Zoning"

    End Sub

    Friend Sub Check_SAN_Connectivity()

    End Sub

End Module
