Imports ASPEN_Utils

Module CLI_SnapMirror
    ''' <summary>
    ''' SnapMirror_On runs first, so "snapmirror on" heads each _snapmirror_init.txt before the
    ''' restrict and initialize lines. The conf lines go to the destination's _snapmirror.conf, and
    ''' the access option goes to the source's _cmds.txt.
    ''' </summary>
    Sub Output_SnapMirror()
        Try
            SnapMirror_On()
            SnapMirror_Conf()
            SnapMirror_Init()
            SnapMirror_Access()
        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' One tab-separated line per relationship, made of source, destination, options and schedule.
    ''' A volume mirror with neither options nor schedule comes out as
    ''' "a:vol1&lt;TAB&gt;b:vol1m&lt;TAB&gt;-&lt;TAB&gt;- - - -".
    ''' </summary>
    Private Sub SnapMirror_Conf()

        Dim destHostName As String
        Dim output As String = ""
        Dim file As String = ""


        For Each TempSnapMirrorRow As FilerDataSet.SnapMirrorRow In FilerDS.SnapMirror

            destHostName = DBHelper.GetHostnamebyFilerID(TempSnapMirrorRow.DestFilerID)
            file = destHostName & CLI_Output_Engine.FileExtSnapMirrorConf

            output = DBHelper.GetHostnamebyFilerID(TempSnapMirrorRow.SrcFilerID) & ":"
            ' A negative SrcQtreeID marks a volume-level source, written as the bare volume name.
            ' Otherwise the source is the full /vol/<volume>/<qtree> path.
            If TempSnapMirrorRow.SrcQtreeID < 0 Then
                output = output & DBHelper.GetVolumeNamebyID(TempSnapMirrorRow.SrcVolumeID)
            Else
                output = output & "/vol/" & _
                        DBHelper.GetVolumeNamebyID(TempSnapMirrorRow.SrcVolumeID) & "/" & DBHelper.GetQtreeNameByID(TempSnapMirrorRow.SrcQtreeID)
            End If
            output = output & vbTab & DBHelper.GetHostnamebyFilerID(TempSnapMirrorRow.DestFilerID) & ":"
            ' The destination side uses the DestQtree text instead of an ID; empty means a
            ' volume-level destination.
            If TempSnapMirrorRow.DestQtree = "" Then
                output = output & DBHelper.GetVolumeNamebyID(TempSnapMirrorRow.DestVolumeID)
            Else
                output = output & "/vol/" & _
                        DBHelper.GetVolumeNamebyID(TempSnapMirrorRow.DestVolumeID) & "/" & TempSnapMirrorRow.DestQtree
            End If

            output = output & vbTab
            ' "-" and "- - - -" fill the empty fields, so every line keeps its four columns.
            If TempSnapMirrorRow.Options = "" Then
                output = output & "-" & vbTab
            Else
                output = output & TempSnapMirrorRow.Options & vbTab
            End If
            If TempSnapMirrorRow.expSchedule = "" Then
                output = output & "- - - -"
            Else
                output = output & TempSnapMirrorRow.expSchedule
            End If

            CLI_Output_Engine.print_to_file(file, output)
        Next

    End Sub

    ''' <summary>
    ''' Two passes: every "vol restrict" line is written before any "snapmirror initialize" line in
    ''' the same destination file.
    ''' </summary>
    Private Sub SnapMirror_Init()

        Dim hostname As String
        Dim output As String
        output = ""
        Dim file As String = ""

        For Each TempSnapMirrorRow As FilerDataSet.SnapMirrorRow In FilerDS.SnapMirror

            hostname = DBHelper.GetHostnamebyFilerID(TempSnapMirrorRow.DestFilerID)
            file = hostname & CLI_Output_Engine.FileExtSnapMirrorInit

            ' Restrict is written only when both sides are volume-level; qtree relationships get
            ' no restrict line. The volume name comes from the FlexVol row linked through
            ' FK_FlexVol_SnapMirror1.
            If TempSnapMirrorRow.SrcQtreeID < 0 Then
                If TempSnapMirrorRow.DestQtree = "" Then
                    output = "vol restrict " & TempSnapMirrorRow.FlexVolRowByFK_FlexVol_SnapMirror1.Name

                    CLI_Output_Engine.print_to_file(file, output)
                End If

            End If
        Next

        For Each TempSnapMirrorRow As FilerDataSet.SnapMirrorRow In FilerDS.SnapMirror

            hostname = DBHelper.GetHostnamebyFilerID(TempSnapMirrorRow.DestFilerID)
            file = hostname & CLI_Output_Engine.FileExtSnapMirrorInit

            ' Paths follow the same volume/qtree rules as the conf lines, separated by a space,
            ' for example "snapmirror initialize -S a:vol1 b:vol1m".
            output = "snapmirror initialize -S " & DBHelper.GetHostnamebyFilerID(TempSnapMirrorRow.SrcFilerID) & ":"
            If TempSnapMirrorRow.SrcQtreeID < 0 Then
                output = output & DBHelper.GetVolumeNamebyID(TempSnapMirrorRow.SrcVolumeID)
            Else
                output = output & "/vol/" & _
                        DBHelper.GetVolumeNamebyID(TempSnapMirrorRow.SrcVolumeID) & "/" & DBHelper.GetQtreeNameByID(TempSnapMirrorRow.SrcQtreeID)
            End If


            output = output & " " & DBHelper.GetHostnamebyFilerID(TempSnapMirrorRow.DestFilerID) & ":"
            If TempSnapMirrorRow.DestQtree = "" Then
                output = output & DBHelper.GetVolumeNamebyID(TempSnapMirrorRow.DestVolumeID)
            Else
                output = output & "/vol/" & _
                        DBHelper.GetVolumeNamebyID(TempSnapMirrorRow.DestVolumeID) & "/" & TempSnapMirrorRow.DestQtree
            End If

            CLI_Output_Engine.print_to_file(file, output)

        Next

    End Sub

    ''' <summary>
    ''' Every controller is visited, but "snapmirror on" is written only if it appears as source or
    ''' destination in some relationship. Otherwise output stays "" and no line is written.
    ''' </summary>
    Private Sub SnapMirror_On()
        Dim hostname, output, file As String
        output = ""
        file = ""

        For Each TempFilerRow As FilerDataSet.FilerRow In FilerDS.Filer
            hostname = DBHelper.GetHostnamebyFilerID(TempFilerRow.FilerID)
            file = hostname & CLI_Output_Engine.FileExtSnapMirrorInit
            output = ""
            Dim foundRows() As System.Data.DataRow
            foundRows = FilerDS.SnapMirror.Select("SrcFilerID = " & TempFilerRow.FilerID & " OR DestFilerID = " &
                                                    TempFilerRow.FilerID)
            If foundRows.Length > 0 Then
                output = "snapmirror on"
            End If
            CLI_Output_Engine.print_to_file(file, output)
        Next
    End Sub

    ''' <summary>
    ''' Writes one access option per controller that is a source. It lists the distinct hostnames
    ''' reached through FK_Filer_SnapMirror1 from its relationships.
    ''' </summary>
    Private Sub SnapMirror_Access()
        Dim filerhostname As String
        Dim outStr, file As String
        Dim count As Long
        Dim accessList As New List(Of String)

        outStr = ""
        file = ""
        For Each tempFilerRow As FilerDataSet.FilerRow In FilerDS.Filer
            filerhostname = DBHelper.GetHostnamebyFilerID(tempFilerRow.FilerID)
            file = filerhostname & CLI_Output_Engine.FileExtCommands
            accessList.Clear()
            Dim foundRows() As System.Data.DataRow
            foundRows = FilerDS.SnapMirror.Select("SrcFilerID = " & tempFilerRow.FilerID)
            For Each tempSnapMirrorRow As FilerDataSet.SnapMirrorRow In foundRows
                Dim destFilerName As String
                destFilerName = tempSnapMirrorRow.FilerRowByFK_Filer_SnapMirror1.Hostname
                If Not destFilerName Is Nothing Then
                    ' Contains keeps each hostname once, even when a controller has several
                    ' relationships to it.
                    If Not accessList.Contains(destFilerName) Then
                        accessList.Add(destFilerName)
                    End If
                End If
            Next
            outStr = "options snapmirror.access host="
            'need to seperate ',' by count
            count = 0
            For Each filername As String In accessList
                count += 1
                ' A comma goes after every name except the last, so a list of b and c gives
                ' "host=b,c".
                outStr = outStr & filername & IIf(count < accessList.Count, ",", "")
            Next
            ' Controllers that are never a source get no access line.
            If accessList.Count > 0 Then
                CLI_Output_Engine.print_to_file(file, outStr)
            End If

        Next

    End Sub
End Module
