Imports Visio = Microsoft.Office.Interop.Visio
Imports Microsoft.Office.Interop.Visio
Imports ASPEN_Utils
Imports System.Text.RegularExpressions

''' <summary>
''' All drawing in this module goes to the shared currentPageObj. DoLogicalView sets it for each
''' controller, and logical_draw_aggrs replaces it when a diagram continues, so every draw
''' helper here writes to whichever page was assigned last.
''' </summary>
Module Visio_LogicalView

    ''' <summary>
    ''' Holds one aggregate's header values and splits its volumes into AggrSubContainer pieces,
    ''' each sized to fit the space left on a page. All layout happens in the constructor; Draw
    ''' only draws the aggregate outline and its labels for one piece.
    ''' </summary>
    Public Class AggrContainer
        ''' <summary>
        ''' w and x1 are fixed, so every aggregate box spans x 18 to 246. Volume columns placed
        ''' by SetAggrCoords fall inside that span.
        ''' </summary>
        Dim w As Double
        Dim MasterShape As Visio.Shape
        Dim volumecount As Long
        Dim label_left1 As Visio.Shape
        Dim label_left2 As Visio.Shape
        Dim label_right1 As Visio.Shape
        Dim label_right2 As Visio.Shape
        Dim x1 As Double
        Dim y1 As Double
        Dim AggrName As String
        Dim Filer As String
        Dim UsableSizeText As String
        Dim SpaceAllocated As String
        Dim PctAllocated As Long
        Dim DiskCount As Long
        Dim DiskSizeText As String
        Dim Volumes As List(Of FilerDataSet.FlexVolRow)
        Dim aggrID As Integer
        ''' <summary>
        ''' Top y available to the first sub-container. logical_draw_aggrs passes
        ''' cursor_y, which is 192 on a fresh page.
        ''' </summary>
        Dim start_y As Double
        Dim numberOfContainers As Integer

        Dim aggSubContainerList As List(Of AggrSubContainer)
        ''' <summary>
        ''' Sub-containers in drawing order. LayoutSubContainers always appends the last one, so
        ''' the list is never empty.
        ''' </summary>
        ReadOnly Property aggrSubConList() As List(Of AggrSubContainer)
            Get
                Return aggSubContainerList
            End Get
        End Property

        ''' <summary>
        ''' Sizes arrive as numbers but are stored as text for the labels. The constructor then
        ''' runs getVolumes before LayoutSubContainers, and that order matters because the
        ''' layout walks the Volumes list that getVolumes fills.
        ''' </summary>
        Sub New(ByVal name As String, ByVal aggrID As Integer, ByVal usablesize As Long, ByVal allocated As Long, ByVal disks As Long, ByVal disksize As String, ByVal start_y As Double)
            Me.AggrName = name
            Me.aggrID = aggrID
            Me.Filer = Filer
            Me.UsableSizeText = usablesize
            Me.SpaceAllocated = allocated
            ' The percentage is rounded into a Long, e.g. 450 allocated of 1000 usable gives
            ' 45.
            Me.PctAllocated = allocated / usablesize * 100
            Me.DiskCount = disks
            Me.DiskSizeText = disksize
            Me.w = 228
            Me.x1 = 18
            Me.start_y = start_y

            Volumes = New List(Of FilerDataSet.FlexVolRow)
            aggSubContainerList = New List(Of AggrSubContainer)
            getVolumes()
            LayoutSubContainers()
        End Sub

        ''' <summary>
        ''' Draws the filled box from y down to y - h, then two label lines beneath it, each 2
        ''' high, at y - h and y - h - 2. Name and disk count go in the left half, sizes in the
        ''' right half. The caller reserves these 4 units plus a gap when it moves its cursor
        ''' down.
        ''' </summary>
        Sub Draw(ByVal y As Double, ByVal h As Double, Optional ByVal isContinued As Boolean = False)
            draw_container(x1, y, x1 + w, y - h, "", "RGB(255,204,153)")
            If isContinued Then
                label_container(x1, y - h, w / 2, 2, "left", "Aggregate:", Me.AggrName + "(Cont)")
            Else
                label_container(x1, y - h, w / 2, 2, "left", "Aggregate:", Me.AggrName)
            End If

            label_container(x1 + w / 2, y - h, w / 2, 2, "right", "Usable Size: ", Me.UsableSizeText + "GB")

            label_container(x1, y - h - 2, w / 2, 2, "left", "", "(" + CStr(Me.DiskCount) + " @ " + Me.DiskSizeText + ")")

            label_container(x1 + w / 2, y - h - 2, w / 2, 2, "right", "Space Allocated: ", Me.SpaceAllocated + "GB (" + CStr(Me.PctAllocated) + "%)")


        End Sub


        ''' <summary>
        ''' Appends every FlexVol row whose AggregateID matches, using a DataTable Select
        ''' filter. LayoutSubContainers re-sorts the list afterwards.
        ''' </summary>
        Public Sub getVolumes()

            Dim rows As DataRow() = ASPEN_Globals.FilerDS.FlexVol.Select("AggregateID=" + aggrID.ToString())
            For Each flexVolRow As FilerDataSet.FlexVolRow In rows

                Volumes.Add(flexVolRow)
            Next
        End Sub

        ''' <summary>
        ''' Places volumes three to a grid row inside the current sub-container, measuring down
        ''' from vol_start_y. A volume that fits is placed whole. Otherwise its LUNs are split
        ''' across several VolContainer pieces, and any LUNs that still don't fit close the
        ''' sub-container and open new ones, each assumed to start at y 192.
        ''' </summary>
        Public Sub LayoutSubContainers()
            Dim aggrSubContain As AggrSubContainer

            Dim grid_col As Long = 0
            Dim vol_count As Long = 0
            Dim h As Double = 0
            Dim grid_row As Long = 0
            ' heights(i) holds the tallest volume in grid row i of the current sub-container.
            ' It is used to find where the next grid row starts and the sub-container's total
            ' height.
            Dim heights(200) As Double
            Dim vol_start_y As Double
            Dim nextRow_start_y As Double
            Dim lun_cnt As Integer
            Dim start_y As Double
            Dim topy As Double
            Dim loopcnt As Long
            Dim vol_luns As Integer
            Dim volCont As VolContainer

            Dim VolumeSorter As New VolHeightComparer()

            grid_col = 0
            grid_row = 0
            start_y = 0
            vol_count = 0
            ' If sorting throws, the message is shown and layout goes on with the volumes in
            ' selection order.
            Try
                ' sort volumes:  lowest LUN count first
                Volumes.Sort(VolumeSorter)
            Catch ex As Exception
                MsgBox(ex.Message())
            End Try

            ' The first sub-container. It is replaced each time one is closed and added to
            ' aggSubContainerList.
            aggrSubContain = New AggrSubContainer()

            ' layout the volumes
            h = 0
            topy = 0
            ' Space is measured from the aggregate's start_y until a sub-container is closed.
            ' After that it becomes 192, a full page.
            vol_start_y = Me.start_y
            For Each volumeRow As FilerDataSet.FlexVolRow In Volumes

                ' find all luns for this volume
                Dim lRows As FilerDataSet.LUNRow() = getLunList(volumeRow.FlexVolID)
                ' Height this volume needs with all its LUNs, e.g. 3 LUNs give 3 * 2.8 + 0.9 =
                ' 9.3.
                Dim h2 As Double = getVolHeight(lRows.Length)

                ' vol_count counts volumes placed in the current sub-container. With vol_count
                ' 4, grid_row is 1 (second grid row) and grid_col is 1.
                grid_row = Math.Floor(vol_count / volume_columns)
                grid_col = vol_count Mod volume_columns
                If heights(grid_row) < h2 Then
                    heights(grid_row) = h2
                End If

                ' find "next row" start point
                nextRow_start_y = 0
                ' Each earlier grid row adds its height plus 3. If heights(0) is 9.3, grid row
                ' 1 starts 12.3 below the top.
                For loopcnt = 0 To grid_row - 1
                    nextRow_start_y = nextRow_start_y + heights(loopcnt) + 2 + 1
                Next

                ' if volume fits (or has no LUNs), place it whole
                If vol_start_y - nextRow_start_y - h2 > 26 Or lRows.Length = 0 Then

                    ' no room left for an empty volume? then start a new subcontainer
                    If lRows.Length = 0 AndAlso vol_start_y - nextRow_start_y - h2 <= 26 Then

                        ' An empty volume that doesn't fit closes the current sub-container
                        ' and starts a new one at grid row 0, column 0, on a fresh page. The
                        ' closed one holds the grid rows above grid_row, and grid_row itself
                        ' when volumes already sit in it.
                        aggrSubContain.Height = nextRow_start_y + If(grid_col > 0, heights(grid_row) + 2 + 1, 0) + 3
                        If aggrSubContain.volList.Count > 0 Then
                            aggSubContainerList.Add(aggrSubContain)
                        End If

                        grid_row = 0
                        grid_col = 0
                        vol_count = 0
                        Array.Clear(heights, 0, heights.Length)
                        heights(grid_row) = h2
                        nextRow_start_y = 0
                        vol_start_y = max_y
                        aggrSubContain = New AggrSubContainer()
                    End If

                    ' The two-argument constructor takes every LUN of the volume.
                    volCont = New VolContainer(volumeRow, lRows)

                    volCont.SetAggrCoords(grid_row, grid_col, nextRow_start_y)
                    volCont.SetParentShape(MasterShape)

                    aggrSubContain.volList.Add(volCont)
                    vol_count = vol_count + 1
                Else
                    ' Vol will fit, but possibly not all of it's LUNS

                    ' determine remaining line height
                    topy = vol_start_y - nextRow_start_y - 20 - 3 - 2 - 1
                    ' The grid row's height is set to the remaining room, topy, which is the
                    ' space left after the same 26-unit margin used in the fit test.
                    heights(grid_row) = topy

                    ' now start image of volume(s)
                    lun_cnt = 0
                    vol_luns = 0
                    h2 = 0
                    Dim startIndex As Integer = 0
                    ' Places pieces of the volume side by side in the current grid row. Each
                    ' piece holds as many of the remaining LUNs as fit in topy. The loop stops
                    ' at the end of the grid row or when all LUNs are placed.
                    Do
                        ' calculate Lunheight for Remaining LUNS
                        h = getVolHeight(lRows.Length - lun_cnt)
                        If h > topy Then
                            h = topy
                            ' LUNs that fit in the clipped height, rounded down. For example,
                            ' topy 14.9 gives (14.9 - 0.9) / 2.8 = 5, and topy 16 gives 5 too.
                            vol_luns = Int((h - lun_margin_top - lun_margin_bottom) / lun_h)
                        Else
                            vol_luns = lRows.Length - lun_cnt
                        End If

                        grid_col = vol_count Mod volume_columns
                        ' When not even one LUN fits, nothing is added for this pass and the
                        ' leftover loop below takes the remaining LUNs.
                        If vol_luns <= 0 Then
                            Exit Do
                        End If

                        volCont = New VolContainer(volumeRow, lRows, startIndex, vol_luns)
                        volCont.SetAggrCoords(grid_row, grid_col, nextRow_start_y)
                        aggrSubContain.volList.Add(volCont)
                        vol_count = vol_count + 1
                        h2 = h2 + h
                        lun_cnt = lun_cnt + vol_luns
                        startIndex = lun_cnt
                    Loop Until vol_count Mod volume_columns = 0 Or lun_cnt >= lRows.Length

                    ' handled leftover LUN (if any)
                    Dim hasLeftover As Boolean = False
                    ' Repeats while LUNs of this volume remain unplaced. Each pass closes the
                    ' current sub-container and fills grid row 0 of a fresh one.
                    Do While lun_cnt < lRows.Length ' leftover
                        hasLeftover = True
                        ' close this row
                        For loopcnt = 0 To grid_row
                            ' Total height of the closed sub-container: the sum of its grid
                            ' row heights plus 3 per row, plus 3 more.
                            start_y = start_y + heights(loopcnt) + 2 + 1
                        Next loopcnt
                        aggrSubContain.Height = start_y + 3
                        ' A sub-container that received no pieces is dropped rather than
                        ' listed.
                        If aggrSubContain.volList.Count > 0 Then
                            aggSubContainerList.Add(aggrSubContain)
                        End If
                        start_y = 0
                        grid_col = 0   ' starting new one
                        grid_row = 0
                        vol_count = 0  ' starting 1st volume of this row
                        Array.Clear(heights, 0, heights.Length)
                        ' A fresh sub-container is assumed to start at 192, leaving 192 - 26 =
                        ' 166 for LUN pieces.
                        topy = max_y - 26
                        aggrSubContain = New AggrSubContainer()


                        ' Only grid row 0 is filled here. Once three pieces are placed,
                        ' vol_count reaches 3, grid_row becomes 1 and the outer loop opens another
                        ' sub-container.
                        Do While grid_row = 0 AndAlso lun_cnt < lRows.Length
                            ' start a new volume
                            h = getVolHeight(lRows.Length - lun_cnt)
                            If h > topy Then
                                h = topy
                                vol_luns = Int((h - lun_margin_top - lun_margin_bottom) / lun_h)
                            Else
                                vol_luns = lRows.Length - lun_cnt
                            End If
                            volCont = New VolContainer(volumeRow, lRows, startIndex, vol_luns)
                            ' Pieces in a new sub-container start at its top, so the y offset
                            ' is 0.
                            volCont.SetAggrCoords(grid_row, grid_col, 0)
                            aggrSubContain.volList.Add(volCont)


                            ' next volume
                            vol_count = vol_count + 1
                            h2 = h2 + h
                            lun_cnt = lun_cnt + vol_luns
                            grid_row = Math.Floor(vol_count / volume_columns)
                            grid_col = vol_count Mod volume_columns
                            If heights(grid_row) < h Then
                                heights(grid_row) = h
                            End If
                            startIndex = lun_cnt
                        Loop

                        ' loop if more vols still in leftover
                        ' --> start a new aggr subcontainer
                    Loop
                    ' Later volumes are measured against a full page because the last
                    ' sub-container now begins on a fresh page.
                    If hasLeftover Then vol_start_y = max_y

                End If
            Next

            ' determine last heights
            For loopcnt = 0 To grid_row
                ' Closes the last sub-container with the same height rule used when one is
                ' closed mid-layout.
                start_y = start_y + heights(loopcnt) + 2 + 1
            Next loopcnt
            aggrSubContain.Height = start_y + 3
            aggSubContainerList.Add(aggrSubContain)


        End Sub
    End Class

    ''' <summary>
    ''' Positions a text-only label rectangle whose top-left corner is at (x, y).
    ''' </summary>
    Public Class Container
        Public x1 As Double
        Public x2 As Double
        Public y1 As Double
        Public y2 As Double
        Public x As Double
        Public y As Double
        Public MasterShape As Visio.Shape
        Public color As String
        Dim l_label1 As Visio.Shape
        Dim l_label2 As Visio.Shape
        Dim r_label1 As Visio.Shape
        Dim r_label2 As Visio.Shape



        Public inside_label As String

        Sub New()

        End Sub

        ''' <summary>
        ''' Absolute difference of y1 and y2, so the order in which the two are set does not
        ''' matter.
        ''' </summary>
        ReadOnly Property Height() As Double
            Get
                Dim h As Double = y2 - y1
                If h < 0 Then h = -h
                Return h
            End Get
        End Property
        ''' <summary>
        ''' Absolute difference of x1 and x2.
        ''' </summary>
        ReadOnly Property Width() As Double
            Get
                Dim w = x2 - x1
                If w < 0 Then
                    w = -w
                End If
                Return w
            End Get
        End Property


        ''' <summary>
        ''' Create Label Shape(container)
        ''' </summary>
        ''' <param name="boldtext">Text to be displayed in bold</param>
        ''' <param name="normaltext">Text to be displayed in normal font using default point size of page</param>
        ''' <param name="justify">Start with label text line justified left used for lable on left hand side of page, right to justify text right for the labels on the right hand side of page</param>
        Sub label(ByVal boldtext As String, ByVal normaltext As String, ByVal justify As String)
            Dim c As Visio.Characters

            ' Values "0" and "2" are written to the paragraph horizontal-align cell. Any
            ' justify text other than "left" gives "2".
            If (justify = "left") Then
                justify = "0"
            Else
                ' default to right justify
                justify = "2"
            End If

            ' Define a rectangle that represents an object's macro shape.
            Dim MasterShape As Visio.Shape
            MasterShape = currentPageObj.DrawRectangle(Me.x, Me.y, Me.x + Me.Width, Me.y - Me.Height)    ' Shape to hold the label

            MasterShape.Text = boldtext + normaltext

            ' The character range covers only boldtext. If boldtext is empty, the range is
            ' empty and the style at the end touches nothing.
            c = MasterShape.Characters
            c.Begin = 0
            c.End = Len(boldtext)

            ' Turn off rectangle look so only text shows
            MasterShape.FillStyle = "Text Only"
            MasterShape.TextStyle = "Text Only"
            MasterShape.LineStyle = "Text Only"

            ' left or right justify
            MasterShape.CellsSRC(VisSectionIndices.visSectionParagraph, _
                 0, VisCellIndices.visHorzAlign).FormulaU = justify

            ' Set font pt size
            MasterShape.CellsSRC(VisSectionIndices.visSectionCharacter, _
                                0, VisCellIndices.visCharacterSize).FormulaU = "6 pt"

            MasterShape.CellsSRC(VisSectionIndices.visSectionParagraph, _
                             0, VisCellIndices.visHorzAlign).FormulaU = justify
            MasterShape.CellsSRC(VisSectionIndices.visSectionParagraph, _
                                 0, VisCellIndices.visHorzAlign).FormulaU = justify
            MasterShape.CellsSRC(VisSectionIndices.visSectionParagraph, _
                                 0, VisCellIndices.visHorzAlign).FormulaU = justify
            MasterShape.CellsSRC(VisSectionIndices.visSectionParagraph, _
                                 0, VisCellIndices.visHorzAlign).FormulaU = justify
            MasterShape.CellsSRC(VisSectionIndices.visSectionObject, _
                                 VisRowIndices.visRowLine, VisCellIndices.visLineColor).FormulaU = "19"

            ' Applies value 17 to the property at index 2, only over the boldtext range.
            c.CharProps(VisCellIndices.visCharacterStyle) = 17

        End Sub
    End Class

    ''' <summary>
    ''' Draws one diagram per controller row. Each starts on a new page titled with the hostname
    ''' and the first project's name, gets the legend, and then gets all of that controller's
    ''' aggregates.
    ''' </summary>
    Public Sub DoLogicalView()

        Dim hostname As String
        For Each myfiler As FilerDataSet.FilerRow In ASPEN_Globals.FilerDS.Filer.Rows
            hostname = myfiler.Hostname
            currentPageObj = make_new_page("Logical Storage View " & hostname, "Logical Storage View for " & hostname, CType(ASPEN_Globals.FilerDS.Project.Rows(0), FilerDataSet.ProjectRow).ProjectName)
            ' Runs right after the page is created, before anything is drawn, so every later
            ' coordinate uses that page's scale.
            change_scale_to_12inch_per_foot()

            ' draw legend at top right corner
            logical_legend()

            logical_draw_aggrs(myfiler)


        Next

    End Sub

    ''' <summary>
    ''' Draws two rows of three 24-wide swatches with 2-unit gaps, starting at x 179 (179–203,
    ''' 205–229, 231–255). The rows sit at y 11–13.2 and y 8–10.2, with a small note under the
    ''' lower row.
    ''' </summary>
    Public Sub logical_legend()
        ' the following are used to position shapes and labels
        Dim x, xgap, size, h As Double
        Dim y_top2, y_top As Double

        y_top = 11
        y_top2 = y_top - 3
        h = 2.2
        x = 179
        size = 24
        xgap = size + 2

        ' No parent shape is passed, so the swatch uses absolute page coordinates. The fill
        ' colours match those used for volumes, snap reserve and mirrored volumes.
        draw_container2(Nothing, x + 0 * xgap, y_top, x + size + 0 * xgap, y_top + h, "Volume", "RGB(255,255,153)", "Net Normal", "1.0 in", "5pt", "0")
        draw_container2(Nothing, x + 1 * xgap, y_top, x + size + 1 * xgap, y_top + h, "Volume Snap Reserve", "RGB(255,153,204)", "Net Normal", "1.0 in", "5pt", "0")
        draw_container2(Nothing, x + 2 * xgap, y_top, x + size + 2 * xgap, y_top + h, "Mirrored Volume", "RGB(204,255,204)", "Net Normal", "1.0 in", "5pt", "0")

        ' These swatches use font colour "1" and match the LUN and overwrite fills drawn by
        ' LUNContainer.
        draw_container2(Nothing, x + 0 * xgap, y_top2, x + size + 0 * xgap, y_top2 + h, "Actual LUN", "RGB(51,102,255)", "Net Normal", "1.0 in", "5pt", "1")
        draw_container2(Nothing, x + 1 * xgap, y_top2, x + size + 1 * xgap, y_top2 + h, "Overwrite Space", "RGB(51,153,102)", "Net Normal", "1.0 in", "5pt", "1")
        draw_container2(Nothing, x + 2 * xgap, y_top2, x + size + 2 * xgap, y_top2 + h, "LUN Space for Snapshots", "14", "Net Normal", "1.0 in", "5pt", "0")

        ' The note uses label_container with an empty justify value, which centres it.
        label_container(x + 1 * xgap - 10, y_top2 - 0.5, size + 20, h - 0.3, "", "All Shapes are NOT Drawn to Scale", "", "4 pt")

    End Sub

    ''' <summary>
    ''' Draws a rounded, filled, labelled rectangle. When parentshape is given, x1..y2 are
    ''' relative to the parent's lower-left corner; without it they are page coordinates. Text
    ''' gets 1pt side margins and the given size and colour.
    ''' </summary>
    Function draw_container2(ByVal parentshape As Visio.Shape, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal label As String, ByVal color As String, Optional ByVal style As String = "Net Normal", Optional ByVal rounding As String = "1in", Optional ByVal fontsize As String = "5 pt", Optional ByVal font_color As String = "0") As Visio.Shape
        Dim MasterShape As Visio.Shape
        Dim parent_x, parent_y As Double
        Dim parent_x_str, parent_y_str As String
        Dim parent_height_str As String
        ' The parent's PinX/PinY formulas give where its pin sits on the page. LocPinX/LocPinY
        ' give how far that pin is from the parent's own origin. Pin minus LocPin is the
        ' parent's lower-left corner.
        If parentshape IsNot Nothing Then
            parent_x_str = convert_to_inches(parentshape.CellsSRC(VisSectionIndices.visSectionObject, _
                                                      VisRowIndices.visRowXFormOut, _
                                                      VisCellIndices.visXFormPinX).Formula)
            parent_y_str = convert_to_inches(parentshape.CellsSRC(VisSectionIndices.visSectionObject, _
                                                                                  VisRowIndices.visRowXFormOut, _
                                                                                  VisCellIndices.visXFormPinY).Formula)

            Dim parent_pinx_str As String = parentshape.CellsSRC(VisSectionIndices.visSectionObject, _
                                                                 VisRowIndices.visRowXFormOut, _
                                                                 VisCellIndices.visXFormLocPinX).Formula
            Dim parent_piny_str As String = parentshape.CellsSRC(VisSectionIndices.visSectionObject, _
                                                                 VisRowIndices.visRowXFormOut, _
                                                                 VisCellIndices.visXFormLocPinY).Formula

            parent_height_str = convert_to_inches(parentshape.CellsSRC(VisSectionIndices.visSectionObject, _
                                                                       VisRowIndices.visRowXFormOut, _
                                                                       VisCellIndices.visXFormHeight).Formula)
            Dim parent_width_str As String = convert_to_inches(parentshape.CellsSRC(VisSectionIndices.visSectionObject, _
                                                                      VisRowIndices.visRowXFormOut, _
                                                                      VisCellIndices.visXFormWidth).Formula)
            ' e.g. LocPinX "Width*0.5" with a parent width of 72 gives 36.
            parent_x = convert_pinloc(parent_pinx_str, "Width", parent_width_str)
            parent_y = convert_pinloc(parent_piny_str, "Height", parent_height_str)
        Else
            ' Without a parent, all offsets are zero and the coordinates are used as given.
            parent_x_str = 0
            parent_y_str = 0
            parent_x = 0
            parent_y = 0
        End If


        ' parent_x_str holds a converted number as text, and Visual Basic turns it back into a
        ' Double when it is added to x1. For example, a parent pinned at 57 with a local pin
        ' of 36 puts child x 0 at page x 21.
        MasterShape = currentPageObj.DrawRectangle(parent_x_str + x1 - parent_x, parent_y_str + y1 - parent_y, (parent_x_str + x2) - parent_x, (parent_y_str + y2) - parent_y)
        MasterShape.CellsSRC(VisSectionIndices.visSectionObject, _
                                              VisRowIndices.visRowLine, _
                                              VisCellIndices.visLineRounding).FormulaU = rounding
        ' An empty colour leaves the default fill. Otherwise the fill pattern is set to 1 so
        ' the foreground colour shows.
        If color <> "" Then
            MasterShape.CellsSRC(VisSectionIndices.visSectionObject, _
                                 VisRowIndices.visRowFill, VisCellIndices.visFillForegnd).FormulaU = color
            MasterShape.CellsSRC(VisSectionIndices.visSectionObject, _
                                 VisRowIndices.visRowFill, VisCellIndices.visFillPattern).FormulaU = 1
        End If
        MasterShape.Text = label
        MasterShape.CellsSRC(VisSectionIndices.visSectionCharacter, 0, VisCellIndices.visCharacterSize).FormulaU = fontsize
        MasterShape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkRightMargin).FormulaU = "1pt"
        MasterShape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowText, VisCellIndices.visTxtBlkLeftMargin).FormulaU = "1pt"
        ' set font color
        MasterShape.CellsSRC(VisSectionIndices.visSectionCharacter, VisRowIndices.visRowCharacter, VisCellIndices.visCharacterColor).FormulaU = font_color
        Return MasterShape
    End Function

    ''' <summary>
    ''' Draws a rounded rectangle in page coordinates with no parent offset. The fill colour is
    ''' always written, even when empty.
    ''' </summary>
    Function draw_container(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal label As String, ByVal color As String) As Visio.Shape
        Dim MasterShape As Visio.Shape
        MasterShape = currentPageObj.DrawRectangle(x1, y1, x2, y2)
        MasterShape.CellsSRC(VisSectionIndices.visSectionObject, _
                             VisRowIndices.visRowLine, _
                             VisCellIndices.visLineRounding).FormulaU = "1in"
        MasterShape.CellsSRC(VisSectionIndices.visSectionObject, _
                             VisRowIndices.visRowFill, VisCellIndices.visFillForegnd).FormulaU = color
        MasterShape.Text = label
        Return MasterShape
    End Function

    ''' <summary>
    ''' Draws a text-only rectangle hanging down from (x, y) by h. The text is boldtext followed
    ''' by normaltext. justify "left" and "right" map to align values 0 and 2; any other value
    ''' gives 1, which centres the text.
    ''' </summary>
    Sub label_container(ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double, ByVal justify As String, ByVal boldtext As String, ByVal normaltext As String, Optional ByVal FontSize As String = "6 pt")
        Dim c As Visio.Characters

        If (justify = "left") Then
            justify = "0"
        ElseIf justify = "right" Then
            justify = "2"
        Else
            ' default to center 
            justify = "1"
        End If

        ' Define a rectangle that represents an object's macro shape.
        Dim MasterShape As Visio.Shape
        MasterShape = currentPageObj.DrawRectangle(x, y, x + w, y - h)    ' Shape to hold the label


        MasterShape.Text = boldtext + normaltext
        c = MasterShape.Characters
        c.Begin = 0
        c.End = Len(boldtext)

        MasterShape.FillStyle = "Text Only"
        MasterShape.TextStyle = "Text Only"
        MasterShape.LineStyle = "Text Only"

        MasterShape.CellsSRC(VisSectionIndices.visSectionParagraph, 0, VisCellIndices.visHorzAlign).FormulaU = justify
        MasterShape.CellsSRC(VisSectionIndices.visSectionCharacter, 0, VisCellIndices.visCharacterSize).FormulaU = FontSize
        MasterShape.CellsSRC(VisSectionIndices.visSectionObject, VisRowIndices.visRowLine, VisCellIndices.visLineColor).FormulaU = "19"

        ' The style value 17 covers only the boldtext characters.
        c.CharProps(VisCellIndices.visCharacterStyle) = 17
    End Sub

    ''' <summary>
    ''' Reads the first number before "ft" in a formula and multiplies it by 12, e.g. "4.75 ft"
    ''' gives 57. A formula without "ft" gives 0.
    ''' </summary>
    Function convert_to_inches(ByVal str As String) As Double
        Dim ex As New Regex("(\d+[\.\d+]*)\s*ft")
        Dim v As Double = 0
        If ex.IsMatch(str) Then
            v = ex.Match(str).Groups(1).Value * 12 ' feet to inches
        End If
        Return v
    End Function

    ''' <summary>
    ''' Finds the factor after pattern and "*" and multiplies it by value, e.g. "Width*0.5" with
    ''' value 72 gives 36. A formula that is a plain number gives 0.
    ''' </summary>
    Function convert_pinloc(ByVal pinloc As String, ByVal pattern As String, ByVal value As Double) As Double
        Dim ex As New Regex(pattern + "\*(\d+[\.\d+]*)")
        Dim v As Double = 0
        If ex.IsMatch(pinloc) Then
            v = ex.Match(pinloc).Groups(1).Value * value  ' Determine position as percentage
        End If
        Return v
    End Function

    'Given a filer, select all aggregates and draw them
    Public Sub logical_draw_aggrs(ByVal frow As FilerDataSet.FilerRow)

        Dim legend_height As Double = 18
        ' Running top y on the current page. Each drawn sub-container moves it down, and a new
        ' page resets it to 192.
        Dim cursor_y As Double = max_y
        Dim legend_offset As Double = 228

        Dim AggrContain As AggrContainer
        Dim aggrCont As String = "(Cont)"
        ' The first continuation page gets the suffix "(Cont 2)". The suffix is kept across
        ' aggregates of the same controller.
        Dim next_start_y As Double = 3.6
        Dim start_x As Double = 3
        Dim container_index As Integer = 1

        ' Aggregates of this controller, in the order the DataTable Select returns them.
        For Each aggrRow As FilerDataSet.AggregateRow In ASPEN_Globals.FilerDS.Aggregate.Select("filerID =" + frow.FilerID.ToString())

            Dim aggrName As String = aggrRow.Name

            ' AggrUsableSize returns GB
            Dim usablesize As Long = WAFL.AggrUsableSize(aggrRow.DiskType, _
                                                         aggrRow.Disks, _
                                                         aggrRow.RGSize, _
                                                         aggrRow.RAIDType, _
                                                         aggrRow.SnapReserve / 100, _
                                                         aggrRow.SyncMirrored, "GB")

            ' Used space is divided by 1024 and is shown with a GB suffix beside the usable
            ' size.
            Dim allocatedSpace As Long = DBHelper.GetAggrUsedSpace(aggrRow.AggregateID) / 1024

            Dim PctUsed As Double = allocatedSpace / usablesize
            Dim disks As Long = aggrRow.Disks
            Dim dtype As String = aggrRow.DiskType


            ' Builds the whole layout for this aggregate, starting at the current cursor.
            AggrContain = New AggrContainer(aggrName, aggrRow.AggregateID, usablesize, allocatedSpace, disks, dtype, cursor_y)

            ' Becomes True after the aggregate's first sub-container is drawn. Each later
            ' piece of the same aggregate then goes on a new page and carries the "(Cont)"
            ' label.
            Dim isContinued As Boolean = False
            ' Draw volume Containers
            For Each aggrSubC As AggrSubContainer In AggrContain.aggrSubConList


                ' Breaks to a new page for every continued piece. A first piece also moves to
                ' a new page when the page is already in use, fewer than 20 units would remain
                ' below it, and it is shorter than 172.
                If isContinued Or (cursor_y < max_y AndAlso cursor_y - aggrSubC.Height < min_y AndAlso aggrSubC.Height < 172) Then
                    container_index = container_index + 1
                    ' The index is incremented first, so the test is always true. The page
                    ' name and title both carry the new index.
                    If container_index > 1 Then
                        aggrCont = "(Cont " + container_index.ToString() + ")"
                    End If
                    currentPageObj = make_new_page("Logical Storage View " & frow.Hostname & aggrCont, "Logical Storage View for " & frow.Hostname & "(" + container_index.ToString() + ")", CType(ASPEN_Globals.FilerDS.Project.Rows(0), FilerDataSet.ProjectRow).ProjectName)
                    change_scale_to_12inch_per_foot()
                    'Draw Legend for continued container
                    logical_legend()
                    ' Resets the cursor to the top of the new page, below the legend.
                    cursor_y = max_y
                End If

                ' Sub-containers with no positive height are skipped, and so is the cursor
                ' move.
                If aggrSubC.Height > 0 Then

                    AggrContain.Draw(cursor_y, aggrSubC.Height, isContinued)
                    aggrSubC.DrawVols(cursor_y)
                    ' Moves down by the box height plus 5, covering the two 2-high label lines
                    ' and a gap. For example, 192 - 40 - 5 = 147.
                    cursor_y = cursor_y - aggrSubC.Height - 1 - 2 - 2
                    isContinued = True
                End If


            Next

        Next

    End Sub

    ''' <summary>
    ''' Each LUN is 2.8 high, plus 0.5 and 0.4 of margin. 3 LUNs give 9.3, and zero or one LUN
    ''' gives 3.7, so empty volumes still get one LUN slot.
    ''' </summary>
    Public Function getVolHeight(ByVal lunCount As Integer) As Double
        Dim vol_height As Double

        If lunCount > 1 Then
            vol_height = (lunCount * lun_h) + lun_margin_top + lun_margin_bottom
        Else
            vol_height = lun_h + lun_margin_top + lun_margin_bottom
        End If
        Return vol_height
    End Function

    ' Get LUN list in volume row
    Public Function getLunList(ByVal volumeID As Integer) As FilerDataSet.LUNRow()
        ' All LUN rows whose volumeID matches, in the order Select returns them. LUN pieces
        ' are cut in this same order.
        Return ASPEN_Globals.FilerDS.LUN.Select("volumeID=" + volumeID.ToString)
    End Function

    ' Determine Snaplen and Lunlen
    'LunLen is composed of LUNS, Overwrite Space, & Snap Shot Space
    Public Class LUNContainer
        Dim h As Double
        Dim lun_w As Double
        Dim over_w As Double
        Dim snap_w As Double
        Dim LUNShape As Visio.Shape
        Dim OverwriteShape As Visio.Shape
        Dim SnapShape As Visio.Shape
        Dim ParentShp As Visio.Shape
        Dim x1 As Double
        Dim y1 As Double
        Dim label_left1 As Visio.Shape
        Dim label_right1 As Visio.Shape

        Dim inside_label As String
        Dim LUNName As String
        Dim size As Long
        Dim unit As String
        Dim SpaceReserved As Boolean
        Dim FractionalReserve As Double
        Dim SnapSpace As Double

        ''' <summary>
        ''' The 72-wide bar is split by ratio. When space is reserved, the LUN takes 1/(1 +
        ''' FractionalReserve + SnapSpace). For example, 1 and 0.2 give about 32.7 for the LUN,
        ''' 32.7 for overwrite space and 6.5 for snapshots. Without a reservation the LUN takes
        ''' the full 72.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal size As Long, ByVal unit As String, ByVal SpaceReserved As Boolean, _
                       ByVal SnapShotSpace As Double, ByVal FractionalReserve As Double)

            Me.LUNName = name
            Me.h = lun_h 'LUN container height in inches
            Me.FractionalReserve = FractionalReserve
            Me.SnapSpace = SnapShotSpace
            Me.SpaceReserved = SpaceReserved
            If Me.SpaceReserved Then
                Me.lun_w = vol_w * (1 / (1 + Me.FractionalReserve + Me.SnapSpace))
            Else
                Me.lun_w = vol_w
            End If
            Me.over_w = vol_w * (Me.FractionalReserve / (1 + Me.FractionalReserve + Me.SnapSpace))
            Me.snap_w = vol_w * (Me.SnapSpace / (1 + Me.FractionalReserve + Me.SnapSpace))
            Me.unit = unit
            Me.size = size
        End Sub


        ''' <summary>
        ''' luncount is the 1-based position in the volume. LUN 1 spans 0.4–3.2 and LUN 2 spans
        ''' 3.2–6.0, measured up from the parent volume's bottom edge.
        ''' </summary>
        Public Sub Draw(ByVal parentshape As Visio.Shape, ByVal luncount As Long)
            Dim y1 As Double = lun_margin_bottom + (luncount - 1) * lun_h
            Dim y2 As Double = (luncount * lun_h) + lun_margin_bottom

            ' Create Lun Shape so that coordinates are relative to the parent shape
            LUNShape = draw_container2(parentshape, 0, y1, Me.lun_w, y2, _
                            LUNName + "(" + CStr(Me.size) + Me.unit + ")", "RGB(51,102,255)", "Net Normal", _
                            "1.0 in", "5pt", "1")

            ' Create Over-Write Shape for lun that are space reserved
            If Me.SpaceReserved Then
                ' Overwrite and snapshot shapes are drawn only for space-reserved LUNs, and
                ' each only when its fraction is above zero. Their labels show the LUN size
                ' times that fraction, rounded to a whole number.
                If Me.FractionalReserve > 0 Then
                    OverwriteShape = draw_container2(parentshape, lun_w, y1, lun_w + over_w, y2, _
                                                   "(" + String.Format("{0:F0}", Me.size * Me.FractionalReserve) + Me.unit + ")", "RGB(51,153,102)", "Net Normal", _
                                                    "1.0 in", "5pt", "1")
                End If
                If Me.SnapSpace > 0 Then
                    ' Create SnapShot shape if space is reserved
                    SnapShape = draw_container2(parentshape, lun_w + over_w, y1, lun_w + over_w + snap_w, y2, _
                                               "(" + String.Format("{0:F0}", Me.size * Me.SnapSpace) + Me.unit + ")", "14", "Net Normal", _
                                                "1.0 in", "4 pt", "0")
                End If
            End If


        End Sub

    End Class

    ''' <summary>
    ''' One drawn volume box, or one piece of a split volume, with its LUNs. LayoutSubContainers
    ''' sets its offsets through SetAggrCoords, and AggrSubContainer.DrawVols draws it.
    ''' </summary>
    Public Class VolContainer


        Dim volumeID As Integer
        Dim h As Double
        Dim w As Double
        Dim row As Long
        Dim col As Long
        Dim MasterShape As Visio.Shape
        Dim ParentShape As Visio.Shape
        Dim _luncount As Long
        Dim x1 As Double
        Dim y1 As Double
        Dim label_left1 As Visio.Shape
        Dim label_right1 As Visio.Shape

        Dim VolumeName As String
        Dim Size As String
        Dim Root As Boolean
        Dim SnapReserve As Double
        Dim Mirrored As Boolean
        Dim MirrorSource As String
        Dim LUNList As List(Of LUNContainer)
        Dim FractionalReserve As Double
        Dim aggrContainerIndex As Integer
        Dim isContinued As Boolean
        Dim Unit As String
        ''' <summary>
        ''' Builds a volume with all the given LUNs. Its height comes from the full LUN count,
        ''' so it matches what the layout measured.
        ''' </summary>
        Public Sub New(ByVal volRow As FilerDataSet.FlexVolRow, ByVal lrows As FilerDataSet.LUNRow())
            volumeID = volRow.FlexVolID
            VolumeName = volRow.Name
            Size = volRow.Size
            SnapReserve = volRow.SnapReserve
            w = vol_w ' inch
            Root = volRow.RootVolume
            ' MirrorSource is passed in here and shown later in the mirrored volume's label.
            Mirrored = DBHelper.isVolumeSnapMirrored(volumeID, MirrorSource)
            ' FractionalReserve must be set before GetLUNList, because every LUNContainer
            ' copies it.
            FractionalReserve = volRow.FractionalReserve / 100
            LUNList = New List(Of LUNContainer)
            GetLUNList(lrows)
            _luncount = LUNList.Count
            h = getVolHeight(lrows.Length)
            Unit = volRow.Unit
            isContinued = False
        End Sub

        ''' <summary>
        ''' Builds one piece of a volume covering numberOfLuns LUNs from lunStartIndex. The
        ''' height is sized for numberOfLuns even if fewer LUNs remain in lrows.
        ''' </summary>
        Public Sub New(ByVal volRow As FilerDataSet.FlexVolRow, ByVal lrows As FilerDataSet.LUNRow(), _
                       ByVal lunStartIndex As Integer, ByVal numberOfLuns As Integer)
            volumeID = volRow.FlexVolID
            VolumeName = volRow.Name
            Size = volRow.Size
            SnapReserve = volRow.SnapReserve
            w = vol_w ' inch
            Root = volRow.RootVolume
            Mirrored = DBHelper.isVolumeSnapMirrored(volumeID, MirrorSource)
            FractionalReserve = volRow.FractionalReserve / 100
            LUNList = New List(Of LUNContainer)
            GetLUNList(lrows, lunStartIndex, numberOfLuns)
            _luncount = LUNList.Count
            h = getVolHeight(numberOfLuns)
            Unit = volRow.Unit
            ' Any piece that doesn't start at the first LUN is labelled as a continuation.
            If lunStartIndex > 0 Then
                isContinued = True
            Else
                isContinued = False
            End If
        End Sub
        ''' <summary>
        ''' Percent fields are divided by 100, so SnapForChanges 20 becomes 0.2.
        ''' </summary>
        Public Sub GetLUNList(ByVal lRows As FilerDataSet.LUNRow())
            Dim lunC As LUNContainer
            For Each lunRow As FilerDataSet.LUNRow In lRows
                lunC = New LUNContainer(lunRow.Name, lunRow.Size, lunRow.Unit, lunRow.Reserved, lunRow.SnapForChanges / 100, Me.FractionalReserve)
                LUNList.Add(lunC)
            Next
        End Sub
        Public Sub GetLUNList(ByVal lRows As FilerDataSet.LUNRow(), ByVal startindex As Integer, ByVal numberOflun As Integer)
            Dim lunC As LUNContainer
            Dim endindex As Integer = startindex + numberOflun - 1
            For i As Integer = startindex To endindex
                ' Stops at the end of the array, so a count running past it yields fewer LUNs
                ' instead of an error.
                If i >= lRows.Length Then
                    Exit For
                Else
                    Dim row As FilerDataSet.LUNRow = lRows(i)
                    lunC = New LUNContainer(row.Name, row.Size, row.Unit, row.Reserved, row.SnapForChanges / 100, Me.FractionalReserve)
                    LUNList.Add(lunC)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Each column is 75 wide (72 plus 3 padding). Column 0 starts at x 21, column 1 at 96
        ''' and column 2 at 171, ending at 243 inside the aggregate's right edge of 246. y is
        ''' the offset down from the sub-container's top.
        ''' </summary>
        Sub SetAggrCoords(ByVal row As Long, ByVal column As Long, ByVal y As Double)
            Me.row = row
            Me.col = column
            Dim h_pad As Long = 3
            x1 = 18 + column * (w + h_pad) + h_pad
            y1 = y
        End Sub

        Public Sub SetParentShape(ByVal shape As Visio.Shape)
            Me.ParentShape = shape
        End Sub


        ' Properties show accessors and mutators here
        Public ReadOnly Property Height() As Double
            Get
                Height = Me.h
            End Get
        End Property

        ReadOnly Property LUNCount() As Long
            Get
                Return _luncount
            End Get
        End Property

        ReadOnly Property RootVolume() As Boolean
            Get
                Return Me.Root
            End Get
        End Property
        ReadOnly Property Name() As String
            Get
                Return VolumeName
            End Get
        End Property

        ''' <summary>
        ''' y_start is the sub-container's top, already lowered by 2 in DrawVols. Mirrored
        ''' volumes draw only the green box with their source; other volumes draw their LUNs or
        ''' snap reserve. Both get labels beneath.
        ''' </summary>
        Sub Draw(ByVal y_start As Double)
            Dim real_y As Double
            Dim lun_container As LUNContainer
            Dim lunnum As Long = 0L

            ' Converts the stored offset into a page y for this volume's top edge.
            real_y = y_start - y1
            If Mirrored Then
                MasterShape = draw_container(x1, real_y, x1 + w, real_y - h, "Mirrored from " & Me.MirrorSource, "RGB(204,255,204)")
            Else
                MasterShape = draw_container(x1, real_y, x1 + w, real_y - h, "", "RGB(255,255,153)")

                ' if Volume is not mirrored then lun may not exist
                If _luncount = 0 AndAlso SnapReserve > 0 Then
                    ' Draw treats SnapReserve as a fraction. For example, 0.2 gives a band
                    ' from 57.6 to 72 across the full height, labelled 20%.
                    draw_container2(MasterShape, w * (1 - Me.SnapReserve), 0, w, h, CLng(SnapReserve * 100) & "%", "RGB(255,153,204)", "Net Normal", "1in", "5 pt", "0")
                End If
                ' LUNs are numbered from 1, so each one stacks above the previous one inside
                ' the volume.
                For Each lun_container In LUNList
                    lunnum = lunnum + 1
                    lun_container.Draw(MasterShape, lunnum)
                Next
            End If

            If isContinued Then
                label_container(x1, real_y - h, w * 0.67, 2, "left", "Volume:", Me.VolumeName + "(Cont)")
            Else
                label_container(x1, real_y - h, w * 0.67, 2, "left", "Volume:", Me.VolumeName)
            End If

            ' The name label takes 67% of the 72 width and the size label the remaining 33%,
            ' both 2 high under the box.
            label_container(x1 + w * 0.67, real_y - h, w * 0.33, 2, "right", "Size: ", Me.Size + Me.Unit)

        End Sub

    End Class

    ''' <summary>
    ''' Orders volumes by LUN count, fewest first, with ties broken by a case-insensitive name
    ''' comparison. A root volume is forced to compare as first.
    ''' </summary>
    Public Class VolHeightComparer : Implements IComparer(Of FilerDataSet.FlexVolRow)
        'Sorts Volumes by number of Luns
        Function Compare(ByVal x As FilerDataSet.FlexVolRow, ByVal y As FilerDataSet.FlexVolRow) As Integer _
        Implements IComparer(Of FilerDataSet.FlexVolRow).Compare
            ' Each comparison runs two LUN selects, so sorting cost grows with the number of
            ' comparisons.
            Dim result As Long = getLunList(x.FlexVolID).Length - getLunList(y.FlexVolID).Length
            If result = 0 Then
                Dim sorter As New CaseInsensitiveComparer
                result = sorter.Compare(x.Name, y.Name)
            End If
            ' force Root to go first
            If x.RootVolume AndAlso Not y.RootVolume Then

                ' The root test runs last and overrides the count and name result.
                result = -999
            End If
            If y.RootVolume AndAlso Not x.RootVolume Then
                result = 999
            End If
            Return result
        End Function
    End Class

    ''' <summary>
    ''' One page-sized group of volume boxes within an aggregate. Height is set by
    ''' LayoutSubContainers, and logical_draw_aggrs uses it to place and size the aggregate box.
    ''' </summary>
    Public Class AggrSubContainer
        Dim h As Double = 0
        Dim vList As List(Of VolContainer)

        Public Sub New()
            vList = New List(Of VolContainer)
        End Sub
        ''' <summary>
        ''' Volumes start 2 below the aggregate box's top edge, each offset further by its own
        ''' stored y.
        ''' </summary>
        Public Sub DrawVols(ByVal y As Double)
            Dim volC As VolContainer
            For Each volC In Me.volList
                volC.Draw(y - 2)
            Next
        End Sub
        Sub AddVolContain(ByVal c As VolContainer)
            Me.vList.Add(c)
        End Sub


        ' Accessor Function for Height and VolList
        Public Property Height() As Double
            Get
                Return h
            End Get
            Set(ByVal value As Double)
                h = value
            End Set
        End Property

        Public Property volList() As List(Of VolContainer)
            Get
                Return vList
            End Get
            Set(ByVal value As List(Of VolContainer))
                vList = value
            End Set
        End Property
    End Class
End Module
