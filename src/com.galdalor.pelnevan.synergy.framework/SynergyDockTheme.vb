' The plainest theme that draws the panes and tabs, since no theme package (ThemeVS2005/2012/2015)
' is served: DockPanelSuite 3.1.1 refuses DockContent.Show until DockPanel.Theme holds a theme whose
' Extender supplies every factory. Plain system colours and no images: document tabs, tool-window
' captions with a close button, resizing splitters; no auto-hide tabs, no drag-and-drop targets.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The constructor replaces the Extender's factories, and DockPanel calls them whenever it builds a
''' window, pane strip, caption, splitter or drag indicator. An instance has to be assigned to
''' DockPanel.Theme before any content is shown.
''' </summary>
Public Class SynergyDockTheme
    Inherits ThemeBase

    Public Sub New()
        ' DockPaneFactory and FloatWindowFactory have working defaults in the Extender.
        Extender.DockWindowFactory = New Factory()
        Extender.DockPaneStripFactory = New Factory()
        Extender.DockPaneCaptionFactory = New Factory()
        Extender.DockPaneSplitterControlFactory = New Factory()
        Extender.WindowSplitterControlFactory = New Factory()
        ' The auto-hide factories must still be supplied even though this theme shows no auto-hide
        ' tabs.
        Extender.AutoHideStripFactory = New Factory()
        Extender.AutoHideWindowFactory = New Factory()
        Extender.DockIndicatorFactory = New Factory()
        Extender.PaneIndicatorFactory = New Factory()
        Extender.PanelIndicatorFactory = New Factory()
        Extender.DockOutlineFactory = New Factory()
    End Sub

    ''' <summary>One object serving every factory the Extender needs.</summary>
    Private Class Factory
        Implements DockPanelExtender.IDockWindowFactory, DockPanelExtender.IDockPaneStripFactory,
            DockPanelExtender.IDockPaneCaptionFactory, DockPanelExtender.IDockPaneSplitterControlFactory,
            DockPanelExtender.IWindowSplitterControlFactory, DockPanelExtender.IAutoHideStripFactory,
            DockPanelExtender.IAutoHideWindowFactory, DockPanelExtender.IDockIndicatorFactory,
            DockPanelExtender.IPaneIndicatorFactory, DockPanelExtender.IPanelIndicatorFactory,
            DockPanelExtender.IDockOutlineFactory

        Public Function CreateDockWindow(panel As DockPanel, state As DockState) As DockWindow Implements DockPanelExtender.IDockWindowFactory.CreateDockWindow
            Return New PlainDockWindow(panel, state)
        End Function
        Public Function CreateDockPaneStrip(pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New TabStrip(pane)
        End Function
        Public Function CreateDockPaneCaption(pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
            Return New Caption(pane)
        End Function
        ''' <summary>
        ''' The library's base pane splitter is used without changes.
        ''' </summary>
        Public Function CreatePaneSplitter(pane As DockPane) As DockPane.SplitterControlBase Implements DockPanelExtender.IDockPaneSplitterControlFactory.CreateSplitterControl
            Return New DockPane.SplitterControlBase(pane)
        End Function
        ''' <summary>
        ''' The window splitter needs its own subclass, because SplitterBase leaves the splitter
        ''' size and the start of the drag to subclasses.
        ''' </summary>
        Public Function CreateWindowSplitter(host As ISplitterHost) As SplitterBase Implements DockPanelExtender.IWindowSplitterControlFactory.CreateSplitterControl
            Return New WindowSplitter(host)
        End Function
        Public Function CreateAutoHideStrip(panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Return New NoAutoHideStrip(panel)
        End Function
        ''' <summary>
        ''' The library's own auto-hide window control is used unchanged.
        ''' </summary>
        Public Function CreateAutoHideWindow(panel As DockPanel) As DockPanel.AutoHideWindowControl Implements DockPanelExtender.IAutoHideWindowFactory.CreateAutoHideWindow
            Return New DockPanel.AutoHideWindowControl(panel)
        End Function
        ''' <summary>
        ''' The drag handler still gets a real DockIndicator, but the pane and panel indicators it
        ''' adds are the size-less NoIndicator.
        ''' </summary>
        Public Function CreateDockIndicator(handler As DockPanel.DockDragHandler) As DockPanel.DockDragHandler.DockIndicator Implements DockPanelExtender.IDockIndicatorFactory.CreateDockIndicator
            Return New DockPanel.DockDragHandler.DockIndicator(handler)
        End Function
        ''' <summary>
        ''' A new NoIndicator is made on every call; the same type serves both pane and panel
        ''' indicators.
        ''' </summary>
        Public Function CreatePaneIndicator(theme As ThemeBase) As DockPanel.IPaneIndicator Implements DockPanelExtender.IPaneIndicatorFactory.CreatePaneIndicator
            Return New NoIndicator()
        End Function
        Public Function CreatePanelIndicator(style As DockStyle, theme As ThemeBase) As DockPanel.IPanelIndicator Implements DockPanelExtender.IPanelIndicatorFactory.CreatePanelIndicator
            Return New NoIndicator()
        End Function
        Public Function CreateDockOutline() As DockOutlineBase Implements DockPanelExtender.IDockOutlineFactory.CreateDockOutline
            Return New NoOutline()
        End Function
    End Class

    ''' <summary>A "×" label that closes the pane's active content.</summary>
    Private Shared Function NewCloseButton(pane As DockPane) As Label
        ' It is a Label rather than a Button, so it draws no border of its own. The transparent
        ' back colour lets the caption or strip colour show through. TabRects subtracts its 18 px
        ' width from the tab room while it is visible.
        Dim button As New Label With {.Text = "×", .Dock = DockStyle.Right, .Width = 18,
            .TextAlign = ContentAlignment.MiddleCenter, .BackColor = Color.Transparent}
        ' Closes whatever content is active at the moment of the click, not the content active
        ' when the button was made.
        AddHandler button.Click, Sub(sender, e) pane.CloseActiveContent()
        Return button
    End Function

    Private Shared Function CloseButtonVisible(pane As DockPane) As Boolean
        ' Hidden when the pane has no active content, or when that content turns its close button
        ' off.
        Return pane.ActiveContent IsNot Nothing AndAlso pane.ActiveContent.DockHandler.CloseButtonVisible
    End Function

    ''' <summary>Document tabs on top; tool-window tabs at the bottom, only when there are several.</summary>
    Private Class TabStrip
        Inherits DockPaneStripBase

        Private ReadOnly closeButton As Label

        Public Sub New(pane As DockPane)
            MyBase.New(pane)
            ' With UserPaint and AllPaintingInWmPaint, OnPaint draws everything, background
            ' included. ResizeRedraw repaints on every resize, because the tab widths depend on
            ' Width.
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            closeButton = NewCloseButton(pane)
            Controls.Add(closeButton)
        End Sub

        Private ReadOnly Property IsDocument As Boolean
            Get
                Return Appearance = DockPane.AppearanceStyle.Document
            End Get
        End Property

        Private ReadOnly Property ShowIcon As Boolean
            Get
                ' Icons appear only on document tabs, and only when the panel has document icons
                ' turned on.
                Return IsDocument AndAlso DockPane.DockPanel IsNot Nothing AndAlso DockPane.DockPanel.ShowDocumentIcon
            End Get
        End Property

        Protected Overrides Function MeasureHeight() As Integer
            ' A tool-window pane with one tab or none gets zero height. The strip then vanishes
            ' and the caption alone shows the title.
            If Not IsDocument AndAlso Tabs.Count <= 1 Then Return 0
            ' The height is at least 16 px, for the icon, plus 8 px of padding; a 13 px font gives
            ' 24.
            Return Math.Max(Font.Height, 16) + 8
        End Function

        ' Tabs side by side, squeezed to fit when they would overflow (so no scrolling is needed).
        Private Function TabRects() As Rectangle()
            ' With no tabs this makes an empty array, so neither loop runs and painting draws
            ' nothing.
            Dim rects(Tabs.Count - 1) As Rectangle
            Dim total As Integer = 0
            For i As Integer = 0 To Tabs.Count - 1
                ' Padding is 12 px, or 32 px with an icon: the 16 px icon, a 4 px margin and the
                ' 12 px of text padding.
                rects(i).Width = TextRenderer.MeasureText(Tabs(i).Content.DockHandler.TabText, Font).Width + If(ShowIcon, 32, 12)
                total += rects(i).Width
            Next
            ' Room leaves a 2 px margin at each end, plus space for the close button when it
            ' shows.
            Dim room As Integer = Width - 4 - If(closeButton.Visible, closeButton.Width, 0)
            Dim x As Integer = 2
            For i As Integer = 0 To rects.Length - 1
                ' Widths shrink in proportion using integer division. For example, tabs of 100,
                ' 120 and 80 (300 in total) in a room of 200 become 66, 80 and 53. The room > 0
                ' test keeps widths from collapsing when the control is tiny.
                If total > room AndAlso room > 0 Then rects(i).Width = rects(i).Width * room \ total
                ' Document tabs start 3 px down and reach the bottom edge; tool tabs start at the
                ' top and stop 3 px short of the bottom.
                rects(i) = New Rectangle(x, If(IsDocument, 3, 0), rects(i).Width, Height - 3)
                x += rects(i).Width
            Next
            Return rects
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(SystemColors.Control)
            Dim rects As Rectangle() = TabRects()
            For i As Integer = 0 To rects.Length - 1
                Dim content As IDockContent = Tabs(i).Content
                Dim r As Rectangle = rects(i)
                Dim active As Boolean = content Is DockPane.ActiveContent
                e.Graphics.FillRectangle(If(active, SystemBrushes.Window, SystemBrushes.ControlLight), r)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                ' The 3 px highlight bar shows only while the pane has focus or is the active
                ' document pane. It runs along the top of document tabs and along the bottom of
                ' tool tabs.
                If active AndAlso (DockPane.IsActivated OrElse DockPane.IsActiveDocumentPane) Then
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, r.X, If(IsDocument, r.Y, r.Bottom - 3), r.Width, 3)
                End If
                If ShowIcon AndAlso content.DockHandler.Icon IsNot Nothing Then
                    ' The icon is centred vertically 4 px in, and the text rectangle then moves 20
                    ' px right so the text does not overlap it.
                    e.Graphics.DrawIcon(content.DockHandler.Icon, New Rectangle(r.X + 4, r.Y + (r.Height - 16) \ 2, 16, 16))
                    r = New Rectangle(r.X + 20, r.Y, r.Width - 20, r.Height)
                End If
                ' EndEllipsis trims text that no longer fits once the tabs have been squeezed.
                TextRenderer.DrawText(e.Graphics, content.DockHandler.TabText, Font, r, SystemColors.ControlText,
                    TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
            Next
        End Sub

        ' Click to activate, middle-click to close and right-click for TabPageContextMenuStrip are done by DockPaneStripBase.
        Protected Overrides Function HitTest(point As Point) As Integer
            ' The rectangles are worked out the same way as in OnPaint, so clicks land on the tabs
            ' as drawn; -1 means no tab was hit.
            Dim rects As Rectangle() = TabRects()
            For i As Integer = 0 To rects.Length - 1
                If rects(i).Contains(point) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Matches tabs by reference and returns Rectangle.Empty for a tab that is not in this
        ''' strip.
        ''' </summary>
        Protected Overrides Function GetTabBounds(tab As Tab) As Rectangle
            Dim rects As Rectangle() = TabRects()
            For i As Integer = 0 To rects.Length - 1
                If Tabs(i) Is tab Then Return rects(i)
            Next
            Return Rectangle.Empty
        End Function

        Public Overrides Function GetOutline(index As Integer) As GraphicsPath
            Dim path As New GraphicsPath()
            ' The outline is in screen coordinates for the drag handler. The index must be a valid
            ' tab index, or the array access throws.
            path.AddRectangle(RectangleToScreen(TabRects()(index)))
            Return path
        End Function

        ''' <summary>
        ''' Nothing is needed here, because TabRects already squeezes every tab into view.
        ''' </summary>
        Protected Overrides Sub EnsureTabVisible(content As IDockContent)
            ' Every tab is always visible.
        End Sub

        Protected Overrides Sub OnRefreshChanges()
            ' Document strips show their own close button; tool windows rely on the button in
            ' Caption instead. Invalidate redraws the strip after tabs or the active content
            ' change.
            closeButton.Visible = IsDocument AndAlso CloseButtonVisible(DockPane)
            Invalidate()
        End Sub
    End Class

    ''' <summary>Tool-window caption: the pane's caption text and a close button.</summary>
    Private Class Caption
        Inherits DockPaneCaptionBase

        Private ReadOnly closeButton As Label

        Public Sub New(pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            closeButton = NewCloseButton(pane)
            Controls.Add(closeButton)
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            ' The caption is the font height plus 6 px of padding.
            Return Font.Height + 6
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim active As Boolean = DockPane.IsActivated
            e.Graphics.Clear(If(active, SystemColors.Highlight, SystemColors.InactiveCaption))
            ' The × colour is reset on every paint, so it follows the caption's active or inactive
            ' text colour.
            closeButton.ForeColor = If(active, SystemColors.HighlightText, SystemColors.InactiveCaptionText)
            ' The text starts 3 px in, and its width always leaves out the close button's width,
            ' even while the button is hidden.
            TextRenderer.DrawText(e.Graphics, DockPane.CaptionText, Font, New Rectangle(3, 0, Width - 3 - closeButton.Width, Height),
                closeButton.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
        End Sub

        Protected Overrides Sub OnRefreshChanges()
            ' Unlike TabStrip, there is no document test here: a caption always offers the
            ' content's close button when it allows one.
            closeButton.Visible = CloseButtonVisible(DockPane)
            Invalidate()
        End Sub
    End Class

    ''' <summary>The DockWindow constructor is Protected Friend, so it needs a subclass to be made here.</summary>
    Private Class PlainDockWindow
        Inherits DockWindow

        Public Sub New(panel As DockPanel, state As DockState)
            MyBase.New(panel, state)
        End Sub
    End Class

    ''' <summary>The splitter between a dock window and the rest of the panel: drag to resize.</summary>
    Private Class WindowSplitter
        Inherits SplitterBase

        Private ReadOnly host As ISplitterHost

        Public Sub New(host As ISplitterHost)
            ' The host is kept so the splitter can reach its DockPanel for the size and for the
            ' drag.
            Me.host = host
        End Sub

        Protected Overrides ReadOnly Property SplitterSize As Integer
            Get
                ' The size comes from the theme's Measures, so every window splitter uses the same
                ' width.
                Return host.DockPanel.Theme.Measures.SplitterSize
            End Get
        End Property

        Protected Overrides Sub StartDrag()
            ' Starts the library's resize drag from the splitter's bounds in screen coordinates.
            ' The cast needs the host to be a Control.
            host.DockPanel.BeginDrag(host, CType(host, Control).RectangleToScreen(Bounds))
        End Sub
    End Class

    ''' <summary>No auto-hide tabs: this theme's captions offer no auto-hide button.</summary>
    Private Class NoAutoHideStrip
        Inherits AutoHideStripBase

        Public Sub New(panel As DockPanel)
            MyBase.New(panel)
            ' The strip spans the whole DockPanel and is see-through only by its Region, which Mono
            ' does not honour: shown, it would hide the docked panes.
            Visible = False
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            ' Zero height, so the panel reserves no edge space for auto-hide tabs.
            Return 0
        End Function

        Protected Overrides Function HitTest(point As Point) As IDockContent
            Return Nothing
        End Function

        Protected Overrides Function GetTabBounds(tab As Tab) As Rectangle
            Return Rectangle.Empty
        End Function
    End Class

    ''' <summary>
    ''' No drop targets, so a dragged pane can only be floated (DockPanelSuite turns end-user drag
    ''' docking off altogether on Mono). DockIndicator adds these as Controls; they have no size.
    ''' </summary>
    Private Class NoIndicator
        Inherits Control
        Implements DockPanel.IPaneIndicator, DockPanel.IPanelIndicator

        ''' <summary>
        ''' Always returns None, so no drop position ever docks the dragged pane.
        ''' </summary>
        Private Function HitTest(pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            Return DockStyle.None
        End Function

        ''' <summary>
        ''' These auto-properties only store what the drag handler sets; nothing reads them back to
        ''' draw.
        ''' </summary>
        Private Property IndicatorStatus As DockStyle Implements DockPanel.IHitTest.Status
        Private Property IndicatorLocation As Point Implements DockPanel.IPaneIndicator.Location, DockPanel.IPanelIndicator.Location
        Private Property IndicatorVisible As Boolean Implements DockPanel.IPaneIndicator.Visible, DockPanel.IPanelIndicator.Visible
        Private ReadOnly Property IndicatorBounds As Rectangle Implements DockPanel.IPaneIndicator.ClientRectangle, DockPanel.IPanelIndicator.Bounds
        ''' <summary>
        ''' This read-only auto-property is never assigned, so every edge and size reads 0 and the
        ''' indicator takes no space.
        ''' </summary>
        Private ReadOnly Property IndicatorEdge As Integer Implements DockPanel.IPaneIndicator.Left, DockPanel.IPaneIndicator.Top,
            DockPanel.IPaneIndicator.Right, DockPanel.IPaneIndicator.Bottom, DockPanel.IPaneIndicator.Width,
            DockPanel.IPaneIndicator.Height, DockPanel.IPanelIndicator.Width, DockPanel.IPanelIndicator.Height
        ''' <summary>
        ''' An empty path, so nothing is drawn for the indicator.
        ''' </summary>
        Private ReadOnly Property DisplayingGraphicsPath As New GraphicsPath() Implements DockPanel.IPaneIndicator.DisplayingGraphicsPath
    End Class

    ''' <summary>No outline preview while dragging.</summary>
    Private Class NoOutline
        Inherits DockOutlineBase

        ''' <summary>
        ''' Neither showing nor closing draws anything, so a drag shows no preview frame.
        ''' </summary>
        Protected Overrides Sub OnShow()
        End Sub

        Protected Overrides Sub OnClose()
        End Sub
    End Class
End Class
