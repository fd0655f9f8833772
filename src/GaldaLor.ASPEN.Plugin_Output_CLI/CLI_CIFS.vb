Imports ASPEN_Utils.ASPEN_Util
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Globals

Module CLI_CIFS

    ''' <summary>
    ''' Shares are written before access entries, so in each controller's file every cifs access
    ''' line for a planned share follows the command that adds the share. Shares for
    ''' snapshot-managed disks come last.
    ''' </summary>
    Public Sub Output_CIFS()
        Try
            CIFS_Shares()
            CIFS_Access()
            CIFS_SnapDrive_Shares()
        Catch ex As Exception
            HandleEx(ex, True)
        End Try
    End Sub

    Private Sub CIFS_Shares()
        Dim hostname As String
        Dim cli_cmd As String = ""
        Dim textfilename As String = ""

        For Each share As ASPEN_Utils.FilerDataSet.CIFSShareRow In FilerDS.CIFSShare
            hostname = GetHostnamebyFilerID(share.FilerID)
            textfilename = hostname & "_cmds.txt"
            cli_cmd = "cifs shares -add " & share.Name & " " & share.expFullPath & " -f"
            print_to_file(textfilename, cli_cmd)
            ' Unless FindEveryoneFullControlACL reports an Everyone Full Control entry for this
            ' share, that entry is deleted right after the share is added.
            If Not FindEveryoneFullControlACL(share.CIFSShareID) Then
                cli_cmd = "cifs access -delete " & share.Name & " Everyone " & """Full Control"""
                print_to_file(textfilename, cli_cmd)
            End If
        Next
    End Sub

    Private Sub CIFS_Access()
        Dim hostname As String
        Dim cli_cmd As String = ""
        Dim textfilename As String = ""
        Dim share As ASPEN_Utils.FilerDataSet.CIFSShareRow

        For Each ACLRow As ASPEN_Utils.FilerDataSet.ACLRow In FilerDS.ACL
            ' Each ACL row is matched to its share to get the controller and share name. An ACL
            ' whose CIFSShareID has no share gets no line.
            share = FilerDS.CIFSShare.FindByCIFSShareID(ACLRow.CIFSShareID)
            If share Is Nothing Then Continue For
            hostname = GetHostnamebyFilerID(share.FilerID)
            textfilename = hostname & "_cmds.txt"
            cli_cmd = "cifs access " & share.Name & " " & ACLRow.ACLUserGroup & " " & ACLRow.ACLRight
            print_to_file(textfilename, cli_cmd)
        Next

    End Sub

    Private Sub CIFS_SnapDrive_Shares()
        Dim hostname As String
        Dim cli_cmd As String = ""
        Dim textfilename As String = ""
        Dim filer_share_name, share_name As String
        Dim share_acl_name, service_acct As String
        Dim arAuthUsers As List(Of String) = New List(Of String)
        Dim arSharesCreated As List(Of String) = New List(Of String)
        Dim SnapDriveRows() As System.Data.DataRow

        arSharesCreated.Clear()
        arAuthUsers.Clear()

        ' Only LUNs with preset SDW or SDW_Cluster are taken, so one of the two service-account
        ' lookups below always applies.
        SnapDriveRows = FilerDS.LUN.Select("PresetValue = 'SDW' OR PresetValue = 'SDW_Cluster'")
        For Each lun As ASPEN_Utils.FilerDataSet.LUNRow In SnapDriveRows

            hostname = GetHostnamebyFilerID(lun.FilerID)
            textfilename = hostname & "_cmds.txt"

            filer_share_name = Nothing
            share_name = Nothing
            service_acct = Nothing

            ' LUNs not mapped to any host or cluster group get no share.
            If Not lun.IsMappedToNull AndAlso lun.MappedTo <> "" Then

                share_name = GetVolumeNamebyID(lun.VolumeID) & "$"
                ' The key carries the hostname so equal volume names on different controllers stay
                ' apart. For example, volume vol1 on host fas1 gives share vol1$ and key
                ' fas1_vol1$.
                filer_share_name = hostname & "_" & share_name

                ' The key is recorded only after a service account is found, so a share whose
                ' earlier LUNs yielded no account is added again for later LUNs.
                If Not arSharesCreated.Contains(filer_share_name) Then
                    'Create share
                    cli_cmd = "cifs shares -add " & share_name & " /vol/" & GetVolumeNamebyID(lun.VolumeID) & " -f"
                    print_to_file(textfilename, cli_cmd)
                End If

                If lun.PresetValue = "SDW" Then
                    service_acct = GetSnapDriveServiceAccountByHost(lun.MappedTo)
                ElseIf lun.PresetValue = "SDW_Cluster" Then
                    service_acct = GetSnapDriveServiceAccountByClusterGroup(lun.MappedTo)
                End If

                If service_acct IsNot Nothing Then

                    ' There is one grant per share and account pair, such as fas1_vol1$_svc, so
                    ' several LUNs of one host on the same volume grant Full Control only once.
                    share_acl_name = filer_share_name & "_" & service_acct

                    ' Everyone is removed only for the first LUN of a share that has an account,
                    ' in the same step that records the share as created.
                    If Not arSharesCreated.Contains(filer_share_name) Then
                        'Remove Everyone Full Control ACL
                        cli_cmd = "cifs access -delete " & share_name & " Everyone " & """Full Control"""
                        print_to_file(textfilename, cli_cmd)
                        arSharesCreated.Add(filer_share_name)
                    End If

                    If Not arAuthUsers.Contains(share_acl_name) Then
                        cli_cmd = "cifs access " & share_name & " " & service_acct & " " & """Full Control"""
                        print_to_file(textfilename, cli_cmd)
                        arAuthUsers.Add(share_acl_name)
                    End If

                End If

            End If

        Next

    End Sub

End Module
