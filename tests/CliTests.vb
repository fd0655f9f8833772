Imports System.IO
Imports GaldaLor.ASPEN.Plugin_Output_CLI

Public Class CliOutputTests

    ' The design's CLI scripts, written as the plug-in's CLI Scripts job writes them.
    Private Shared Function runOutput(ByRef titles As List(Of String)) As String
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
