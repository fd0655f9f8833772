Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_iGroups
    ''' <summary>
    ''' Groups are created before members are added, so a group's create line comes first in its
    ''' filer's file; an exception skips the rest.
    ''' </summary>
    Public Sub Output_iGroups()
        Try

            iGroup_Create()
            iGroup_Add()

        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try
    End Sub
    Private Sub iGroup_Create()
        
        Dim host_name As String
        Dim command As String = ""
        Dim filename As String = ""

        For Each igroupRow As FilerDataSet.iGroupRow In FilerDS.iGroup

            host_name = DBHelper.GetHostnamebyFilerID(igroupRow.FilerID)
            filename = host_name + "_cmds.txt"

            ' Type "fcp" selects -f and any other value selects -i, e.g. fcp, OSType windows, name
            ' ig1 give "igroup create -f -t windows ig1".
            command = "igroup create " & IIf(igroupRow.Type = "fcp", "-f ", "-i ") & "-t " & igroupRow.OSType & " " & igroupRow.Name

            CLI_Output_Engine.print_to_file(filename, command)

        Next

    End Sub
    Private Sub iGroup_Add()

        Dim host_name As String
        Dim command As String = ""
        Dim filename As String = ""

        For Each igroupmembership As FilerDataSet.iGroupMemberRow In FilerDS.iGroupMember

            ' Each membership row joins one group to one HBA, and the file comes from the group's
            ' filer; a missing group or HBA row throws and ends the pass.
            Dim igrouprow As FilerDataSet.iGroupRow = FilerDS.iGroup.FindByiGroupID(igroupmembership.iGroupID)
            Dim hbarow As FilerDataSet.HBARow = FilerDS.HBA.FindByHBA_ID(igroupmembership.HBA_ID)

            host_name = DBHelper.GetHostnamebyFilerID(igrouprow.FilerID)
            filename = host_name + "_cmds.txt"

            command = "igroup add " + igrouprow.Name + " " + hbarow.Address

            CLI_Output_Engine.print_to_file(filename, command)

        Next

    End Sub
End Module
