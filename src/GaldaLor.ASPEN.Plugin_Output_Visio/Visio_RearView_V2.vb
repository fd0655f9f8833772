Option Explicit On 

Imports ASPEN_Utils.ASPEN_Util
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports Microsoft.Office.Interop.Visio
Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>
''' Draws one rear-view cabling page per storage system. For each system it clears the per-page
''' dictionaries and the loop counter, creates the page, and calls SetScale to fix the page size and
''' the layout fields. It then draws the controllers and their PCI cards, and only after that the
''' shelves. The order matters because DrawShelf finds controller and card shapes by name in
''' ControllerShapes and PCICardShapes, which the controller and card routines fill. Each loop gets
''' a grid cell in loopaddress keyed by "controller:port", and cables are dynamic connectors glued
''' between shelf module points and controller or card ports.
''' </summary>
Module Visio_RearView_V2

    ''' <summary>
    ''' Set once per storage system and used in the page name.
    ''' </summary>
    Dim ClusterName As String
    Dim loops As Long
    Dim scale As Long

    'Shelf Layout
    ''' <summary>
    ''' Layout fields are written only by SetScale and stay zero until it runs; being Long they
    ''' round fractional results, so 50 - 36.75 = 13.25 is stored as 13.
    ''' </summary>
    Public shelfrow1_y As Long
    Public shelfrow2_y As Long
    Public head_y As Long

    Public start_x As Long
    Public start_y As Long
    ''' <summary>
    ''' Number of distinct loops already placed on the current page; it picks the next grid cell and
    ''' is reset for every storage system.
    ''' </summary>
    Dim loop_count As Long
    Public colspace As Long
    Public looptable_row1_y As Long
    Public looptable_row2_y As Long
    ''' <summary>
    ''' Grid width: after this many loops, placement moves to row 2 (4 at full scale, 6 at 0.75).
    ''' </summary>
    Public max_columns As Long
    Public head1_x As Double
    Public head2_x As Double
    Public head1_middle_x As Double
    Public y_upper As Double
    Public y_lower As Double


    ''' <summary>
    ''' Grid cell of a loop: Row is 1 or 2 and Column runs from 0 to max_columns - 1.
    ''' </summary>
    Structure ShelfCoordinates
        Dim Row As Long
        Dim Column As Long
    End Structure

    ''' <summary>
    ''' Number of shelf stacks in the current cluster; more than 4 selects the smaller 3/4-inch
    ''' scale.
    ''' </summary>
    Dim LoopCount As Long = 1
    Dim cname As String

    ''' <summary>
    ''' Keyed by controller hostname, plus "&lt;cluster&gt; Chassis" for a shared single-enclosure
    ''' chassis; shelves use it to find cable end points.
    ''' </summary>
    Public ControllerShapes As New Dictionary(Of String, Visio.Shape)
    ''' <summary>
    ''' Keyed "hostname:slot", matching the keys DrawShelf builds from a controller name and card
    ''' slot.
    ''' </summary>
    Public PCICardShapes As New Dictionary(Of String, Visio.Shape)
    ''' <summary>
    ''' Keyed "controllerName:port" of the A-side connection, so every shelf on the same loop
    ''' resolves to the same grid cell.
    ''' </summary>
    Private loopaddress As New Dictionary(Of String, ShelfCoordinates)

    Public Sub DoRearView()

        For Each drSS As FilerDataSet.StorageSystemRow In FilerDS.StorageSystem.Rows

            ' For example, 5 stack rows for the cluster gives LoopCount 5, which picks the
            ' 3/4-inch-per-foot scale below.
            LoopCount = FilerDS.ShelfStack.Select("ClusterID = " & drSS.ClusterID).Length
            ClusterName = drSS.ClusterName

            ' Shapes held from the previous system belong to another page, so the lookups must
            ' start empty for each new page.
            ControllerShapes.Clear()
            loopaddress.Clear()

            loop_count = 0
            PCICardShapes.Clear()

            currentPageObj = make_new_page("Cabling Diagram for " & ClusterName, "Cabling Diagram for " & ClusterName, CType(FilerDS.Project.Rows(0), ASPEN_Utils.FilerDataSet.ProjectRow).ProjectName)

            If LoopCount > 4 Then
                change_scale_to_34inch_per_foot()
            Else
                change_scale_to_1inch_per_foot()
            End If

            ' Must run before any drawing, because it sets the head, shelf and loop-table
            ' coordinates that both draw routines read; its scale is the one chosen above.
            SetScale(If(LoopCount > 4, 0.75, 1))
            ' The primary is drawn first; the partner is drawn at head2_x and, in a single
            ' enclosure, reuses the chassis the primary registered.
            visoutput_filers_rear(drSS.PrimaryFilerID)
            If drSS.Clustered Then visoutput_filers_rear(drSS.PartnerFilerID, True)

            ' Shelves come after both controllers so their cables can find the controller and card
            ' shapes; stacks are chosen by the primary's cluster.
            visoutput_shelves_rear(drSS.PrimaryFilerID)

        Next

    End Sub

    ''' <summary>
    ''' Picks the empty-shelf master from the shelf model (unmatched models keep the initial name),
    ''' drops it at x,y and records ShelfID in its shape data.
    ''' </summary>
    Public Function make_shelf_rear(ByVal ShelfType As String, ByVal ShelfID As Integer, ByVal x As Double, ByVal y As Double) As Visio.Shape

        Dim myShape As Visio.Shape
        Dim shelfmaster As String = "DS14mk2 FC empty rear"
        
        Select Case ShelfType
            Case "DS14 mk2 FC"
                shelfmaster = "DS14mk2 FC empty rear"
            Case "DS14 mk4 FC"
                shelfmaster = "DS14mk4 FC empty rear"
            Case "DS14 mk2 AT"
                shelfmaster = "DS14mk2 AT empty rear"
        End Select

        myShape = currentPageObj.Drop(disks_Stencil.Masters.ItemU(shelfmaster), x, y)
        Dim refDesignator As Integer = 41

        ' Chr(34) quotes the value so Visio stores it as a string, e.g. ShelfID 3 becomes the
        ' formula "3".
        myShape.Cells("Prop.ShelfID.Value").FormulaU = Chr(34) & ShelfID & Chr(34)

        Return myShape

    End Function

    ''' <summary>
    ''' Finds the controller's cluster, then draws every shelf of every stack in that cluster, in
    ''' the order Select returns them.
    ''' </summary>
    Public Sub visoutput_shelves_rear(ByVal ControllerID As Long)

        Dim ClusterID As Long = FilerDS.Filer.FindByFilerID(ControllerID).ClusterID
        'Render the shelves          
        For Each DrSS As FilerDataSet.ShelfStackRow In FilerDS.ShelfStack.Select("ClusterID = " & ClusterID)

            For Each dr As FilerDataSet.DiskShelfRow In FilerDS.DiskShelf.Select("StackID = " & DrSS.StackID)
                DrawShelf(dr.DiskShelfID)
            Next

        Next

    End Sub

    Sub visoutput_filers_rear(ByVal ControllerID As Long, Optional ByVal partner As Boolean = False)

        Dim myShape As Visio.Shape = Nothing
        Dim ControllerShape As Visio.Shape
        Dim partnername As String
        Dim singleEnclosure As Boolean = False

        Dim fr As FilerDataSet.FilerRow = FilerDS.Filer.FindByFilerID(ControllerID)

        singleEnclosure = isSingleEnclosure(fr.Model)

        ' Primary heads go at head1_x and partners at head2_x, but single-enclosure models put
        ' both at head1_middle_x.
        Dim loca_x As Double
        If partner = False Then loca_x = head1_x Else loca_x = head2_x
        If singleEnclosure Then loca_x = head1_middle_x
        If singleEnclosure And partner = False Then loca_x = head1_middle_x
        Dim loca_y As Double = head_y

        'Single Enclosure
        If singleEnclosure Then

            ' Key shared by both heads of one chassis; the partner reads it with the indexer,
            ' which throws KeyNotFoundException unless the primary ran first.
            Dim chassisKey As String = GetClusterNameByFilerID(fr.FilerID) & " Chassis"

            If partner = False Then
                myShape = make_chassis_rear(loca_x, loca_y, fr.Model)
                If Not (ControllerShapes.ContainsKey(chassisKey)) Then
                    ControllerShapes.Add(chassisKey, myShape)
                End If
            Else
                myShape = ControllerShapes(chassisKey)
            End If
        End If

        ' A separate head gets its own shape; in a single enclosure the head shape is built from
        ' the chassis shape and the partner flag.
        If Not singleEnclosure Then
            ControllerShape = make_head_rear(loca_x, loca_y, fr.Model)
        Else
            ControllerShape = make_head_rear_container(myShape, fr.Model, partner)
        End If

        partnername = ""
        If partner Then
            partnername = fr.Hostname & " fix me"
        End If

        ' A separate head is labelled with its hostname; a shared chassis is labelled once, by the
        ' primary, with the cluster name.
        If Not singleEnclosure Then

            label_head_rear(ControllerShape, fr.Hostname)

        Else

            If partner = False Then
                label_head_rear(myShape, GetClusterNameByFilerID(fr.FilerID))
            End If

        End If

        ' A hostname must be unique per page, since shelf cabling looks controllers up by name; a
        ' repeat stops drawing with an exception.
        If Not (ControllerShapes.ContainsKey(fr.Hostname)) Then
            ControllerShapes.Add(fr.Hostname, ControllerShape)
        Else
            Throw New Exception("Duplicate Controller names in Dictionary")
        End If

        ' Cards are drawn after the controller is registered and glue to its PCI slot points.
        DrawPCICards(ControllerShape, ControllerID)

    End Sub


    ''' <summary>
    ''' Reads the stack's cabling through DBHelper: controller name, port and slot for the A, B,
    ''' OutA and OutB sides. Slot 0 means the port is on the controller itself; any other slot means
    ''' the cable ends on the PCI card in that slot.
    ''' </summary>
    Public Sub DrawShelf(ByVal diskShelfID As Long)

        Dim ControllerA As Visio.Shape
        Dim ControllerB As Visio.Shape
        Dim ControllerAShape As Visio.Shape
        Dim ControllerBShape As Visio.Shape
        Dim sca As ShelfCoordinates
        Dim myDiskShelf As FilerDataSet.DiskShelfRow = Nothing
        myDiskShelf = FilerDS.DiskShelf.FindByDiskShelfID(diskShelfID)
        Dim ControllerAName As String = DBHelper.GetShelfModuleController(myDiskShelf.StackID, "A")
        Dim ControllerBName As String = DBHelper.GetShelfModuleController(myDiskShelf.StackID, "B")
        Dim ControllerAID As Long = DBHelper.GetShelfModuleControllerID(myDiskShelf.StackID, "A")
        Dim ControllerBID As Long = DBHelper.GetShelfModuleControllerID(myDiskShelf.StackID, "B")
        Dim porta As String = DBHelper.GetShelfModulePort(myDiskShelf.StackID, "A")
        Dim portb As String = DBHelper.GetShelfModulePort(myDiskShelf.StackID, "B")
        Dim portouta As String = DBHelper.GetShelfModulePort(myDiskShelf.StackID, "OutA")
        Dim portoutb As String = DBHelper.GetShelfModulePort(myDiskShelf.StackID, "OutB")
        Dim ControllerAslot As Long = DBHelper.GetShelfModuleControllerSlot(myDiskShelf.StackID, "A")
        Dim ControllerBslot As Long = DBHelper.GetShelfModuleControllerSlot(myDiskShelf.StackID, "B")
        Dim ControllerOutAslot As Long = DBHelper.GetShelfModuleControllerSlot(myDiskShelf.StackID, "OutA")
        Dim ControllerOutBslot As Long = DBHelper.GetShelfModuleControllerSlot(myDiskShelf.StackID, "OutB")

        ' All shelves of one loop share these keys, so they share a grid cell and differ only in
        ' ShelfID, which is passed to shelf_y.
        Dim shelfAIndex As String = ControllerAName & ":" & porta
        Dim shelfBIndex As String = ControllerBName & ":" & portb

        ' Without an A-side controller or port the stack has no cabling, and the shelf is not
        ' drawn.
        If ControllerAName Is Nothing Or porta Is Nothing Then
            Exit Sub
        End If

        ' A new loop takes the next cell: with max_columns 6 and loop_count 7, Column = 7 Mod 6 =
        ' 1 and Row = 2.
        If Not (loopaddress.TryGetValue(shelfAIndex, sca)) Then
            sca.Column = loop_count Mod max_columns
            If loop_count >= max_columns Then
                sca.Row = 2
            Else
                sca.Row = 1
            End If
            loopaddress.Add(shelfAIndex, sca)
            loop_count += 1
        End If


        ControllerAShape = Nothing
        ControllerBShape = Nothing

        ' ControllerAShape and ControllerBShape first hold the A and B controller shapes and are
        ' replaced by card shapes when a card slot is used; TryGetValue leaves Nothing when a name
        ' is missing.
        ControllerShapes.TryGetValue(ControllerAName, ControllerAShape)

        If ControllerBName IsNot Nothing Then ControllerShapes.TryGetValue(ControllerBName, ControllerBShape)

        Dim loca_x As Double = shelf_x(sca.Row, sca.Column)
        Dim loca_y As Double = shelf_y(sca.Row, sca.Column, myDiskShelf.ShelfID)

        ' The shelf container is dropped first and the modules glue inside it; a B module is added
        ' only when a B-side controller exists.
        Dim shelfcontainer As Visio.Shape = make_shelf_rear(myDiskShelf.ShelfModel, myDiskShelf.ShelfID, loca_x, loca_y)
        Dim modulea As Visio.Shape = add_shelf_module(shelfcontainer, myDiskShelf.ShelfModel, "A")
        Dim moduleb As Visio.Shape = Nothing
        If ControllerBName IsNot Nothing Then moduleb = add_shelf_module(shelfcontainer, myDiskShelf.ShelfModel, "B")
        label_shelf_rear(shelfcontainer, myDiskShelf.DiskType, myDiskShelf.Cabinet, myDiskShelf.CabinetSlot)

        ' Only the first shelf of a stack takes the incoming cables: orange from the A side and
        ' colour formula "5" from the B side.
        If isShelfFirstInStack(myDiskShelf.DiskShelfID) Then
            If ControllerAslot = 0 Then
                DrawFCLine(modulea, "Connections.LoopIn", ControllerAShape, "Connections.Port_" & porta, "RGB(255,153,0)")
            Else
                ' The card port is the second character of the port string, e.g. "1a" gives "a"; a
                ' string shorter than two characters makes Substring throw.
                Dim PCIPort As String = porta.Substring(1, 1)
                ' Builds the same "hostname:slot" key that DrawCard registered, so the cable ends
                ' on the card instead of the controller.
                PCICardShapes.TryGetValue(ControllerAName & ":" + CStr(ControllerAslot), ControllerAShape)
                DrawFCLine(modulea, "Connections.LoopIn", ControllerAShape, "Connections.Port_" & PCIPort, "RGB(255,153,0)")
            End If
            If Not (ControllerBShape Is Nothing) Then
                If ControllerBslot = 0 Then
                    DrawFCLine(moduleb, "Connections.LoopIn", ControllerBShape, "Connections.Port_" & portb, "5")
                Else
                    Dim PCIPort As String = portb.Substring(1, 1)
                    PCICardShapes.TryGetValue(ControllerBName & ":" & CStr(ControllerBslot), ControllerBShape)
                    DrawFCLine(moduleb, "Connections.LoopIn", ControllerBShape, "Connections.Port_" & PCIPort, "5")
                End If
            End If
        End If

        ' Outgoing cables need both out ports and are drawn only from the last shelf, in blue,
        ' crossing over: module A to the B-side shape and module B to the A-side shape.
        If (Not (portouta Is Nothing)) AndAlso (Not (portoutb Is Nothing)) Then
            If isShelfLastInStack(myDiskShelf.DiskShelfID) Then
                ' The cables in may have left card shapes in these; the cables out start from the
                ' controllers again.
                ControllerShapes.TryGetValue(ControllerAName, ControllerAShape)
                If ControllerBName IsNot Nothing Then ControllerShapes.TryGetValue(ControllerBName, ControllerBShape)
                If ControllerOutAslot = 0 Then
                    DrawFCLine(modulea, "Connections.LoopOut", ControllerBShape, "Connections.Port_" & portouta, "RGB(51,102,255)")
                Else
                    Dim portouth As String = portouta.Substring(1, 1)
                    PCICardShapes.TryGetValue(ControllerBName & ":" & CStr(ControllerOutAslot), ControllerBShape)
                    DrawFCLine(modulea, "Connections.LoopOut", ControllerBShape, "Connections.Port_" & portouth, "RGB(51,102,255)")
                End If
                If Not (ControllerBShape Is Nothing) Then
                    If ControllerOutBslot = 0 Then
                        DrawFCLine(moduleb, "Connections.LoopOut", ControllerAShape, "Connections.Port_" & portoutb, "RGB(51,102,255)")
                    Else
                        Dim portouth As String = portoutb.Substring(1, 1)
                        PCICardShapes.TryGetValue(ControllerAName & ":" & CStr(ControllerOutBslot), ControllerAShape)
                        DrawFCLine(moduleb, "Connections.LoopOut", ControllerAShape, "Connections.Port_" & portouth, "RGB(51,102,255)")
                    End If
                End If
            End If
        End If

        ' The shelf with ShelfID 1 also gets the loop box and, 9.5 units to its left, the loop
        ' table naming both controller ports.
        If myDiskShelf.ShelfID = 1 Then
            make_loopbox(loca_x, loca_y, sca.Row)
            make_loopinfo_table(shelfAIndex, shelfBIndex, loca_x - 9.5, looptable_y(sca.Row, sca.Column))
        End If

    End Sub

    ''' <summary>
    ''' Draws one card for each PCICards row of the filer, registering it under the filer's
    ''' hostname.
    ''' </summary>
    Sub DrawPCICards(ByVal ControllerShape As Visio.Shape, ByVal ControllerID As Long)

        For Each drPCI As FilerDataSet.PCICardsRow In FilerDS.PCICards.Select("FilerID = " & ControllerID)

            DrawCard(ControllerShape, GetHostnamebyFilerID(ControllerID), drPCI.CardDescription, drPCI.Slot)

        Next

    End Sub

    ''' <summary>
    ''' Drops the card, then glues its BeginX and EndX to the controller's PCI&lt;slot&gt;Begin and
    ''' PCI&lt;slot&gt;End points, and the glue moves it into place; slot 2 uses
    ''' Connections.PCI2Begin.
    ''' </summary>
    Sub DrawCard(ByVal myShape As Visio.Shape, ByVal Controller As String, ByVal Card As String, ByVal Slot As Long)

        Dim beginofPCIport As String = "Connections.PCI" & Slot & "Begin"
        Dim endofpciport As String = "Connections.PCI" & Slot & "End"
        Console.WriteLine("PCI Card: " & Card)
        Try
            Dim mycard As Visio.Shape
            mycard = makeCardShape(Card)

            'Glue Begin
            Dim cellRef As Visio.Cell = mycard.CellsU("BeginX")
            Dim CellRef2 As Visio.Cell = myShape.CellsU(beginofPCIport)
            cellRef.GlueTo(CellRef2)
            'Glue End
            cellRef = mycard.CellsU("EndX")
            CellRef2 = myShape.CellsU(endofpciport)
            cellRef.GlueTo(CellRef2)
            ' Registered only after both glues succeed; any failure, including a repeated key,
            ' goes to HandleEx and leaves the card out of the lookup.
            PCICardShapes.Add(Controller & ":" & Slot, mycard)
        Catch ex As Exception
            HandleEx(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the card description to a stencil master, with unknown descriptions using the dual-port
    ''' FC initiator master; it is dropped at 0,0 because gluing positions it.
    ''' </summary>
    Function makeCardShape(ByVal CardDescription As String) As Visio.Shape

        Dim cardMaster As String
        Select Case CardDescription

            Case "FC Initiator (Dual Port)"
                cardMaster = "X2055A vertical"
            Case "FC Initiator (Quad Port)"
                cardMaster = "X2054A vertical"
            Case "Ethernet (Dual Port)"
                cardMaster = "X1038 vertical"
            Case "Ethernet (Quad Port)"
                cardMaster = "X1049A right"
            Case "FC Target (Dual Port)"
                cardMaster = "X1128 vertical"
            Case Else
                cardMaster = "X2055A vertical"
        End Select

        Return currentPageObj.Drop(iocard_Stencil.Masters.ItemU(cardMaster), 0, 0)

    End Function

    ''' <summary>
    ''' Drops a dynamic connector at a temporary point, sets its routing, weight and colour, then
    ''' glues it between the two named connection cells.
    ''' </summary>
    Sub DrawFCLine(ByVal ModuleShape As Visio.Shape, ByVal shelfModuleConnectionPoint As String, ByVal ControllerShape As Visio.Shape, ByVal controllerConnectionPoint As String, ByVal Color As String)

        Dim connectorShape As Visio.Shape

        connectorShape = currentPageObj.Drop(basic_Stencil.Masters.ItemU("Dynamic connector"), 1, 5)

        connectorShape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowShapeLayout, VisCellIndices.visSLOLineRouteExt).FormulaU = 1
        connectorShape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowShapeLayout, VisCellIndices.visSLORouteStyle).FormulaU = 16

        connectorShape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowLine, VisCellIndices.visLineWeight).FormulaU = Chr(34) & "1.0" & Chr(34) & " pt"
        connectorShape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowLine, VisCellIndices.visLineColor).FormulaU = Color
        'glue the end of connector to the disk shelf
        Dim cellRef As Visio.Cell = connectorShape.CellsU("BeginX")
        Dim CellRef2 As Visio.Cell = ModuleShape.CellsU(shelfModuleConnectionPoint)
        cellRef.GlueTo(CellRef2)
        cellRef = connectorShape.CellsU("EndX")
        CellRef2 = ControllerShape.CellsU(controllerConnectionPoint)
        cellRef.GlueTo(CellRef2)

        ' Puts the cable above the shelf, module and card shapes dropped earlier, so it stays
        ' visible.
        connectorShape.BringToFront()

    End Sub

    ''' <summary>
    ''' Picks the module master for the shelf model and glues the module's ends to the container's
    ''' ModuleA or ModuleB points; any slot other than "B" uses the A points.
    ''' </summary>
    Public Function add_shelf_module(ByVal myshape As Visio.Shape, ByVal ShelfType As String, ByVal ModuleSlot As String) As Visio.Shape

        Dim mod_begin As String = "Connections.ModuleABegin"
        Dim mod_end As String = "Connections.ModuleAEnd"

        Dim Modulemaster As String = "ESH2 Module A"
        Select Case ShelfType
            Case "DS14 mk2 FC"
                Modulemaster = "ESH2 Module A"
            Case "DS14 mk4 FC"
                Modulemaster = "ESH4 Module A"
            Case "DS14 mk2 AT"
                Modulemaster = "AT-FCX Module A"
        End Select

        Dim ModuleShape As Visio.Shape = currentPageObj.Drop(disks_Stencil.Masters.ItemU(Modulemaster), 0, 0)

        If ModuleSlot = "B" Then
            mod_begin = "Connections.ModuleBBegin"
            mod_end = "Connections.ModuleBEnd"
        End If

        Dim cellRef As Visio.Cell = ModuleShape.CellsU("BeginX")
        Dim CellRef2 As Visio.Cell = myshape.CellsU(mod_begin)
        cellRef.GlueTo(CellRef2)
        cellRef = ModuleShape.CellsU("EndX")
        CellRef2 = myshape.CellsU(mod_end)
        cellRef.GlueTo(CellRef2)

        Return ModuleShape

    End Function

    ''' <summary>
    ''' Sets the page size, the drawing scale and every layout field. Only 1 and 0.75 are handled;
    ''' any other value changes nothing, so fields keep their last values.
    ''' </summary>
    Sub SetScale(ByVal scale As Double)

        If scale = 1 Then

            currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageHeight).FormulaU = "8 ft 6 in"
            currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageWidth).FormulaU = "11 ft"
            currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageScale).FormulaU = "1 in"
            currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageDrawingScale).FormulaU = "1 ft"

            y_upper = 96
            y_lower = 9
            shelfrow1_y = 46
            shelfrow2_y = 55
            head_y = 48
            start_x = 18
            start_y = shelfrow1_y
            colspace = 29 'Distance between shelf rows (In Inches)
            looptable_row1_y = shelfrow1_y - 36.75 + 1
            looptable_row2_y = shelfrow2_y + 36.75 + 1
            max_columns = 4 'Columns per row
            ' For example, 18 + 29 / 2 = 32.5 for head 1 and 18 + 58 + 14.5 = 90.5 for head 2;
            ' looptable_row1_y = 46 - 36.75 + 1 = 10.25 is stored as 10.
            head1_x = start_x + (colspace / 2)
            head2_x = ((start_x + (colspace * 2)) + (colspace / 2))
            head1_middle_x = 66

        ElseIf scale = 0.75 Then

            'scale = 3/4 scale

            currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageHeight).FormulaU = "11 ft 4 in"
            currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageWidth).FormulaU = "14 ft 8 in"
            currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageScale).FormulaU = "0.75 in"
            currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageDrawingScale).FormulaU = "1 ft"

            y_upper = 144
            y_lower = 13.5
            shelfrow1_y = 50
            shelfrow2_y = 78
            head_y = 60
            start_x = 20
            start_y = shelfrow1_y
            colspace = 26 'Distance between shelf rows (In Inches)
            looptable_row1_y = shelfrow1_y - 36.75
            looptable_row2_y = shelfrow2_y + 36.75 + 1
            max_columns = 6 'Columns per row
            ' For example, 20 + 26 + 10 = 56 for head 1 and 20 + 104 - 10 = 114 for head 2.
            head1_x = start_x + colspace + 10
            head2_x = ((start_x + (colspace * 4)) - 10)
            head1_middle_x = 88


        ElseIf scale = 0.5 Then 'scale = 1/2 scale

        End If

    End Sub


End Module
