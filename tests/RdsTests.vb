' The RDS questionnaire options form and the plug-in's RDS Questionnaire job are tested, with
' args(1) choosing the mode. In "form" mode the options form is shown alone. Otherwise the job
' runs from the plug-in window, once cancelled and once with choices. Because showing the form
' blocks, OnDialog starts a timer that finds the modal form and acts on it from inside its message
' loop. Results go into the AppDomain's data slots for the test class. The generated workbook is
' read with NPOI, and the output folder is removed in Finally.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports GaldaLor.ASPEN.StorageDesignStudio
Imports Plugin_RDS_Questionaire

' The RDS questionnaire as the program runs it: the options form reads the plug-in's template, and
' the plug-in window's RDS Questionnaire job makes the questionnaire from the choices.
Public Class RdsScenario
    ' Runs act on the first modal frmQuestionaireOptions once it shows.
    Private Shared Sub OnDialog(ByVal act As Action(Of frmQuestionaireOptions))
        ' Ticks are raised by the running message loop, including the one inside ShowDialog, so
        ' the action can reach the modal form while the caller is still blocked.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub(sender, e)
                                 ' Only a visible modal form matches, so an instance that has been
                                 ' created but not yet shown is passed over.
                                 Dim f = Application.OpenForms.OfType(Of frmQuestionaireOptions)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal)
                                 If f Is Nothing Then Return
                                 ' The timer stops before the action runs, so the action runs once
                                 ' even if it closes the form.
                                 tmr.Stop()
                                 act(f)
                             End Sub
        tmr.Start()
    End Sub

    Private Shared Sub SetSold(ByVal frm As frmQuestionaireOptions, ByVal strPackage As String, ByVal bSold As Boolean)
        ' A row is matched by its RDSModule cell text; changing its Sold cell shows or hides that
        ' package's options box, for example SAN becomes visible once it is sold.
        For Each row As DataGridViewRow In CType(Member(frm, "DataGridView1"), DataGridView).Rows
            If CStr(row.Cells("RDSModule").Value) = strPackage Then row.Cells("Sold").Value = bSold
        Next
    End Sub

    ' Each options box shown: "<text>:<visible>:<its checkboxes>".
    Private Shared Function Boxes(ByVal frm As Form) As String
        ' Sorting by ordinal name makes the order stable: "RDSModule_Groupbox_Base_Options" comes
        ' before "RDSModule_Groupbox_SAN_Options" because B sorts before S.
        Return String.Join("|", frm.Controls.OfType(Of GroupBox)().Where(Function(g) g.Name.StartsWith("RDSModule_Groupbox_")).
                           OrderBy(Function(g) g.Name, StringComparer.Ordinal).
                           Select(Function(g) g.Text & ":" & g.Visible & ":" & String.Join(",", g.Controls.OfType(Of CheckBox)().Select(Function(c) c.Text))))
    End Function

    Private Shared Sub Check(ByVal frm As Form, ByVal strPackage As String, ByVal strOption As String)
        ' Names are built from the package and the option: Base and NFS give checkbox
        ' "ModuleOption_Checkbox_Base_NFS" inside "RDSModule_Groupbox_Base_Options".
        CType(frm.Controls("RDSModule_Groupbox_" & strPackage & "_Options").Controls("ModuleOption_Checkbox_" & strPackage & "_" & strOption), CheckBox).Checked = True
    End Sub

    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        If args(1) = "form" Then
            Using frm As New frmQuestionaireOptions
                ' Read while shown: a control of a form not yet shown is never Visible.
                OnDialog(Sub(f)
                             Dim grid As DataGridView = CType(Member(f, "DataGridView1"), DataGridView)
                             ' The first two cells of each row are recorded as package=sold, for
                             ' example "Base=True".
                             data.SetData("grid", String.Join("|", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value & "=" & r.Cells(1).Value)))
                             data.SetData("boxes", Boxes(f))
                             SetSold(f, "SAN", True)
                             SetSold(f, "Base", False)
                             ' Base is unsold and SAN is sold; the test expects SAN's top to be
                             ' 11, so shown boxes stack from the top instead of keeping the hidden
                             ' Base box's place.
                             data.SetData("boxesSold", Boxes(f) & "|SAN top " & f.Controls("RDSModule_Groupbox_SAN_Options").Top)
                             CType(Member(f, "Button_GenerateQuestionaire"), Button).PerformClick()
                         End Sub)
                ' This blocks until the Generate click closes the form; the test expects OK.
                data.SetData("result", frm.ShowDialog().ToString())
            End Using
            Return
        End If
        ' The job through the plug-in's window, on a design, with the output in a temporary folder.
        MakeDesign()
        ' The recording owner gathers the metrics the plug-in reports, which are read back after
        ' the job.
        Dim owner As New RecordingOwner
        Dim plugin As New StorageDesignStudioPlugin
        plugin.startPlugin(owner)
        Dim strOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        ' The output path is set before the job runs so the questionnaire is written under the
        ' temporary folder.
        ASPEN_Settings(ASPENKey_OutputPath) = strOut
        Dim form As frmStorageDesignStudio = CType(plugin.openNewForm(), frmStorageDesignStudio)
        ' Single fails unless exactly one item on the jobs strip is named RDS Questionnaire.
        Dim job As ToolStripItem = CType(Member(form, "tsJobs"), ToolStrip).Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "RDS Questionnaire")
        ' Cancel makes nothing.
        OnDialog(Sub(f) CType(Member(f, "Button1"), Button).PerformClick())
        ' Button1 cancels the form, so afterwards there must be no output folder and no metric;
        ' "afterCancel" is expected to be False.
        job.PerformClick()
        data.SetData("afterCancel", Directory.Exists(strOut) OrElse owner.Metrics.Count > 0)
        OnDialog(Sub(f)
                     SetSold(f, "SAN", True)
                     Check(f, "Base", "NFS")
                     Check(f, "SAN", "FCP")
                     CType(Member(f, "Button_GenerateQuestionaire"), Button).PerformClick()
                 End Sub)
        ' This is prepared before the second run to answer the message shown after generation; its
        ' title is expected to be "RDS+ Questionnaire".
        Dim answer As New ModalAnswer(DialogResult.OK)
        job.PerformClick()
        answer.Done()
        data.SetData("message", answer.Title)
        data.SetData("metrics", String.Join("|", owner.Metrics))
        ' The questionnaire is saved under output path, then company, then project, with the
        ' template's file name.
        Dim strFile As String = Path.Combine(strOut, "Acme", "Refresh", RDSQuestionaire.TemplateName)
        Try
            Dim wb As HSSFWorkbook
            Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read)
                wb = New HSSFWorkbook(fs)
            End Using
            Dim sheets As New List(Of String)
            For i As Integer = 0 To wb.NumberOfSheets - 1
                Dim sh = wb.GetSheetAt(i)
                Dim rows As New List(Of String)
                ' Row 0 is skipped; a missing row or cell counts as empty, so a row with no tag
                ' reads "/How many controllers are being installed?".
                For r As Integer = 1 To sh.LastRowNum
                    rows.Add(If(sh.GetRow(r)?.GetCell(0)?.ToString(), "") & "/" & If(sh.GetRow(r)?.GetCell(1)?.ToString(), ""))
                Next
                ' Hidden sheets are marked, which is how the test spots "Lists(hidden)".
                sheets.Add(sh.SheetName & If(wb.IsSheetHidden(i), "(hidden)", "") & "=" & String.Join(";", rows))
            Next
            data.SetData("sheets", String.Join("|", sheets))
        Finally
            ' The output folder is deleted even when opening or reading the workbook throws.
            If Directory.Exists(strOut) Then Directory.Delete(strOut, True)
        End Try
    End Sub
