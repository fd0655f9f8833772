Imports com.galdalor.pelnevan.synergy.metrics.reporting
Imports com.galdalor.pelnevan.synergy.common
Imports com.galdalor.pelnevan.synergy.databus
Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.Drawing
Imports Syncfusion.Windows.Forms
Imports com.galdalor.pelnevan.synergy.indexserver
Imports com.galdalor.pelnevan.synergy.framework.My.Resources
Imports com.galdalor.pelnevan.synergy.pluginAPI.MyPortfolioPermissionManager

Partial Public Class frmProjects
    Inherits com.galdalor.pelnevan.synergy.pluginAPI.SynergyForm

    ' This form causes a point of non-linear behaviour and flow because the
    ' selected node of the tvProjects TreeView is also shared with a parallel
    ' DetailsPane (which is different for each plugin). Thus, each plugin that
    ' wants to set up a DetailsPane must know what this node is ahead of time.

    Private frmPrint As New frmProjectsPrint

    Private Cancelled As Boolean = True

    ''' <summary>
    ''' Passed to createTreeNodeAdv each time a portfolio is built.
    ''' </summary>
    Dim bDisplayAllNodes As Boolean = False

    Dim brSelected As New BrushInfo(System.Drawing.Color.Yellow)

    Public Sub New()
        MyBase.New(Nothing, Nothing)
    End Sub

    Protected Overrides Sub initializeForm()
        InitializeComponent()
    End Sub

    Private treeViewHighlightTracker As New TreeViewAdvDragHighlightTracker(tvProjects)

    Private Sub DisplayXmlFile(ByVal filename As String, ByVal tvw As TreeViewAdv)
        Dim mpRoot As MyPortfolioRoot
        mpRoot = MyPortfolioNodeFactory.Instance.createFromXmlDocument(filename)
        DisplayMyPortfolioNodes(mpRoot, tvw)
    End Sub

    ''' <summary>
    ''' If the factory returns Nothing, the tree is left as it was, which is empty on first load.
    ''' Shown relies on that empty tree to detect a failed load.
    ''' </summary>
    Private Sub DisplayMyPortfolioNodes(ByVal mpRoot As MyPortfolioNode, ByVal tvw As TreeViewAdv)
        Dim TreeNode As Syncfusion.Windows.Forms.Tools.TreeNodeAdv

        TreeNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(mpRoot, Nothing, bDisplayAllNodes, False)
        If TreeNode IsNot Nothing Then
            ' BeginUpdate and EndUpdate hold back repainting while the old nodes are cleared and
            ' the new root is added, so the tree is redrawn once.
            tvw.BeginUpdate()
            tvw.Nodes.Clear()
            tvw.Nodes.Add(TreeNode)
            If (tvw.Nodes.Count > 0) Then
                ' Only the root is expanded, so its direct children show and deeper levels stay
                ' collapsed.
                tvw.Nodes.Item(0).Expand()
            End If
            tvw.EndUpdate()
        End If

    End Sub

    ''' <summary>
    ''' The details control is removed from layoutRight before the form is torn down, so it is not
    ''' disposed along with the form's own child controls.
    ''' </summary>
    Private Sub frmProjects_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ctrlDetails IsNot Nothing Then
            layoutRight.Controls.Remove(ctrlDetails)
            ctrlDetails = Nothing
        End If
    End Sub

    Private Sub frmProjects_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim m_sText As String, prjResp As MsgBoxResult
        CounterProject -= 1
        ' An enabled Save button means the portfolio has unsaved changes. Because the form has
        ' already closed, the prompt offers only Yes or No, and closing cannot be cancelled here.
        If btnSave.Enabled Then
            m_sText = "Synergy 'My Portfolio' has changed." & vbNewLine & vbNewLine & _
                    "Do you want to save changes you made to '" & Me.Tag & "'?"
            prjResp = MsgBoxResult.No
            prjResp = MsgBox(m_sText, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Save Synergy 'My Portfolio' Changes?")

            If prjResp = MsgBoxResult.Yes Then
                ' Tag holds the portfolio's file path. It is trimmed so the changes are saved back
                ' to the same file that was loaded.
                saveMyPortfolio(tvProjects, Trim(Me.Tag))
            End If
        End If
        ' These lines mirror the menu switching in Load, so New and Open become available again.
        frmMainSynergy.SavePortfolioToolStripMenuItem1.Enabled = False
        frmMainSynergy.SavePortfolioAsToolStripMenuItem.Enabled = False
        frmMainSynergy.ClosePortfolioToolStripMenuItem.Enabled = False
        frmMainSynergy.NewPortfolioToolStripMenuItem.Enabled = True
        frmMainSynergy.OpenPortfolioToolStripMenuItem.Enabled = True

    End Sub

    Private Sub frmProjects_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor

        'When a portfolio is opened, set the portfolio sub menu item to enabled.
        frmMainSynergy.SavePortfolioToolStripMenuItem1.Enabled = True
        frmMainSynergy.SavePortfolioAsToolStripMenuItem.Enabled = True
        frmMainSynergy.ClosePortfolioToolStripMenuItem.Enabled = True
        frmMainSynergy.NewPortfolioToolStripMenuItem.Enabled = False
        frmMainSynergy.OpenPortfolioToolStripMenuItem.Enabled = False

        Me.AcceptButton = btOK

        PublicProjectHandle = Me.Handle

        ' If no file name was supplied, the path comes from the MyPortfolioDefault setting in the
        ' MyPortfolio section.
        If Trim(Me.Tag) = "" Then
            ' in the unusual case that we open "My Portfolio" without naming a file,
            ' then use registry database setting.  
            Me.Tag = SynergySettings.Instance.getValue("MyPortfolio", "MyPortfolioDefault", Nothing)
        End If
        DisplayXmlFile(Me.Tag, tvProjects)

        Me.Text = "My Portfolio -- " & Me.Tag

        '2008-142 Disable the Save button on the Tool Bar because we are just opening the tree
        btnSave.Enabled = False
        Me.Cursor = Cursors.Default

        'APPTPR00393538 enable owner draw to get my custom print format sent to the printer
        tvProjects.OwnerDrawNodes = True
        tvProjects.OwnerDrawNodesBackground = True

        ' The root is selected before enableButtons runs.
        If tvProjects.Nodes.Count > 0 Then
            tvProjects.SelectedNode = tvProjects.Nodes(0)
        End If

        enableButtons()

    End Sub

    Private bShownOnce As Boolean = False

    Private Sub frmProjects_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' The flag makes the load check run at most once for this form.
        If bShownOnce Then Return
        bShownOnce = True
        'APPTPR00701814 Verify that My Portfolio was actually loaded before enabling the Save button
        If tvProjects.Nodes.Count <= 0 Then
            Dim DialogTitle As String = My.Resources.TITLE_CANT_LOAD_MY_PORTFOLIO
            Dim DialogMessage As String = Nothing
            If (Not System.IO.File.Exists(Me.Tag)) Then
                ' Me.Tag and vbNewLine are passed as format arguments 0 and 1 of the resource
                ' message.
                DialogMessage = String.Format(My.Resources.MSG_CANT_LOAD_MY_PORTFOLIO_MISSING, Me.Tag, vbNewLine)
            Else
                DialogMessage = String.Format(My.Resources.MSG_CANT_LOAD_MY_PORTFOLIO_INVALID, Me.Tag, vbNewLine)
            End If
            MessageBox.Show(DialogMessage, DialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Save is disabled before Close so that FormClosed does not offer to save an empty
            ' portfolio. Mono raises Shown inside the dock panel's Show: the form closes once
            ' that Show is done.
            btnSave.Enabled = False
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End If
    End Sub

    Private Sub bbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        ' The whole tvProjects tree is copied into the print form's TreeView1 (emptied of the last
        ' print's copy) and fully expanded before that form is shown modally.
        frmPrint.TreeView1.Nodes.Clear()
        IterateTreeNodesToPrint(Me.tvProjects.Nodes, Nothing)

        frmPrint.TreeView1.ExpandAll()
        frmPrint.ShowDialog()


    End Sub

    ''' <summary>
    ''' Copies a TreeViewAdv node collection into standard TreeNodes, depth first. A rootNode of
    ''' Nothing means the nodes go at the top level. For example, root A with child B adds A to
    ''' TreeView1.Nodes, then recurses with A as rootNode, which adds B under A.
    ''' </summary>
    Private Sub IterateTreeNodesToPrint(ByVal lstNodes As TreeNodeAdvCollection, ByVal rootNode As TreeNode)
        For Each tnode As TreeNodeAdv In lstNodes

            Dim ChildNode As New TreeNode(tnode.Text)
            ChildNode.Text = tnode.Text
            ' The closed and open image indexes map to ImageIndex and SelectedImageIndex, so the
            ' printed nodes keep their icons.
            ChildNode.ImageIndex = tnode.ClosedImgIndex
            ChildNode.SelectedImageIndex = tnode.OpenImgIndex

            If rootNode IsNot Nothing Then

                ' Selecting rootNode and then adding to SelectedNode.Nodes places the copy under
                ' rootNode.
                frmPrint.TreeView1.SelectedNode = rootNode
                frmPrint.TreeView1.SelectedNode.Nodes.Add(ChildNode)

            Else
                frmPrint.TreeView1.Nodes.Add(ChildNode)
                frmPrint.TreeView1.SelectedNode = ChildNode
            End If

            IterateTreeNodesToPrint(tnode.Nodes, ChildNode)   ' will recursively call itself

        Next

    End Sub

    ''' <summary>
    ''' The optional argument is ignored. The call only clears CheckedNodes, which removes the marks
    ''' left by an earlier search.
    ''' </summary>
    Private Sub ClearBackColor(Optional ByVal lstNodes As TreeNodeAdvCollection = Nothing)
        tvProjects.CheckedNodes.Clear()
        Return

    End Sub

    Private Sub FindByText()

        Dim objNode As TreeNodeAdv

        tvProjects.BeginUpdate()

        ' Search text that is empty or only spaces skips the recursive search. Any nodes already
        ' checked are still brought into view below.
        If Len(Trim(tbSearch.Text)) > 0 Then

            For Each objNode In tvProjects.Nodes

                FindRecursive(objNode)

            Next
        End If


        If tvProjects.CheckedNodes.Count > 0 Then
            ' The root is scrolled into view first, then the first checked node, so the view ends
            ' on the first match.
            tvProjects.Nodes(0).BringIntoView()
            tvProjects.CheckedNodes(0).BringIntoView()

            tvProjects.Focus()
        End If

        tvProjects.EndUpdate()

    End Sub

End Class
