Imports System.IO

''' <summary>
''' The Storage Design Studio window: opens a design (.ads, the design's FilerDS as gzip XML) and
''' runs the jobs on it. A job that fails shows the exception dialog.
''' </summary>
Public Class frmStorageDesignStudio
    Inherits SynergyForm

    ' Made in initializeForm, which the base constructor calls before these fields could be set.
    Private tsJobs As ToolStrip
    Private dgvErrors As DataGridView

    Public Sub New(ByVal plugin As SynergyPlugin, ByVal cloneFrom As MyPortfolioDataRootNode)
        MyBase.New(plugin, cloneFrom)
    End Sub

    Protected Overrides Sub initializeForm()
        tsJobs = New ToolStrip With {.Dock = DockStyle.Top}
        dgvErrors = New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Text = "Storage Design Studio"
        Controls.Add(dgvErrors)
        Controls.Add(tsJobs)
        addJob("Open Design...", AddressOf chooseDesign)
        addJob("Error Check", AddressOf runErrorCheck)
        addJob("CLI Scripts", AddressOf GaldaLor.ASPEN.Plugin_Output_CLI.CLI_Output_Engine.DoAllOutput)
        addJob("Word Document", Sub() Call New Plugin_Output_Word_Modular.frmChooseDocModules().Show(Me))
        addJob("RDS Questionnaire", AddressOf Plugin_RDS_Questionaire.RDSQuestionaire.Run)
        addJob("Visio Drawing", Sub() GaldaLor.ASPEN.Plugin_Output_Visio.VisioEngine.RunVisioOutput(FilerDS))
        addJob("Email Project", AddressOf ASPEN_Util.EmailProject)
    End Sub

    ''' <summary>Adds a button for a job; the job's failure shows the exception dialog.</summary>
    Protected Sub addJob(ByVal strText As String, ByVal job As Action)
        tsJobs.Items.Add(strText, Nothing, Sub(sender, e)
                                                Try
                                                    job()
                                                Catch ex As Exception
                                                    ASPEN_Util.HandleEx(ex)
                                                End Try
                                            End Sub)
    End Sub

    Private Sub chooseDesign()
        Using ofd As New OpenFileDialog With {.Filter = "Storage designs (*.ads)|*.ads", .Title = "Open Design"}
            If ofd.ShowDialog(Me) = DialogResult.OK Then openDesign(ofd.FileName)
        End Using
    End Sub

    ''' <summary>Reads the design into FilerDS, mending what older designs lack.</summary>
    Public Sub openDesign(ByVal strFile As String)
        FilerDS.Clear()
        Using sDesign As Stream = ASPEN_Util.Load_Zipped_XML(File.ReadAllBytes(strFile))
            FilerDS.ReadXml(sDesign)
        End Using
        DataSet_Fixes.DoDataSetFixes()
        TabText = Path.GetFileNameWithoutExtension(strFile)
        dgvErrors.DataSource = Nothing
    End Sub

    ''' <summary>Lists the design's errors and warnings.</summary>
    Public Sub runErrorCheck()
        ErrorCheckEngine.ErrorCheckEngine.RunErrorCheck(Feature_Advanced)
        dgvErrors.DataSource = ErrDS.List
    End Sub

End Class
