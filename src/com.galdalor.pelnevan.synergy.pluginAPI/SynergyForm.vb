Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The base of every plug-in window and of the framework's own windows: a docking document with
''' the tab menu (Close All But This, Close All Tabs) that the main window answers. Derived forms
''' build their controls in initializeForm, which the constructor calls.
''' </summary>
Public Class SynergyForm
    Inherits DockContent

    Protected ReadOnly spPlugin As SynergyPlugin
    Protected ReadOnly mpCloneFrom As MyPortfolioDataRootNode

    Public ReadOnly mnuCloseAllButThis As New ToolStripMenuItem("Close All But This")
    Public ReadOnly mnuCloseAllTabs As New ToolStripMenuItem("Close All Tabs")

    ''' <param name="plugin">the plug-in the form belongs to, Nothing for the framework's own forms</param>
    ''' <param name="cloneFrom">My Portfolio data the form opens with, or Nothing</param>
    Public Sub New(ByVal plugin As SynergyPlugin, ByVal cloneFrom As MyPortfolioDataRootNode)
        MyBase.New()
        spPlugin = plugin
        mpCloneFrom = cloneFrom
        TabPageContextMenuStrip = New ContextMenuStrip
        TabPageContextMenuStrip.Items.AddRange(New ToolStripItem() {mnuCloseAllButThis, mnuCloseAllTabs})
        initializeForm()
        If spPlugin IsNot Nothing AndAlso spPlugin.isPluginSingleInstance() Then spPlugin.singleFormInstance = Me
    End Sub

    Protected Overridable Sub initializeForm()
    End Sub

    ''' <summary>The size of the form's window when it floats; empty for the dock panel's own.</summary>
    Public Property DefaultFloatingSize As Drawing.Size

    Protected Overrides Sub OnDockStateChanged(ByVal e As EventArgs)
        MyBase.OnDockStateChanged(e)
        If DockState = DockState.Float AndAlso Not DefaultFloatingSize.IsEmpty Then FloatPane.FloatWindow.Size = DefaultFloatingSize
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        If spPlugin IsNot Nothing AndAlso spPlugin.singleFormInstance Is Me Then spPlugin.singleFormInstance = Nothing
        MyBase.OnFormClosed(e)
    End Sub

End Class