End Class

Public Class RdsQuestionaireTests

    ' Visible package sheets, only Base sold; one box per package with option tags, in name order,
    ' shown while sold, stacked from the top; Generate Questionaire answers OK.
    <Fact>
    Public Sub OptionsFormFollowsTheTemplateAndClosesWithOK()
        InEntryDomain(Sub(domain)
                          Assert.Equal("Base=True|SAN=False|SnapMirror=False|SnapVault=False|OSSV=False|MetroCluster=False", domain.GetData("grid"))
                          Assert.Equal("Base Options:True:NFS,CIFS,Cluster,V-Series|SAN Options:False:FCP,iSCSI", domain.GetData("boxes"))
                          Assert.Equal("Base Options:False:NFS,CIFS,Cluster,V-Series|SAN Options:True:FCP,iSCSI|SAN top 11", domain.GetData("boxesSold"))
                          Assert.Equal("OK", domain.GetData("result"))
                      End Sub, "RdsScenario", "form")
    End Sub

    ' Sold packages stay with the rows whose tags name a chosen option (untagged and
    ' Qualification-only rows stay); unsold package sheets go; Title, Site Info and the hidden
    ' sheet stay. Saved under <OutputPath>\<Company>\<Project>, with the questionnaire's metric.
    <Fact>
    Public Sub JobMakesTheQuestionaireFromTheChoices()
        InEntryDomain(Sub(domain)
                          Assert.False(CBool(domain.GetData("afterCancel")))
                          Assert.Equal("RDS+ Questionnaire", domain.GetData("message"))
                          ' The expected metric reads plug-in id:code:company/project, with the
                          ' code taken from the MetricCode enum.
                          Assert.Equal("com.galdalor.aspen.StorageDesignStudio:" & CInt(MetricCode.SDS_RDSQuestionaireOutput) & ":Acme/Refresh", domain.GetData("metrics"))
                          Dim sheets As String() = CStr(domain.GetData("sheets")).Split("|"c)
                          Assert.Equal({"Title", "Site Info", "Base", "SAN", "Lists(hidden)"}, sheets.Select(Function(s) s.Split("="c)(0)).ToArray())
                          Assert.Equal("Base=/How many controllers are being installed?;Qualification/Has the site survey been completed?;" &
                                       "NFS/Which NFS clients will mount the storage?;NFS+CIFS/Will any data be shared by NFS and CIFS clients alike?", sheets(2))
                          Assert.Equal("SAN=/How many hosts will use LUNs?;FCP/Which fabric switches will the controllers connect to?;" &
                                       "FCP+iSCSI/Which host operating systems and multipathing software are used?", sheets(3))
                          Assert.StartsWith("Site Info=Customer Name/;", sheets(1))
                      End Sub, "RdsScenario", "job")
    End Sub

End Class
