Imports System.IO
Imports GaldaLor.ASPEN.Plugin_Output_CLI

' The CLI output tests share the global design and the output module's open files, and show
' modal dialogs, so they run one at a time and alone.
<CollectionDefinition("CLI output", DisableParallelization:=True)>
Public Class CliOutputCollection
End Class

<Collection("CLI output")>
Public Class CliOutputTests

    ' The design's CLI scripts, written as the plug-in's CLI Scripts job writes them.
    Friend Shared Function runOutput(ByRef titles As List(Of String)) As String
        HardwareDS.Clear()
        HardwareDS.ReadXml(Path.Combine(Path.GetDirectoryName(TestExe), "HardwareData.xml"))
        Dim strOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        ASPEN_Settings(ASPENKey_OutputPath) = strOut
        Dim owner As New RecordingOwner
        Dim plugin As New TestPlugin
        plugin.startPlugin(owner)
        myPlugin = plugin
        Feature_Advanced = True
        Dim answers As New ModalAnswer(Enumerable.Repeat(DialogResult.OK, 5).ToArray())
        Try
            CLI_Output_Engine.DoAllOutput()
        Finally
            answers.Done()
            Feature_Advanced = False
        End Try
        titles = answers.Titles
        Assert.Equal("test.plugin:" & CInt(MetricCode.SDS_CLIOutput) & ":Acme/Refresh", owner.Metrics.Single())
        Return Path.Combine(strOut, "Acme", "Refresh", "CLI Scripts")
    End Function

    <Fact>
    Public Sub WritesEachControllersScriptsAndShowsTheFolder()
        MakeDesign()
        Dim titles As List(Of String) = Nothing
        Dim strDir As String = runOutput(titles)
        Try
            Assert.Equal("Validate Output", titles.Last())
            Assert.Equal(2, titles.Count)
            Dim filer1 As String = File.ReadAllText(Path.Combine(strDir, "filer1_cmds.txt"))
            Assert.Contains("aggr create aggr1  -r ", filer1)
            Assert.Contains("vol create vol1", filer1)
            Assert.True(File.Exists(Path.Combine(strDir, "filer2_cmds.txt")))
            ' Explorer's stand-in runs on its own; give it a few seconds to note the folder.
            Dim strLog As String = Path.Combine(Path.GetTempPath(), "explorer.log")
            Dim strWanted As String = strDir.Replace("/", "")
            For i As Integer = 1 To 50
                If File.Exists(strLog) AndAlso File.ReadAllText(strLog).Replace("/", "").Replace("\", "").Contains(strWanted) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Contains(strWanted, File.ReadAllText(strLog).Replace("/", "").Replace("\", ""))
        Finally
            Directory.Delete(Path.GetDirectoryName(Path.GetDirectoryName(Path.GetDirectoryName(strDir))), True)
        End Try
    End Sub

End Class

' CliDesign's scripts, written once and read for the command-rule tests below.
Public Class CliScripts
    Public Titles As List(Of String)
    Public ReadOnly Files As New Dictionary(Of String, String())

    Public Sub New()
        MakeCliDesign()
        Dim strDir As String = CliOutputTests.runOutput(Titles)
        Try
            For Each strFile As String In Directory.GetFiles(strDir)
                Files(Path.GetFileName(strFile)) = File.ReadAllLines(strFile)
            Next
        Finally
            Directory.Delete(Path.GetDirectoryName(Path.GetDirectoryName(Path.GetDirectoryName(strDir))), True)
        End Try
    End Sub
End Class

<Collection("CLI output")>
Public Class CliCommandRuleTests
    Implements IClassFixture(Of CliScripts)

    Private ReadOnly scripts As CliScripts
    Private Const hbaA As String = "21:00:00:e0:8b:00:00:0a", hbaB As String = "21:00:00:e0:8b:00:00:0b"
    Private Const hba1 As String = "21:00:00:e0:8b:00:00:01", hba2 As String = "21:00:00:e0:8b:00:00:02"

    Public Sub New(ByVal fixture As CliScripts)
        scripts = fixture
    End Sub

    ' The lines of a file from the first expected line on, as many as expected.
    Private Sub AssertSection(ByVal strFile As String, ByVal ParamArray expected As String())
        Dim lines As String() = scripts.Files(strFile)
        Dim i As Integer = Array.IndexOf(lines, expected(0))
        Assert.True(i >= 0, strFile & " lacks: " & expected(0))
        Assert.Equal(expected, lines.Skip(i).Take(expected.Length).ToArray())
    End Sub

    <Fact>
    Public Sub EveryWriterRunsWithoutErrorIntoItsFiles()
        Assert.Equal(2, scripts.Titles.Count)
        Assert.Equal("Validate Output", scripts.Titles.Last())
        Assert.Equal({"bro1_switchconfig.txt", "bro1_zoning.txt", "filer1_cmds.txt", "filer1_snapmirror_init.txt", "filer2_cmds.txt",
                      "filer2_snapmirror.conf", "filer2_snapmirror_init.txt", "mds1_switchconfig.txt", "mds1_zoning.txt", "mds2_switchconfig.txt",
                      "wincl_snapdrive.txt", "winhost_snapdrive.txt"}, scripts.Files.Keys.OrderBy(Function(s) s, StringComparer.Ordinal).ToArray())
    End Sub

    ' Creates before snap reserves; a root aggregate is grown; FC drives get -R; RAID4 and -m; a
    ' disk type not in the hardware data gives the disk count alone.
    <Fact>
    Public Sub AggregateCommandsComeFirst()
        Assert.Equal({"aggr create aggr1  -r 0 -t raid_dp  -R 15K 14@272g", "aggr options aggr0 raidsize 16", "aggr add aggr0 13@272g",
                      "snap reserve -A aggr1 5", "snap reserve -A aggr0 0"}, scripts.Files("filer1_cmds.txt").Take(5).ToArray())
        Assert.Equal({"aggr create aggr1  -r 0 -t raid_dp 14@423g", "aggr create aggrm -m -r 8 -t raid4 8@423g", "aggr create aggrx  -r 0 -t raid_dp 6",
                      "snap reserve -A aggr1 5", "snap reserve -A aggrm 0", "snap reserve -A aggrx 0"}, scripts.Files("filer2_cmds.txt").Take(6).ToArray())
    End Sub

    ' Every create first; options on and off; a root volume is sized; a 0-size volume gets only sis.
    <Fact>
    Public Sub FlexVolCommands()
        Dim lines As String() = scripts.Files("filer1_cmds.txt")
        Dim nFirst As Integer = Array.IndexOf(lines, "vol create vol1 aggr1 100g")
        Dim block As String() = lines.Skip(nFirst).Take(Array.IndexOf(lines, "qtree create /vol/vol1/qt1") - nFirst).ToArray()
        Dim forVol = Function(strVol As String) block.Where(Function(l) l.Split(" "c, "/"c).Contains(strVol)).ToArray()
        Assert.Equal({"vol create vol1 aggr1 100g", "vol size vol0 20g", "vol create volopt aggr1 512m", "vol create vfvol aggr1 10g"}, block.Take(4).ToArray())
        Assert.Equal({"vol create vol1 aggr1 100g", "snap reserve vol1 20", "vol options vol1 fractional_reserve 0", "snap autodelete vol1 off",
                      "vol autosize vol1 off", "vol options vol1 no_atime_update off", "snap sched vol1 0 0 0@0"}, forVol("vol1"))
        Assert.Equal({"vol create volopt aggr1 512m", "snap reserve volopt 20", "vol options volopt fractional_reserve 50",
                      "snap autodelete volopt on  commitment try trigger volume target_free_space 20 delete_order oldest_first",
                      "vol autosize volopt -i 10g -m 500g on", "vol options volopt try_first volume_grow", "vol options volopt no_atime_update on",
                      "qtree security /vol/volopt ntfs", "snap sched volopt 1 2 6@8,12,16,20", "sis on /vol/volopt", "sis config -s sun-sat@0 /vol/volopt"}, forVol("volopt"))
        Assert.Contains("snap sched vol0 0 0 0", forVol("vol0"))
        Assert.Equal({"sis on /vol/volzero", "sis config -s  /vol/volzero"}, forVol("volzero"))
    End Sub

    ' Qtrees (a style only where set), then exports, then shares: Everyone is removed unless
    ' granted; SnapDrive LUNs' volumes are shared once, with each service account granted once.
    <Fact>
    Public Sub QtreeExportAndShareCommands()
        AssertSection("filer1_cmds.txt", "qtree create /vol/vol1/qt1", "qtree security /vol/vol1/qt1 unix",
                      "exportfs -p -sec=sys,rw=host1,root=host1 /vol/vol1/qt1", "cifs shares -add data /vol/vol1/qt1 -f",
                      "cifs access -delete data Everyone ""Full Control""", "cifs access data DOM\admins Change")
        AssertSection("filer2_cmds.txt", "qtree create /vol/vol3/qt3", "cifs shares -add pub /vol/vol2 -f", "cifs access pub Everyone Full Control",
                      "cifs shares -add vol3$ /vol/vol3 -f", "cifs access -delete vol3$ Everyone ""Full Control""",
                      "cifs access vol3$ DOM\sdsvc ""Full Control""", "cifs access vol3$ DOM\clsvc ""Full Control""")
    End Sub

    ' cfmode per controller; -f for fcp groups, -i otherwise; noreserve; map with and without an
    ' ID, and a comment for an unmapped LUN.
    <Fact>
    Public Sub CfmodeIGroupAndLunCommands()
        AssertSection("filer1_cmds.txt", "priv set advanced ; fcp set cfmode -f single_image ; priv set admin",
                      "igroup create -f -t windows ig1", "igroup add ig1 10:00:00:00:c9:00:00:01",
                      "lun create -s 0g -t windows /vol/vol1/lun1", "lun create -s 50g -t linux -o noreserve /vol/vol1/qt1/lunq",
                      "# LUN mapping skipped for /vol/vol1/lun1 since LUN is not mapped to an iGroup.", "lun map /vol/vol1/qt1/lunq ig1 0")
        AssertSection("filer2_cmds.txt", "priv set advanced ; fcp set cfmode -f partner ; priv set admin",
                      "igroup create -i -t linux ig2", "igroup add ig2 iqn.1991-05.com.microsoft:host2",
                      "lun create -s 2t -t linux /vol/vol2/lun2", "lun map /vol/vol2/lun2 ig2 ")
    End Sub

    ' A host's dedicated disks list its HBAs; a cluster's shared disks list every node's, and the
    ' resource group is made (-n) by its first disk and joined (-e) by the next.
    <Fact>
    Public Sub SnapDriveCommandFiles()
        Dim strHost As String = " -dtype dedicated  -I winhost " & hba1 & " winhost " & hba2 & " "
        Assert.Equal({"sdcli disk create -p \\filer2\vol3$\lunsd1 -d S: -z 10240" & strHost,
                      "sdcli disk create -p \\filer2\vol3$\lunsd2 -d T: -z 1048576" & strHost}, scripts.Files("winhost_snapdrive.txt"))
        Dim strCluster As String = " -dtype shared  -I nodeA " & hbaA & " nodeB " & hbaB & "  "
        Assert.Equal({"sdcli disk create -p \\filer2\vol3$\qt3\luncl1 -d U: -z 512" & strCluster & "-n ""rg1"" ""rg1""",
                      "sdcli disk create -p \\filer2\vol3$\luncl2 -d V: -z 1024" & strCluster & "-e ""rg1"""}, scripts.Files("wincl_snapdrive.txt"))
    End Sub

    ' Conf and init go to the destination; volume and qtree forms; restrict only for a volume
    ' mirror; the source allows each destination once. SnapVault: -x schedules first, then start.
    <Fact>
    Public Sub SnapMirrorAndSnapVaultCommands()
        Assert.Equal({"filer1:vol1" & vbTab & "filer2:vol1m" & vbTab & "-" & vbTab & "- - - -",
                      "filer1:/vol/vol1/qt1" & vbTab & "filer2:/vol/vol3/qt1m" & vbTab & "kbs=2000" & vbTab & "0 23 * *"}, scripts.Files("filer2_snapmirror.conf"))
        Assert.Equal({"snapmirror on", "vol restrict vol1m", "snapmirror initialize -S filer1:vol1 filer2:vol1m",
                      "snapmirror initialize -S filer1:/vol/vol1/qt1 filer2:/vol/vol3/qt1m"}, scripts.Files("filer2_snapmirror_init.txt"))
        Assert.Equal({"snapmirror on"}, scripts.Files("filer1_snapmirror_init.txt"))
        Assert.Equal("options snapmirror.access host=filer2", Assert.Single(scripts.Files("filer1_cmds.txt"), Function(l) l.StartsWith("options snapmirror")))
        Assert.DoesNotContain(scripts.Files("filer2_cmds.txt"), Function(l) l.StartsWith("options snapmirror"))
        Assert.Equal({"snapvault snap sched -x vol3 sv_daily 7@23", "snapvault snap sched vol3 sv_nightly 1@0",
                      "snapvault start -S filer1:/vol/vol1/qt1 /vol/vol3/qt1sv"}, scripts.Files("filer2_cmds.txt").Reverse().Take(3).Reverse().ToArray())
    End Sub

    ' The default IP space is neither created nor assigned; a vFiler gets its volumes and allows
    ' just its protocols, disallowing the rest. These end the controller's file.
    <Fact>
    Public Sub IPSpaceAndVFilerCommands()
        Assert.Equal({"options snapmirror.access host=filer2", "ipspace create ips1", "ipspace assign ips1 e0b e0c ",
                      "vfiler create vf1 -n -s ips1 -i 10.0.0.5 vfvol", "vfiler add vf1 /vol/vfvol ", "vfiler allow vf1 proto=cifs proto=nfs ",
                      "vfiler disallow vf1 proto=ftp proto=http proto=iscsi proto=rsh "}, scripts.Files("filer1_cmds.txt").Reverse().Take(7).Reverse().ToArray())
        Assert.DoesNotContain(scripts.Files("filer2_cmds.txt"), Function(l) l.StartsWith("ipspace") OrElse l.StartsWith("vfiler"))
    End Sub

    ' Cisco: a switch's own VSANs other than 1 created, each VSAN's interfaces (module slot/port)
    ' in one VSAN database session, then aliases with their port's VSAN (1 for none); one zoning session.
    <Fact>
    Public Sub CiscoSwitchCommands()
        Assert.Equal({"conf t", "vsan database", "vsan 10", "vsan 10 name VSAN_10", "exit", "end",
                      "conf t", "conf t", "vsan database", "vsan 10", "vsan 10 interface fc1/1, fc1/2", "vsan 1", "vsan 1 interface fc2/3", "exit", "end",
                      "conf t", "fcalias name STO_filer1_0c vsan 10", "member pwwn 50:0a:09:81:00:00:00:01", "exit",
                      "fcalias name SRV_host1_hba0 vsan 10", "member pwwn 10:00:00:00:c9:00:00:01", "exit", "end"}, scripts.Files("mds1_switchconfig.txt"))
        Assert.Equal({"conf t", "vsan database", "vsan 20", "vsan 20 name VSAN_20", "exit", "end",
                      "conf t", "conf t", "vsan database", "vsan 20", "vsan 20 interface fc1/1", "exit", "end",
                      "conf t", "fcalias name SRV_winhost_hba2 vsan 1", "member pwwn " & hba2, "exit", "end"}, scripts.Files("mds2_switchconfig.txt"))
        Dim zoning As String() = scripts.Files("mds1_zoning.txt")
        Assert.Equal({"conf t", "zone name z_host1 vsan 10", "member fcalias SRV_host1_hba0", "member fcalias STO_filer1_0c", "exit", "end"}, zoning)
    End Sub

    ' Brocade: one alicreate per connected port, one zonecreate listing the zone's members.
    <Fact>
    Public Sub BrocadeSwitchCommands()
        Assert.Equal({"alicreate ""STO_filer2_0d"", ""50:0a:09:82:00:00:00:02""", "alicreate ""SRV_winhost_hba1"", """ & hba1 & """"},
                     scripts.Files("bro1_switchconfig.txt"))
        Assert.Equal({"zonecreate ""z_winhost"", ""SRV_winhost_hba1; STO_filer2_0d"""}, scripts.Files("bro1_zoning.txt"))
    End Sub

End Class
