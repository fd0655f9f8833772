Imports Syncfusion.Windows.Forms.Tools

''' <summary>
''' Keeps two trees in step: the left tree lists module files grouped by folder, the right tree
''' holds the chosen modules in output order, and a left node stays disabled while its copy sits on
''' the right; every change to the right tree ends in UpdateMe so the Generate button follows the
''' title-page rule.
''' </summary>
Public Class frmChooseDocModules

#Region "Declarations"
    ''' <summary>
    ''' Each node's Tag carries a DocInfo whose Type tells a folder grouping node from a selectable
    ''' module file; FindTreeNode and the click handlers branch on it.
    ''' </summary>
    Public Enum DocType
        Directory
        Doc
    End Enum
    Public Structure DocInfo
        Dim Type As DocType
        ''' <summary>
        ''' For a Directory node this holds the path of the first file that caused the folder node
        ''' to be made, not the folder path.
        ''' </summary>
        Dim Doc As String 'The full path to the Filename
        Dim IsReadOnly As Boolean 'Indicates if this doc is ReadOnly
        ''' <summary>
        ''' Every construction in this class omits it, so it stays -1.
        ''' </summary>
        Dim Ordinal As Long

        Public Sub New(ByVal Filename As String, ByVal Type As DocType, Optional ByVal IsReadOnly As Boolean = False, Optional ByVal Ordinal As Long = -1)
            Me.Doc = Filename
            Me.Type = Type
            Me.IsReadOnly = IsReadOnly
            Me.Ordinal = Ordinal
        End Sub
    End Structure
#End Region

#Region "Controls"
    ''' <summary>
    ''' The left tree is filled before the combo index is reset, because
    ''' ComboBox1_SelectedIndexChanged looks modules up in that tree.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ReadAvailableDocModules()
        Me.ComboBox1.SelectedIndex = -1
        ' Sets the value that |DataDirectory| in a connection string resolves to, before the Load
        ' handler fills the table adapters.
        AppDomain.CurrentDomain.SetData("DataDirectory", ASPEN_Utils.ASPEN_Util.GetPluginDirectory())
    End Sub

    ''' <summary>
    ''' Generate is enabled only when the first chosen module's text matches the Like pattern
    ''' "*Title*", e.g. "Cover_Title" passes and "Intro" fails; an empty right tree also disables
    ''' it.
    ''' </summary>
    Private Sub UpdateMe()
        If Me.TreeViewAdv2.Nodes.Count = 0 Then

            Me.Button_Generate.Enabled = False
        ElseIf Me.TreeViewAdv2.Nodes(0).Text Like "*Title*" Then

            Me.Button_Generate.Enabled = True
            Me.ErrorProvider1.SetError(Me.Button_Generate, "")
        Else
            Me.Button_Generate.Enabled = False
            ' Keeps the error icon steady rather than blinking.
            ErrorProvider1.BlinkStyle = ErrorBlinkStyle.NeverBlink
            Me.ErrorProvider1.SetError(Me.Button_Generate, "Must have a Title Page as the first module of a document.")

        End If

    End Sub

#End Region

#Region "Search"
    Public Sub ReadAvailableDocModules()
        Dim DocDirectory As String = ASPEN_Utils.ASPEN_Util.GetPluginDirectory & "\DocumentModules"
        ' Searches all subfolders; with a three-letter extension pattern .NET also matches longer
        ' extensions, so .docx files are listed too.
        Dim DocList As String() = IO.Directory.GetFiles(DocDirectory, "*.doc", IO.SearchOption.AllDirectories)
        Dim DirList As String() = IO.Directory.GetDirectories(DocDirectory)

        For Each strFile As String In DocList
            ' The file name is the text after the last backslash (or the system's separator), and the
            ' node text is the part before its first dot, so "Intro.v2.doc" shows as "Intro".
            Dim strSplitFile() As String = strFile.Split("\"c, IO.Path.DirectorySeparatorChar)
            Dim strFileName As String = strSplitFile(strSplitFile.Length - 1)
            Dim SplitFile() As String = strFileName.Split("."c)
            Dim ConvertedName() As String = SplitFile(0).Split("_"c)

            ' Only the immediate folder name is used, so files in DocumentModules\A\Intro and
            ' DocumentModules\B\Intro share one "Intro" group, and files directly in
            ' DocumentModules go under a "DocumentModules" group.
            Dim ParentDirectory = strSplitFile(strSplitFile.Length - 2)

            Dim nodeParentDirectory As TreeNodeAdv = FindTreeNode(ParentDirectory, DocType.Directory, Me.TreeViewAdv1.Root)
            If nodeParentDirectory Is Nothing Then
                nodeParentDirectory = New TreeNodeAdv
                nodeParentDirectory.Text = ParentDirectory
                nodeParentDirectory.Tag = New DocInfo(strFile, DocType.Directory)
                nodeParentDirectory.ShowCheckBox = False
                Me.TreeViewAdv1.Nodes.Add(nodeParentDirectory)
            End If


            Dim myNode As New TreeNodeAdv
            myNode.Text = SplitFile(0)
            myNode.Tag = New DocInfo(strFile, DocType.Doc)
            myNode.ShowCheckBox = False
            nodeParentDirectory.Nodes.Add(myNode)
        Next
        ' Sorts the top-level group nodes by their text.
        Me.TreeViewAdv1.Nodes.Sort(SortOrder.Ascending)
    End Sub

    ''' <summary>
    ''' Depth-first search: checks the node, then its children, then recurses into its next sibling,
    ''' so the first match in tree order wins when texts repeat, and recursion depth grows with the
    ''' number of siblings.
    ''' </summary>
    Public Function FindTreeNode(ByVal SearchText As String, ByVal SearchNodeType As DocType, ByVal myNode As TreeNodeAdv) As TreeNodeAdv
        If myNode Is Nothing Then
            Return Nothing
        End If
        ' A Tag of Nothing converts to a default DocInfo, whose Type is Directory, the first enum
        ' member.
        Dim tmpDocInfo As DocInfo = CType(myNode.Tag, DocInfo)
        Select Case tmpDocInfo.Type
            Case SearchNodeType
                'node type matched already - now, is the text a match?
                If SearchText = myNode.Text Then
                    'text matched too. 
                    Return myNode
                End If
        End Select

        If myNode.HasChildren Then
            For Each tn As TreeNodeAdv In myNode.Nodes
                Dim foundNode As TreeNodeAdv = FindTreeNode(SearchText, SearchNodeType, tn)
                If foundNode Is Nothing Then
                Else
                    Return foundNode
                End If
            Next
        End If

        If Not myNode.NextNode Is Nothing Then
            Dim foundNode As TreeNodeAdv = FindTreeNode(SearchText, SearchNodeType, myNode.NextNode)
            If foundNode Is Nothing Then

            Else
                Return foundNode
            End If
        End If

        Return Nothing
    End Function

