' Stand-in for ICreate.Controls.Bars.BrushDefinition and PenDefinition, written from their callers: colours with alpha that the bar controls paint with.
' A brush is solid in its first colour, or for any other style a gradient through its non-empty colours; an empty first colour paints nothing.

Imports System.Drawing.Drawing2D

Public Enum BrushStyle
    Solid = 0
End Enum

Public Enum FadeDirection
    Horizontal = 0
    Vertical = 2
End Enum

Public Class PenDefinition

    Private ReadOnly penColor As Color

    Public Sub New(ByVal baseColor As Color, ByVal alpha As Integer)
        penColor = If(baseColor.IsEmpty, baseColor, Color.FromArgb(alpha, baseColor))
    End Sub

    ' Nothing when the colour is empty.
    Friend Function makePen(ByVal width As Integer) As Pen
        If penColor.IsEmpty Then Return Nothing
        Return New Pen(penColor, Math.Max(width, 1))
    End Function

End Class

Public Class BrushDefinition

    Private ReadOnly style As BrushStyle
    Private ReadOnly fade As FadeDirection
    Private ReadOnly colors As New List(Of Color)

    Public Sub New(ByVal brushKind As BrushStyle, ByVal color1 As Color, ByVal alpha1 As Integer, ByVal color2 As Color, ByVal alpha2 As Integer,
                   ByVal fadeDirection As FadeDirection, ByVal color3 As Color, ByVal alpha3 As Integer, ByVal color4 As Color, ByVal alpha4 As Integer)
        style = brushKind
        fade = fadeDirection
        If color1.IsEmpty Then Return
        For Each pair In {Tuple.Create(color1, alpha1), Tuple.Create(color2, alpha2), Tuple.Create(color3, alpha3), Tuple.Create(color4, alpha4)}
            If Not pair.Item1.IsEmpty Then colors.Add(Color.FromArgb(pair.Item2, pair.Item1))
        Next
    End Sub

    ' Nothing when the brush paints nothing.
    Friend Function makeBrush(ByVal area As Rectangle) As Brush
        If colors.Count = 0 Then Return Nothing
        If style = BrushStyle.Solid OrElse colors.Count = 1 OrElse area.Width <= 0 OrElse area.Height <= 0 Then Return New SolidBrush(colors(0))
        Dim gradient As New LinearGradientBrush(area, colors(0), colors(colors.Count - 1), If(fade = FadeDirection.Vertical, 90.0F, 0.0F))
        Dim blend As New ColorBlend(colors.Count)
        For i As Integer = 0 To colors.Count - 1
            blend.Colors(i) = colors(i)
            blend.Positions(i) = CSng(i / (colors.Count - 1))
        Next
        gradient.InterpolationColors = blend
        Return gradient
    End Function

End Class
