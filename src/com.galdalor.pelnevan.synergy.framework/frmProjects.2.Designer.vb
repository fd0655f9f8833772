Partial Class frmProjects
    Inherits com.galdalor.pelnevan.synergy.pluginAPI.SynergyForm


    Friend WithEvents bbBottom As ICreate.Controls.Bars.ButtonBar
    Friend WithEvents bbExportToXML As ICreate.Controls.Bars.ButtonBarButton
    Friend WithEvents mnuProjects As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuServices As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCutServices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyServices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteServices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteServices As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnuSoftware As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCutSoftware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopySoftware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteSoftware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteSoftware As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnuHardware As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCutHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteHardware As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnuSolutions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAddHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddSoftware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddServices As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnuProjectsAddProjectFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCutSolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopySolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteSolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteSolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsAddSolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsAddNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddSolutionNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNothing As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPluginRoot As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPluginRootCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPluginRootCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPluginRootDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuNotesEditNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotesCutNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotesCopyNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotesDeleteNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsRenameProjectFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sep3 As ICreate.Controls.Bars.ButtonBarSeparator
    Friend WithEvents mnuSolutionsRenameSolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsAddAppointment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuAppointments As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAppointmentsEditAppointment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppointmentsCutAppointment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppointmentsCopyAppointment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppointmentsDeleteAppointment As System.Windows.Forms.ToolStripMenuItem
End Class
