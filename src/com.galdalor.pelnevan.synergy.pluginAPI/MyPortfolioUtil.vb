''' <summary>
''' Searches of the My Portfolio tree.
''' </summary>
Public Class MyPortfolioUtil

    ''' <summary>The solution that holds the node (or is the node), or Nothing.</summary>
    Public Shared Function findContainingSolution(ByVal mpNode As MyPortfolioNode) As MyPortfolioSolution
        While mpNode IsNot Nothing
            If TypeOf mpNode Is MyPortfolioSolution Then Return CType(mpNode, MyPortfolioSolution)
            mpNode = mpNode.Parent
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds the data root nodes under mpNode (and mpNode itself, when it is one) to alNodes; with
    ''' bDirectChildrenOnly, only mpNode's own children are looked at.
    ''' </summary>
    Public Shared Sub findDataRootNodes(ByVal mpNode As MyPortfolioNode, ByVal alNodes As ArrayList, ByVal bDirectChildrenOnly As Boolean)
        If mpNode Is Nothing Then Return
        If TypeOf mpNode Is MyPortfolioDataRootNode Then alNodes.Add(mpNode)
        For Each mpChild As MyPortfolioNode In mpNode.Children
            If bDirectChildrenOnly Then
                If TypeOf mpChild Is MyPortfolioDataRootNode Then alNodes.Add(mpChild)
            Else
                findDataRootNodes(mpChild, alNodes, False)
            End If
        Next
    End Sub

    ''' <summary>Adds the authoritative data root nodes of the subtree to alNodes.</summary>
    Public Shared Sub findAuthoritativeDataRootNodes(ByVal mpNode As MyPortfolioNode, ByVal alNodes As ArrayList)
        Dim alAll As New ArrayList
        findDataRootNodes(mpNode, alAll, False)
        For Each mpData As MyPortfolioDataRootNode In alAll
            If mpData.Authoritative Then alNodes.Add(mpData)
        Next
    End Sub

    ''' <summary>The solution with that id in the subtree, or Nothing.</summary>
    Public Shared Function findSolution(ByVal strSolutionID As String, ByVal mpNode As MyPortfolioNode) As MyPortfolioSolution
        If mpNode Is Nothing Then Return Nothing
        If TypeOf mpNode Is MyPortfolioSolution AndAlso CType(mpNode, MyPortfolioSolution).SolutionID = strSolutionID Then
            Return CType(mpNode, MyPortfolioSolution)
        End If
        For Each mpChild As MyPortfolioNode In mpNode.Children
            Dim mpFound As MyPortfolioSolution = findSolution(strSolutionID, mpChild)
            If mpFound IsNot Nothing Then Return mpFound
        Next
        Return Nothing
    End Function

End Class
