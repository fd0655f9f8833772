Imports System.IO
Imports System.Xml.Linq
Imports GaldaLor.ASPEN.StorageDesignStudio

' MakeDesign's two FAS3050s in cabinet 1 with a stack of two FC shelves (cabinet 1, slots 8 and 11)
' cabled from filer1's port 0a and filer2's FC card in slot 2, and a SATA shelf in cabinet 2.
Public Module VisioDesign
    Public Sub MakeVisioDesign(Optional ByVal strMode As String = "")
        MakeDesign()
        Dim port = Function(nFiler As Long, strName As String, nSlot As Long)
                       Dim p As FilerDataSet.FilerPortRow = FilerDS.FilerPort.NewFilerPortRow()
                       p.FilerID = nFiler : p.PortName = strName : p.Slot = nSlot : p.PortType = "FC"
                       FilerDS.FilerPort.AddFilerPortRow(p)
                       Return p.PortID
                   End Function
        FilerDS.PCICards.AddPCICardsRow(2, "FC Initiator (Dual Port)", 2)
        Dim st As FilerDataSet.ShelfStackRow = FilerDS.ShelfStack.NewShelfStackRow()
        st.ClusterID = 1 : st.StackNumber = 1
        st.InAFilerID = 1 : st.InAFilerPortID = port(1, "0a", 0)
        st.InBFilerID = 2 : st.InBFilerPortID = port(2, "2a", 2)
        st.OutAFilerPortID = port(2, "0b", 0) : st.OutBFilerPortID = port(1, "0b", 0)
        FilerDS.ShelfStack.AddShelfStackRow(st)
        For Each shelf In {({1L, 1L, 8L, "300GB FC"}), ({2L, 1L, 11L, "300GB FC"}), ({1L, 2L, 0L, "500GB SATA"})}
            Dim d As FilerDataSet.DiskShelfRow = FilerDS.DiskShelf.NewDiskShelfRow()
            d.ClusterID = 1 : d.StackID = If(CLng(shelf(1)) = 1, st.StackID, -1) : d.ShelfID = CLng(shelf(0)) : d.ShelfModel = "DS14 mk4 FC"
            d.DiskType = CStr(shelf(3)) : d.Disks = 14 : d.Cabinet = CLng(shelf(1)) : d.CabinetSlot = CLng(shelf(2))
            FilerDS.DiskShelf.AddDiskShelfRow(d)
        Next
        ' "cabling": two stacks of one shelf each, one in on cards (filer1 slot 3, filer2 slot 2) and out
        ' on the heads' 0c, the other in on the heads' 0d and out on cards (filer2 slot 4, filer1 slot 1),
        ' its shelf of a model the rear view names no master for.
        If strMode = "cabling" Then
            FilerDS.PCICards.AddPCICardsRow(1, "FC Initiator (Dual Port)", 3)
            FilerDS.PCICards.AddPCICardsRow(2, "FC Initiator (Dual Port)", 4)
            FilerDS.PCICards.AddPCICardsRow(1, "FC Initiator (Dual Port)", 1)
            Dim stack = Sub(p As Long(), strModel As String)
                            Dim nStack As Long = FilerDS.ShelfStack.AddShelfStackRow(1, FilerDS.ShelfStack.Count + 1, "FC", 1, p(0), 2, p(1), p(2), p(3)).StackID
                            FilerDS.DiskShelf.AddDiskShelfRow(1, nStack, 1, strModel, "", "300GB FC", 14, 0, 0)
                        End Sub
            stack({port(1, "3a", 3), port(2, "2b", 2), port(2, "0c", 0), port(1, "0c", 0)}, "DS14 mk4 FC")
            stack({port(1, "0d", 0), port(2, "0d", 0), port(2, "4a", 4), port(1, "1a", 1)}, "DS4243")
        End If
        ' "logical": filer2's aggr1 takes 77 more volumes without LUNs and one with 288 LUNs, more than
        ' a page can hold.
        If strMode = "logical" Then
            For i As Integer = 1 To 77
                NASAW_Utils.Create_Flexvol(FilerDS, "filer2", "e" & i.ToString("00"), "aggr1", 10, "GB")
            Next
            NASAW_Utils.Create_Flexvol(FilerDS, "filer2", "big", "aggr1", 900, "GB")
            For i As Integer = 1 To 288
                NASAW_Utils.Create_LUN(FilerDS, "filer2", "l" & i, "big", "windows")
            Next
        End If
    End Sub
