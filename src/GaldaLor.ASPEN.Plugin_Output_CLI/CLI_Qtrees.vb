Imports ASPEN_Utils

Module CLI_Qtrees

    ''' <summary>
    ''' All "qtree create" lines are written before any "qtree security" line, so in each _cmds.txt
    ''' a qtree exists before its style is set. An exception stops the remaining qtree lines, but
    ''' DoAllOutput still runs the later steps.
    ''' </summary>
    Sub Output_Qtrees()

        Try

            Qtree_Create()
            Qtree_Security()

        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        End Try
    End Sub

    Private Sub Qtree_Create()

        Dim Trgt_filer As String
        Dim Output As String = ""
        Dim file As String = ""
        ' One line per qtree row, routed to the _cmds.txt of the controller that owns it.
        For Each TempQtreeRow As FilerDataSet.QtreeRow In FilerDS.Qtree

            Trgt_filer = DBHelper.GetHostnamebyFilerID(TempQtreeRow.FilerID)
            file = Trgt_filer & CLI_Output_Engine.FileExtCommands
            Output = "qtree create " & TempQtreeRow.expPath
            CLI_Output_Engine.print_to_file(file, Output)

        Next


    End Sub

    Private Sub Qtree_Security()

        Dim Trgt_filer As String
        Dim Output As String = ""
        Dim file As String = ""

        For Each TempQtreeRow As FilerDataSet.QtreeRow In FilerDS.Qtree

            Trgt_filer = DBHelper.GetHostnamebyFilerID(TempQtreeRow.FilerID)
            file = Trgt_filer & CLI_Output_Engine.FileExtCommands

            ' An empty SecurityStyle leaves this "", which print_to_file drops.
            Output = ""

            If TempQtreeRow.SecurityStyle <> "" Then
                Output = "qtree security " & TempQtreeRow.expPath & " " & TempQtreeRow.SecurityStyle
            End If
            CLI_Output_Engine.print_to_file(file, Output)

        Next


    End Sub
End Module
