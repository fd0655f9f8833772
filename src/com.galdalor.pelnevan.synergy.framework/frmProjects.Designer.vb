Partial Class frmProjects
    Inherits com.galdalor.pelnevan.synergy.pluginAPI.SynergyForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjects))
        Dim TreeNodeAdvStyleInfo1 As Syncfusion.Windows.Forms.Tools.TreeNodeAdvStyleInfo = New Syncfusion.Windows.Forms.Tools.TreeNodeAdvStyleInfo
        Me.bbBottom = New ICreate.Controls.Bars.ButtonBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuProjects = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuProjectsRenameProjectFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsAddProjectFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsAddSolution = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsAddNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsAddAppointment = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjectsImportSolution = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowHiddenNodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuServices = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCutServices = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyServices = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPasteServices = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteServices = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSoftware = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCutSoftware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopySoftware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPasteSoftware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteSoftware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHardware = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCutHardware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyHardware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPasteHardware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteHardware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSolutions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSolutionsRenameSolution = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSolutionsAddProjectFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddHardware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddSoftware = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddServices = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddSolutionNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddSolutionAppointment = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCutSolution = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopySolution = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPasteSolution = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteSolution = New System.Windows.Forms.ToolStripMenuItem
        Me.PublishToEALToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSolutionExportSolution = New System.Windows.Forms.ToolStripMenuItem
        Me.bbExportToXML = New ICreate.Controls.Bars.ButtonBarButton
        Me.mnuNothing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNothingTag = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPluginRoot = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPluginRootCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPluginRootCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPluginRootDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNotes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNotesEditNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNotesCutNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNotesCopyNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNotesDeleteNote = New System.Windows.Forms.ToolStripMenuItem
        Me.sep3 = New ICreate.Controls.Bars.ButtonBarSeparator
        Me.layoutForm = New System.Windows.Forms.TableLayoutPanel
        Me.bbTop = New ICreate.Controls.Bars.ButtonBar
        Me.tbSearch = New System.Windows.Forms.TextBox
        Me.btOK = New System.Windows.Forms.Button
        Me.splitterMain = New System.Windows.Forms.SplitContainer
        Me.layoutTree = New System.Windows.Forms.TableLayoutPanel
        Me.bbTree = New ICreate.Controls.Bars.ButtonBar
        Me.tvProjects = New Syncfusion.Windows.Forms.Tools.TreeViewAdv
        Me.layoutRight = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.pbIcon = New System.Windows.Forms.PictureBox
        Me.lblTitleRight = New System.Windows.Forms.Label
        Me.mnuAppointments = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAppointmentsEditAppointment = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppointmentsCutAppointment = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppointmentsCopyAppointment = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppointmentsDeleteAppointment = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNull = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.bbImportFromXML = New ICreate.Controls.Bars.ButtonBarButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.bbCancel = New ICreate.Controls.Bars.ButtonBarButton
        Me.sep1 = New ICreate.Controls.Bars.ButtonBarSeparator
        Me.bbSearch = New ICreate.Controls.Bars.ButtonBarButton
        Me.btnExpand = New ICreate.Controls.Bars.ButtonBarButton
        Me.btnCollapse = New ICreate.Controls.Bars.ButtonBarButton
        Me.btnPrint = New ICreate.Controls.Bars.ButtonBarButton
        Me.btnSave = New ICreate.Controls.Bars.ButtonBarButton
        Me.ButtonBarSeparator1 = New ICreate.Controls.Bars.ButtonBarSeparator
        Me.btnPublish = New ICreate.Controls.Bars.ButtonBarButton
        Me.btnEnvLibrary = New ICreate.Controls.Bars.ButtonBarButton
        CType(Me.bbBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuProjects.SuspendLayout()
        Me.mnuServices.SuspendLayout()
        Me.mnuSoftware.SuspendLayout()
        Me.mnuHardware.SuspendLayout()
        Me.mnuSolutions.SuspendLayout()
        Me.mnuNothing.SuspendLayout()
        Me.mnuPluginRoot.SuspendLayout()
        Me.mnuNotes.SuspendLayout()
        Me.layoutForm.SuspendLayout()
        CType(Me.bbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bbTop.SuspendLayout()
        Me.splitterMain.Panel1.SuspendLayout()
        Me.splitterMain.Panel2.SuspendLayout()
        Me.splitterMain.SuspendLayout()
        Me.layoutTree.SuspendLayout()
        CType(Me.bbTree, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tvProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutRight.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuAppointments.SuspendLayout()
        Me.mnuNull.SuspendLayout()
        Me.SuspendLayout()
        '
        'bbBottom
        '
        Me.bbBottom.ButtonBarPosition = ICreate.Controls.Bars.ButtonBarPosition.Bottom
        Me.bbBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.bbBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bbBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bbBottom.Location = New System.Drawing.Point(3, 591)
        Me.bbBottom.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.bbBottom.MenuPosition = ICreate.Controls.Bars.Position.Bottom
        Me.bbBottom.Name = "bbBottom"
        Me.bbBottom.NumberOfDesignTimeItems = 7
        Me.bbBottom.Size = New System.Drawing.Size(776, 37)
        Me.bbBottom.TabIndex = 31
        Me.bbBottom.Text = "ButtonBar1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Cog 2 16 h p.png")
        Me.ImageList1.Images.SetKeyName(1, "Server 16 h p.png")
        Me.ImageList1.Images.SetKeyName(2, "Database 16 h p.png")
        Me.ImageList1.Images.SetKeyName(3, "Hard Disk Drive 16 h p.png")
        Me.ImageList1.Images.SetKeyName(4, "Calculator 16 h p.png")
        Me.ImageList1.Images.SetKeyName(5, "TraditionalVol 16x16.png")
        Me.ImageList1.Images.SetKeyName(6, "Aggregate 16x16.png")
        Me.ImageList1.Images.SetKeyName(7, "FlexVol 16x16.png")
        Me.ImageList1.Images.SetKeyName(8, "Lun 16x16.png")
        Me.ImageList1.Images.SetKeyName(9, "Pin Black 16 h p.png")
        Me.ImageList1.Images.SetKeyName(10, "Pin Red 16 h p.png")
        Me.ImageList1.Images.SetKeyName(11, "Pin Blue 16 h p.png")
        Me.ImageList1.Images.SetKeyName(12, "Pin Green 16 h p.png")
        Me.ImageList1.Images.SetKeyName(13, "MetaLun 16x16.png")
        Me.ImageList1.Images.SetKeyName(14, "Pie Chart 3-way Split 16 h p.png")
        Me.ImageList1.Images.SetKeyName(15, "Line Graph 16 h p.png")
        Me.ImageList1.Images.SetKeyName(16, "Folder Closed Flat 16 n i32.ico")
        Me.ImageList1.Images.SetKeyName(17, "Folder Open Flat 16 n i32.ico")
        Me.ImageList1.Images.SetKeyName(18, "Triangle Blue 16 h p.png")
        Me.ImageList1.Images.SetKeyName(19, "Pencil and Document 16 h p.png")
        Me.ImageList1.Images.SetKeyName(20, "Appointment 16 h p.png")
        Me.ImageList1.Images.SetKeyName(21, "Floppy Disk Drive 16 h p.png")
        Me.ImageList1.Images.SetKeyName(22, "User Group 1 16 h p.png")
        Me.ImageList1.Images.SetKeyName(23, "Stopwatch 16 h p.png")
        Me.ImageList1.Images.SetKeyName(24, "Report - Pie Chart 16 h p.png")
        Me.ImageList1.Images.SetKeyName(25, "User Group 1 16 h p.png")
        Me.ImageList1.Images.SetKeyName(26, "World Wide Web 16 h p.png")
        Me.ImageList1.Images.SetKeyName(27, "Office Block 16 h p.png")
        Me.ImageList1.Images.SetKeyName(28, "User 3 16 h p.png")
        Me.ImageList1.Images.SetKeyName(29, "Hard Hat Male 16 h p.png")
        Me.ImageList1.Images.SetKeyName(30, "White Coat Male 16 h p.png")
        Me.ImageList1.Images.SetKeyName(31, "Spy with Hat 16 h p.png")
        Me.ImageList1.Images.SetKeyName(32, "Note 16 h p.png")
        Me.ImageList1.Images.SetKeyName(33, "GreenCheckmark.png")
        Me.ImageList1.Images.SetKeyName(34, "Tree.png")
        '
        'mnuProjects
        '
        Me.mnuProjects.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProjectsRenameProjectFolder, Me.mnuProjectsAddProjectFolder, Me.mnuProjectsAddSolution, Me.mnuProjectsAddNote, Me.mnuProjectsAddAppointment, Me.mnuProjectsCut, Me.mnuProjectsCopy, Me.mnuProjectsPaste, Me.mnuProjectsDelete, Me.mnuProjectsImportSolution, Me.ShowHiddenNodesToolStripMenuItem})
        Me.mnuProjects.Name = "ContextMenuStrip1"
        Me.mnuProjects.Size = New System.Drawing.Size(246, 268)
        '
        'mnuProjectsRenameProjectFolder
        '
        Me.mnuProjectsRenameProjectFolder.Image = CType(resources.GetObject("mnuProjectsRenameProjectFolder.Image"), System.Drawing.Image)
        Me.mnuProjectsRenameProjectFolder.Name = "mnuProjectsRenameProjectFolder"
        Me.mnuProjectsRenameProjectFolder.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsRenameProjectFolder.Text = "Rename Project Folder"
        '
        'mnuProjectsAddProjectFolder
        '
        Me.mnuProjectsAddProjectFolder.Image = CType(resources.GetObject("mnuProjectsAddProjectFolder.Image"), System.Drawing.Image)
        Me.mnuProjectsAddProjectFolder.Name = "mnuProjectsAddProjectFolder"
        Me.mnuProjectsAddProjectFolder.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsAddProjectFolder.Text = "Add Project Folder"
        '
        'mnuProjectsAddSolution
        '
        Me.mnuProjectsAddSolution.Image = CType(resources.GetObject("mnuProjectsAddSolution.Image"), System.Drawing.Image)
        Me.mnuProjectsAddSolution.Name = "mnuProjectsAddSolution"
        Me.mnuProjectsAddSolution.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsAddSolution.Text = "Add Solution"
        '
        'mnuProjectsAddNote
        '
        Me.mnuProjectsAddNote.Image = CType(resources.GetObject("mnuProjectsAddNote.Image"), System.Drawing.Image)
        Me.mnuProjectsAddNote.Name = "mnuProjectsAddNote"
        Me.mnuProjectsAddNote.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsAddNote.Text = "Add Note"
        '
        'mnuProjectsAddAppointment
        '
        Me.mnuProjectsAddAppointment.Image = CType(resources.GetObject("mnuProjectsAddAppointment.Image"), System.Drawing.Image)
        Me.mnuProjectsAddAppointment.Name = "mnuProjectsAddAppointment"
        Me.mnuProjectsAddAppointment.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsAddAppointment.Text = "Add Appointment"
        '
        'mnuProjectsCut
        '
        Me.mnuProjectsCut.Image = CType(resources.GetObject("mnuProjectsCut.Image"), System.Drawing.Image)
        Me.mnuProjectsCut.Name = "mnuProjectsCut"
        Me.mnuProjectsCut.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsCut.Text = "Cut"
        '
        'mnuProjectsCopy
        '
        Me.mnuProjectsCopy.Image = CType(resources.GetObject("mnuProjectsCopy.Image"), System.Drawing.Image)
        Me.mnuProjectsCopy.Name = "mnuProjectsCopy"
        Me.mnuProjectsCopy.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsCopy.Text = "Copy"
        '
        'mnuProjectsPaste
        '
        Me.mnuProjectsPaste.Image = CType(resources.GetObject("mnuProjectsPaste.Image"), System.Drawing.Image)
        Me.mnuProjectsPaste.Name = "mnuProjectsPaste"
        Me.mnuProjectsPaste.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsPaste.Text = "Paste"
        '
        'mnuProjectsDelete
        '
        Me.mnuProjectsDelete.Image = CType(resources.GetObject("mnuProjectsDelete.Image"), System.Drawing.Image)
        Me.mnuProjectsDelete.Name = "mnuProjectsDelete"
        Me.mnuProjectsDelete.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsDelete.Text = "Delete"
        '
        'mnuProjectsImportSolution
        '
        Me.mnuProjectsImportSolution.Image = My.Resources.Resources.IMG_IMPORT_SOLUTION
        Me.mnuProjectsImportSolution.Name = "mnuProjectsImportSolution"
        Me.mnuProjectsImportSolution.Size = New System.Drawing.Size(245, 24)
        Me.mnuProjectsImportSolution.Text = "Import Solution from File"
        '
        'ShowHiddenNodesToolStripMenuItem
        '
        Me.ShowHiddenNodesToolStripMenuItem.Name = "ShowHiddenNodesToolStripMenuItem"
        Me.ShowHiddenNodesToolStripMenuItem.Size = New System.Drawing.Size(245, 24)
        Me.ShowHiddenNodesToolStripMenuItem.Text = "Show Hidden Nodes"
        '
        'mnuServices
        '
        Me.mnuServices.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCutServices, Me.mnuCopyServices, Me.mnuPasteServices, Me.mnuDeleteServices})
        Me.mnuServices.Name = "ContextMenuStrip1"
        Me.mnuServices.Size = New System.Drawing.Size(123, 100)
        '
        'mnuCutServices
        '
        Me.mnuCutServices.Image = CType(resources.GetObject("mnuCutServices.Image"), System.Drawing.Image)
        Me.mnuCutServices.Name = "mnuCutServices"
        Me.mnuCutServices.Size = New System.Drawing.Size(122, 24)
        Me.mnuCutServices.Text = "Cut"
        '
        'mnuCopyServices
        '
        Me.mnuCopyServices.Image = CType(resources.GetObject("mnuCopyServices.Image"), System.Drawing.Image)
        Me.mnuCopyServices.Name = "mnuCopyServices"
        Me.mnuCopyServices.Size = New System.Drawing.Size(122, 24)
        Me.mnuCopyServices.Text = "Copy"
        '
        'mnuPasteServices
        '
        Me.mnuPasteServices.Image = CType(resources.GetObject("mnuPasteServices.Image"), System.Drawing.Image)
        Me.mnuPasteServices.Name = "mnuPasteServices"
        Me.mnuPasteServices.Size = New System.Drawing.Size(122, 24)
        Me.mnuPasteServices.Text = "Paste"
        '
        'mnuDeleteServices
        '
        Me.mnuDeleteServices.Image = CType(resources.GetObject("mnuDeleteServices.Image"), System.Drawing.Image)
        Me.mnuDeleteServices.Name = "mnuDeleteServices"
        Me.mnuDeleteServices.Size = New System.Drawing.Size(122, 24)
        Me.mnuDeleteServices.Text = "Delete"
        '
        'mnuSoftware
        '
        Me.mnuSoftware.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCutSoftware, Me.mnuCopySoftware, Me.mnuPasteSoftware, Me.mnuDeleteSoftware})
        Me.mnuSoftware.Name = "ContextMenuStrip1"
        Me.mnuSoftware.Size = New System.Drawing.Size(123, 100)
        '
        'mnuCutSoftware
        '
        Me.mnuCutSoftware.Image = CType(resources.GetObject("mnuCutSoftware.Image"), System.Drawing.Image)
        Me.mnuCutSoftware.Name = "mnuCutSoftware"
        Me.mnuCutSoftware.Size = New System.Drawing.Size(122, 24)
        Me.mnuCutSoftware.Text = "Cut"
        '
        'mnuCopySoftware
        '
        Me.mnuCopySoftware.Image = CType(resources.GetObject("mnuCopySoftware.Image"), System.Drawing.Image)
        Me.mnuCopySoftware.Name = "mnuCopySoftware"
        Me.mnuCopySoftware.Size = New System.Drawing.Size(122, 24)
        Me.mnuCopySoftware.Text = "Copy"
        '
        'mnuPasteSoftware
        '
        Me.mnuPasteSoftware.Image = CType(resources.GetObject("mnuPasteSoftware.Image"), System.Drawing.Image)
        Me.mnuPasteSoftware.Name = "mnuPasteSoftware"
        Me.mnuPasteSoftware.Size = New System.Drawing.Size(122, 24)
        Me.mnuPasteSoftware.Text = "Paste"
        '
        'mnuDeleteSoftware
        '
        Me.mnuDeleteSoftware.Image = CType(resources.GetObject("mnuDeleteSoftware.Image"), System.Drawing.Image)
        Me.mnuDeleteSoftware.Name = "mnuDeleteSoftware"
        Me.mnuDeleteSoftware.Size = New System.Drawing.Size(122, 24)
        Me.mnuDeleteSoftware.Text = "Delete"
        '
        'mnuHardware
        '
        Me.mnuHardware.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCutHardware, Me.mnuCopyHardware, Me.mnuPasteHardware, Me.mnuDeleteHardware})
        Me.mnuHardware.Name = "ContextMenuStrip1"
        Me.mnuHardware.Size = New System.Drawing.Size(123, 100)
        '
        'mnuCutHardware
        '
        Me.mnuCutHardware.Image = CType(resources.GetObject("mnuCutHardware.Image"), System.Drawing.Image)
        Me.mnuCutHardware.Name = "mnuCutHardware"
        Me.mnuCutHardware.Size = New System.Drawing.Size(122, 24)
        Me.mnuCutHardware.Text = "Cut"
        '
        'mnuCopyHardware
        '
        Me.mnuCopyHardware.Image = CType(resources.GetObject("mnuCopyHardware.Image"), System.Drawing.Image)
        Me.mnuCopyHardware.Name = "mnuCopyHardware"
        Me.mnuCopyHardware.Size = New System.Drawing.Size(122, 24)
        Me.mnuCopyHardware.Text = "Copy"
        '
        'mnuPasteHardware
        '
        Me.mnuPasteHardware.Image = CType(resources.GetObject("mnuPasteHardware.Image"), System.Drawing.Image)
        Me.mnuPasteHardware.Name = "mnuPasteHardware"
        Me.mnuPasteHardware.Size = New System.Drawing.Size(122, 24)
        Me.mnuPasteHardware.Text = "Paste"
        '
        'mnuDeleteHardware
        '
        Me.mnuDeleteHardware.Image = CType(resources.GetObject("mnuDeleteHardware.Image"), System.Drawing.Image)
        Me.mnuDeleteHardware.Name = "mnuDeleteHardware"
        Me.mnuDeleteHardware.Size = New System.Drawing.Size(122, 24)
        Me.mnuDeleteHardware.Text = "Delete"
        '
        'mnuSolutions
        '
        Me.mnuSolutions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSolutionsRenameSolution, Me.mnuSolutionsAddProjectFolder, Me.mnuAddHardware, Me.mnuAddSoftware, Me.mnuAddServices, Me.mnuAddSolutionNote, Me.mnuAddSolutionAppointment, Me.mnuCutSolution, Me.mnuCopySolution, Me.mnuPasteSolution, Me.mnuDeleteSolution, Me.PublishToEALToolStripMenuItem, Me.mnuSolutionExportSolution})
        Me.mnuSolutions.Name = "ContextMenuStrip1"
        Me.mnuSolutions.Size = New System.Drawing.Size(226, 316)
        '
        'mnuSolutionsRenameSolution
        '
        Me.mnuSolutionsRenameSolution.Image = CType(resources.GetObject("mnuSolutionsRenameSolution.Image"), System.Drawing.Image)
        Me.mnuSolutionsRenameSolution.Name = "mnuSolutionsRenameSolution"
        Me.mnuSolutionsRenameSolution.Size = New System.Drawing.Size(225, 24)
        Me.mnuSolutionsRenameSolution.Text = "Edit Solution"
        '
        'mnuSolutionsAddProjectFolder
        '
        Me.mnuSolutionsAddProjectFolder.Image = CType(resources.GetObject("mnuSolutionsAddProjectFolder.Image"), System.Drawing.Image)
        Me.mnuSolutionsAddProjectFolder.Name = "mnuSolutionsAddProjectFolder"
        Me.mnuSolutionsAddProjectFolder.Size = New System.Drawing.Size(225, 24)
        Me.mnuSolutionsAddProjectFolder.Text = "Add Project Folder"
        '
        'mnuAddHardware
        '
        Me.mnuAddHardware.Image = CType(resources.GetObject("mnuAddHardware.Image"), System.Drawing.Image)
        Me.mnuAddHardware.Name = "mnuAddHardware"
        Me.mnuAddHardware.Size = New System.Drawing.Size(225, 24)
        Me.mnuAddHardware.Text = "Add Hardware"
        '
        'mnuAddSoftware
        '
        Me.mnuAddSoftware.Image = CType(resources.GetObject("mnuAddSoftware.Image"), System.Drawing.Image)
        Me.mnuAddSoftware.Name = "mnuAddSoftware"
        Me.mnuAddSoftware.Size = New System.Drawing.Size(225, 24)
        Me.mnuAddSoftware.Text = "Add Software"
        '
        'mnuAddServices
        '
        Me.mnuAddServices.Image = CType(resources.GetObject("mnuAddServices.Image"), System.Drawing.Image)
        Me.mnuAddServices.Name = "mnuAddServices"
        Me.mnuAddServices.Size = New System.Drawing.Size(225, 24)
        Me.mnuAddServices.Text = "Add Services"
        '
        'mnuAddSolutionNote
        '
        Me.mnuAddSolutionNote.Image = CType(resources.GetObject("mnuAddSolutionNote.Image"), System.Drawing.Image)
        Me.mnuAddSolutionNote.Name = "mnuAddSolutionNote"
        Me.mnuAddSolutionNote.Size = New System.Drawing.Size(225, 24)
        Me.mnuAddSolutionNote.Text = "Add Note"
        '
        'mnuAddSolutionAppointment
        '
        Me.mnuAddSolutionAppointment.Image = CType(resources.GetObject("mnuAddSolutionAppointment.Image"), System.Drawing.Image)
        Me.mnuAddSolutionAppointment.Name = "mnuAddSolutionAppointment"
        Me.mnuAddSolutionAppointment.Size = New System.Drawing.Size(225, 24)
        Me.mnuAddSolutionAppointment.Text = "Add Appointment"
        '
        'mnuCutSolution
        '
        Me.mnuCutSolution.Image = CType(resources.GetObject("mnuCutSolution.Image"), System.Drawing.Image)
        Me.mnuCutSolution.Name = "mnuCutSolution"
        Me.mnuCutSolution.Size = New System.Drawing.Size(225, 24)
        Me.mnuCutSolution.Text = "Cut"
        '
        'mnuCopySolution
        '
        Me.mnuCopySolution.Image = CType(resources.GetObject("mnuCopySolution.Image"), System.Drawing.Image)
        Me.mnuCopySolution.Name = "mnuCopySolution"
        Me.mnuCopySolution.Size = New System.Drawing.Size(225, 24)
        Me.mnuCopySolution.Text = "Copy"
        '
        'mnuPasteSolution
        '
        Me.mnuPasteSolution.Image = CType(resources.GetObject("mnuPasteSolution.Image"), System.Drawing.Image)
        Me.mnuPasteSolution.Name = "mnuPasteSolution"
        Me.mnuPasteSolution.Size = New System.Drawing.Size(225, 24)
        Me.mnuPasteSolution.Text = "Paste"
        '
        'mnuDeleteSolution
        '
        Me.mnuDeleteSolution.Image = CType(resources.GetObject("mnuDeleteSolution.Image"), System.Drawing.Image)
        Me.mnuDeleteSolution.Name = "mnuDeleteSolution"
        Me.mnuDeleteSolution.Size = New System.Drawing.Size(225, 24)
        Me.mnuDeleteSolution.Text = "Delete"
        '
        'PublishToEALToolStripMenuItem
        '
        Me.PublishToEALToolStripMenuItem.Enabled = False
        Me.PublishToEALToolStripMenuItem.Image = My.Resources.Resources.IMG_PUBLISH
        Me.PublishToEALToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.PublishToEALToolStripMenuItem.Name = "PublishToEALToolStripMenuItem"
        Me.PublishToEALToolStripMenuItem.Size = New System.Drawing.Size(225, 24)
        Me.PublishToEALToolStripMenuItem.Text = "Publish to GaldaLor"
        Me.PublishToEALToolStripMenuItem.Visible = False
        '
        'mnuSolutionExportSolution
        '
        Me.mnuSolutionExportSolution.Image = My.Resources.Resources.IMG_PUBLISH
        Me.mnuSolutionExportSolution.Name = "mnuSolutionExportSolution"
        Me.mnuSolutionExportSolution.Size = New System.Drawing.Size(225, 24)
        Me.mnuSolutionExportSolution.Text = "Export Solution to File"
        '
        'bbExportToXML
        '
        Me.bbExportToXML.Image = CType(resources.GetObject("bbExportToXML.Image"), System.Drawing.Image)
        Me.bbExportToXML.Index = 3
        Me.bbExportToXML.MenuText = "Export to File"
        Me.bbExportToXML.Name = "bbExportToXML"
        Me.bbExportToXML.Parent = Me.bbBottom
        Me.bbExportToXML.Tag = Nothing
        Me.bbExportToXML.Text = "Export to File"
        '
        'mnuNothing
        '
        Me.mnuNothing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNothingTag})
        Me.mnuNothing.Name = "ContextMenuStrip1"
        Me.mnuNothing.Size = New System.Drawing.Size(104, 28)
        '
        'mnuNothingTag
        '
        Me.mnuNothingTag.Name = "mnuNothingTag"
        Me.mnuNothingTag.Size = New System.Drawing.Size(103, 24)
        Me.mnuNothingTag.Text = "Tag"
        '
        'mnuPluginRoot
        '
        Me.mnuPluginRoot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPluginRootCut, Me.mnuPluginRootCopy, Me.mnuPluginRootDelete})
        Me.mnuPluginRoot.Name = "ContextMenuStrip1"
        Me.mnuPluginRoot.Size = New System.Drawing.Size(123, 76)
        '
        'mnuPluginRootCut
        '
        Me.mnuPluginRootCut.Image = CType(resources.GetObject("mnuPluginRootCut.Image"), System.Drawing.Image)
        Me.mnuPluginRootCut.Name = "mnuPluginRootCut"
        Me.mnuPluginRootCut.Size = New System.Drawing.Size(122, 24)
        Me.mnuPluginRootCut.Text = "Cut"
        '
        'mnuPluginRootCopy
        '
        Me.mnuPluginRootCopy.Image = CType(resources.GetObject("mnuPluginRootCopy.Image"), System.Drawing.Image)
        Me.mnuPluginRootCopy.Name = "mnuPluginRootCopy"
        Me.mnuPluginRootCopy.Size = New System.Drawing.Size(122, 24)
        Me.mnuPluginRootCopy.Text = "Copy"
        '
        'mnuPluginRootDelete
        '
        Me.mnuPluginRootDelete.Image = CType(resources.GetObject("mnuPluginRootDelete.Image"), System.Drawing.Image)
        Me.mnuPluginRootDelete.Name = "mnuPluginRootDelete"
        Me.mnuPluginRootDelete.Size = New System.Drawing.Size(122, 24)
        Me.mnuPluginRootDelete.Text = "Delete"
        '
        'mnuNotes
        '
        Me.mnuNotes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotesEditNote, Me.mnuNotesCutNote, Me.mnuNotesCopyNote, Me.mnuNotesDeleteNote})
        Me.mnuNotes.Name = "ContextMenuStrip1"
        Me.mnuNotes.Size = New System.Drawing.Size(142, 100)
        '
        'mnuNotesEditNote
        '
        Me.mnuNotesEditNote.Image = CType(resources.GetObject("mnuNotesEditNote.Image"), System.Drawing.Image)
        Me.mnuNotesEditNote.Name = "mnuNotesEditNote"
        Me.mnuNotesEditNote.Size = New System.Drawing.Size(141, 24)
        Me.mnuNotesEditNote.Text = "Edit Note"
        '
        'mnuNotesCutNote
        '
        Me.mnuNotesCutNote.Image = CType(resources.GetObject("mnuNotesCutNote.Image"), System.Drawing.Image)
        Me.mnuNotesCutNote.Name = "mnuNotesCutNote"
        Me.mnuNotesCutNote.Size = New System.Drawing.Size(141, 24)
        Me.mnuNotesCutNote.Text = "Cut"
        '
        'mnuNotesCopyNote
        '
        Me.mnuNotesCopyNote.Image = CType(resources.GetObject("mnuNotesCopyNote.Image"), System.Drawing.Image)
        Me.mnuNotesCopyNote.Name = "mnuNotesCopyNote"
        Me.mnuNotesCopyNote.Size = New System.Drawing.Size(141, 24)
        Me.mnuNotesCopyNote.Text = "Copy"
        '
        'mnuNotesDeleteNote
        '
        Me.mnuNotesDeleteNote.Image = CType(resources.GetObject("mnuNotesDeleteNote.Image"), System.Drawing.Image)
        Me.mnuNotesDeleteNote.Name = "mnuNotesDeleteNote"
        Me.mnuNotesDeleteNote.Size = New System.Drawing.Size(141, 24)
        Me.mnuNotesDeleteNote.Text = "Delete"
        '
        'sep3
        '
        Me.sep3.Index = 5
        Me.sep3.Name = "sep3"
        Me.sep3.Parent = Me.bbBottom
        Me.sep3.Tag = Nothing
        '
        'layoutForm
        '
        Me.layoutForm.ColumnCount = 1
        Me.layoutForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.layoutForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.layoutForm.Controls.Add(Me.bbTop, 0, 0)
        Me.layoutForm.Controls.Add(Me.bbBottom, 0, 2)
        Me.layoutForm.Controls.Add(Me.splitterMain, 0, 1)
        Me.layoutForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutForm.Location = New System.Drawing.Point(0, 0)
        Me.layoutForm.Name = "layoutForm"
        Me.layoutForm.RowCount = 3
        Me.layoutForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.layoutForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.layoutForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.layoutForm.Size = New System.Drawing.Size(782, 632)
        Me.layoutForm.TabIndex = 37
        '
        'bbTop
        '
        Me.bbTop.Controls.Add(Me.tbSearch)
        Me.bbTop.Controls.Add(Me.btOK)
        Me.bbTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.bbTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bbTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bbTop.Location = New System.Drawing.Point(3, 4)
        Me.bbTop.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.bbTop.Name = "bbTop"
        Me.bbTop.NumberOfDesignTimeItems = 4
        Me.bbTop.Size = New System.Drawing.Size(776, 37)
        Me.bbTop.TabIndex = 36
        Me.bbTop.Text = "ButtonBar2"
        '
        'tbSearch
        '
        Me.tbSearch.Location = New System.Drawing.Point(341, 4)
        Me.tbSearch.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.Size = New System.Drawing.Size(398, 26)
        Me.tbSearch.TabIndex = 13
        '
        'btOK
        '
        Me.btOK.Image = CType(resources.GetObject("btOK.Image"), System.Drawing.Image)
        Me.btOK.Location = New System.Drawing.Point(745, 4)
        Me.btOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(28, 30)
        Me.btOK.TabIndex = 14
        Me.btOK.UseVisualStyleBackColor = True
        '
        'splitterMain
        '
        Me.splitterMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitterMain.Location = New System.Drawing.Point(3, 48)
        Me.splitterMain.Name = "splitterMain"
        '
        'splitterMain.Panel1
        '
        Me.splitterMain.Panel1.Controls.Add(Me.layoutTree)
        '
        'splitterMain.Panel2
        '
        Me.splitterMain.Panel2.Controls.Add(Me.layoutRight)
        Me.splitterMain.Size = New System.Drawing.Size(776, 536)
        Me.splitterMain.SplitterDistance = 258
        Me.splitterMain.TabIndex = 38
        '
        'layoutTree
        '
        Me.layoutTree.ColumnCount = 1
        Me.layoutTree.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.layoutTree.Controls.Add(Me.bbTree, 0, 1)
        Me.layoutTree.Controls.Add(Me.tvProjects, 0, 0)
        Me.layoutTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutTree.Location = New System.Drawing.Point(0, 0)
        Me.layoutTree.Name = "layoutTree"
        Me.layoutTree.RowCount = 2
        Me.layoutTree.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.layoutTree.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.layoutTree.Size = New System.Drawing.Size(258, 536)
        Me.layoutTree.TabIndex = 38
        '
        'bbTree
        '
        Me.bbTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bbTree.ButtonBarPosition = ICreate.Controls.Bars.ButtonBarPosition.Bottom
        Me.bbTree.Cursor = System.Windows.Forms.Cursors.Default
        Me.bbTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bbTree.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bbTree.Location = New System.Drawing.Point(3, 495)
        Me.bbTree.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.bbTree.MenuPosition = ICreate.Controls.Bars.Position.Bottom
        Me.bbTree.Name = "bbTree"
        Me.bbTree.NumberOfDesignTimeItems = 2
        Me.bbTree.Size = New System.Drawing.Size(252, 37)
        Me.bbTree.TabIndex = 38
        Me.bbTree.Text = "ButtonBar3"
        '
        'tvProjects
        '
        Me.tvProjects.AllowDrop = True
        Me.tvProjects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TreeNodeAdvStyleInfo1.EnsureDefaultOptionedChild = True
        Me.tvProjects.BaseStylePairs.AddRange(New Syncfusion.Windows.Forms.Tools.StyleNamePair() {New Syncfusion.Windows.Forms.Tools.StyleNamePair("Standard", TreeNodeAdvStyleInfo1)})
        Me.tvProjects.HelpTextControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvProjects.HelpTextControl.Location = New System.Drawing.Point(0, 0)
        Me.tvProjects.HelpTextControl.Name = "helpText"
        Me.tvProjects.HelpTextControl.Size = New System.Drawing.Size(63, 19)
        Me.tvProjects.HelpTextControl.TabIndex = 0
        Me.tvProjects.HelpTextControl.Text = "help text"
        Me.tvProjects.LeftImageList = Me.ImageList1
        Me.tvProjects.Location = New System.Drawing.Point(3, 3)
        Me.tvProjects.Name = "tvProjects"
        Me.tvProjects.NodeStateImageList = Me.ImageList1
        Me.tvProjects.RightImageList = Me.ImageList1
        Me.tvProjects.Size = New System.Drawing.Size(252, 485)
        Me.tvProjects.StateImageList = Me.ImageList1
        Me.tvProjects.TabIndex = 37
        Me.tvProjects.Text = "TreeViewAdv1"
        Me.tvProjects.ToolTipControl.BackColor = System.Drawing.SystemColors.Info
        Me.tvProjects.ToolTipControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvProjects.ToolTipControl.Location = New System.Drawing.Point(0, 0)
        Me.tvProjects.ToolTipControl.Name = "toolTip"
        Me.tvProjects.ToolTipControl.Size = New System.Drawing.Size(53, 19)
        Me.tvProjects.ToolTipControl.TabIndex = 1
        Me.tvProjects.ToolTipControl.Text = "toolTip"
        '
        'layoutRight
        '
        Me.layoutRight.ColumnCount = 1
        Me.layoutRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.layoutRight.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.layoutRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutRight.Location = New System.Drawing.Point(0, 0)
        Me.layoutRight.Name = "layoutRight"
        Me.layoutRight.RowCount = 2
        Me.layoutRight.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.layoutRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.layoutRight.Size = New System.Drawing.Size(514, 536)
        Me.layoutRight.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pbIcon, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTitleRight, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(508, 38)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'pbIcon
        '
        Me.pbIcon.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbIcon.Location = New System.Drawing.Point(3, 3)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(32, 32)
        Me.pbIcon.TabIndex = 0
        Me.pbIcon.TabStop = False
        '
        'lblTitleRight
        '
        Me.lblTitleRight.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitleRight.AutoEllipsis = True
        Me.lblTitleRight.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleRight.Location = New System.Drawing.Point(41, 0)
        Me.lblTitleRight.Name = "lblTitleRight"
        Me.lblTitleRight.Size = New System.Drawing.Size(464, 38)
        Me.lblTitleRight.TabIndex = 1
        Me.lblTitleRight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuAppointments
        '
        Me.mnuAppointments.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppointmentsEditAppointment, Me.mnuAppointmentsCutAppointment, Me.mnuAppointmentsCopyAppointment, Me.mnuAppointmentsDeleteAppointment})
        Me.mnuAppointments.Name = "ContextMenuStrip1"
        Me.mnuAppointments.Size = New System.Drawing.Size(197, 100)
        '
        'mnuAppointmentsEditAppointment
        '
        Me.mnuAppointmentsEditAppointment.Image = CType(resources.GetObject("mnuAppointmentsEditAppointment.Image"), System.Drawing.Image)
        Me.mnuAppointmentsEditAppointment.Name = "mnuAppointmentsEditAppointment"
        Me.mnuAppointmentsEditAppointment.Size = New System.Drawing.Size(196, 24)
        Me.mnuAppointmentsEditAppointment.Text = "Edit Appointment"
        '
        'mnuAppointmentsCutAppointment
        '
        Me.mnuAppointmentsCutAppointment.Image = CType(resources.GetObject("mnuAppointmentsCutAppointment.Image"), System.Drawing.Image)
        Me.mnuAppointmentsCutAppointment.Name = "mnuAppointmentsCutAppointment"
        Me.mnuAppointmentsCutAppointment.Size = New System.Drawing.Size(196, 24)
        Me.mnuAppointmentsCutAppointment.Text = "Cut"
        '
        'mnuAppointmentsCopyAppointment
        '
        Me.mnuAppointmentsCopyAppointment.Image = CType(resources.GetObject("mnuAppointmentsCopyAppointment.Image"), System.Drawing.Image)
        Me.mnuAppointmentsCopyAppointment.Name = "mnuAppointmentsCopyAppointment"
        Me.mnuAppointmentsCopyAppointment.Size = New System.Drawing.Size(196, 24)
        Me.mnuAppointmentsCopyAppointment.Text = "Copy"
        '
        'mnuAppointmentsDeleteAppointment
        '
        Me.mnuAppointmentsDeleteAppointment.Image = CType(resources.GetObject("mnuAppointmentsDeleteAppointment.Image"), System.Drawing.Image)
        Me.mnuAppointmentsDeleteAppointment.Name = "mnuAppointmentsDeleteAppointment"
        Me.mnuAppointmentsDeleteAppointment.Size = New System.Drawing.Size(196, 24)
        Me.mnuAppointmentsDeleteAppointment.Text = "Delete"
        '
        'mnuNull
        '
        Me.mnuNull.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem})
        Me.mnuNull.Name = "ContextMenuStrip1"
        Me.mnuNull.Size = New System.Drawing.Size(212, 28)
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(211, 24)
        Me.TestToolStripMenuItem.Text = "No Action Available"
        '
        'bbImportFromXML
        '
        Me.bbImportFromXML.Enabled = False
        Me.bbImportFromXML.Image = CType(resources.GetObject("bbImportFromXML.Image"), System.Drawing.Image)
        Me.bbImportFromXML.Index = 4
        Me.bbImportFromXML.MenuText = "Import from File"
        Me.bbImportFromXML.Name = "bbImportFromXML"
        Me.bbImportFromXML.Parent = Me.bbBottom
        Me.bbImportFromXML.Tag = Nothing
        Me.bbImportFromXML.Text = "Import from File"
        '
        'OpenFileDialog1
        '
        '
        'SaveFileDialog1
        '
        '
        'bbCancel
        '
        Me.bbCancel.Image = CType(resources.GetObject("bbCancel.Image"), System.Drawing.Image)
        Me.bbCancel.Index = 6
        Me.bbCancel.MenuText = "Close"
        Me.bbCancel.Name = "bbCancel"
        Me.bbCancel.Parent = Me.bbBottom
        Me.bbCancel.Tag = Nothing
        Me.bbCancel.Text = "Close"
        '
        'sep1
        '
        Me.sep1.Index = 2
        Me.sep1.Name = "sep1"
        Me.sep1.Parent = Me.bbTop
        Me.sep1.Tag = Nothing
        '
        'bbSearch
        '
        Me.bbSearch.Image = CType(resources.GetObject("bbSearch.Image"), System.Drawing.Image)
        Me.bbSearch.Index = 3
        Me.bbSearch.MenuText = "Search My Portfolio Tree"
        Me.bbSearch.Name = "bbSearch"
        Me.bbSearch.Parent = Me.bbTop
        Me.bbSearch.Tag = Nothing
        Me.bbSearch.Text = "Search"
        Me.bbSearch.Tip = "Search My Portfolio Tree"
        '
        'btnExpand
        '
        Me.btnExpand.Image = CType(resources.GetObject("btnExpand.Image"), System.Drawing.Image)
        Me.btnExpand.Index = 0
        Me.btnExpand.MenuText = "Expand Tree"
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Parent = Me.bbTree
        Me.btnExpand.Tag = Nothing
        Me.btnExpand.Text = "Expand"
        Me.btnExpand.Tip = "Expand Tree"
        '
        'btnCollapse
        '
        Me.btnCollapse.Image = CType(resources.GetObject("btnCollapse.Image"), System.Drawing.Image)
        Me.btnCollapse.Index = 1
        Me.btnCollapse.MenuText = "Collapse Tree"
        Me.btnCollapse.Name = "btnCollapse"
        Me.btnCollapse.Parent = Me.bbTree
        Me.btnCollapse.Tag = Nothing
        Me.btnCollapse.Text = "Collapse"
        Me.btnCollapse.Tip = "Collapse Tree"
        '
        'btnPrint
        '
        Me.btnPrint.Image = My.Resources.Resources.IMG_PRINT
        Me.btnPrint.Index = 1
        Me.btnPrint.MenuText = "Print"
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Parent = Me.bbBottom
        Me.btnPrint.Tag = Nothing
        Me.btnPrint.Text = "Print"
        '
        'btnSave
        '
        Me.btnSave.Image = My.Resources.Resources.IMG_SAVE
        Me.btnSave.Index = 0
        Me.btnSave.MenuText = "Save"
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Parent = Me.bbBottom
        Me.btnSave.Tag = Nothing
        Me.btnSave.Text = "Save"
        '
        'ButtonBarSeparator1
        '
        Me.ButtonBarSeparator1.Index = 2
        Me.ButtonBarSeparator1.Name = "ButtonBarSeparator1"
        Me.ButtonBarSeparator1.Parent = Me.bbBottom
        Me.ButtonBarSeparator1.Tag = Nothing
        '
        'btnPublish
        '
        Me.btnPublish.Image = CType(resources.GetObject("btnPublish.Image"), System.Drawing.Image)
        Me.btnPublish.Index = 0
        Me.btnPublish.MenuText = "Publish to GaldaLor Environments Library"
        Me.btnPublish.Name = "btnPublish"
        Me.btnPublish.Parent = Me.bbTop
        Me.btnPublish.Tag = Nothing
        Me.btnPublish.Text = "Publish"
        Me.btnPublish.Tip = "Publish to GaldaLor Environments Library"
        '
        'btnEnvLibrary
        '
        Me.btnEnvLibrary.Image = CType(resources.GetObject("btnEnvLibrary.Image"), System.Drawing.Image)
        Me.btnEnvLibrary.Index = 1
        Me.btnEnvLibrary.MenuText = "GaldaLor Environments Library"
        Me.btnEnvLibrary.Name = "btnEnvLibrary"
        Me.btnEnvLibrary.Parent = Me.bbTop
        Me.btnEnvLibrary.Tag = Nothing
        Me.btnEnvLibrary.Text = "Env. Library"
        Me.btnEnvLibrary.Tip = "GaldaLor Environments Library"
        '
        'frmProjects
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScrollMinSize = New System.Drawing.Size(780, 600)
        Me.ClientSize = New System.Drawing.Size(782, 632)
        Me.ContextMenuStrip = Me.mnuProjects
        Me.Controls.Add(Me.layoutForm)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmProjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TabText = "My Portfolio"
        Me.Text = "My Portfolio"
        CType(Me.bbBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuProjects.ResumeLayout(False)
        Me.mnuServices.ResumeLayout(False)
        Me.mnuSoftware.ResumeLayout(False)
        Me.mnuHardware.ResumeLayout(False)
        Me.mnuSolutions.ResumeLayout(False)
        Me.mnuNothing.ResumeLayout(False)
        Me.mnuPluginRoot.ResumeLayout(False)
        Me.mnuNotes.ResumeLayout(False)
        Me.layoutForm.ResumeLayout(False)
        CType(Me.bbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bbTop.ResumeLayout(False)
        Me.bbTop.PerformLayout()
        Me.splitterMain.Panel1.ResumeLayout(False)
        Me.splitterMain.Panel2.ResumeLayout(False)
        Me.splitterMain.ResumeLayout(False)
        Me.layoutTree.ResumeLayout(False)
        CType(Me.bbTree, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tvProjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutRight.ResumeLayout(False)
        Me.layoutRight.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuAppointments.ResumeLayout(False)
        Me.mnuNull.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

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
