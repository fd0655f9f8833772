' Stand-in for ICreate.Controls.Bars.ButtonBar, ButtonBarButton and ButtonBarSeparator, written from their callers: a docked bar of real buttons.
' A ButtonBarButton or ButtonBarSeparator is a component; setting its Parent puts it on that bar, in the order of its Index.

Public Enum ButtonBarPosition
    Left
    Right
    Bottom
End Enum

Public Enum Position
    Top
    Bottom
End Enum

Public Enum ButtonBarStyle
    Label
End Enum

Public Class ButtonBar
    Inherits Panel
    Implements ISupportInitialize

    Private ReadOnly flowButtons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(6), .WrapContents = False}
    Private ReadOnly itemOrder As New Dictionary(Of Control, Integer)
    Private barPosition As ButtonBarPosition = ButtonBarPosition.Left
    Friend ReadOnly tips As New ToolTip

    Public Sub New()
        Controls.Add(flowButtons)
    End Sub

    ' Buttons line up from the left (Left, Bottom), or from the right edge (Right).
    Public Property ButtonBarPosition As ButtonBarPosition
        Get
            Return barPosition
        End Get
        Set(ByVal value As ButtonBarPosition)
            barPosition = value
            flowButtons.FlowDirection = If(value = ButtonBarPosition.Right, FlowDirection.RightToLeft, FlowDirection.LeftToRight)
        End Set
    End Property

    Public Property MenuPosition As Position
    Public Property NumberOfDesignTimeItems As Integer
    Public Property Style As ButtonBarStyle
    Public Property Animate As Boolean
    Public Property HotBackColor As Color
    Public Property ActiveBackColor As Color
    Public Property CheckedForeColor As Color

    ' Controls put on the bar itself (a search box, say) stay in front of the button row.
    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        If e.Control IsNot flowButtons Then flowButtons.SendToBack()
    End Sub

    Friend Sub addItem(ByVal item As Control, ByVal index As Integer)
        itemOrder(item) = index
        flowButtons.Controls.Add(item)
        Dim slot As Integer = 0
        For Each entry In itemOrder.OrderBy(Function(pair) pair.Value)
            flowButtons.Controls.SetChildIndex(entry.Key, slot)
            slot += 1
        Next
    End Sub

    Friend Sub removeItem(ByVal item As Control)
        itemOrder.Remove(item)
        flowButtons.Controls.Remove(item)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

End Class

Public Class ButtonBarButton
    Inherits Component

    Private ReadOnly btn As New Button With {.AutoSize = True, .TextImageRelation = TextImageRelation.ImageBeforeText}
    Private barParent As ButtonBar
    Private itemIndex As Integer
    Private tipText As String
    Private isEnabled As Boolean = True

    Public Event Click As EventHandler

    Public Sub New()
        AddHandler btn.Click, Sub(sender, e) RaiseEvent Click(Me, e)
    End Sub

    Public Property Parent As ButtonBar
        Get
            Return barParent
        End Get
        Set(ByVal value As ButtonBar)
            If barParent IsNot Nothing Then barParent.removeItem(btn)
            barParent = value
            If barParent IsNot Nothing Then
                barParent.addItem(btn, itemIndex)
                barParent.tips.SetToolTip(btn, tipText)
            End If
        End Set
    End Property

    ' Place on the bar, counted from its start.
    Public Property Index As Integer
        Get
            Return itemIndex
        End Get
        Set(ByVal value As Integer)
            itemIndex = value
            If barParent IsNot Nothing Then barParent.addItem(btn, value)
        End Set
    End Property

    ' Kept apart from the button's own Enabled, which also reads False while its form is disabled.
    Public Property Enabled As Boolean
        Get
            Return isEnabled
        End Get
        Set(ByVal value As Boolean)
            isEnabled = value
            btn.Enabled = value
        End Set
    End Property

    Public Property Tip As String
        Get
            Return tipText
        End Get
        Set(ByVal value As String)
            tipText = value
            If barParent IsNot Nothing Then barParent.tips.SetToolTip(btn, value)
        End Set
    End Property

    Public Property Text As String
        Get
            Return btn.Text
        End Get
        Set(ByVal value As String)
            btn.Text = value
        End Set
    End Property

    Public Property Image As Image
        Get
            Return btn.Image
        End Get
        Set(ByVal value As Image)
            btn.Image = value
        End Set
    End Property

    Public Property Font As Font
        Get
            Return btn.Font
        End Get
        Set(ByVal value As Font)
            btn.Font = value
        End Set
    End Property

    Public Property ForeColor As Color
        Get
            Return btn.ForeColor
        End Get
        Set(ByVal value As Color)
            btn.ForeColor = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return btn.Name
        End Get
        Set(ByVal value As String)
            btn.Name = value
        End Set
    End Property

    Public Property MenuText As String
    Public Property Tag As Object

End Class

Public Class ButtonBarSeparator
    Inherits Component

    Private ReadOnly line As New Label With {.BorderStyle = BorderStyle.Fixed3D, .Size = New Size(2, 24), .Margin = New Padding(6, 3, 6, 3)}
    Private barParent As ButtonBar
    Private itemIndex As Integer

    Public Property Parent As ButtonBar
        Get
            Return barParent
        End Get
        Set(ByVal value As ButtonBar)
            If barParent IsNot Nothing Then barParent.removeItem(line)
            barParent = value
            If barParent IsNot Nothing Then barParent.addItem(line, itemIndex)
        End Set
    End Property

    Public Property Index As Integer
        Get
            Return itemIndex
        End Get
        Set(ByVal value As Integer)
            itemIndex = value
            If barParent IsNot Nothing Then barParent.addItem(line, value)
        End Set
    End Property

    Public Property Name As String
        Get
            Return line.Name
        End Get
        Set(ByVal value As String)
            line.Name = value
        End Set
    End Property

    Public Property Tag As Object

End Class
