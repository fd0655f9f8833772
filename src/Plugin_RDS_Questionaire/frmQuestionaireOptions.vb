Imports Aspose.Cells

''' <summary>
''' The constructor fills the package grid and sheetOptionsList from the template, then lays out one
''' options group box per package; every later grid change re-runs that layout so only sold packages
''' show their options.
''' </summary>
Public Class frmQuestionaireOptions
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    ''' <summary>
    ''' On a form shown with ShowDialog, assigning DialogResult closes it and returns OK to the
    ''' caller.
    ''' </summary>
    Private Sub Button_GenerateQuestionaire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GenerateQuestionaire.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Maps each package sheet name to its distinct option names; being sorted by key, the options
    ''' boxes stack in name order rather than in workbook order.
    ''' </summary>
    Public sheetOptionsList As SortedList(Of String, List(Of String))

    Private Sub CheckBox_SAN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_SAN.CheckedChanged
        GroupBox_SANOptions.Visible = CheckBox_SAN.Checked
    End Sub


    Sub New()
        InitializeComponent()
        ' Must exist before PopulatePackages, because GetSheetOptions adds into it.
        sheetOptionsList = New SortedList(Of String, List(Of String))


        PopulatePackages()

        ' Runs after the grid is filled, since visibility is read from the Sold cells.
        CreateOptionsGroupBox()
    End Sub

    Private Sub PopulatePackages()
        Dim lic As New License()

        lic.SetLicense("Aspose.Cells.lic")

        Dim wb As New Workbook()

        wb.Open(ASPEN_Utils.ASPEN_Util.GetPluginDirectory() + "\DocumentTemplates\RDS+ Discovery Questionnaire v0.4.xls")

        ' Every visible sheet except Site Info and Title becomes one grid row.
        For Each ws As Worksheet In wb.Worksheets

            If ws.Name = "Site Info" Then
                Continue For
            End If

            If ws.Name = "Title" Then
                Continue For
            End If

            If ws.IsVisible = False Then
                Continue For
            End If

            ' Only the Base package starts marked as sold.
            Me.DataGridView1.Rows.Add(ws.Name, IIf(ws.Name = "Base", True, False))
            GetSheetOptions(ws)

        Next

        wb = Nothing
    End Sub

    Private Sub GetSheetOptions(ByVal sh As Aspose.Cells.Worksheet)
        Dim foundList As New List(Of String)
        ' Scans the 499 cells A2:A500 of the first column.
        Dim rng As Range = sh.Cells.CreateRange("A2", "A500")

        For i As Long = 0 To rng.RowCount - 1
            Dim cValue As String = rng.Item(i, 0).Value
            Dim splitItem() As String
            ' Empty cells hold Nothing, which VB treats as equal to "", so they are skipped.
            If cValue = "" Then Continue For

            splitItem = Split(cValue, "+")

            ' Options are kept in first-seen order without duplicates, e.g. "NFS+CIFS" then
            ' "CIFS+Qualification" yields NFS, CIFS.
            For Each item As String In splitItem
                If item = "Qualification" Then Continue For

                If foundList.Contains(item) = False Then foundList.Add(item)
            Next
        Next

        'Make sure we only add once
        If sheetOptionsList.ContainsKey(sh.Name) = False Then
            ' A repeated sheet name keeps its first list.
            sheetOptionsList.Add(sh.Name, foundList)
        End If

    End Sub

    Private Sub CreateOptionsGroupBox()
        Dim lastTop As Long = 11
        Dim lastGroupBoxControlIndex As Long = 0
        Dim addToControl As Boolean = False

        If sheetOptionsList Is Nothing Then

            Exit Sub
        End If

        For Each item As KeyValuePair(Of String, List(Of String)) In sheetOptionsList
            Dim optionsList As List(Of String) = item.Value
            Dim moduleName As String = item.Key
            Dim box As GroupBox
            Dim cb As CheckBox
            Dim checkboxTop As Long

            If optionsList.Count = 0 Then Continue For

            ' Looks the box up by name, so repeated calls reuse the box instead of adding another.
            box = Me.Controls(String.Format("RDSModule_Groupbox_{0}_Options", moduleName))

            'If this doesn't exist, we need to create it
            If box Is Nothing Then
                'Needs to be created
                box = New GroupBox
                box.Name = String.Format("RDSModule_Groupbox_{0}_Options", moduleName)
                ' The box and its checkboxes are added to the form only on the pass that creates
                ' it.
                addToControl = True
            End If

            ' 23pixels is about 1.33 lines
            box.Width = 175
            ' For 3 options: 3*23+24 = 93 pixels; the next visible box then starts at 11+93+6 =
            ' 110.
            box.Height = (optionsList.Count * 23) + 24
            box.Text = String.Format("{0} Options", moduleName)
            box.Visible = isModuleEnabled(moduleName)

            If box.Visible Then
                box.Location = New Point(558, lastTop)

                lastGroupBoxControlIndex += 1
                ' Hidden boxes keep their old Location and take no vertical space.
                lastTop += box.Height + 6
            End If

            ' Each checkbox sits 23 pixels below the one before it, the first at 20.
            checkboxTop = 20

            'Add the controls

            If addToControl Then
                For Each optionName As String In optionsList
                    cb = New CheckBox
                    cb.Text = optionName
                    cb.Name = String.Format("ModuleOption_Checkbox_{0}_{1}", moduleName, optionName)
                    cb.Checked = False
                    cb.Location = New Point(6, checkboxTop)

                    'Add
                    checkboxTop += 23
                    box.Controls.Add(cb)
                Next
            End If

            If addToControl Then Me.Controls.Add(box)
        Next


    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

    End Sub

    Private Sub DataGridView1_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating

    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' Any grid value change re-runs the layout, so sold or unsold packages show or hide their
        ' boxes.
        CreateOptionsGroupBox()
    End Sub

    Public moduleEnabled As New Dictionary(Of String, Boolean)

    Function isModuleEnabled(ByVal moduleName As String) As Boolean
        For Each item As DataGridViewRow In DataGridView1.Rows
            If item.Cells("RDSModule").Value = moduleName Then
                ' If no row has this package name, the function falls through and returns False.
                Return item.Cells("Sold").Value
            End If
        Next
    End Function

    Private Sub DataGridView1_CurrentCellDirtyStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If DataGridView1.IsCurrentCellDirty Then

            'commit the edit
            DataGridView1.CommitEdit(System.Windows.Forms.DataGridViewDataErrorContexts.Commit)
        End If
        CreateOptionsGroupBox()
    End Sub
End Class
