Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports ICreate.Controls
''' <summary>
''' Fills the command bar's collapsible sections at run time from plugins. AddCommandLink builds one
''' link per plugin, copying its look from the designed portfolio link, and puts it in the section
''' for the plugin's category. The link gets a temporary Y position that holds the plugin's order.
''' After all links are added, AdjustCollapsingGroupPanels must be called: it restacks each
''' section's links by that Y, stretches them to full width and sets the expanded height to fit.
''' </summary>
Public Class frmCommandBar

    Public Sub New()
        MyBase.New(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the designed controls. AddCommandLink reads clPortfolioProjects and the section
    ''' panels, so this must run before any link is added.
    ''' </summary>
    Protected Overrides Sub initializeForm()
        InitializeComponent()

    End Sub


    Public Function AddCommandLink(ByVal plugin As ISynergyPlugin) As Bars.CommandLink
        Dim link As New Bars.CommandLink
        link.AutomaticHeight = False
        link.AutomaticSize = False
        link.Animate = clPortfolioProjects.Animate
        link.Height = clPortfolioProjects.Height
        link.ImageAlign = clPortfolioProjects.ImageAlign
        link.TextAlign = clPortfolioProjects.TextAlign
        link.Image = plugin.getCommandLinkBitmap()
        ' Adding 99999 puts plugin links below every designed link (the largest designed Y is
        ' 215), and the later sort turns the order into position: orders 3 and 1 give Y values
        ' 100002 and 100000, so order 1 is stacked first.
        link.Location = New Drawing.Point(0, 99999 + plugin.getCommandLinkOrder())
        link.Text = plugin.getCommandLinkText()
        link.Enabled = plugin.isPluginEnabled()
        ' A category with no case here leaves the link returned but attached to no section.
        Select Case plugin.getCommandLinkCategory()
            Case SynergyPluginCategory.PORTFOLIO
                link.Parent = cgpnlPortfolio
                cgpnlPortfolio.Controls.Add(link)
            Case SynergyPluginCategory.Reference
                link.Parent = cgpnlReference
                cgpnlReference.Controls.Add(link)
            Case SynergyPluginCategory.CAPACITY_MODELING
                link.Parent = cgpnlModeling
                cgpnlModeling.Controls.Add(link)
            Case SynergyPluginCategory.ENV_MODELING
                link.Parent = cgpnlEnvironmental
                cgpnlEnvironmental.Controls.Add(link)
            Case SynergyPluginCategory.PERF_MODELING
                link.Parent = cgpnPerformanceSizing
                cgpnPerformanceSizing.Controls.Add(link)
            Case SynergyPluginCategory.Designers
                link.Parent = cgpnlDesigners
                cgpnlDesigners.Controls.Add(link)
            Case SynergyPluginCategory.Reports
                link.Parent = cgpnlReports
                cgpnlReports.Controls.Add(link)
            Case SynergyPluginCategory.Tools
                link.Parent = cgpnlTools
                cgpnlTools.Controls.Add(link)
        End Select
        Return link
    End Function


    Public Sub AdjustCollapsingGroupPanels()
        AdjustCollapsingGroupPanel(cgpnlPortfolio)
        AdjustCollapsingGroupPanel(cgpnlReference)
        AdjustCollapsingGroupPanel(cgpnlModeling)
        AdjustCollapsingGroupPanel(cgpnlEnvironmental)
        AdjustCollapsingGroupPanel(cgpnPerformanceSizing)
        AdjustCollapsingGroupPanel(cgpnlDesigners)
        AdjustCollapsingGroupPanel(cgpnlReports)
        AdjustCollapsingGroupPanel(cgpnlTools)
    End Sub

    Private Sub AdjustCollapsingGroupPanel(ByVal cgPanel As Bars.CollapsingGroupPanel)
        If Not cgPanel Is Nothing Then

            Dim panelWidth As Integer = cgPanel.ClientRectangle.Width

            ' Stacking starts at 34 to leave room for the section header, matching the designed
            ' links' Y of 34.
            Dim currentTop As Integer = 34
            Dim i As Integer
            Dim j As Integer
            ' With no controls the upper bound is -1, so the array is empty, no loop runs and
            ' ExpandedHeight becomes 38.
            Dim myArray(cgPanel.Controls.Count - 1) As Control
            Dim minIndex As Integer

            For i = 0 To cgPanel.Controls.Count - 1
                myArray(i) = cgPanel.Controls(i)
            Next

            ' Selection sort by ascending Y; minIndex tracks the smallest Y found so far.
            For i = 0 To cgPanel.Controls.Count - 1
                minIndex = i
                For j = i + 1 To cgPanel.Controls.Count - 1
                    If myArray(j).Location.Y < myArray(minIndex).Location.Y Then
                        minIndex = j
                    End If
                Next

                If Not minIndex = i Then
                    Dim temp As Control = myArray(i)
                    myArray(i) = myArray(minIndex)
                    myArray(minIndex) = temp
                End If
            Next

            For Each ctl As Control In myArray
                ctl.Location = New Point(0, currentTop)
                ctl.Width = panelWidth
                ' For example, Portfolio with its designed link plus one plugin link, both 52
                ' high, gives tops of 34 and 86 and ends at 138.
                currentTop += ctl.Size.Height
            Next

            ' Adds 4 pixels below the last link, so the example above expands to 142.
            cgPanel.ExpandedHeight = currentTop + 4
        End If
    End Sub

End Class
