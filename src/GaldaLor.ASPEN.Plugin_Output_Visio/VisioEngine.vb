Imports ASPEN_Utils
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.SV_Conversions
Imports Microsoft.Office.Interop

''' <summary>
''' Drives Visio through COM to build one drawing from the stencil template, drop controller, shelf
''' and border masters onto its pages, glue them into place and save the result. RunVisioOutput is
''' the entry point: StartVisio must run first, because it fills vizApp, docObj and the stencil
''' documents that every make_ and label_ routine reads. The view routines then draw using those
''' shared fields and currentPageObj, and SaveVisio writes docObj once at the end. Shapes are placed
''' either at fixed drop coordinates or by gluing their BeginX and EndX cells to named or indexed
''' cells on a parent shape.
''' </summary>
Public Module VisioEngine

    ' Global VisioLib objects
    ''' <summary>
    ''' vizApp is the single running Visio instance that every undo scope and stencil open in this
    ''' module goes through; SaveVisio sets it to Nothing, so StartVisio has to run again before any
    ''' further drawing.
    ''' </summary>
    Friend vizApp As Visio.Application
    Friend vizPages As Visio.Pages
    Friend vizFrontPage As Visio.Page
    Friend vizRearPage As Visio.Page

    '********************************************************************************************
    '********* Document Object Definitions - Used for low level access *********
    '********************************************************************************************

    '=== There should only be one documents object ===
    Friend docsObj As Visio.Documents

    '=== There can be several document objects ===
    Friend docObj As Visio.Document

    '=== There should only be one pages object per document  ===
    Friend pagesObj As Visio.Pages

    '=== There can be several page objects per document  ===

    'currentPageObj gets the active page... A good thing to use generally, but NOT FOR THIS APP
    'because it can change on you!

    '********************************************************************************************
    '********* Document Object Definitions - Used for low level access *********
    '********************************************************************************************

    ''' <summary>
    ''' Each stencil document is opened once by open_stencils and then used only to look up masters
    ''' by name, so a master name built from a model string must exist in the matching stencil or
    ''' the ItemU/Item lookup fails.
    ''' </summary>
    Friend disks_Stencil As Visio.Document
    Friend cab_Stencil As Visio.Document
    Friend ess_Stencil As Visio.Document
    Friend fas_Stencil As Visio.Document
    Friend iocard_Stencil As Visio.Document

    Friend basic_Stencil As Visio.Document

    ''' <summary>
    ''' Worked out once when the module is first used, from the plugin directory; it already ends in
    ''' a backslash, so stencil file names are appended straight onto it.
    ''' </summary>
    Private VisioStencilDir As String = ASPEN_Util.GetPluginDirectory() & "\VisioStencils\"

    ''' <summary>
    ''' A new options dialog is created on every advanced run, and its checkboxes are read only
    ''' after the user confirms with OK.
    ''' </summary>
    Friend VizOptions As VisioOutputOptions

    ''' <summary>
    ''' currentPageObj is the page the rear-view make_ routines drop onto; callers must assign it
    ''' before calling make_chassis_rear, make_head_rear_container or make_head_rear, because those
    ''' routines never read the active page.
    ''' </summary>
    Public currentPageObj As Visio.Page

#Region "Control Variables"
#Region "ShapeType"
    'LOOK HERE -- There are color definitions already here in Visio bu have not been used in the Plugin yet.
    '   --- These may come in handy later   ---
    ''' <summary>
    ''' These colour values are formula text, either an RGB(...) expression or a bare number, so any
    ''' of them can be assigned directly to a cell's FormulaU.
    ''' </summary>
    Public Const color_light_yellow As String = "RGB(255,255,153)"
    Public Const color_tan As String = "RGB(255,204,153)"
    Public Const color_lightblue As String = "RGB(51,102,255)"
    Public Const color_lightgreen As String = "RGB(51,153,102)"
    Public Const color_hotpink As String = "RGB(255,153,204)"
    Public Const color_yellow As String = "5"
    Public Const color_lightgreen2 As String = "RGB(204,255,204)"
    Public Const color_orange As String = "RGB(255,153,0)"
    Public Const color_grey As String = "14"
    Public Const color_white As String = "1"
    Public Const color_black As String = "0"

