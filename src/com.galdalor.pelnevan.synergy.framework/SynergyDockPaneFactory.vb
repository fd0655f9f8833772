' Implements the dock pane factory by forwarding each of the four CreateDockPane overloads, with
' its arguments unchanged, to the factory given at construction. Panes therefore come out exactly
' as the wrapped factory makes them. Any change to how panes are made belongs in these overloads,
' and each one must still pass every argument through.
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Makes the main window's dock panes through the factory it wraps.
''' </summary>
Public Class SynergyDockPaneFactory
    Implements DockPanelExtender.IDockPaneFactory

    ''' <summary>
    ''' Set once in the constructor. It must not be Nothing, because every overload calls it with no
    ''' check.
    ''' </summary>
    Private ReadOnly innerFactory As DockPanelExtender.IDockPaneFactory

    Public Sub New(ByVal inner As DockPanelExtender.IDockPaneFactory)
        innerFactory = inner
    End Sub

    Public Function CreateDockPane(ByVal content As IDockContent, ByVal visibleState As DockState, ByVal show As Boolean) As DockPane Implements DockPanelExtender.IDockPaneFactory.CreateDockPane
        Return innerFactory.CreateDockPane(content, visibleState, show)
    End Function

    ''' <summary>
    ''' This overload makes the pane inside an existing floating window.
    ''' </summary>
    Public Function CreateDockPane(ByVal content As IDockContent, ByVal floatWindow As FloatWindow, ByVal show As Boolean) As DockPane Implements DockPanelExtender.IDockPaneFactory.CreateDockPane
        Return innerFactory.CreateDockPane(content, floatWindow, show)
    End Function

    ''' <summary>
    ''' This overload places the new pane beside previousPane, on the given side, taking the given
    ''' proportion of that space.
    ''' </summary>
    Public Function CreateDockPane(ByVal content As IDockContent, ByVal previousPane As DockPane, ByVal alignment As DockAlignment, ByVal proportion As Double, ByVal show As Boolean) As DockPane Implements DockPanelExtender.IDockPaneFactory.CreateDockPane
        Return innerFactory.CreateDockPane(content, previousPane, alignment, proportion, show)
    End Function

    ''' <summary>
    ''' This overload makes the pane floating at the given bounds.
    ''' </summary>
    Public Function CreateDockPane(ByVal content As IDockContent, ByVal floatWindowBounds As Rectangle, ByVal show As Boolean) As DockPane Implements DockPanelExtender.IDockPaneFactory.CreateDockPane
        Return innerFactory.CreateDockPane(content, floatWindowBounds, show)
    End Function

End Class
