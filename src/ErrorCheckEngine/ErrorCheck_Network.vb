Option Explicit On
Option Strict On

Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_Network
    ''' <summary>
    ''' Called by RunErrorCheck between the MultiStore and host checks.
    ''' </summary>
    Friend Sub Check_Network()
    End Sub
End Module
