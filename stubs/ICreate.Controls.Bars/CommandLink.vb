' Stand-in for ICreate.Controls.Bars.CommandLink, written from its callers: a clickable link that draws its image and text.
' Clicking it (or Enter or Space while it has focus) raises Click. Under the mouse its text is underlined, unless its
' CollapsingGroupPanel hides the highlight for it.

Public Enum Justification
    Left = 0
End Enum

Public Class CommandLink
    Inherits Control
    Implements ISupportInitialize

    Private Const inset As Integer = 4
    Private linkImage As Image
    Private relation As TextImageRelation = TextImageRelation.ImageBeforeText
    Private imageAlignment As ContentAlignment = ContentAlignment.MiddleCenter
    Private textAlignment As ContentAlignment = ContentAlignment.MiddleCenter
    Private initializing As Boolean
    Private hot As Boolean

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.Selectable, True)
        BackColor = Color.Transparent
        Cursor = Cursors.Hand
    End Sub

    ' When set, a change of text, image or text-image relation resizes the link to fit them; when only AutomaticHeight is set,
    ' such a change fits the height to the current width. Neither applies between BeginInit and EndInit.
    Public Property AutomaticSize As Boolean = True
    Public Property AutomaticHeight As Boolean
    Public Property Animate As Boolean
    Public Property TextJustification As Justification

    Public Property Image As Image
        Get
            Return linkImage
        End Get
        Set(ByVal value As Image)
            linkImage = value
            contentChanged()
        End Set
    End Property

    Public Property TextImageRelation As TextImageRelation
        Get
            Return relation
        End Get
        Set(ByVal value As TextImageRelation)
            relation = value
            contentChanged()
        End Set
    End Property

    Public Property ImageAlign As ContentAlignment
        Get
            Return imageAlignment
        End Get
        Set(ByVal value As ContentAlignment)
            imageAlignment = value
            Invalidate()
        End Set
    End Property

    Public Property TextAlign As ContentAlignment
        Get
            Return textAlignment
        End Get
        Set(ByVal value As ContentAlignment)
            textAlignment = value
            Invalidate()
        End Set
    End Property

    Protected Overrides ReadOnly Property DefaultSize As Size
        Get
            Return New Size(150, 40)
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        contentChanged()
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        hot = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        hot = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space Then OnClick(EventArgs.Empty)
    End Sub

    Private Sub contentChanged()
        If Not initializing Then
            If AutomaticSize Then
                Size = GetPreferredSize(Size.Empty)
            ElseIf AutomaticHeight Then
                Height = GetPreferredSize(New Size(Width, 0)).Height
            End If
        End If
        Invalidate()
    End Sub

    Private Function imageSize() As Size
        Return If(linkImage Is Nothing, Size.Empty, linkImage.Size)
    End Function

    Private Function sideBySide() As Boolean
        Return relation = TextImageRelation.ImageBeforeText OrElse relation = TextImageRelation.TextBeforeImage
    End Function

    Private Function stacked() As Boolean
        Return relation = TextImageRelation.ImageAboveText OrElse relation = TextImageRelation.TextAboveImage
    End Function

    ' Without a width the text stays on one line; with one, it wraps in what the image leaves.
    Public Overrides Function GetPreferredSize(ByVal proposedSize As Size) As Size
        Dim img As Size = imageSize()
        Dim gap As Integer = If(linkImage Is Nothing OrElse Text.Length = 0, 0, inset)
        Dim textSize As Size
        If proposedSize.Width > 0 Then
            Dim textWidth As Integer = proposedSize.Width - 2 * inset - If(sideBySide(), img.Width + gap, 0)
            textSize = TextRenderer.MeasureText(Text, Font, New Size(Math.Max(textWidth, 1), Integer.MaxValue), TextFormatFlags.WordBreak)
        Else
            textSize = TextRenderer.MeasureText(Text, Font)
        End If
        If Text.Length = 0 Then textSize = Size.Empty
        Dim content As Size
        If sideBySide() Then
            content = New Size(img.Width + gap + textSize.Width, Math.Max(img.Height, textSize.Height))
        ElseIf stacked() Then
            content = New Size(Math.Max(img.Width, textSize.Width), img.Height + gap + textSize.Height)
        Else
            content = New Size(Math.Max(img.Width, textSize.Width), Math.Max(img.Height, textSize.Height))
        End If
        Return New Size(content.Width + 2 * inset, content.Height + 2 * inset)
    End Function

    ' Column and row of an alignment: 0 left or top, 1 centre or middle, 2 right or bottom.
    Private Shared Function alignColumn(ByVal alignment As ContentAlignment) As Integer
        Dim bits As Integer = CInt(alignment)
        Return If((bits And &H444) <> 0, 2, If((bits And &H222) <> 0, 1, 0))
    End Function

    Private Shared Function alignRow(ByVal alignment As ContentAlignment) As Integer
        Dim bits As Integer = CInt(alignment)
        Return If(bits >= &H100, 2, If(bits >= &H10, 1, 0))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim area As Rectangle = Rectangle.Inflate(ClientRectangle, -inset, -inset)
        Dim img As Size = imageSize()
        Dim gap As Integer = If(linkImage Is Nothing, 0, inset)
        Dim imageArea As Rectangle = area
        Dim textArea As Rectangle = area
        Select Case relation
            Case TextImageRelation.ImageBeforeText
                imageArea.Width = img.Width
                textArea = Rectangle.FromLTRB(area.Left + img.Width + gap, area.Top, area.Right, area.Bottom)
            Case TextImageRelation.TextBeforeImage
                imageArea = Rectangle.FromLTRB(area.Right - img.Width, area.Top, area.Right, area.Bottom)
                textArea.Width = area.Width - img.Width - gap
            Case TextImageRelation.ImageAboveText
                imageArea.Height = img.Height
                textArea = Rectangle.FromLTRB(area.Left, area.Top + img.Height + gap, area.Right, area.Bottom)
            Case TextImageRelation.TextAboveImage
                imageArea = Rectangle.FromLTRB(area.Left, area.Bottom - img.Height, area.Right, area.Bottom)
                textArea.Height = area.Height - img.Height - gap
        End Select

        If linkImage IsNot Nothing Then
            Dim x As Integer = imageArea.X + (imageArea.Width - img.Width) * alignColumn(imageAlignment) \ 2
            Dim y As Integer = imageArea.Y + (imageArea.Height - img.Height) * alignRow(imageAlignment) \ 2
            If Enabled Then
                e.Graphics.DrawImage(linkImage, New Rectangle(x, y, img.Width, img.Height))
            Else
                ControlPaint.DrawImageDisabled(e.Graphics, linkImage, x, y, SystemColors.Control)
            End If
        End If

        Dim flags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis
        flags = flags Or {TextFormatFlags.Left, TextFormatFlags.HorizontalCenter, TextFormatFlags.Right}(alignColumn(textAlignment))
        flags = flags Or {TextFormatFlags.Top, TextFormatFlags.VerticalCenter, TextFormatFlags.Bottom}(alignRow(textAlignment))
        Dim groupPanel As CollapsingGroupPanel = TryCast(Parent, CollapsingGroupPanel)
        Dim highlight As Boolean = hot AndAlso Enabled AndAlso (groupPanel Is Nothing OrElse Not groupPanel.hidesHighlight(Me))
        Using textFont As New Font(Font, If(highlight, Font.Style Or FontStyle.Underline, Font.Style))
            TextRenderer.DrawText(e.Graphics, Text, textFont, textArea, If(Enabled, ForeColor, SystemColors.GrayText), flags)
        End Using
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        initializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        initializing = False
        Invalidate()
    End Sub

End Class
