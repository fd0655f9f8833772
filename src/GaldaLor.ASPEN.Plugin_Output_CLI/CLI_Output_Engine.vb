Imports ASPEN_Utils


Public Module CLI_Output_Engine

    Public Const FileExtCommands As String = "_cmds.txt"
    Public Const FileExtSnapMirrorConf As String = "_snapmirror.conf"
    Public Const FileExtSnapMirrorInit As String = "_snapmirror_init.txt"
    Public Const FileExtZoneCommands As String = "_zoning.txt"
    Public Const FileExtSwitchCommands As String = "_switchconfig.txt"
    Dim open_files As Long
    Dim open_file_list() As String = New String(1000) {}
    Dim open_file_writers() As IO.StreamWriter = New IO.StreamWriter(1000) {}
    ''' <summary>
    ''' Built when the module is first used, so the Project table must already hold exactly one
    ''' row by then. Otherwise the constructor throws before any output starts.
    ''' </summary>
    Dim myproject As New Project

    Public Sub DoAllOutput()
        Dim OutputDir As String
        Dim sw As New Stopwatch
        ' Nothing is written, shown or opened unless the advanced feature flag is set.
        If ASPEN_Globals.Feature_Advanced = True Then
            sw.Start()

            ' Every writer appends in call order, so this sequence fixes the line order inside
            ' each shared file. For example, Output_Qtrees runs before Output_SnapMirror, so a
            ' controller's "qtree create" lines come before its "options snapmirror.access"
            ' line in its _cmds.txt.
            Output_Aggregates()
            Output_Flexvols()
            Output_Qtrees()
            Output_NFS()
            Output_CIFS()
            Output_CFMode()
            Output_iGroups()
            Output_LUNs()
            Output_SnapMirror()
            Output_SnapVault()
            Output_IPSpace()
            Output_Multistore()
            Output_FCSwitch()

            ' Closing the writers flushes their buffered text, so it must come before the
            ' messages and the folder window. It also resets the open-file count, so a later
            ' run starts new writers.
            cleanup_open_files()
            sw.Stop()
            ' print_to_file replaces the constructor's default with the "CLI Scripts" folder.
            ' If no line was printed at all, this is still "C:\ASPEN".
            OutputDir = myproject.OutputDir
            ' "/" gives a Double, so 2500 ms shows as "2.5" seconds.
            MsgBox("The command output has completed." + Chr(10) + "Time: " + CStr(sw.ElapsedMilliseconds / 1000) + " seconds." & Chr(10) & "Output is in: " & OutputDir)

            Dim Message As String
            Message = "DO NOT blindly trust the output of this tool." & Chr(10)
            Message += "It is possible that you have made an input error or the tool has made an output error." & Chr(10)
            Message += "Do not use this output until you have validated that it is correct in all respects." & Chr(10) & Chr(10)
            Message += "You are ultimately responsible for the correct implementation.  There is no implied warranty in the correctness of the output."

            MsgBox(Message, , "Validate Output")

            If IO.Directory.Exists(myproject.OutputDir) Then
                System.Diagnostics.Process.Start("explorer.exe", myproject.OutputDir)
            End If
            'logging SDS metrics
            Try
                ' Only MissingMethodException is caught here; it gets the upgrade message.
                SDSMetricsLog.logSDSMetrics(MetricCode.SDS_CLIOutput)
            Catch ex As MissingMethodException
                MsgBox("Some of the functions in SDS have to be disabled since your GaldaLor Synergy is out of date. To fully utilize all of the SDS functions, you need upgrade your GaldaLor Synergy to 2.2.0.4 or above.")
            End Try
        End If

    End Sub

    Public Class Project
        Public OutputDir As String
        Public Customer As String
        Public ProjectName As String
        Public OutputPath As String

        Public Sub New()
            'set values from FilerDS.Project
            If FilerDS.Project.Rows.Count <> 1 Then
                Throw New Exception("Project table does not have any data.")
            End If

            Dim projectRow As FilerDataSet.ProjectRow = FilerDS.Project.Rows(0)

            ' Default only; print_to_file overwrites OutputDir on every line it writes.
            OutputDir = "C:\ASPEN"
            ProjectName = projectRow.ProjectName
            Customer = projectRow.CompanyName
        End Sub

    End Class

    ''' <summary>
    ''' Goes through the same writer cache, into "debug.txt" in the scripts folder, with each
    ''' line prefixed by the current time.
    ''' </summary>
    Private Sub debugoutput(ByVal output As String)
        Dim time As String = System.DateTime.Now.ToString()
        print_to_file("debug.txt", time & ": " & output)
    End Sub

    Private Sub print_comment_to_file(ByVal outputfile As String, ByVal comment As String)
        print_to_file(outputfile, "# " & comment)
    End Sub

    ''' <summary>
    ''' Each distinct file name keeps one StreamWriter for the whole run. The first line for a
    ''' name opens the file, and later lines reuse that writer. The module arrays hold up to
    ''' 1001 names, and open_files counts how many are in use.
    ''' </summary>
    Public Sub print_to_file(ByVal outputfile As String, ByVal output As String)
        Dim OutputPath As String
        Dim i As Long
        Dim RootOutputDir, OutputDir, FullOutputPath, Customer, projectName As String
        Dim file_already_open As Boolean

        RootOutputDir = ""
        FullOutputPath = ""

        'A blank line is never printed
        If output = "" Or output Is Nothing Then
            Exit Sub
        End If

        ' The setting only gates output; if it is missing or empty, the line is silently
        ' dropped.
        OutputPath = getApplicationSetting("OutputPath")
        If OutputPath = Nothing Then Exit Sub

        'Get Customer, OutputDir
        Customer = myproject.Customer

        'Get the project name and output directory from the DB
        projectName = myproject.ProjectName
        ' The returned folder is joined straight onto "CLI Scripts" with no separator. Its
        ' value must therefore end with a separator for the scripts to land inside it.
        RootOutputDir = GenerateSaveDirStandAlone()
        myproject.OutputDir = RootOutputDir

        'Add "CLI Scripts" to the end
        OutputDir = RootOutputDir & "CLI Scripts"
        If Not IO.Directory.Exists(OutputDir) Then
            IO.Directory.CreateDirectory(OutputDir)
        End If

        FullOutputPath = OutputDir & "\" & outputfile
        myproject.OutputDir = OutputDir
        'append to the list (and only open a file once)
        file_already_open = False
        ' Linear search over the names opened so far, matching on the bare file name rather
        ' than the full path.
        For i = 0 To open_files - 1
            If open_file_list(i) = outputfile Then
                'if we find the handle, output it
                Try
                    open_file_writers(i).WriteLine(output)
                Catch ex As Exception
                    ' On a failed write, every open writer is closed and the list is reset, so
                    ' any later line starts a new writer.
                    MsgBox("Could not write output to " & FullOutputPath & "(" & i & ")" & Chr(10) & "(" & output & ")" & Chr(10) & ex.StackTrace)
                    cleanup_open_files()
                End Try
                file_already_open = True
            End If
        Next

        'otherwise create a new handle, add it to the list of open files, and then output it
        If file_already_open = False Then
            ' The StreamWriter(path) constructor creates or overwrites the file, so the first
            ' line of a run replaces whatever an earlier run left there.
            open_file_writers(open_files) = New System.IO.StreamWriter(FullOutputPath)
            open_file_list(open_files) = outputfile
            open_files += 1
            Try
                open_file_writers(open_files - 1).WriteLine(output)
            Catch ex As Exception
                MsgBox("Could not write output to " & FullOutputPath & "(" & open_files - 1 & ")" & Chr(10) & "(" & output & ")" & Chr(10) & ex.StackTrace)
                cleanup_open_files()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Closing each writer flushes its remaining buffered lines to disk.
    ''' </summary>
    Private Sub cleanup_open_files()
        Dim i As Long
        If open_files = 0 Then Exit Sub
        For i = 0 To open_files - 1

            open_file_writers(i).Close()

        Next
        Array.Clear(open_file_writers, 0, open_files - 1)
        Array.Clear(open_file_list, 0, open_files - 1)
        ' With the count at zero, the next print_to_file for any name opens a new writer.
        open_files = 0

    End Sub

End Module