#End Region

#Region "Layout Options"

    'Constant parameters to run the program
    Public Const lun_margin_top As Double = 0.5                       ' Top margin of lun object
    Public Const lun_margin_bottom As Double = 0.4    ' Bottom margin of lun object
    Public Const lun_margin_left As Double = 0                       ' Left margin of lun object
    Public Const lun_margin_right As Double = 0                       ' Right margin of lun object
    Public Const lun_h As Double = 2.8                        ' hight of LUN object
    Public Const volume_columns As Long = 3
    Public Const vol_spacing As Double = 1
    Public Const text_h As Double = 2
    Public Const vol_w As Double = 72
    Public Const max_y As Double = 192
    Public Const min_y As Double = 20
#End Region

#End Region

#Region "Common Visio Calls"
    ''' <summary>
    ''' Without the advanced feature only the front view is drawn; with it, the dialog's checkboxes
    ''' pick any mix of front, rear and logical views. All chosen views go into the one document
    ''' StartVisio opens, always in the order front, rear, logical, and SaveVisio is called once
    ''' after them. If the dialog is cancelled, Visio is never started.
    ''' </summary>
    Public Sub RunVisioOutput(ByVal fds As ASPEN_Utils.FilerDataSet)
        Dim ElapsedTime As New Stopwatch
        If ASPEN_Globals.Feature_Advanced = False Then
            Try
                ElapsedTime.Start()
                VisioEngine.StartVisio()
                DoFrontView()
                VisioEngine.SaveVisio()
                ElapsedTime.Stop()
                ' ElapsedMilliseconds divided by 1000 gives seconds; for example 2500 ms is shown
                ' as 2.5.
                MsgBox("Visio Completed in: " & ElapsedTime.ElapsedMilliseconds / 1000)
                ASPEN_Utils.SDSMetricsLog.logSDSMetrics(1)
            Catch ex1 As MissingMethodException
                ' MissingMethodException is caught before the general handler so that a missing
                ' method shows an upgrade notice instead of the generic error path; the timing
                ' message and metrics log are then skipped.
                MsgBox("Some of the functions in SDS have to be disabled since your GaldaLor Synergy is out of date." & _
                        " To fully utilize all of the SDS functions, you need upgrade your GaldaLor Synergy to 2.2.0.4 or above.", MsgBoxStyle.OkOnly)
            Catch ex As Exception
                ASPEN_Util.HandleEx(ex, True)

            End Try
        Else
            ' Pop up the VisioOutputOptions 
            VizOptions = New VisioOutputOptions
            If VizOptions.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    ElapsedTime.Start()

                    VisioEngine.StartVisio()

                    If VizOptions.CB_CabinetView.Checked Then
                        DoFrontView()

                    End If

                    If VizOptions.CB_RearView1.Checked Then
                        DoRearView()
                    End If

                    If VizOptions.CB_LogicalStorageView.Checked Then
                        DoLogicalView()
                    End If

                    VisioEngine.SaveVisio()

                    ElapsedTime.Stop()
                    MsgBox("Visio Completed in: " & ElapsedTime.ElapsedMilliseconds / 1000)
                    ASPEN_Utils.SDSMetricsLog.logSDSMetrics(1)
                Catch ex1 As MissingMethodException
                    MsgBox("Some of the functions in SDS have to be disabled since your GaldaLor Synergy is out of date." & _
                            " To fully utilize all of the SDS functions, you need upgrade your GaldaLor Synergy to 2.2.0.4 or above.", MsgBoxStyle.OkOnly)
                Catch ex As Exception
                    ASPEN_Util.HandleEx(ex, True)

                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Every failure is rethrown as a new Exception whose text says which stage failed, followed by
    ''' the original message, so RunVisioOutput's general handler reports startup, template and
    ''' stencil errors apart. The order matters: the document collection comes from vizApp, and
    ''' open_stencils opens through vizApp.Documents.
    ''' </summary>
    Friend Sub StartVisio()

        ' Start Visio application
        Try
            ' CreateObject late-binds to whatever Visio is installed and starts a new application
            ' instance.
            vizApp = CreateObject("visio.application")
        Catch ex As Exception
            Throw New Exception("Cannot start Visio." & vbLf & ex.Message)
        End Try

        'Set the top level object
        docsObj = vizApp.Documents

        ' Load the templates
        Try
            ' The drawing is created from the Rack_U template in the stencil folder; docObj keeps
            ' it and is the document that SaveVisio later saves.
            docObj = docsObj.Add(VisioStencilDir & "\Rack_U.vst")
        Catch ex As Exception
            Throw New Exception("Cannot find default Visio template." & vbLf & ex.Message)
        End Try

        ' Open stencils
        Try
            open_stencils()
        Catch ex As Exception
            Throw New Exception("Cannot open Visio Stencils." & vbLf & ex.Message)
        End Try

        ' Set the page object...though we should not use it.
        pagesObj = vizApp.ActiveDocument.Pages

        '****** End Initialize the Visio Application ******

    End Sub

    ''' <summary>
    ''' The file goes into a Visio subfolder of the standalone save directory and is named after the
    ''' trimmed customer and project names. For example, customer " Alpha " and project "Site1" give
    ''' Alpha_Site1.vsd. The folder is created if it is missing.
    ''' </summary>
    Friend Sub SaveVisio()
        Dim DesiredPath As String = ASPEN_Util.GenerateSaveDirStandAlone & "Visio\"
        Dim DesiredPathFile As String = DesiredPath & Trim(DBHelper.GetCustomerName()) & "_" & Trim(DBHelper.GetProjectName()) & ".vsd"
        If System.IO.Directory.Exists(DesiredPath) = False Then
            System.IO.Directory.CreateDirectory(DesiredPath)
        End If

        'DesiredPathFile is a String holding the full path and filename
        '   Tip: Do not forget to increment a copy of DesiredPathFile if you 
        '   want to save each page in a separate file <--this auto-numbers the files
        Try
            ' If SaveAs fails, the error goes on to RunVisioOutput's handler in place of the
            ' completion message, and Explorer is not opened.
            docObj.SaveAs(DesiredPathFile)
        Catch ex As Exception
            Throw New Exception("Cannot save the Visio drawing " & DesiredPathFile & "." & vbLf & ex.Message)
        End Try

        'Set our objects to nothing.
        vizApp = Nothing

        'Start up the Windows Explorer (without the trailing backslash, which Mono's argument parsing takes for an unfinished escape)
        Process.Start("explorer.exe", DesiredPath.TrimEnd("\"c))
    End Sub

    ''' <summary>
    ''' The PageDimensions table holds the 0.5, 0.75 and 1 in scales. For every row whose PageScale
    ''' equals Scale, the method sets 0.2 inch print margins and copies that row's drawing scale,
    ''' height, width and page scale into the page sheet. A Nothing page returns at once, and an
    ''' error on any row goes to HandleEx without stopping the loop.
    ''' </summary>
    Public Sub SetPageSize(ByRef myPage As Visio.Page, ByVal US_Version As Boolean, ByVal Scale As String)
        Dim ds As New VisioDBDataSet.PageDimensionsDataTable
        Dim dr As VisioDBDataSet.PageDimensionsRow
        Dim inntmp As Long

        'Set the Height and Width
        If myPage Is Nothing Then Exit Sub
        ' The scales the views draw at (change_scale_to_*), each 1 ft to the drawing unit.
        ds.AddPageDimensionsRow("0.5 in", "1 ft", "17 ft", "22 ft")
        ds.AddPageDimensionsRow("0.75 in", "1 ft", "11 ft 4 in", "14 ft 8 in")
        ds.AddPageDimensionsRow("1 in", "1 ft", "8 ft 6 in", "11 ft")
        inntmp = 0
        For Each dr In ds
            inntmp += 1
            If dr.PageScale = Scale Then
                Try
                    ' Set margins.
                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPrintProps, Visio.VisCellIndices.visPrintPropsLeftMargin).FormulaU = "0.2 in"
                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPrintProps, Visio.VisCellIndices.visPrintPropsRightMargin).FormulaU = "0.2 in"
                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPrintProps, Visio.VisCellIndices.visPrintPropsTopMargin).FormulaU = "0.2 in"
                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPrintProps, Visio.VisCellIndices.visPrintPropsBottomMargin).FormulaU = "0.2 in"

                    ' Set the visible design page scale information
                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPage, Visio.VisCellIndices.visPageDrawingScale).FormulaU = dr.DrawingScale

                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPage, Visio.VisCellIndices.visPageHeight).FormulaU = dr.PageHeight
                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPage, Visio.VisCellIndices.visPageWidth).FormulaU = dr.PageWidth
                    ' The DrawSizeType cell is given the literal formula 2.
                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPage, Visio.VisCellIndices.visPageScale).FormulaU = dr.PageScale
                    myPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPage, Visio.VisCellIndices.visPageDrawSizeType).FormulaU = "2"
                Catch ex As Exception
                    ASPEN_Util.HandleEx(ex, True)
                End Try

            End If

        Next


    End Sub
#End Region

#Region "Shape Creation"
    ''' <summary>
    ''' The title border master is dropped at a fixed point, 62.4 by 50.4 page units, and its first
    ''' three custom property rows receive the project, the title and the text 1, in that order.
    ''' Doubled quotes wrap each value so Visio stores it as a string instead of evaluating it. All
    ''' three writes sit in one undo scope, so Visio undoes them as a single step.
    ''' </summary>
    Public Function make_border(ByVal obj As Visio.Page, ByVal project As String, ByVal title As String) As Visio.Shape
        'This function drops the title border on the page and fills in its project and title properties

        Dim newShape As Visio.Shape   ' Return value blind holder

        newShape = obj.Drop(ess_Stencil.Masters.ItemU("Small Title Border"), 62.4, 50.4)

        '## SETTING NEW CUSTOM PROPERTY - Project and Title ##

        Dim vsoUndoScope As Long
        Dim rowNum As Long
        Dim projectValue As String  ' this is a variable which will hold the project name, default is SolutionName

        ' Open an undo scope
        vsoUndoScope = vizApp.BeginUndoScope("Custom Properties")

        'add new cutsom property for project name, project name is same as solutionName by default
        rowNum = 0
        projectValue = """" & project & """"
        newShape.CellsSRC(Visio.VisSectionIndices.visSectionProp, rowNum, 0).FormulaU = projectValue 'add project name to shape

        ' Add new custom property for storage system title
        rowNum = 1
        newShape.CellsSRC(Visio.VisSectionIndices.visSectionProp, rowNum, 0).FormulaU = """" & title & """"

        ' Add new custom property to hide or not hide
        rowNum = 2
        newShape.CellsSRC(Visio.VisSectionIndices.visSectionProp, rowNum, 0).FormulaU = """" & "1" & """"

        ' Close the undo scope
        vizApp.EndUndoScope(vsoUndoScope, True)


        make_border = newShape
    End Function
    ''' <summary>
    ''' The master name is the model followed by " front", except that models matching FAS31, one
    ''' digit, then 0 use the model name alone; for example FAS3140 looks up FAS3140, while FAS2050
    ''' looks up FAS2050 front. The master is dropped at 0,0 through the Drop method of obj, which
    ''' is treated as a Visio shape.
    ''' </summary>
    Public Function make_head(ByVal obj As Object, ByVal model As String) As Visio.Shape
        Dim cabinet As Visio.Shape = obj
        Dim HeadStencil As String = model & " front"
        If model Like "FAS31[0-9]0" Then
            HeadStencil = model
        End If

        If HeadStencil = "" Then
            Throw New Exception("Cannot find stencil for controller model: " & model)
        End If

        make_head = cabinet.Drop(fas_Stencil.Masters.ItemU(HeadStencil), 0, 0)
    End Function

    ''' <summary>
    ''' Which shelf master is chosen depends on the disk model first and the shelf model second. A
    ''' disk model that starts with a digit and later has an A followed by a space, such as 300A X,
    ''' selects DS14 mk2 AT whatever the shelf model is. Otherwise DS14 mk4 FC is used only when the
    ''' shelf model says so, and any other value falls back to DS14 mk2 FC.
    ''' </summary>
    Public Function make_shelf(ByVal obj As Object, ByVal DiskModel As String, ByVal ShelfModel As String, ByVal shelfid As Integer) As Visio.Shape
        'shape creation: shelves
        'obj is the visio shape that the shelf shape is dropped in
        'DiskModel is the name of the drive used in the shelf
        'DS14 mk4 FC for SAS and DS14 mk2 FC for SATA

        Dim NewShelf, cabinet As Visio.Shape
        Dim ShelfStencil As String = "DS14 mk2 FC"

        cabinet = obj
        If DiskModel Like "[0-9]*A *" Then        '.....this for "547A", 847 etc.
            ShelfStencil = "DS14 mk2 AT"

        ElseIf ShelfModel = "DS14 mk4 FC" Then
            ShelfStencil = "DS14 mk4 FC"

        ElseIf ShelfModel = "DS14 mk2 FC" Then
            ShelfStencil = "DS14 mk2 FC"
        End If


        ' The shelf is dropped into the given parent shape at 60,48; callers such as
        ' move_shape_to_cabinet then glue it into its final position.
        NewShelf = cabinet.Drop(disks_Stencil.Masters.ItemU("" & ShelfStencil & ""), 60, 48)

        '## SETTING NEW CUSTOM PROPERTY ##
        Dim vsoUndoScope As Long
        Dim rowNum As Integer

        ' Open an undo scope
        vsoUndoScope = vizApp.BeginUndoScope("Custom Properties")

        'add new cutsom property for shelf ID
        rowNum = 41
        ' The shelf ID goes into property row 41 without quotes, so Visio reads it as a number,
        ' while the disk model goes into row 40 quoted as text. Both writes share one undo scope.
        NewShelf.CellsSRC(Visio.VisSectionIndices.visSectionProp, _
            rowNum, 0).FormulaU = "" & shelfid & ""

        'add new cutsom property for shelf type
        rowNum = 40
        NewShelf.CellsSRC(Visio.VisSectionIndices.visSectionProp, _
            rowNum, 0).FormulaU = """" & DiskModel & """"

        ' Close the undo scope
        vizApp.EndUndoScope(vsoUndoScope, True)

        ' The shelf is scaled and labelled here, so every shelf returned by make_shelf already
        ' carries its text.
        label_shelf(NewShelf)

        make_shelf = NewShelf
    End Function
    ''' <summary>
    ''' The empty rear chassis master is named model plus " rear empty" and is dropped at x,y on
    ''' currentPageObj. It is looked up with Masters.Item rather than ItemU, so the name is matched
    ''' against the master's local name.
    ''' </summary>
    Public Function make_chassis_rear(ByVal x As Double, ByVal y As Double, ByVal model As String) As Visio.Shape
        Dim RearObjName As String = model & " rear empty"
        Return currentPageObj.Drop(fas_Stencil.Masters.Item(RearObjName), x, y)
    End Function

    ''' <summary>
    ''' The controller master is dropped at 0,0, and its real position comes from gluing its BeginX
    ''' and EndX to the chassis cells Connections.ModuleABegin and ModuleAEnd, or to ModuleB when
    ''' Partner is True. Partner controllers therefore sit in the second module slot of the same
    ''' chassis. Like with no wildcards only matches FAS270 exactly, and that model uses its Module
    ''' A master.
    ''' </summary>
    Public Function make_head_rear_container(ByVal ChassisShape As Visio.Shape, ByVal Model As String, _
                                             ByVal Partner As Boolean) As Visio.Shape

        Dim NewHead As Visio.Shape
        Dim HeadContainerStencil As String = Model & " Controller"
        If Model Like "FAS270" Then
            HeadContainerStencil = Model & " Module A"
        End If

        NewHead = currentPageObj.Drop(fas_Stencil.Masters.Item(HeadContainerStencil), 0, 0)
        Dim BeginString As String = "Connections.Module" & IIf(Partner, "B", "A") & "Begin"
        Dim EndString As String = "Connections.Module" & IIf(Partner, "B", "A") & "End"
        With NewHead
            Dim Cellname As Visio.Cell = NewHead.CellsU("BeginX")
            Dim CellGlue As Visio.Cell = ChassisShape.CellsU(BeginString)
            ' The next line is what glues it all together.
            Cellname.GlueTo(CellGlue)

            ' EndX is glued after BeginX so that both ends of the controller are fixed to the
            ' chassis; with only one end glued, the shape would keep its dropped length and angle.
            CellName = NewHead.CellsU("EndX")
            CellGlue = ChassisShape.CellsU(EndString)
            ' The next line is what glues it all together.
            CellName.GlueTo(CellGlue)

        End With


        Return NewHead
    End Function
    ''' <summary>
    ''' Both branches build the same master name, model plus " rear", so the result does not depend
    ''' on which pattern the model matches; the shape is dropped at x,y on currentPageObj.
    ''' </summary>
    Public Function make_head_rear(ByVal x As Double, ByVal y As Double, ByVal model As String) As Visio.Shape
        ' Add the appropriate head to which the front and rear will be attached
        Dim HeadName As String

        If model Like "FAS20[0-9]0" Or model Like "FAS2[57]0" Then
            HeadName = model & " rear"      ' 2020, 2050, 2220, 2240, 2050, 2520, 2240, 2240-4, 2552
        Else
            HeadName = model & " rear"      ' 3140, 3160, 3170, 3210, 3240, 3270
        End If

        Return currentPageObj.Drop(fas_Stencil.Masters.ItemU(HeadName), x, y)
    End Function
    Public Sub label_head_rear(ByVal head_shape As Visio.Shape, ByVal hostname As String)
        'this sub sets up the label for the front view and the rear view shapes
        'numbers are used because the head shapes are by defualt too big and overlaps adajacent head labels

        'sets up autosizing of the shape such that the shapes are scaled down correctly
        head_shape.CellsSRC(Visio.VisSectionIndices.visSectionControls, 0, 1).FormulaU = "Height*3600"
        ' Row 0 of the controls section receives Width*0.95 in cell 0 and Height*3600 in cell 1;
        ' the comments above say these formulas scale the head shape down so its label does not
        ' overlap the label of the next head.
        head_shape.CellsSRC(Visio.VisSectionIndices.visSectionControls, 0, 0).FormulaU = "Width*0.95"

        'set up font and location of text
        head_shape.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowMisc, 5).FormulaU = "FALSE"
        ' The misc row cell 5, character row 0 cell 1 and paragraph row 0 cell 6 are set as
        ' formula text; the paragraph write is the horizontal text alignment.
        head_shape.CellsSRC(Visio.VisSectionIndices.visSectionCharacter, 0, 1).FormulaU = "0"

        ' Set the horizontal alignment of the text.
        head_shape.CellsSRC(Visio.VisSectionIndices.visSectionParagraph, 0, Visio.VisCellIndices.visHorzAlign).FormulaU = "0"

        'insert custom property of hostname then label it.
        head_shape.Cells("Prop.NetworkName.Value").FormulaU = """" & hostname & """"
        ' The hostname is first stored in the NetworkName property, then the label is built by
        ' calling label_str for the fixed text and label_prop for that property, in that order.
        ' The first call passes False and the later one True.
        Visio_Utils.label_str(head_shape, "Hostname: ", False)
        Visio_Utils.label_prop(head_shape, "Prop.NetworkName", True)
    End Sub

    ''' <summary>
    ''' Each cabinet slot owns two consecutive rows in section 7 of the cabinet shape, after the
    ''' first four rows: begin_num is slot*2+4 and end_num is slot*2+5. For example, slot 3 glues
    ''' BeginX to row 10 and EndX to row 11. Both glues are in one undo scope, so moving a shelf
    ''' undoes as one step.
    ''' </summary>
    Public Sub move_shape_to_cabinet(ByVal myshape As Visio.Shape, ByVal cab As Visio.Shape, ByVal slot As Integer)
        'this sub automatically connects the shelf shape to the cabinet
        Dim vsoUndoScope As Long
        Dim begin_num, end_num As Long  'snap locations on the cabinet shape for connecting
        vsoUndoScope = vizApp.BeginUndoScope("Move Object")

        'connect the shelf to the cabinet via the connection points
        begin_num = slot * 2 + 4
        end_num = slot * 2 + 5

        With myshape
            Dim Cellname As Visio.Cell = myshape.CellsU("BeginX")
            Dim CellGlue As Visio.Cell = cab.CellsSRC(Visio.VisSectionIndices.visSectionConnectionPts, begin_num, 0)
            Cellname.GlueTo(CellGlue)

            CellName = myshape.CellsU("EndX")
            CellGlue = cab.CellsSRC(Visio.VisSectionIndices.visSectionConnectionPts, end_num, 0)
            CellName.GlueTo(CellGlue)
        End With

        vizApp.EndUndoScope(vsoUndoScope, True)

    End Sub

    Public Sub open_stencils()

        ' The flags add up to 4 + 2 = 6, which opens every stencil both docked and read-only.
        Const visOpenDocked = 2 ^ 2
        Const visOpenReadOnly = 2 ^ 1
        Dim visOpenFlags = CShort(visOpenDocked + visOpenReadOnly)

        'Change path to the location of the master shapes
        disks_Stencil = vizApp.Documents.OpenEx(VisioStencilDir & "GaldaLor-Disk-Shelves.vss", visOpenFlags)
        cab_Stencil = vizApp.Documents.OpenEx(VisioStencilDir & "GaldaLor-Cabinets.vss", visOpenFlags)
        ess_Stencil = vizApp.Documents.OpenEx(VisioStencilDir & "GaldaLor-Essentials.vss", visOpenFlags)
        fas_Stencil = vizApp.Documents.OpenEx(VisioStencilDir & "GaldaLor-FAS-series.vss", visOpenFlags)
        iocard_Stencil = vizApp.Documents.OpenEx(VisioStencilDir & "GaldaLor-IO-cards.vss", visOpenFlags)

        ' Basic_U.vss is opened by its bare file name and not from VisioStencilDir, unlike the
        ' GaldaLor stencils above it.
        basic_Stencil = vizApp.Documents.OpenEx("Basic_U.vss", visOpenFlags)

    End Sub


    ''' <summary>
    ''' Row 0 of the controls section gets Width*0.5 and Height*2400, which scales the shelf down.
    ''' The text is then built from a Disk Type line from Prop.DiskSize, and, with the advanced
    ''' feature only, a second line with Prop.ShelfID. The vbLf inside the second label_str call
    ''' starts that second line.
    ''' </summary>
    Public Sub label_shelf(ByVal shelf_shape As Visio.Shape)
        'scale the shelf shape down through formulas
        shelf_shape.CellsSRC(Visio.VisSectionIndices.visSectionControls, 0, 1).FormulaU = "Height*2400"
        shelf_shape.CellsSRC(Visio.VisSectionIndices.visSectionControls, 0, 0).FormulaU = "Width*0.5"

        'set up font and locaiton of text
        shelf_shape.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowMisc, 5).FormulaU = "FALSE"
        shelf_shape.CellsSRC(Visio.VisSectionIndices.visSectionCharacter, 0, 1).FormulaU = "1"

        'display the disk type, and the shelf ID if advanced is selected
        '### NO NEED TO DISPLAY DISK TYPE TWICE ON A SHELF!
        Visio_Utils.label_str(shelf_shape, "Disk Type: ", False)
        Visio_Utils.label_prop(shelf_shape, "Prop.DiskSize", True)
        If ASPEN_Globals.Feature_Advanced Then
            Visio_Utils.label_str(shelf_shape, vbLf & "Shelf ID: ", True)
            Visio_Utils.label_prop(shelf_shape, "Prop.ShelfID", True)

        End If

    End Sub

#End Region

End Module
