Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

''' <summary>
''' The plug-in's RDS questionnaire: frmQuestionaireOptions chooses the sold packages and their
''' options, and the questionnaire is made from the same template the form reads.
''' </summary>
Public Module RDSQuestionaire

    Public Const TemplateName As String = "RDS+ Discovery Questionnaire v0.4.xls"

    ''' <summary>
    ''' The plug-in's job: asks for the packages and options, then saves the questionnaire under
    ''' &lt;OutputPath&gt;\&lt;Company&gt;\&lt;Project&gt; and tells where.
    ''' </summary>
    Public Sub Run()
        Dim strDir As String = ASPEN_Util.GenerateSaveDirStandAlone()
        If strDir Is Nothing Then Exit Sub
        Using frm As New frmQuestionaireOptions
            If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
            Dim strFile As String = MakeQuestionaire(frm, strDir)
            MsgBox("The questionnaire is in: " & strFile, , "RDS+ Questionnaire")
        End Using
        SDSMetricsLog.logSDSMetrics(MetricCode.SDS_RDSQuestionaireOutput)
    End Sub

    ''' <summary>
    ''' Copies the template into strDir with the unsold package sheets removed and, on the sold
    ''' ones, the rows (A2:A500, as the form reads them) whose option tags name none of the chosen
    ''' options. Untagged rows stay; "Qualification" is no option: a row tagged only with it stays.
    ''' Title, Site Info and hidden sheets stay as they are.
    ''' </summary>
    Public Function MakeQuestionaire(ByVal frm As frmQuestionaireOptions, ByVal strDir As String) As String
        Dim sold As New HashSet(Of String)
        For Each row As DataGridViewRow In frm.DataGridView1.Rows
            If CBool(row.Cells("Sold").Value) Then sold.Add(CStr(row.Cells("RDSModule").Value))
        Next

        Dim wb As IWorkbook
        Using fs As New FileStream(ASPEN_Util.GetPluginDirectory() & "\DocumentTemplates\" & TemplateName, FileMode.Open, FileAccess.Read)
            wb = New HSSFWorkbook(fs)
        End Using
        For i As Integer = wb.NumberOfSheets - 1 To 0 Step -1
            Dim sh As ISheet = wb.GetSheetAt(i)
            If sh.SheetName = "Title" OrElse sh.SheetName = "Site Info" OrElse wb.IsSheetHidden(i) OrElse wb.IsSheetVeryHidden(i) Then Continue For
            If Not sold.Contains(sh.SheetName) Then
                wb.RemoveSheetAt(i)
                Continue For
            End If
            Dim chosen As New HashSet(Of String)
            Dim box As Control = frm.Controls(String.Format("RDSModule_Groupbox_{0}_Options", sh.SheetName))
            If box IsNot Nothing Then
                For Each cb As CheckBox In box.Controls.OfType(Of CheckBox)()
                    If cb.Checked Then chosen.Add(cb.Text)
                Next
            End If
            For r As Integer = Math.Min(499, sh.LastRowNum) To 1 Step -1
                Dim row As IRow = sh.GetRow(r)
                If row Is Nothing OrElse row.GetCell(0) Is Nothing Then Continue For
                Dim tags As String() = Split(row.GetCell(0).ToString(), "+").Where(Function(t) t <> "" AndAlso t <> "Qualification").ToArray()
                If tags.Length = 0 OrElse tags.Any(Function(t) chosen.Contains(t)) Then Continue For
                sh.RemoveRow(row)
                Dim nLast As Integer = sh.LastRowNum
                If r < nLast Then
                    ' The rows below move up one; NPOI leaves an empty row where the last one was.
                    sh.ShiftRows(r + 1, nLast, -1)
                    If sh.GetRow(nLast) IsNot Nothing Then sh.RemoveRow(sh.GetRow(nLast))
                End If
            Next
        Next

        If Not Directory.Exists(strDir) Then Directory.CreateDirectory(strDir)
        Dim strFile As String = strDir & TemplateName
        Using fs As New FileStream(strFile, FileMode.Create)
            wb.Write(fs)
        End Using
        Return strFile
    End Function

End Module
