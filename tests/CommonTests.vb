' Unit tests for the shared helpers. An INI file is written through one instance and read back
' through a fresh one, and a menu tree is copied with its handlers. Application folder and
' assembly data are read in the entry domain, and the rounding, constant and keyboard helpers are
' checked. Each INI test uses its own GUID-named file in the temp folder and deletes it in
' Finally, so no two tests share a file.
Imports System.IO
Imports System.Reflection

Public Class IniFileTests

    <Fact>
    Public Sub WritesReadsBackListsAndDeletes()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")
        Try
            Dim ini As New IniFile(strFile)
            ' Before anything is written the file has no sections, and the call returns Nothing
            ' rather than an empty list.
            Assert.Null(ini.GetSectionNames())
            Assert.True(ini.WriteString("Plugins", "Name", "  Storage Design Studio "))
            Assert.True(ini.WriteInteger("Plugins", "Count", 42))
            Assert.True(ini.WriteBoolean("Options", "Enabled", True))

            ' A second instance on the same path proves the values reached the file and were not
            ' only held by the first object.
            Dim reread As New IniFile(strFile)
            ' Lookup ignores the case of section and key, and the padded value comes back without
            ' its surrounding spaces.
            Assert.Equal("Storage Design Studio", reread.GetString("plugins", "NAME", "x"))
            Assert.Equal(42, reread.GetInteger("Plugins", "Count", 0))
            Assert.True(reread.GetBoolean("Options", "Enabled", False))
            Assert.Equal("fallback", reread.GetString("Plugins", "Missing", "fallback"))
            Assert.Equal(7, reread.GetInteger("Missing", "Count", 7))
            ' Sections and keys come back in the order they were first written.
            Assert.Equal(New String() {"Plugins", "Options"}, reread.GetSectionNames().ToArray())
            Assert.Equal(New String() {"Name", "Count"}, reread.GetSectionKeys("Plugins").ToArray())
            ' A missing section gives Nothing, not an empty key list.
            Assert.Null(reread.GetSectionKeys("Missing"))

            ' A Nothing value removes only that key. The later call with a Nothing key removes the
            ' whole Plugins section, leaving just Options.
            reread.WriteString("Plugins", "Name", Nothing)
            Assert.Equal(New String() {"Count"}, reread.GetSectionKeys("Plugins").ToArray())
            reread.WriteString("Plugins", Nothing, Nothing)
            Assert.Equal(New String() {"Options"}, reread.GetSectionNames().ToArray())
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub BooleanWordsAndUnknownText()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")
        Try
            Dim ini As New IniFile(strFile)
            ini.WriteString("S", "Yes", " Yes ")
            ini.WriteString("S", "Zero", "0")
            ini.WriteString("S", "On", "on")
            ' " Yes " reads as True once trimmed, and "0" reads as False. "on" is not taken as a
            ' boolean word, so the two reads of On return whichever default the caller passes.
            Assert.True(ini.GetBoolean("S", "Yes", False))
            Assert.False(ini.GetBoolean("S", "Zero", True))
            Assert.True(ini.GetBoolean("S", "On", True))
            Assert.False(ini.GetBoolean("S", "On", False))
        Finally
            File.Delete(strFile)
        End Try
    End Sub

End Class

Public Class MenuUtilTests

    <Fact>
    Public Sub CopiesTheTreeAndKeepsClickHandlers()
        Dim nClicks As Integer = 0
        Dim source As New ContextMenuStrip()
        Dim file As New ToolStripMenuItem("File")
        Dim open As New ToolStripMenuItem("Open")
        AddHandler open.Click, Sub(sender, e) nClicks += 1
        file.DropDownItems.Add(open)
        source.Items.Add(file)
        source.Items.Add(New ToolStripSeparator())

        Dim dest As New ContextMenuStrip()
        MenuUtil.copyMenuItems(dest, source.Items)

        ' Only the File item arrives, because the separator is not copied.
        Assert.Equal(1, dest.Items.Count)
        Dim fileCopy As ToolStripMenuItem = DirectCast(dest.Items(0), ToolStripMenuItem)
        ' The copy is a new item, yet clicking its copied child still runs the handler added to
        ' the source's Open item, so nClicks becomes 1.
        Assert.NotSame(file, fileCopy)
        Assert.Equal("File", fileCopy.Text)
        Dim openCopy As ToolStripMenuItem = DirectCast(fileCopy.DropDownItems(0), ToolStripMenuItem)
        Assert.Equal("Open", openCopy.Text)
        openCopy.PerformClick()
        Assert.Equal(1, nClicks)
    End Sub

End Class

Public Class AppUtilTests

    <Fact>
    Public Sub ApplicationDirectoryIsTheEntryAssemblysFolder()
        InEntryDomain(Sub(domain)
                          ' The entry domain reports the test executable's folder as the
                          ' application directory and the test assembly's version string.
                          Assert.Equal(Path.GetDirectoryName(TestExe), domain.GetData("dir"))
                          Assert.Equal(GetType(AppUtilTests).Assembly.GetName().Version.ToString(), domain.GetData("version"))
                      End Sub)
    End Sub

    <Fact>
    Public Sub AssemblyGuidAndVersion()
        Dim common As Assembly = GetType(IniFile).Assembly
        ' A Nothing assembly yields an empty GUID string rather than an exception.
        Assert.Equal("", modAppUtil.getAssemblyGUID(Nothing))
        Assert.Equal(common.GetName().Version, modAppUtil.getAssemblyVersion(common))
    End Sub

End Class

Public Class CommonModuleTests

    <Fact>
    Public Sub RoundUpGoesAwayFromZero()
        ' Fractions round away from zero: 2.1 gives 3 and -2.1 gives -3. Whole values stay as they
        ' are, and the Decimal overload turns -0.5 into -1.
        Assert.Equal(3.0, modCommon.RoundUp(2.1))
        Assert.Equal(-3.0, modCommon.RoundUp(-2.1))
        Assert.Equal(2.0, modCommon.RoundUp(2.0))
        Assert.Equal(-1D, modCommon.RoundUp(-0.5D))
    End Sub

    <Fact>
    Public Sub PluginIdsShareThePrefix()
        Assert.Equal("com.galdalor.pelnevan.synergy.ReverseAdHocCapacityVisualizerPlugin", modCommon.ID_REVERSE_ADHOC_CAPACITY_VISUALIZER)
    End Sub

    <Fact>
    Public Sub VirtualKeyToCharacter()
        ' Letter keys give the unshifted lower-case letter, and digit and OEM keys give their
        ' unshifted character. A key with no character, such as F5, gives ChrW(0).
        Assert.Equal("a"c, modKeyboardUtil.ConvertVirtualKeyToCharacter(CUInt(Keys.A)))
        Assert.Equal("7"c, modKeyboardUtil.ConvertVirtualKeyToCharacter(CUInt(Keys.D7)))
        Assert.Equal("/"c, modKeyboardUtil.ConvertVirtualKeyToCharacter(CUInt(Keys.OemQuestion)))
        Assert.Equal(ChrW(0), modKeyboardUtil.ConvertVirtualKeyToCharacter(CUInt(Keys.F5)))
    End Sub

End Class

