Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_IPSpace

    ''' <summary>
    ''' Spaces are created before interfaces are assigned, so create lines come first in each file;
    ''' there is no Try here, so exceptions reach the caller.
    ''' </summary>
    Public Sub Output_IPSpace()

        IPSpace_Create()
        IPSpace_Assign()

    End Sub
    Private Sub IPSpace_Create()

        Dim hostname As String
        Dim command As String = ""
        Dim filename As String = ""

        For Each isRow As FilerDataSet.IPSpaceRow In FilerDS.IPSpace

            hostname = DBHelper.GetHostnamebyFilerID(isRow.FilerID)
            filename = hostname + "_cmds.txt"

            ' default-ipspace is skipped in both passes, so only added spaces are created and
            ' assigned.
            If isRow.Name <> "default-ipspace" Then
                command = "ipspace create " & isRow.Name
                CLI_Output_Engine.print_to_file(filename, command)
            End If

        Next

    End Sub
    Private Sub IPSpace_Assign()

        Dim hostname As String
        Dim command As String = ""
        Dim filename As String = ""

        For Each isRow As FilerDataSet.IPSpaceRow In FilerDS.IPSpace

            If isRow.Name = "default-ipspace" Then Continue For

            command = "ipspace assign " & isRow.Name & " "
            hostname = DBHelper.GetHostnamebyFilerID(isRow.FilerID)
            filename = hostname + "_cmds.txt"

            ' Each interface whose FilerID and IPSpaceID both match is appended, e.g. e0a and e0b
            ' give "ipspace assign ips1 e0a e0b "; if interfaces exist but none match, the line is
            ' written with no names.
            For Each niRow As FilerDataSet.NetworkInterfaceRow In FilerDS.NetworkInterface

                If isRow.FilerID = niRow.FilerID And isRow.IPSpaceID = niRow.IPSpaceID Then
                    command = command & niRow.Name & " "
                End If
            Next
            CLI_Output_Engine.print_to_file(filename, command)

        Next

    End Sub

End Module
