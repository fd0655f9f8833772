Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Visio
Imports System.Reflection
Imports GaldaLor.ASPEN.Utilities.Logging
Imports GaldaLor.ASPEN.Utilities

Public Module Visio_Utils
    Private mastObj As Master
    Private shpObj As Shape
    Private visoptions As VisioOutputOptions
    Private project_name As String
    Public luncountDict As Dictionary(Of String, Long)
    ''' <summary>
    ''' VB array bounds are inclusive upper indices, so front_cab holds nine shapes (0 to 8) and
    ''' front_cab_slots is a 9 by 43 grid, one row per cabinet index and one entry per slot index 0
    ''' to 42.
    ''' </summary>
    Friend front_cab(8) As Shape
    Friend front_cab_slots(8, 42) As Shape
    Dim y_ptr As Double
    ''' <summary>
    ''' Of the scale routines below, only change_scale_to_12inch_per_foot assigns y_upper and
    ''' y_lower (192 and 18).
    ''' </summary>
    Dim y_upper As Double
    Dim y_lower As Double
    Dim _Shapes As Dictionary(Of String, Shape)


    ''' <summary>
    ''' Adds a page to pagesObj, names its tab and drops the standard border through make_border;
    ''' the new page is not assigned to currentPageObj here, and make_cabinet, the scale routines
    ''' and the drawing helpers all work on currentPageObj.
    ''' </summary>
    Friend Function make_new_page(ByVal tabname As String, ByVal title As String, ByVal project As String) As Page
        Dim myPageObj As Page
        Dim tboxobj As Shape

        myPageObj = pagesObj.Add()
        myPageObj.Name() = tabname
        tboxobj = make_border(myPageObj, project, title) 'add the standard border and title block to the page
        make_new_page = myPageObj
    End Function
    Public Function make_border(ByVal obj As Page, ByVal project As String, ByVal title As String) As Shape
        'drops the border shape on a page provided as b_object, with project and title
        Dim border As Shape
        Dim rowNum As Long
        Dim projectValue As String
        Dim undoscope As Long
        ' The master is looked up by its universal name and dropped at 62.4, 50.4 in page units,
        ' so the border lands at the same spot on every page.
        border = obj.Drop(ess_Stencil.Masters.ItemU("Small Title min margin"), 62.4, 50.4)
        '''''Put in the custom properties:
        undoscope = vizApp.BeginUndoScope("Custom Properties")
        rowNum = 0
        ' Each value is wrapped in double quotes so Visio stores it as a text literal rather than
        ' evaluating it as a formula; rows 0, 1 and 2 of the section receive project, title and
        ' the constant "1".
        projectValue = """" + project + """"
        border.CellsSRC(VisSectionIndices.visSectionProp, rowNum, 0).FormulaU = projectValue
        rowNum = 1
        border.CellsSRC(VisSectionIndices.visSectionProp, rowNum, 0).FormulaU = """" + title + """"
        rowNum = 2
        border.CellsSRC(VisSectionIndices.visSectionProp, rowNum, 0).FormulaU = """" + "1" + """"
        vizApp.EndUndoScope(undoscope, True)

        Return border
    End Function
    Public Function make_cabinet(ByVal x As Double, ByVal y As Double) As Shape
        'makes 1 cabinet and returns the vizobject
        Dim myVizObj As Shape
        myVizObj = currentPageObj.Drop(cab_Stencil.Masters.ItemU("42U Cabinet"), x, y)
        ' This is the same cell that label_head and label_shelf_rear also set to FALSE.
        myVizObj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowMisc, 5).FormulaU = "FALSE"
        Return myVizObj
    End Function
    Sub change_scale_to_12inch_per_foot()
        'gives us more room vertically
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageHeight).FormulaU = "17 ft"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageWidth).FormulaU = "22 ft"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageScale).FormulaU = "0.5 in"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageDrawingScale).FormulaU = "1 ft"
        y_upper = 192.0
        y_lower = 18.0

    End Sub
    Sub change_scale_to_34inch_per_foot()
        'scale change to fit the layout
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageHeight).FormulaU = "11 ft 4 in"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageWidth).FormulaU = "14 ft 8 in"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageScale).FormulaU = "0.75 in"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageDrawingScale).FormulaU = "1 ft"

    End Sub
    Sub change_scale_to_1inch_per_foot()
        'scale change to fit the layout
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageHeight).FormulaU = "8 ft 6 in"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageWidth).FormulaU = "11 ft"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageScale).FormulaU = "1 in"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageDrawingScale).FormulaU = "1 ft"

    End Sub
    Sub change_to_a4()
        ' The ratio cells are left untouched here, so the result depends on which scale routine
        ' ran before; at the 0.5 in per 1 ft ratio these sizes come to about 11.69 in by 8.27 in.
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageWidth).FormulaU = "23.385826771654 ft"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageHeight).FormulaU = "16.535433070866 ft"
        currentPageObj.PageSheet.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowPage, VisCellIndices.visPageDrawSizeType).FormulaU = "5"
    End Sub
    ''' <summary>
    ''' row is not used; the result is start_x for col 0 and steps colspace per column.
    ''' </summary>
    Public Function shelf_x(ByVal row As Long, ByVal col As Long) As Double
        'figures out what rack column and row we are working on
        shelf_x = start_x + (col * colspace)
    End Function
    ''' <summary>
    ''' Row 1 stacks shelves downward from shelfrow1_y and any other row, including 0, stacks upward
    ''' from shelfrow2_y, 5.25 per shelf id; for example, shelfid 2 on row 1 gives shelfrow1_y −
    ''' 10.5.
    ''' </summary>
    Public Function shelf_y(ByVal row As Long, ByVal col As Long, ByVal shelfid As Long) As Double
        'for the shelf y coordinate
        If row = 1 Then
            shelf_y = shelfrow1_y - (shelfid * 5.25)
        Else
            shelf_y = shelfrow2_y + (shelfid * 5.25)
        End If

    End Function
    Public Sub label_head(ByVal head_shape As Shape, ByVal hostname As String, Optional ByVal singleEnclosure As Boolean = False, Optional ByVal PartnerHostname As String = "")
        'puts a label in a head
        Dim lbl As String
        lbl = hostname
        ' The partner name is added only when both conditions hold, giving e.g. "nodeA/nodeB"; a
        ' partner passed without singleEnclosure is ignored.
        If singleEnclosure AndAlso PartnerHostname <> "" Then lbl = lbl + "/" + PartnerHostname
        head_shape.CellsSRC(VisSectionIndices.visSectionControls, 0, 1).FormulaU = "Height*2400" ' get height to accomodate bigger font
        head_shape.CellsSRC(VisSectionIndices.visSectionControls, 0, 0).FormulaU = "Width*0.5" ' get width to expand into aisle to make readable
        head_shape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowMisc, 5).FormulaU = "FALSE"
        head_shape.CellsSRC(VisSectionIndices.visSectionCharacter, 0, 1).FormulaU = "1" 'get font size to grow locally only
        head_shape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, 5).FormulaU = "1" 'move text down below center
        ' The property is written before label_prop runs, because label_prop reads its current
        ' value to size the field range.
        head_shape.Cells("Prop.NetworkName.Value").FormulaU = """" + lbl + """"  'this puts the hostname from the head in                    
        ' The 0 and 1 arguments convert to False and True, so the shape text becomes "Hostname: "
        ' followed by a live field showing Prop.NetworkName.
        label_str(head_shape, "Hostname: ", 0)
        label_prop(head_shape, "Prop.NetworkName", 1)

    End Sub
    ''' <summary>
    ''' With append False only the first Len(str) characters are replaced, so any longer existing
    ''' text after them is kept; with append True the range starts at CharCount and the string is
    ''' added at the end.
    ''' </summary>
    Public Sub label_str(ByVal myshape As Shape, ByVal str As String, ByVal append As Boolean)
        'labels a shape with a string
        Dim myChars As Characters
        Dim charlen As Long, offset As Long
        myChars = myshape.Characters
        If append Then
            offset = myChars.CharCount
        Else
            offset = 0
        End If
        charlen = Len(str)
        myChars.Begin() = offset
        myChars.End() = offset + charlen
        myChars.Text = str

    End Sub
    Public Sub label_prop(ByVal myshape As Shape, ByVal propname As String, ByVal append As Boolean)
        'labels a shape with a string from a property
        Dim myChars As Characters
        Dim charlen As Long, offset As Long
        Dim PropValue As String
        myChars = myshape.Characters
        If append Then
            offset = myChars.CharCount
        Else
            offset = 0
        End If
        ' The range is sized by the property's current text length, and that range is then
        ' replaced by a field.
        PropValue = myshape.Cells(propname + ".Value").ResultStr("")
        charlen = Len(PropValue)
        myChars.Begin() = offset
        myChars.End() = offset + charlen
        ' The field's formula is the property name itself (e.g. "Prop.ShelfID"), so the text
        ' follows later changes to the property instead of holding a copy.
        myChars.AddCustomFieldU(propname, 0)

    End Sub
    ''' <summary>
    ''' The frame is always 25.8 wide (x − 9.5 to x + 16.3); its vertical extent mirrors shelf_y,
    ''' reaching downward for row 1 and upward otherwise.
    ''' </summary>
    Public Sub make_loopbox(ByVal x As Double, ByVal y As Double, ByVal row As Long)
        'draws a frame around a disk loop
        Dim loopbox As Shape
        If row = 1 Then
            ' For row 1 the frame runs from one shelf height plus 0.5 above y (y + 5.75) down to y
            ' − 32.5, a height of 38.25.
            loopbox = currentPageObj.DrawRectangle(x - 9.5, y + 5.25 + 0.5, x + 16.3, y - 32.5)
        Else
            ' For other rows it runs from y − 0.5 up to y + 37.5, a height of 38.
            loopbox = currentPageObj.DrawRectangle(x - 9.5, y - 0.5, x + 16.3, y + 37.5)
        End If
        loopbox.FillStyle = "None"
        loopbox.LineStyle = "Net Normal"
        loopbox.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowLine, VisCellIndices.visLineColor).FormulaU = "19"
        loopbox.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowLine, VisCellIndices.visLineRounding).FormulaU = "0.0625ft"
    End Sub
    ''' <summary>
    ''' Draws a three-row table of five rectangles above y: a full-width header from y + 3 to y +
    ''' 4.5, then the A row from y + 1.5 to y + 3 and the B row from y to y + 1.5, each split into a
    ''' 4.5-wide label cell and a 19.5-wide port cell.
    ''' </summary>
    Public Sub make_loopinfo_table(ByVal a_port As String, ByVal b_port As String, ByVal x As Double, ByVal y As Double)
        Dim a_port_obj As Shape
        Dim a_module_obj As Shape
        Dim b_port_obj As Shape
        Dim b_module_obj As Shape
        Dim stack_info_obj As Shape

        ' table dimensions
        Dim moduleLabelWidth As Double

        Dim label_margin As String = "1 pt"
        Dim justify As String = "1 pt"

        Dim table_style As String
        Dim tableWidth As Long = 24

        table_style = "Superfine"

        ' The whole table shifts 1 unit right, so x = 10 gives a table spanning 11 to 35.
        x = x + 1
        moduleLabelWidth = 4.5

        stack_info_obj = currentPageObj.DrawRectangle(x, y + 3, x + tableWidth, y + 4.5)
        stack_info_obj.Text = "Disk Stack Info:"
        stack_info_obj.TextStyle = "Net Normal"
        stack_info_obj.LineStyle = table_style
        stack_info_obj.FillStyle = table_style
        stack_info_obj.CellsSRC(VisSectionIndices.visSectionCharacter, 0, VisCellIndices.visCharacterSize).FormulaU = "6 pt"

        a_module_obj = currentPageObj.DrawRectangle(x, y + 1.5, x + moduleLabelWidth, y + 3)
        a_module_obj.Text = "A Module:" 'port number and text
        a_module_obj.TextStyle = "Net Normal"
        a_module_obj.LineStyle = table_style
        a_module_obj.FillStyle = table_style
        a_module_obj.CellsSRC(VisSectionIndices.visSectionCharacter, 0, VisCellIndices.visCharacterSize).FormulaU = "4 pt"
        a_module_obj.CellsSRC(VisSectionIndices.visSectionParagraph, 0, VisCellIndices.visHorzAlign).FormulaU = "0"
        a_module_obj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkLeftMargin).FormulaU = label_margin
        a_module_obj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkRightMargin).FormulaU = justify

        b_module_obj = currentPageObj.DrawRectangle(x, y, x + moduleLabelWidth, y + 1.5)
        b_module_obj.Text = "B Module:" 'port number and text
        b_module_obj.TextStyle = "Net Normal"
        b_module_obj.LineStyle = table_style
        b_module_obj.FillStyle = table_style
        b_module_obj.CellsSRC(VisSectionIndices.visSectionCharacter, 0, VisCellIndices.visCharacterSize).FormulaU = "4 pt"
        b_module_obj.CellsSRC(VisSectionIndices.visSectionParagraph, 0, VisCellIndices.visHorzAlign).FormulaU = "0"
        b_module_obj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkLeftMargin).FormulaU = label_margin
        b_module_obj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkRightMargin).FormulaU = justify

        ' The port cells start where the label cells end, so the two columns share an edge and
        ' together fill tableWidth.
        a_port_obj = currentPageObj.DrawRectangle(x + moduleLabelWidth, y + 1.5, x + tableWidth, y + 3.0)
        a_port_obj.Text = a_port
        a_port_obj.TextStyle = "Net Normal"
        a_port_obj.LineStyle = table_style
        a_port_obj.FillStyle = table_style
        a_port_obj.CellsSRC(VisSectionIndices.visSectionCharacter, 0, VisCellIndices.visCharacterSize).FormulaU = "5 pt"
        a_port_obj.CellsSRC(VisSectionIndices.visSectionParagraph, 0, VisCellIndices.visHorzAlign).FormulaU = "0"
        a_port_obj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkLeftMargin).FormulaU = label_margin
        a_port_obj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkRightMargin).FormulaU = justify

        b_port_obj = currentPageObj.DrawRectangle(x + moduleLabelWidth, y, x + tableWidth, y + 1.5)
        b_port_obj.Text = b_port
        b_port_obj.TextStyle = "Net Normal"
        b_port_obj.LineStyle = table_style
        b_port_obj.FillStyle = table_style
        b_port_obj.CellsSRC(VisSectionIndices.visSectionCharacter, 0, VisCellIndices.visCharacterSize).FormulaU = "5 pt"
        b_port_obj.CellsSRC(VisSectionIndices.visSectionParagraph, 0, VisCellIndices.visHorzAlign).FormulaU = "0"
        b_port_obj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkLeftMargin).FormulaU = label_margin
        b_port_obj.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkRightMargin).FormulaU = justify
    End Sub
    ''' <summary>
    ''' col is not used; row 1 selects looptable_row1_y and every other row selects
    ''' looptable_row2_y.
    ''' </summary>
    Public Function looptable_y(ByVal row As Long, ByVal col As Long) As Double
        'figures out what rack column and row we are working on
        If row = 1 Then
            looptable_y = looptable_row1_y
        Else
            looptable_y = looptable_row2_y
        End If
    End Function
    Public Sub label_shelf_rear(ByVal ShelfShape As Shape, ByVal DiskSize As String, Optional ByVal Cabinet As Long = 0, Optional ByVal CabinetSlot As Long = -1)
        'puts a label in a odule with partno, shelfid, diskcount, diskkind
        ShelfShape.CellsSRC(VisSectionIndices.visSectionControls, 0, 1).FormulaU = "Height*2400" ' get height to accomodate bigger font
        ShelfShape.CellsSRC(VisSectionIndices.visSectionControls, 0, 0).FormulaU = "Width*0.93" ' get width to expand into aisle to make readable
        ShelfShape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowMisc, 5).FormulaU = "FALSE" ' flip back
        ShelfShape.CellsSRC(VisSectionIndices.visSectionCharacter, 0, 1).FormulaU = "0" ' get font size to standard
        ShelfShape.CellsSRC(VisSectionIndices.visSectionParagraph, 0, VisCellIndices.visHorzAlign).FormulaU = "0"
        ' Cabinet 0 and slot −1 are the defaults meaning "not given"; the smaller 4 pt font and
        ' the cabinet line both require both values.
        If (Cabinet <> 0) And (CabinetSlot <> -1) Then
            ShelfShape.CellsSRC(VisSectionIndices.visSectionCharacter, 0, VisCellIndices.visCharacterSize).FormulaU = "4 pt"
        End If
        ' Text is rebuilt in order: the part number field overwrites the start, then the disk
        ' size, "Shelf ID: " and the shelf id field are each appended on new lines.
        label_prop(ShelfShape, "Prop.PartNumber", 0)
        label_str(ShelfShape, vbLf + DiskSize, 1)
        label_str(ShelfShape, vbLf + "Shelf ID: ", 1)
        label_prop(ShelfShape, "Prop.ShelfID", 1)
        If (Cabinet <> 0) And (CabinetSlot <> -1) Then
            ' For example, Cabinet 3 and CabinetSlot 12 append "Cab:3 Slot:12" as the last line.
            label_str(ShelfShape, vbLf + "Cab:" + CStr(Cabinet) + " Slot:" + CStr(CabinetSlot), 1)
        End If
    End Sub


End Module
