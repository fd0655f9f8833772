' Stand-in for ICreate.Controls.Bars.ButtonBar and ButtonBarButton: a docked bar of real buttons.
' A ButtonBarButton is a component; setting its Parent puts its button on that bar.

Public Enum ButtonBarPosition
    Left
    Right
End Enum

Public Enum Position
    Top
    Bottom
End Enum

Public Class ButtonBar
    Inherits Panel
    Implements ISupportInitialize

    Private ReadOnly flowButtons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(6), .WrapContents = False}
    Private barPosition As ButtonBarPosition = ButtonBarPosition.Left

    Public Sub New()
        Controls.Add(flowButtons)
    End Sub

    ' Buttons line up from the left, or from the right edge.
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

    Friend Sub addButton(ByVal button As Button)
        flowButtons.Controls.Add(button)
    End Sub

    Friend Sub removeButton(ByVal button As Button)
        flowButtons.Controls.Remove(button)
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

    Public Event Click As EventHandler

    Public Sub New()
        AddHandler btn.Click, Sub(sender, e) RaiseEvent Click(Me, e)
    End Sub

    Public Property Parent As ButtonBar
        Get
            Return barParent
        End Get
        Set(ByVal value As ButtonBar)
            If barParent IsNot Nothing Then barParent.removeButton(btn)
            barParent = value
            If barParent IsNot Nothing Then barParent.addButton(btn)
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

    Public Property Index As Integer
    Public Property MenuText As String
    Public Property Tag As Object

End Class
