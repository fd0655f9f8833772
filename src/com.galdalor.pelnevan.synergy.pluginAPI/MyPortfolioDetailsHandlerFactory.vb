''' <summary>
''' Finds the details pane handler for a My Portfolio node: the one the node's plug-in offers.
''' </summary>
Public Class MyPortfolioDetailsHandlerFactory

    Private Shared ReadOnly theInstance As New MyPortfolioDetailsHandlerFactory

    Public Shared ReadOnly Property Instance() As MyPortfolioDetailsHandlerFactory
        Get
            Return theInstance
        End Get
    End Property

    ''' <summary>
    ''' The handler of the plug-in whose data holds the node, or Nothing when the node is no
    ''' plug-in's or its plug-in offers none.
    ''' </summary>
    Public Function createHandler(ByVal mpNode As MyPortfolioNode) As IMyPortfolioDetailsHandler
        Dim mpCurrent As MyPortfolioNode = mpNode
        While mpCurrent IsNot Nothing AndAlso Not TypeOf mpCurrent Is MyPortfolioDataRootNode
            mpCurrent = mpCurrent.Parent
        End While
        If mpCurrent Is Nothing Then Return Nothing
        Dim plugin As ISynergyPlugin = SynergyPluginManager.findPlugin(CType(mpCurrent, MyPortfolioDataRootNode).Specifications.PluginID)
        If plugin Is Nothing Then Return Nothing
        Return plugin.getMyPortfolioDetailsHandler(mpNode)
    End Function

End Class