End Module

' Runs the plug-in's Visio Drawing job on VisioDesign as the program does; args(1) "advanced" (or a
' design mode, "cabling" or "logical") answers the options dialog with OK (args(2) on lists the views
' to leave out).
Public Class VisioScenario
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        MakeVisioDesign(args(1))
        ' "front" with a model: both controllers are of that model.
        If args(1) = "front" AndAlso args.Length > 2 Then
            For Each fr As FilerDataSet.FilerRow In FilerDS.Filer : fr.Model = args(2) : Next
        End If
        Dim strFile As String = SaveDesign()
        Dim plugin As New StorageDesignStudioPlugin
        plugin.startPlugin(New RecordingOwner)
        Dim form As frmStorageDesignStudio = CType(plugin.openNewForm(), frmStorageDesignStudio)
        form.openDesign(strFile)
        File.Delete(strFile)
        Dim strOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        ASPEN_Settings(ASPENKey_OutputPath) = strOut
        Dim answers As ModalAnswer
        If args(1) <> "front" Then
            Feature_Advanced = True
            answers = New ModalAnswer(DialogResult.OK, DialogResult.OK)
            answers.Fill = Sub(f)
                               For Each c As Control In f.Controls
                                   If TypeOf c Is CheckBox AndAlso args.Skip(2).Contains(c.Name) Then CType(c, CheckBox).Checked = False
                               Next
                           End Sub
        Else
            answers = New ModalAnswer(DialogResult.OK)
        End If
        Dim ts As ToolStrip = form.Controls.OfType(Of ToolStrip)().Single()
        ts.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Visio Drawing").PerformClick()
        answers.Done()
        data.SetData("titles", String.Join("|", answers.Titles))
        Dim strVsd As String = Path.Combine(strOut, "Acme", "Refresh", "Visio", "Acme_Refresh.vsd")
        data.SetData("vsd", If(File.Exists(strVsd), File.ReadAllText(strVsd), Nothing))
        If Directory.Exists(strOut) Then Directory.Delete(strOut, True)
    End Sub
End Class

Public Class VisioTests

    ' The drawing saved, and the dialogs answered on the way (the options, then the completion message).
    Private Shared Function drawing(ByVal nDialogs As Integer, ByVal ParamArray args As String()) As XElement
        Dim strXml As String = Nothing, strTitles As String = Nothing
        InEntryDomain(Sub(d)
                          strXml = CStr(d.GetData("vsd"))
                          strTitles = CStr(d.GetData("titles"))
                      End Sub, New String() {"VisioScenario"}.Concat(args).ToArray())
        Assert.True(strXml IsNot Nothing, "no drawing; dialogs: " & strTitles)
        Assert.Equal(nDialogs, strTitles.Split("|"c).Length)
        Assert.DoesNotContain("ExceptionDialog", strTitles)
        Return XElement.Parse(strXml)
    End Function

    Private Shared Function page(ByVal vsd As XElement, ByVal strName As String) As XElement
        Return vsd.Elements("Page").Single(Function(p) p.@name = strName)
    End Function

    Private Shared Function shapes(ByVal pg As XElement, ByVal strMaster As String) As XElement()
        Return pg.Elements("Shape").Where(Function(s) s.@master = strMaster).ToArray()
    End Function

    ' Without the Advanced feature: one front view page per storage system, its cabinets with
    ' the heads and shelves glued into their slots (slot s: connection rows s*2+4 and s*2+5).
    <Fact>
    Public Sub FrontViewOfEachStorageSystem()
        Dim vsd As XElement = drawing(1, "front")
        Assert.Equal({"Page-1", "Front View for cluster1"}, vsd.Elements("Page").Select(Function(p) p.@name).ToArray())
        Dim pg As XElement = page(vsd, "Front View for cluster1")
        Assert.Equal(2, shapes(pg, "42U Cabinet").Length)
        Dim heads As XElement() = shapes(pg, "FAS3050 front")
        Assert.Equal({"Hostname: filer1", "Hostname: filer2"}, heads.Select(Function(h) h.Element("Text").Value).ToArray())
        Dim cab1 As String = shapes(pg, "42U Cabinet")(0).@id
        Assert.Equal({"BeginX -> Sheet." & cab1 & " (42U Cabinet).Connections.Row6", "EndX -> Sheet." & cab1 & " (42U Cabinet).Connections.Row7"}, heads(0).Elements("Connect").Select(Function(c) c.Value).ToArray())
        Dim fc As XElement() = shapes(pg, "DS14 mk4 FC")
        Assert.Equal(2, fc.Length)
        Assert.Equal("Disk Type: 300GB FC 15K", fc(0).Element("Text").Value)
        Assert.Contains(fc(1).Elements("Connect"), Function(c) c.Value.EndsWith(".Row26"))
        ' A SATA shelf is drawn as an ATA shelf, whatever model the design names.
        Assert.Equal("Disk Type: 500GB SATA 7.2K", Assert.Single(shapes(pg, "DS14 mk2 AT")).Element("Text").Value)
        Assert.Equal("""Front View for cluster1""", shapes(pg, "Small Title min margin")(0).Elements("Cell").Single(Function(c) c.@name = "Prop.Title.Value").@formula)
    End Sub

    ' A single enclosure (a FAS31x0's master bears the bare model name) holds both heads: one
    ' head, labelled with both names.
    <Fact>
    Public Sub SingleEnclosureShowsOneHeadForBoth()
        Dim pg As XElement = page(drawing(1, "front", "FAS3140"), "Front View for cluster1")
        Assert.Equal("Hostname: filer1/filer2", Assert.Single(shapes(pg, "FAS3140")).Element("Text").Value)
    End Sub

    ' With it: the options dialog, then the chosen views in order front, rear, logical.
    <Fact>
    Public Sub AdvancedDrawsTheChosenViews()
        Dim vsd As XElement = drawing(2, "advanced", "CB_CabinetView")
        Assert.Equal({"Page-1", "Cabling Diagram for cluster1", "Logical Storage View filer1", "Logical Storage View filer2"},
                     vsd.Elements("Page").Select(Function(p) p.@name).ToArray())
        ' Rear: the stack's A module takes filer1's 0a, its B module the card in filer2's slot 2.
        Dim rear As XElement = page(vsd, "Cabling Diagram for cluster1")
        Dim card As XElement = Assert.Single(shapes(rear, "X2055A vertical"))
        Dim cables As String() = shapes(rear, "Dynamic connector").Select(Function(c) String.Join(" ", c.Elements("Connect").Select(Function(x) x.Value))).ToArray()
        Assert.Equal(4, cables.Length)
        Assert.Contains(cables, Function(c) c.Contains("(FAS3050 rear).Connections.Port_0a"))
        Assert.Contains(cables, Function(c) c.Contains("Sheet." & card.@id & " (X2055A vertical).Connections.Port_a"))
        Assert.Equal(2, shapes(rear, "DS14mk4 FC empty rear").Length)
        ' One stack: the page is 1 in to the foot.
        Assert.Equal("1 in", rear.Elements("Cell").Single(Function(c) c.@name = "SRC(1,10,4)").@formula)
        ' Logical: each aggregate and its volumes with their sizes.
        Dim texts As String() = page(vsd, "Logical Storage View filer1").Elements("Shape").Select(Function(s) CStr(s.Element("Text"))).ToArray()
        Assert.Contains("Aggregate:aggr1", texts)
        Assert.Contains("Volume:vol1", texts)
        Assert.Contains("Size: 100GB", texts)
    End Sub

    ' The last shelf's cables out go to the heads' ports, or to the card in each out port's own slot,
    ' whatever the first shelf's cables in took; a shelf model without a master is drawn as a DS14mk2 FC.
    <Fact>
    Public Sub RearViewCablesEachStackOutToItsOwnPorts()
        Dim rear As XElement = page(drawing(2, "cabling", "CB_CabinetView", "CB_LogicalStorageView"), "Cabling Diagram for cluster1")
        Dim ends As String() = shapes(rear, "Dynamic connector").Select(Function(c) c.Elements("Connect").Last().Value).ToArray()
        Dim id = Function(strHost As String) rear.Elements("Shape").Single(Function(s) CStr(s.Element("Text")) = "Hostname: " & strHost).@id
        Dim card = Function(strHost As String, nSlot As Integer) shapes(rear, "X2055A vertical").Single(Function(s) s.Elements("Connect").First().Value = "BeginX -> Sheet." & id(strHost) & " (FAS3050 rear).Connections.PCI" & nSlot & "Begin").@id
        Assert.Contains("EndX -> Sheet." & id("filer2") & " (FAS3050 rear).Connections.Port_0c", ends)
        Assert.Contains("EndX -> Sheet." & id("filer1") & " (FAS3050 rear).Connections.Port_0c", ends)
        Assert.Contains("EndX -> Sheet." & card("filer2", 4) & " (X2055A vertical).Connections.Port_a", ends)
        Assert.Contains("EndX -> Sheet." & card("filer1", 1) & " (X2055A vertical).Connections.Port_a", ends)
        Assert.Single(shapes(rear, "DS14mk2 FC empty rear"))
    End Sub

    ' A page of volumes without LUNs, then one with more LUNs than a page holds: the aggregate goes
    ' on over further pages, each volume inside its aggregate's box, each box on its page.
    <Fact>
    Public Sub LogicalViewKeepsVolumesInsideTheirAggregate()
        Dim vsd As XElement = drawing(2, "logical", "CB_CabinetView", "CB_RearView1")
        Assert.Equal(5, vsd.Elements("Page").Count())
        For Each pg As XElement In vsd.Elements("Page")
            Dim boxes = Function(strFill As String) pg.Elements("Shape").Where(Function(s) s.Element("Text") Is Nothing AndAlso s.Elements("Cell").Any(Function(c) c.@formula = strFill)).Select(Function(s) {CDbl(s.Attribute("piny")) + CDbl(s.Attribute("height")) / 2, CDbl(s.Attribute("piny")) - CDbl(s.Attribute("height")) / 2}).ToArray()
            Dim aggrs As Double()() = boxes("RGB(255,204,153)")
            Assert.All(aggrs, Sub(a) Assert.InRange(a(1), 0, 192))
            Assert.All(boxes("RGB(255,255,153)"), Sub(v) Assert.Contains(aggrs, Function(a) a(0) >= v(0) AndAlso a(1) <= v(1)))
        Next
    End Sub

    ' SetPageSize gives a page the size, scale and margins of the scale named.
    <Fact>
    Public Sub SetPageSizeSizesThePage()
        Dim pg As Microsoft.Office.Interop.Visio.Page = New Microsoft.Office.Interop.Visio.Application().Documents.Add(Path.Combine(Path.GetDirectoryName(TestExe), "plugins", "Storage Design Studio", "VisioStencils", "Rack_U.vst")).Pages.Add()
        GaldaLor.ASPEN.Plugin_Output_Visio.SetPageSize(pg, True, "0.75 in")
        Assert.Equal({"11 ft 4 in", "14 ft 8 in", "0.75 in", "0.2 in"}, {pg.PageSheet.CellsSRC(1, 10, 1).FormulaU, pg.PageSheet.CellsSRC(1, 10, 0).FormulaU, pg.PageSheet.CellsSRC(1, 10, 4).FormulaU, pg.PageSheet.CellsSRC(1, 25, 0).FormulaU})
    End Sub

End Class
