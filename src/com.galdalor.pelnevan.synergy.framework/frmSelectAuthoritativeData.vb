Imports com.galdalor.pelnevan.synergy.pluginAPI

''' <summary>
''' Asked when two results of the same plug-in are both authoritative: the user keeps one, and
''' ClearNode is the other, whose flag is to be cleared. Cancel keeps both as they are.
''' </summary>
Public Class frmSelectAuthoritativeData
    Inherits Form

    Private ReadOnly mpCurrent As MyPortfolioDataRootNode
    Private ReadOnly mpNew As MyPortfolioDataRootNode
    Private ReadOnly rbCurrent As New RadioButton With {.Location = New Point(12, 44), .Size = New Size(400, 22)}
    Private ReadOnly rbNew As New RadioButton With {.Location = New Point(12, 70), .Size = New Size(400, 22), .Checked = True}

    Public Sub New(ByVal current As MyPortfolioDataRootNode, ByVal newData As MyPortfolioDataRootNode)
        mpCurrent = current
        mpNew = newData
        Text = "Select Authoritative Data"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(424, 140)
        rbCurrent.Text = "Keep the current result: " & current.Label
        rbNew.Text = "Use the new result: " & newData.Label
        Dim lblAsk As New Label With {.Location = New Point(12, 12), .Size = New Size(400, 26), .Text = "Only one result of a plug-in can be authoritative. Which one?"}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(256, 104), .Size = New Size(75, 26)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(337, 104), .Size = New Size(75, 26)}
        Controls.AddRange(New Control() {lblAsk, rbCurrent, rbNew, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>The result whose authoritative flag is to be cleared.</summary>
    Public ReadOnly Property ClearNode As MyPortfolioDataRootNode
        Get
            Return If(rbNew.Checked, mpCurrent, mpNew)
        End Get
    End Property

End Class