#End Region

#Region "Document List"
    ''' <summary>
    ''' Clearing the right tree's selection and disabling Remove makes only one side's buttons
    ''' active at a time.
    ''' </summary>
    Private Sub TreeViewAdv1_Click(sender As Object, e As EventArgs) Handles TreeViewAdv1.Click
        If Me.TreeViewAdv1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Dim tmpDocInfo As DocInfo = CType(Me.TreeViewAdv1.SelectedNode.Tag, DocInfo)
        If Me.TreeViewAdv1.SelectedNode.Enabled = False Or (tmpDocInfo.Type = frmChooseDocModules.DocType.Directory) Then
            'The node is greyed out already. Don't allow it to be selected (only selected to new documents).
            TreeViewAdv1.SelectedNode = Nothing
            Button_Add.Enabled = False
        Else
            'Node is enabled and is a document - can be added.
            Button_Add.Enabled = True
        End If
        Button_Remove.Enabled = False
        TreeViewAdv2.SelectedNode = Nothing

    End Sub

    ''' <summary>
    ''' Add_Doc handles a missing selection itself with a message; a selected node already added
    ''' (disabled) is not added again.
    ''' </summary>
    Private Sub Button_Add_Click(sender As Object, e As EventArgs) Handles Button_Add.Click
        If Me.TreeViewAdv1.SelectedNode IsNot Nothing AndAlso Me.TreeViewAdv1.SelectedNode.Enabled = False Then
            Exit Sub
        End If
        Add_Doc(Me.TreeViewAdv1.SelectedNode)
        UpdateMe()

    End Sub

    Private Sub Button_Remove_Click(sender As Object, e As EventArgs) Handles Button_Remove.Click
        Remove_Doc(Me.TreeViewAdv2.SelectedNode)
        UpdateMe()

    End Sub

    ''' <summary>
    ''' The copy shares the original's DocInfo, and disabling the original stops the same module
    ''' being added twice, since the click, double-click and Add handlers refuse disabled nodes.
    ''' </summary>
    Private Sub Add_Doc(tn1 As TreeNodeAdv)
        If tn1 Is Nothing Then
            MsgBox("Please select a document to add")
            Exit Sub
        End If

        Dim newNode As New TreeNodeAdv
        newNode.Text = tn1.Text
        newNode.Tag = tn1.Tag

        newNode.ShowCheckBox = False
        tn1.Enabled = False

        Me.TreeViewAdv2.Nodes.Add(newNode)
    End Sub

    ''' <summary>
    ''' With no node to remove it does nothing. The left original is the module node with the same
    ''' file path; the right node is removed only when such a node is found.
    ''' </summary>
    Private Sub Remove_Doc(tn2 As TreeNodeAdv)
        If tn2 Is Nothing Then
            Exit Sub
        End If

        Dim tn1 As TreeNodeAdv = Me.TreeViewAdv1.Nodes.Cast(Of TreeNodeAdv)().SelectMany(Function(g) g.Nodes.Cast(Of TreeNodeAdv)()).FirstOrDefault(Function(n) CType(n.Tag, DocInfo).Doc = CType(tn2.Tag, DocInfo).Doc)
        If tn1 Is Nothing Then
        Else
            tn1.Enabled = True
            tn2.Remove()
        End If
    End Sub

