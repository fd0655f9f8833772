Option Explicit On
Option Strict On

Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_SnapMirror
    ''' <summary>
    ''' Called by RunErrorCheck after the iGroup checks and before the MultiStore checks.
    ''' </summary>
    Friend Sub Check_SnapMirror()

    End Sub


End Module
