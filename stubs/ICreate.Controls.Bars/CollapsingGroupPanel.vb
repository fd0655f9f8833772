' Stand-in for ICreate.Controls.Bars.CollapsingGroupPanel, written from its callers: a panel under a painted header.
' Clicking the header collapses the panel to the header (and footer, if shown) or expands it to ExpandedHeight.
' The Set... methods give the panel's controls extender-like settings: HideHighlight stops a CommandLink's hover
' underline, Invisible hides the control, TextOnFooter is shown in the footer while the mouse is over the control,
' and Label is only kept.

Public Class CollapsingGroupPanel
    Inherits Panel
    Implements ISupportInitialize

    Private Const headerHeight As Integer = 32
    Private isCollapsed As Boolean
    Private expandedTo As Integer = 100
    Private footerShown As Boolean = True
    Private ReadOnly highlightHidden As New HashSet(Of Control)
    Private ReadOnly labels As New Dictionary(Of Control, String)
    Private ReadOnly footerTexts As New Dictionary(Of Control, String)
    Private footerControl As Control

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Public Property Animate As Boolean
    Public Property ExpandedWidth As Integer
    Public Property WatermarkBounds As Rectangle
    Public Property BorderWidth As Integer = 1
    Public Property BorderPen As PenDefinition
    Public Property BodyBrush As BrushDefinition
    Public Property BodyBorderPen As PenDefinition
    Public Property HeaderBrush As BrushDefinition
    Public Property HeaderBorderPen As PenDefinition
    Public Property HeaderLineBrush As BrushDefinition
    Public Property HeaderFont As Font
    Public Property HeaderImage As Image
    Public Property FooterBrush As BrushDefinition
    Public Property FooterBorderPen As PenDefinition
    Public Property FooterLineBrush As BrushDefinition
    Public Property FooterFont As Font
    Public Property FooterImage As Image
    Public Property LabelFont As Font

    Public Property HeaderText As String
        Get
            Return headerCaption
        End Get
        Set(ByVal value As String)
            headerCaption = value
            Invalidate()
        End Set
    End Property
    Private headerCaption As String = ""

    Public Property FooterText As String
        Get
            Return footerCaption
        End Get
        Set(ByVal value As String)
            footerCaption = value
            Invalidate()
        End Set
    End Property
    Private footerCaption As String = ""

    Public Property FooterTextCollapsed As String
        Get
            Return footerCaptionCollapsed
        End Get
        Set(ByVal value As String)
            footerCaptionCollapsed = value
            Invalidate()
        End Set
    End Property
    Private footerCaptionCollapsed As String = ""

    Public Property ShowFooter As Boolean
        Get
            Return footerShown
        End Get
        Set(ByVal value As Boolean)
            footerShown = value
            If isCollapsed Then Height = collapsedHeight()
            Invalidate()
        End Set
    End Property

    ' Collapsing shrinks the panel to its header; expanding gives it ExpandedHeight again.
    Public Property Collapsed As Boolean
        Get
            Return isCollapsed
        End Get
        Set(ByVal value As Boolean)
            isCollapsed = value
            Height = If(value, collapsedHeight(), expandedTo)
            Invalidate()
        End Set
    End Property

    ' The height when expanded; an expanded panel takes it at once.
    Public Property ExpandedHeight As Integer
        Get
            Return expandedTo
        End Get
        Set(ByVal value As Integer)
            expandedTo = value
            If Not isCollapsed Then Height = value
        End Set
    End Property

    Private Function footerHeight() As Integer
        Return If(footerShown, (If(FooterFont, Font)).Height + 10, 0)
    End Function

    Private Function collapsedHeight() As Integer
        Return headerHeight + footerHeight()
    End Function

    Public Sub SetHideHighlight(ByVal control As Control, ByVal value As Boolean)
        If value Then highlightHidden.Add(control) Else highlightHidden.Remove(control)
        control.Invalidate()
    End Sub

    Friend Function hidesHighlight(ByVal control As Control) As Boolean
        Return highlightHidden.Contains(control)
    End Function

    Public Sub SetInvisible(ByVal control As Control, ByVal value As Boolean)
        control.Visible = Not value
    End Sub

    Public Sub SetLabel(ByVal control As Control, ByVal value As String)
        labels(control) = value
    End Sub

    Public Sub SetTextOnFooter(ByVal control As Control, ByVal value As String)
        If Not footerTexts.ContainsKey(control) Then
            AddHandler control.MouseEnter, Sub(sender, e)
                                               footerControl = control
                                               Invalidate()
                                           End Sub
            AddHandler control.MouseLeave, Sub(sender, e)
                                               footerControl = Nothing
                                               Invalidate()
                                           End Sub
        End If
        footerTexts(control) = value
    End Sub

    Private Function headerBounds() As Rectangle
        Return New Rectangle(0, 0, ClientSize.Width, headerHeight)
    End Function

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button = MouseButtons.Left AndAlso headerBounds().Contains(e.Location) Then Collapsed = Not isCollapsed
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Cursor = If(headerBounds().Contains(e.Location), Cursors.Hand, Cursors.Default)
    End Sub

    Private Shared Sub fill(ByVal g As Graphics, ByVal definition As BrushDefinition, ByVal area As Rectangle)
        If definition Is Nothing OrElse area.Width <= 0 OrElse area.Height <= 0 Then Return
        Using b As Brush = definition.makeBrush(area)
            If b IsNot Nothing Then g.FillRectangle(b, area)
        End Using
    End Sub

    Private Shared Sub outline(ByVal g As Graphics, ByVal definition As PenDefinition, ByVal area As Rectangle, ByVal width As Integer)
        If definition Is Nothing OrElse area.Width <= 0 OrElse area.Height <= 0 Then Return
        Using p As Pen = definition.makePen(width)
            If p IsNot Nothing Then g.DrawRectangle(p, area.X, area.Y, area.Width - 1, area.Height - 1)
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim header As Rectangle = headerBounds()
        Dim footer As New Rectangle(0, ClientSize.Height - footerHeight(), ClientSize.Width, footerHeight())
        Dim body As Rectangle = Rectangle.FromLTRB(0, header.Bottom, ClientSize.Width, footer.Top)

        fill(g, BodyBrush, body)
        outline(g, BodyBorderPen, body, 1)

        fill(g, HeaderBrush, header)
        fill(g, HeaderLineBrush, New Rectangle(0, header.Bottom - 2, header.Width, 2))
        outline(g, HeaderBorderPen, header, 1)
        Dim textLeft As Integer = 6
        If HeaderImage IsNot Nothing Then
            Dim side As Integer = Math.Min(headerHeight - 6, Math.Max(HeaderImage.Width, HeaderImage.Height))
            g.DrawImage(HeaderImage, New Rectangle(textLeft, (headerHeight - side) \ 2, side, side))
            textLeft += side + 4
        End If
        ' A chevron on the right: pointing down to expand, up to collapse.
        Dim mid As Integer = headerHeight \ 2
        Dim arrowX As Integer = header.Right - 16
        Dim tip As Integer = If(isCollapsed, 3, -3)
        Using arrowPen As New Pen(ForeColor, 2)
            g.DrawLines(arrowPen, {New Point(arrowX - 4, mid - tip), New Point(arrowX, mid + tip), New Point(arrowX + 4, mid - tip)})
        End Using
        TextRenderer.DrawText(g, headerCaption, If(HeaderFont, Font), Rectangle.FromLTRB(textLeft, 0, arrowX - 8, headerHeight), ForeColor,
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)

        If footerShown Then
            fill(g, FooterBrush, footer)
            fill(g, FooterLineBrush, New Rectangle(0, footer.Top, footer.Width, 2))
            outline(g, FooterBorderPen, footer, 1)
            Dim footerLeft As Integer = 6
            If FooterImage IsNot Nothing Then
                Dim side As Integer = Math.Min(footer.Height - 4, Math.Max(FooterImage.Width, FooterImage.Height))
                g.DrawImage(FooterImage, New Rectangle(footerLeft, footer.Top + (footer.Height - side) \ 2, side, side))
                footerLeft += side + 4
            End If
            Dim caption As String = If(isCollapsed, footerCaptionCollapsed, footerCaption)
            If footerControl IsNot Nothing AndAlso Not String.IsNullOrEmpty(footerTexts(footerControl)) Then caption = footerTexts(footerControl)
            TextRenderer.DrawText(g, caption, If(FooterFont, Font), Rectangle.FromLTRB(footerLeft, footer.Top, footer.Right - 4, footer.Bottom), ForeColor,
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End If

        outline(g, BorderPen, ClientRectangle, BorderWidth)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

End Class
