Imports System.IO
Imports System.Xml.Linq
Imports GaldaLor.ASPEN.StorageDesignStudio

' MakeDesign's two FAS3050s in cabinet 1 with a stack of two FC shelves (cabinet 1, slots 8 and 11)
' cabled from filer1's port 0a and filer2's FC card in slot 2, and a SATA shelf in cabinet 2.
Public Module VisioDesign
    Public Sub MakeVisioDesign()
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
    End Sub
End Module

' Runs the plug-in's Visio Drawing job on VisioDesign as the program does; args(1) "advanced"
' answers the options dialog with OK (args(2) on lists the views to leave out).
Public Class VisioScenario
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        MakeVisioDesign()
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
        If args(1) = "advanced" Then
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
        ' Logical: each aggregate and its volumes with their sizes.
        Dim texts As String() = page(vsd, "Logical Storage View filer1").Elements("Shape").Select(Function(s) CStr(s.Element("Text"))).ToArray()
        Assert.Contains("Aggregate:aggr1", texts)
        Assert.Contains("Volume:vol1", texts)
        Assert.Contains("Size: 100GB", texts)
    End Sub

End Class