#End Region

#Region "Report List"
    ''' <summary>
    ''' Up and Down are enabled according to whether the selected node has a previous or next
    ''' sibling.
    ''' </summary>
    Private Sub TreeViewAdv2_Click(sender As Object, e As EventArgs) Handles TreeViewAdv2.Click
        If Me.TreeViewAdv2.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Me.Button_Remove.Enabled = True
        Me.Button_Add.Enabled = False
        Me.TreeViewAdv1.SelectedNode = Nothing
        If TreeViewAdv2.SelectedNode.PrevNode Is Nothing Then
            Button_Up.Enabled = False
        Else
            Button_Up.Enabled = True
        End If
        If TreeViewAdv2.SelectedNode.NextNode Is Nothing Then
            Button_Down.Enabled = False
        Else
            Button_Down.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The moved node is reselected so repeated clicks keep moving the same module, and UpdateMe
    ''' runs because the move may change which module is first.
    ''' </summary>
    Private Sub Button_Up_Click(sender As Object, e As EventArgs) Handles Button_Up.Click
        Dim tnMe As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = TreeViewAdv2.SelectedNode
        If tnMe Is Nothing Then
            Exit Sub
        End If
        Dim tnPrev As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = tnMe.PrevNode
        If tnPrev Is Nothing Then
            Exit Sub
        End If
        tnMe.Move(tnPrev, Syncfusion.Windows.Forms.Tools.NodePositions.Before)
        TreeViewAdv2.SelectedNode = tnMe
        If tnMe.PrevNode Is Nothing Then
            Button_Up.Enabled = False
        End If
        Button_Down.Enabled = True
        UpdateMe()
    End Sub

    ''' <summary>
    ''' Mirror of Button_Up_Click, moving the node after its next sibling.
    ''' </summary>
    Private Sub Button_Down_Click(sender As Object, e As EventArgs) Handles Button_Down.Click

        Dim tnMe As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = TreeViewAdv2.SelectedNode
        If tnMe Is Nothing Then
            Exit Sub
        End If
        Dim tnNext As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = tnMe.NextNode
        If tnNext Is Nothing Then
            Exit Sub
        End If
        tnMe.Move(tnNext, Syncfusion.Windows.Forms.Tools.NodePositions.After)
        TreeViewAdv2.SelectedNode = tnMe
        If tnMe.NextNode Is Nothing Then
            Button_Down.Enabled = False
        End If
        Button_Up.Enabled = True
        UpdateMe()

    End Sub

#End Region

    Private Sub TreeViewAdv1_DoubleClick(sender As Object, e As EventArgs) Handles TreeViewAdv1.DoubleClick
        If Me.TreeViewAdv1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Dim tmpDocInfo As DocInfo = CType(Me.TreeViewAdv1.SelectedNode.Tag, DocInfo)
        If tmpDocInfo.Type = DocType.Doc AndAlso Not TreeViewAdv1.SelectedNode.Enabled = False Then
            Add_Doc(Me.TreeViewAdv1.SelectedNode)
        End If
        UpdateMe()
    End Sub

    ''' <summary>
    ''' Paths are collected in right-tree order, which is the order passed to
    ''' OpenAndPopulateTemplate.
    ''' </summary>
    Private Sub Button_Generate_Click(sender As Object, e As EventArgs) Handles Button_Generate.Click
        Dim doclist As New List(Of String)
        For Each tn As TreeNodeAdv In Me.TreeViewAdv2.Nodes
            Dim tmpDocInfo As DocInfo = CType(tn.Tag, DocInfo)
            doclist.Add(tmpDocInfo.Doc)
        Next
        ModularWord.OpenAndPopulateTemplate(ASPEN_Utils.ASPEN_Globals.FilerDS, doclist)
        ' The metric is logged after generation; a MissingMethodException from the logging library
        ' is shown as a message and not rethrown, so the document is still produced.
        Try
            ASPEN_Utils.SDSMetricsLog.logSDSMetrics(ASPEN_Utils.MetricCode.SDS_DocOutput)
        Catch ex As MissingMethodException
            MsgBox("Some of the functions in SDS have to be disabled since your GaldaLor Synergy is out of date. To fully utilize all of the SDS functions, you need upgrade your GaldaLor Synergy to 2.2.0.4 or above.")
        End Try
    End Sub

    ''' <summary>
    ''' Each adapter has ClearBeforeFill set, so a fill replaces the table's rows rather than
    ''' appending.
    ''' </summary>
    Private Sub frmChooseDocModules_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.PresetsTableAdapter.Fill(Me.DocsDataSet.Presets)
        Me.PresetMembersTableAdapter1.Fill(Me.DocsDataSet.PresetMembers)
        Me.DocListTableAdapter1.Fill(Me.DocsDataSet.DocList)
    End Sub

    ''' <summary>
    ''' Remove_Doc re-enables each left original, so after the loop every module can be chosen
    ''' again.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        'remove all nodes on the righthand side, then use the selected preset to find its documents in the table
        Do While Me.TreeViewAdv2.Nodes.Count > 0
            Remove_Doc(Me.TreeViewAdv2.Nodes(0))
        Loop


        Dim preset_member As DocsDataSet.PresetMembersRow
        Dim doc As DocsDataSet.DocListRow
        ' Filters PresetMembers by the selected preset and sorts by Order, so members with Order
        ' 2, 1, 3 are added as 1, 2, 3.
        Dim rows() As DataRow = Me.DocsDataSet.PresetMembers.Select("Preset = '" & ComboBox1.SelectedValue & "'", "Order ASC")
        For Each preset_member In rows
            ' The DocName is then matched against node text, so it must equal the file name before
            ' its first dot to be found.
            doc = Me.DocsDataSet.DocList.FindByDocName(preset_member.DocName)
            Dim tn As TreeNodeAdv = FindTreeNode(doc.DocName, frmChooseDocModules.DocType.Doc, Me.TreeViewAdv1.Root)
            If tn Is Nothing Then
            Else
                Add_Doc(tn)
            End If
        Next
        UpdateMe()
    End Sub

    ''' <summary>
    ''' Clears whatever preset the combo shows once the tables are filled, so the form opens with
    ''' nothing chosen and Generate disabled.
    ''' </summary>
    Private Sub frmChooseDocModules_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.ComboBox1.SelectedIndex = -1
        UpdateMe()
    End Sub
End Class
