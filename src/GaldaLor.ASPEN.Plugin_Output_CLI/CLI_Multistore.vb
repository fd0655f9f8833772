Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_Multistore
    ''' <summary>
    ''' The three passes run in this order so that, in each per-filer file, a vfiler's create line
    ''' comes before its add and allow lines; an exception in one pass skips the passes after it.
    ''' </summary>
    Public Sub Output_Multistore()
        Try

            vFiler_Create()
            vFiler_Add_Paths()
            vFiler_Allow()

        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try

    End Sub
    Private Sub vFiler_Create()

        Dim command As String = ""
        Dim filename As String = ""
        Dim hostname As String

        ' vfiler0 is skipped in all three passes, so it never gets create, add, allow or disallow
        ' lines.
        For Each mfRow As FilerDataSet.MultiStoreRow In FilerDS.MultiStore

            hostname = DBHelper.GetHostnamebyFilerID(mfRow.FilerID)
            
            filename = hostname + "_cmds.txt"

            If mfRow.Name <> "vfiler0" Then

                command = "vfiler create " & mfRow.Name & " -n -s " & FilerDS.IPSpace.FindByIPSpaceID(mfRow.IPSpaceID).Name & " -i " & mfRow.IPAddress & " " & FilerDS.FlexVol.FindByFlexVolID(mfRow.RootStorageUnitID).Name

                CLI_Output_Engine.print_to_file(filename, command)

            End If

        Next

    End Sub
    Private Sub vFiler_Add_Paths()

        Dim command As String = ""
        Dim filename As String = ""
        Dim hostname As String

        For Each mfRow As FilerDataSet.MultiStoreRow In FilerDS.MultiStore

            If mfRow.Name = "vfiler0" Then Continue For

            hostname = DBHelper.GetHostnamebyFilerID(mfRow.FilerID)

            filename = hostname + "_cmds.txt"

            command = "vfiler add " & mfRow.Name & " "

            ' Every FlexVol whose vFilerID matches is appended as /vol/name, e.g. volumes a and b
            ' give "vfiler add vf1 /vol/a /vol/b "; with no match the line stops after the name
            ' and is still written.
            For Each FVRow As FilerDataSet.FlexVolRow In FilerDS.FlexVol.Select("vFilerID = " & mfRow.vFilerID)

                command = command & "/vol/" & FVRow.Name & " "

            Next

            CLI_Output_Engine.print_to_file(filename, command)

        Next

    End Sub
    Private Sub vFiler_Allow()

        Dim command As String = ""
        Dim filename As String = ""
        Dim hostname As String

        For Each mfRow As FilerDataSet.MultiStoreRow In FilerDS.MultiStore

            hostname = DBHelper.GetHostnamebyFilerID(mfRow.FilerID)

            filename = hostname + "_cmds.txt"

            If mfRow.Name <> "vfiler0" Then

                ' Allowed protocols are appended in the fixed order cifs, ftp, http, iscsi, nfs,
                ' rsh; with none set, the line is just "vfiler allow name " and is still written.
                command = "vfiler allow " & mfRow.Name & " "

                If mfRow.protoCIFS Then command = command & "proto=cifs "
                If mfRow.protoFTP Then command = command & "proto=ftp "
                If mfRow.protoHTTP Then command = command & "proto=http "
                If mfRow.protoiSCSI Then command = command & "proto=iscsi "
                If mfRow.protoNFS Then command = command & "proto=nfs "
                If mfRow.protoRSH Then command = command & "proto=rsh "

                CLI_Output_Engine.print_to_file(filename, command)

            End If

            If mfRow.Name <> "vfiler0" Then

                ' The disallow line lists exactly the protocols left out of the allow line, so
                ' each of the six appears in one command only, e.g. only nfs allowed gives "vfiler
                ' disallow vf1 proto=cifs proto=ftp proto=http proto=iscsi proto=rsh ".
                command = "vfiler disallow " & mfRow.Name & " "

                If mfRow.protoCIFS = False Then command = command & "proto=cifs "
                If mfRow.protoFTP = False Then command = command & "proto=ftp "
                If mfRow.protoHTTP = False Then command = command & "proto=http "
                If mfRow.protoiSCSI = False Then command = command & "proto=iscsi "
                If mfRow.protoNFS = False Then command = command & "proto=nfs "
                If mfRow.protoRSH = False Then command = command & "proto=rsh "

                ' With all six allowed nothing remains to disallow, so the command is cleared and
                ' an empty string goes to print_to_file.
                If mfRow.protoCIFS AndAlso mfRow.protoFTP AndAlso mfRow.protoHTTP AndAlso mfRow.protoiSCSI AndAlso mfRow.protoNFS AndAlso mfRow.protoRSH Then command = ""

                CLI_Output_Engine.print_to_file(filename, command)

            End If

        Next

    End Sub

End Module
