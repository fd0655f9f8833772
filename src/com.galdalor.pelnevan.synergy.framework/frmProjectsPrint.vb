' Prints a tree as text: the Print button opens a PrintDialog on pdTree, BeginPrint flattens
' TreeView1 into lstLines, and each PrintPage call draws from nNextLine until the bottom margin.
' Both fields are rebuilt at the start of each print job.
Imports System.Drawing.Printing

''' <summary>
''' My Portfolio's print window: the tree copied into TreeView1, printed one node a line,
''' indented by depth.
''' </summary>
Public Class frmProjectsPrint
    Inherits Form

    Public ReadOnly TreeView1 As New TreeView With {.Dock = DockStyle.Fill}
    Private WithEvents pdTree As New PrintDocument
    Private lstLines As List(Of String)
    Private nNextLine As Integer

    Public Sub New()
        Text = "Print My Portfolio"
        ClientSize = New Size(420, 480)
        StartPosition = FormStartPosition.CenterParent
        Dim btnPrint As New Button With {.Text = "Print...", .Dock = DockStyle.Bottom}
        AddHandler btnPrint.Click, Sub(sender, e)
                                       Using dlg As New PrintDialog With {.Document = pdTree}
                                           If dlg.ShowDialog(Me) = DialogResult.OK Then pdTree.Print()
                                       End Using
                                   End Sub
        Controls.AddRange(New Control() {TreeView1, btnPrint})
    End Sub

    ''' <summary>
    ''' Walks depth-first, parent before children, adding four spaces per level, so a root's child
    ''' is printed after one indent.
    ''' </summary>
    Private Sub addLines(ByVal nodes As TreeNodeCollection, ByVal strIndent As String)
        For Each tn As TreeNode In nodes
            lstLines.Add(strIndent & tn.Text)
            addLines(tn.Nodes, strIndent & "    ")
        Next
    End Sub

    Private Sub pdTree_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles pdTree.BeginPrint
        lstLines = New List(Of String)
        addLines(TreeView1.Nodes, "")
        ' Resetting here lets a second print from the same form start again at the first line.
        nNextLine = 0
    End Sub

    Private Sub pdTree_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles pdTree.PrintPage
        Dim y As Single = e.MarginBounds.Top
        Dim fHeight As Single = TreeView1.Font.GetHeight(e.Graphics)
        ' A line is drawn only when it fits wholly above the bottom margin.
        While nNextLine < lstLines.Count AndAlso y + fHeight <= e.MarginBounds.Bottom
            e.Graphics.DrawString(lstLines(nNextLine), TreeView1.Font, Brushes.Black, e.MarginBounds.Left, y)
            y += fHeight
            nNextLine += 1
        End While
        ' True makes PrintDocument raise PrintPage again, resuming at nNextLine.
        e.HasMorePages = nNextLine < lstLines.Count
    End Sub

End Class
