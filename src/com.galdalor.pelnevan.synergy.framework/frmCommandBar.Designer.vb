<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommandBar
    Inherits pluginAPI.SynergyForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommandBar))
        Me.pnlCommandBar = New System.Windows.Forms.Panel()
        Me.cgpnlTools = New ICreate.Controls.Bars.CollapsingGroupPanel()
        Me.clAttemptGaldaLorPartnerCenterAuthentication = New ICreate.Controls.Bars.CommandLink()
        Me.clAttemptResetUserContext = New ICreate.Controls.Bars.CommandLink()
        Me.clToolsOptions = New ICreate.Controls.Bars.CommandLink()
        Me.clCheckforUpdates = New ICreate.Controls.Bars.CommandLink()
        Me.cgpnlReports = New ICreate.Controls.Bars.CollapsingGroupPanel()
        Me.cgpnlDesigners = New ICreate.Controls.Bars.CollapsingGroupPanel()
        Me.cgpnPerformanceSizing = New ICreate.Controls.Bars.CollapsingGroupPanel()
        Me.cgpnlEnvironmental = New ICreate.Controls.Bars.CollapsingGroupPanel()
        Me.cgpnlModeling = New ICreate.Controls.Bars.CollapsingGroupPanel()
        Me.cgpnlReference = New ICreate.Controls.Bars.CollapsingGroupPanel()
        Me.cgpnlPortfolio = New ICreate.Controls.Bars.CollapsingGroupPanel()
        Me.clPortfolioProjects = New ICreate.Controls.Bars.CommandLink()
        Me.pnlCommandBar.SuspendLayout()
        CType(Me.cgpnlTools, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cgpnlTools.SuspendLayout()
        CType(Me.clAttemptGaldaLorPartnerCenterAuthentication, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.clAttemptResetUserContext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.clToolsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.clCheckforUpdates, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgpnlReports, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgpnlDesigners, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgpnPerformanceSizing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgpnlEnvironmental, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgpnlModeling, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgpnlReference, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgpnlPortfolio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cgpnlPortfolio.SuspendLayout()
        CType(Me.clPortfolioProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlCommandBar
        '
        Me.pnlCommandBar.AutoScroll = True
        Me.pnlCommandBar.BackColor = System.Drawing.Color.White
        Me.pnlCommandBar.Controls.Add(Me.cgpnlTools)
        Me.pnlCommandBar.Controls.Add(Me.cgpnlReports)
        Me.pnlCommandBar.Controls.Add(Me.cgpnlDesigners)
        Me.pnlCommandBar.Controls.Add(Me.cgpnPerformanceSizing)
        Me.pnlCommandBar.Controls.Add(Me.cgpnlEnvironmental)
        Me.pnlCommandBar.Controls.Add(Me.cgpnlModeling)
        Me.pnlCommandBar.Controls.Add(Me.cgpnlReference)
        Me.pnlCommandBar.Controls.Add(Me.cgpnlPortfolio)
        Me.pnlCommandBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCommandBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlCommandBar.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pnlCommandBar.Name = "pnlCommandBar"
        Me.pnlCommandBar.Size = New System.Drawing.Size(194, 669)
        Me.pnlCommandBar.TabIndex = 5
        '
        'cgpnlTools
        '
        Me.cgpnlTools.Animate = True
        Me.cgpnlTools.BackColor = System.Drawing.Color.Transparent
        Me.cgpnlTools.BodyBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlTools.BodyBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlTools.BorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlTools.BorderWidth = 1
        Me.cgpnlTools.Collapsed = True
        Me.cgpnlTools.Controls.Add(Me.clAttemptGaldaLorPartnerCenterAuthentication)
        Me.cgpnlTools.Controls.Add(Me.clAttemptResetUserContext)
        Me.cgpnlTools.Controls.Add(Me.clToolsOptions)
        Me.cgpnlTools.Controls.Add(Me.clCheckforUpdates)
        Me.cgpnlTools.Dock = System.Windows.Forms.DockStyle.Top
        Me.cgpnlTools.ExpandedHeight = 292
        Me.cgpnlTools.ExpandedWidth = 194
        Me.cgpnlTools.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlTools.FooterBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlTools.FooterBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(4, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlTools.FooterImage = CType(resources.GetObject("cgpnlTools.FooterImage"), System.Drawing.Image)
        Me.cgpnlTools.FooterLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlTools.FooterText = "Footer text"
        Me.cgpnlTools.FooterTextCollapsed = "Collapsed footer text"
        Me.cgpnlTools.HeaderBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlTools.HeaderBrush = New ICreate.Controls.Bars.BrushDefinition(CType(8, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.White, 255)
        Me.cgpnlTools.HeaderFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlTools.HeaderImage = CType(resources.GetObject("cgpnlTools.HeaderImage"), System.Drawing.Image)
        Me.cgpnlTools.HeaderLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlTools.HeaderText = "Tools"
        Me.cgpnlTools.Location = New System.Drawing.Point(0, 350)
        Me.cgpnlTools.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cgpnlTools.Name = "cgpnlTools"
        Me.cgpnlTools.ShowFooter = False
        Me.cgpnlTools.Size = New System.Drawing.Size(194, 32)
        Me.cgpnlTools.TabIndex = 5
        Me.cgpnlTools.Text = "Tools"
        Me.cgpnlTools.WatermarkBounds = New System.Drawing.Rectangle(78, 213, 68, 68)
        '
        'clAttemptGaldaLorPartnerCenterAuthentication
        '
        Me.clAttemptGaldaLorPartnerCenterAuthentication.AutomaticSize = False
        Me.cgpnlTools.SetHideHighlight(Me.clAttemptGaldaLorPartnerCenterAuthentication, False)
        Me.clAttemptGaldaLorPartnerCenterAuthentication.Image = CType(resources.GetObject("clAttemptGaldaLorPartnerCenterAuthentication.Image"), System.Drawing.Image)
        Me.cgpnlTools.SetInvisible(Me.clAttemptGaldaLorPartnerCenterAuthentication, False)
        Me.cgpnlTools.SetLabel(Me.clAttemptGaldaLorPartnerCenterAuthentication, "")
        Me.clAttemptGaldaLorPartnerCenterAuthentication.Location = New System.Drawing.Point(0, 155)
        Me.clAttemptGaldaLorPartnerCenterAuthentication.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.clAttemptGaldaLorPartnerCenterAuthentication.Name = "clAttemptGaldaLorPartnerCenterAuthentication"
        Me.clAttemptGaldaLorPartnerCenterAuthentication.Size = New System.Drawing.Size(170, 64)
        Me.clAttemptGaldaLorPartnerCenterAuthentication.TabIndex = 4
        Me.clAttemptGaldaLorPartnerCenterAuthentication.Text = "Attempt GaldaLor Partner Center Authentication"
        Me.clAttemptGaldaLorPartnerCenterAuthentication.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.clAttemptGaldaLorPartnerCenterAuthentication.TextJustification = CType(0, ICreate.Controls.Bars.Justification)
        Me.cgpnlTools.SetTextOnFooter(Me.clAttemptGaldaLorPartnerCenterAuthentication, "")
        '
        'clAttemptResetUserContext
        '
        Me.clAttemptResetUserContext.AutomaticSize = False
        Me.cgpnlTools.SetHideHighlight(Me.clAttemptResetUserContext, False)
        Me.clAttemptResetUserContext.Image = CType(resources.GetObject("clAttemptResetUserContext.Image"), System.Drawing.Image)
        Me.cgpnlTools.SetInvisible(Me.clAttemptResetUserContext, False)
        Me.cgpnlTools.SetLabel(Me.clAttemptResetUserContext, "")
        Me.clAttemptResetUserContext.Location = New System.Drawing.Point(0, 215)
        Me.clAttemptResetUserContext.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.clAttemptResetUserContext.Name = "clAttemptResetUserContext"
        Me.clAttemptResetUserContext.Size = New System.Drawing.Size(170, 64)
        Me.clAttemptResetUserContext.TabIndex = 3
        Me.clAttemptResetUserContext.Text = "Attempt Reset User Context"
        Me.clAttemptResetUserContext.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.clAttemptResetUserContext.TextJustification = CType(0, ICreate.Controls.Bars.Justification)
        Me.cgpnlTools.SetTextOnFooter(Me.clAttemptResetUserContext, "")
        '
        'clToolsOptions
        '
        Me.cgpnlTools.SetHideHighlight(Me.clToolsOptions, False)
        Me.clToolsOptions.Image = CType(resources.GetObject("clToolsOptions.Image"), System.Drawing.Image)
        Me.cgpnlTools.SetInvisible(Me.clToolsOptions, False)
        Me.cgpnlTools.SetLabel(Me.clToolsOptions, "")
        Me.clToolsOptions.Location = New System.Drawing.Point(0, 34)
        Me.clToolsOptions.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.clToolsOptions.Name = "clToolsOptions"
        Me.clToolsOptions.Size = New System.Drawing.Size(101, 52)
        Me.clToolsOptions.TabIndex = 1
        Me.clToolsOptions.Text = "Options"
        Me.clToolsOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.clToolsOptions.TextJustification = CType(0, ICreate.Controls.Bars.Justification)
        Me.cgpnlTools.SetTextOnFooter(Me.clToolsOptions, "")
        '
        'clCheckforUpdates
        '
        Me.clCheckforUpdates.AutomaticSize = False
        Me.cgpnlTools.SetHideHighlight(Me.clCheckforUpdates, False)
        Me.clCheckforUpdates.Image = CType(resources.GetObject("clCheckforUpdates.Image"), System.Drawing.Image)
        Me.cgpnlTools.SetInvisible(Me.clCheckforUpdates, False)
        Me.cgpnlTools.SetLabel(Me.clCheckforUpdates, "")
        Me.clCheckforUpdates.Location = New System.Drawing.Point(0, 95)
        Me.clCheckforUpdates.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.clCheckforUpdates.Name = "clCheckforUpdates"
        Me.clCheckforUpdates.Size = New System.Drawing.Size(178, 64)
        Me.clCheckforUpdates.TabIndex = 2
        Me.clCheckforUpdates.Text = "Check for Software Updates"
        Me.clCheckforUpdates.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.clCheckforUpdates.TextJustification = CType(0, ICreate.Controls.Bars.Justification)
        Me.cgpnlTools.SetTextOnFooter(Me.clCheckforUpdates, "")
        '
        'cgpnlReports
        '
        Me.cgpnlReports.Animate = True
        Me.cgpnlReports.BackColor = System.Drawing.Color.Transparent
        Me.cgpnlReports.BodyBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlReports.BodyBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlReports.BorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlReports.BorderWidth = 1
        Me.cgpnlReports.Collapsed = True
        Me.cgpnlReports.Dock = System.Windows.Forms.DockStyle.Top
        Me.cgpnlReports.ExpandedHeight = 117
        Me.cgpnlReports.ExpandedWidth = 194
        Me.cgpnlReports.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlReports.FooterBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlReports.FooterBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(4, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlReports.FooterImage = CType(resources.GetObject("cgpnlReports.FooterImage"), System.Drawing.Image)
        Me.cgpnlReports.FooterLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlReports.FooterText = "Footer text"
        Me.cgpnlReports.FooterTextCollapsed = "Collapsed footer text"
        Me.cgpnlReports.HeaderBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlReports.HeaderBrush = New ICreate.Controls.Bars.BrushDefinition(CType(8, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.White, 255)
        Me.cgpnlReports.HeaderFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlReports.HeaderImage = CType(resources.GetObject("cgpnlReports.HeaderImage"), System.Drawing.Image)
        Me.cgpnlReports.HeaderLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlReports.HeaderText = "Reports"
        Me.cgpnlReports.Location = New System.Drawing.Point(0, 318)
        Me.cgpnlReports.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cgpnlReports.Name = "cgpnlReports"
        Me.cgpnlReports.ShowFooter = False
        Me.cgpnlReports.Size = New System.Drawing.Size(194, 32)
        Me.cgpnlReports.TabIndex = 4
        Me.cgpnlReports.Text = "Reports"
        Me.cgpnlReports.WatermarkBounds = New System.Drawing.Rectangle(94, 38, 68, 68)
        '
        'cgpnlDesigners
        '
        Me.cgpnlDesigners.Animate = True
        Me.cgpnlDesigners.BackColor = System.Drawing.Color.Transparent
        Me.cgpnlDesigners.BodyBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlDesigners.BodyBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlDesigners.BorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlDesigners.BorderWidth = 1
        Me.cgpnlDesigners.Collapsed = True
        Me.cgpnlDesigners.Dock = System.Windows.Forms.DockStyle.Top
        Me.cgpnlDesigners.ExpandedHeight = 100
        Me.cgpnlDesigners.ExpandedWidth = 194
        Me.cgpnlDesigners.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlDesigners.FooterBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlDesigners.FooterBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(4, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlDesigners.FooterImage = CType(resources.GetObject("cgpnlDesigners.FooterImage"), System.Drawing.Image)
        Me.cgpnlDesigners.FooterLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlDesigners.FooterText = "Footer text"
        Me.cgpnlDesigners.FooterTextCollapsed = "Collapsed footer text"
        Me.cgpnlDesigners.HeaderBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlDesigners.HeaderBrush = New ICreate.Controls.Bars.BrushDefinition(CType(8, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.White, 255)
        Me.cgpnlDesigners.HeaderFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlDesigners.HeaderImage = CType(resources.GetObject("cgpnlDesigners.HeaderImage"), System.Drawing.Image)
        Me.cgpnlDesigners.HeaderLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlDesigners.HeaderText = "Designers"
        Me.cgpnlDesigners.Location = New System.Drawing.Point(0, 286)
        Me.cgpnlDesigners.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cgpnlDesigners.Name = "cgpnlDesigners"
        Me.cgpnlDesigners.ShowFooter = False
        Me.cgpnlDesigners.Size = New System.Drawing.Size(194, 32)
        Me.cgpnlDesigners.TabIndex = 2
        Me.cgpnlDesigners.Text = "Designers"
        Me.cgpnlDesigners.WatermarkBounds = New System.Drawing.Rectangle(94, 3, 68, 68)
        '
        'cgpnPerformanceSizing
        '
        Me.cgpnPerformanceSizing.Animate = True
        Me.cgpnPerformanceSizing.BackColor = System.Drawing.Color.Transparent
        Me.cgpnPerformanceSizing.BodyBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnPerformanceSizing.BodyBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnPerformanceSizing.BorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnPerformanceSizing.BorderWidth = 1
        Me.cgpnPerformanceSizing.Collapsed = True
        Me.cgpnPerformanceSizing.Dock = System.Windows.Forms.DockStyle.Top
        Me.cgpnPerformanceSizing.ExpandedHeight = 106
        Me.cgpnPerformanceSizing.ExpandedWidth = 194
        Me.cgpnPerformanceSizing.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnPerformanceSizing.FooterBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnPerformanceSizing.FooterBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(4, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnPerformanceSizing.FooterImage = CType(resources.GetObject("cgpnPerformanceSizing.FooterImage"), System.Drawing.Image)
        Me.cgpnPerformanceSizing.FooterLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnPerformanceSizing.FooterText = "Footer text"
        Me.cgpnPerformanceSizing.FooterTextCollapsed = "Collapsed footer text"
        Me.cgpnPerformanceSizing.HeaderBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnPerformanceSizing.HeaderBrush = New ICreate.Controls.Bars.BrushDefinition(CType(8, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.White, 255)
        Me.cgpnPerformanceSizing.HeaderFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnPerformanceSizing.HeaderImage = CType(resources.GetObject("cgpnPerformanceSizing.HeaderImage"), System.Drawing.Image)
        Me.cgpnPerformanceSizing.HeaderLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnPerformanceSizing.HeaderText = "Performance Modeling"
        Me.cgpnPerformanceSizing.Location = New System.Drawing.Point(0, 254)
        Me.cgpnPerformanceSizing.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cgpnPerformanceSizing.Name = "cgpnPerformanceSizing"
        Me.cgpnPerformanceSizing.ShowFooter = False
        Me.cgpnPerformanceSizing.Size = New System.Drawing.Size(194, 32)
        Me.cgpnPerformanceSizing.TabIndex = 3
        Me.cgpnPerformanceSizing.Text = "Performance Modeling"
        Me.cgpnPerformanceSizing.WatermarkBounds = New System.Drawing.Rectangle(78, 27, 68, 68)
        '
        'cgpnlEnvironmental
        '
        Me.cgpnlEnvironmental.BackColor = System.Drawing.Color.Transparent
        Me.cgpnlEnvironmental.BodyBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlEnvironmental.BodyBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlEnvironmental.BorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlEnvironmental.BorderWidth = 1
        Me.cgpnlEnvironmental.Collapsed = True
        Me.cgpnlEnvironmental.Dock = System.Windows.Forms.DockStyle.Top
        Me.cgpnlEnvironmental.ExpandedHeight = 100
        Me.cgpnlEnvironmental.ExpandedWidth = 194
        Me.cgpnlEnvironmental.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlEnvironmental.FooterBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlEnvironmental.FooterBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(4, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlEnvironmental.FooterFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cgpnlEnvironmental.FooterImage = CType(resources.GetObject("cgpnlEnvironmental.FooterImage"), System.Drawing.Image)
        Me.cgpnlEnvironmental.FooterLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlEnvironmental.FooterText = "Footer text"
        Me.cgpnlEnvironmental.FooterTextCollapsed = "Collapsed footer text"
        Me.cgpnlEnvironmental.HeaderBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlEnvironmental.HeaderBrush = New ICreate.Controls.Bars.BrushDefinition(CType(8, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.White, 255)
        Me.cgpnlEnvironmental.HeaderFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlEnvironmental.HeaderImage = CType(resources.GetObject("cgpnlEnvironmental.HeaderImage"), System.Drawing.Image)
        Me.cgpnlEnvironmental.HeaderLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlEnvironmental.HeaderText = "Environmental Modeling"
        Me.cgpnlEnvironmental.Location = New System.Drawing.Point(0, 214)
        Me.cgpnlEnvironmental.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cgpnlEnvironmental.Name = "cgpnlEnvironmental"
        Me.cgpnlEnvironmental.ShowFooter = False
        Me.cgpnlEnvironmental.Size = New System.Drawing.Size(194, 40)
        Me.cgpnlEnvironmental.TabIndex = 7
        Me.cgpnlEnvironmental.Text = "Environmental Modeling"
        Me.cgpnlEnvironmental.WatermarkBounds = New System.Drawing.Rectangle(74, 3, 68, 68)
        '
        'cgpnlModeling
        '
        Me.cgpnlModeling.Animate = True
        Me.cgpnlModeling.BackColor = System.Drawing.Color.Transparent
        Me.cgpnlModeling.BodyBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlModeling.BodyBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlModeling.BorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlModeling.BorderWidth = 1
        Me.cgpnlModeling.Dock = System.Windows.Forms.DockStyle.Top
        Me.cgpnlModeling.ExpandedHeight = 101
        Me.cgpnlModeling.ExpandedWidth = 194
        Me.cgpnlModeling.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlModeling.FooterBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlModeling.FooterBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(4, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlModeling.FooterImage = CType(resources.GetObject("cgpnlModeling.FooterImage"), System.Drawing.Image)
        Me.cgpnlModeling.FooterLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlModeling.FooterText = "Footer text"
        Me.cgpnlModeling.FooterTextCollapsed = "Collapsed footer text"
        Me.cgpnlModeling.HeaderBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlModeling.HeaderBrush = New ICreate.Controls.Bars.BrushDefinition(CType(8, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.White, 255)
        Me.cgpnlModeling.HeaderFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlModeling.HeaderImage = CType(resources.GetObject("cgpnlModeling.HeaderImage"), System.Drawing.Image)
        Me.cgpnlModeling.HeaderLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlModeling.HeaderText = "Capacity Modeling"
        Me.cgpnlModeling.Location = New System.Drawing.Point(0, 113)
        Me.cgpnlModeling.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cgpnlModeling.Name = "cgpnlModeling"
        Me.cgpnlModeling.ShowFooter = False
        Me.cgpnlModeling.Size = New System.Drawing.Size(194, 101)
        Me.cgpnlModeling.TabIndex = 1
        Me.cgpnlModeling.Text = "Capacity Modeling"
        Me.cgpnlModeling.WatermarkBounds = New System.Drawing.Rectangle(117, 86, 68, 68)
        '
        'cgpnlReference
        '
        Me.cgpnlReference.BackColor = System.Drawing.Color.Transparent
        Me.cgpnlReference.BodyBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlReference.BodyBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlReference.BorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlReference.BorderWidth = 1
        Me.cgpnlReference.Collapsed = True
        Me.cgpnlReference.Dock = System.Windows.Forms.DockStyle.Top
        Me.cgpnlReference.ExpandedHeight = 103
        Me.cgpnlReference.ExpandedWidth = 194
        Me.cgpnlReference.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlReference.FooterBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlReference.FooterBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(4, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlReference.FooterFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cgpnlReference.FooterImage = CType(resources.GetObject("cgpnlReference.FooterImage"), System.Drawing.Image)
        Me.cgpnlReference.FooterLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlReference.FooterText = "Footer text"
        Me.cgpnlReference.FooterTextCollapsed = "Collapsed footer text"
        Me.cgpnlReference.HeaderBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlReference.HeaderBrush = New ICreate.Controls.Bars.BrushDefinition(CType(8, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.White, 255)
        Me.cgpnlReference.HeaderFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlReference.HeaderImage = CType(resources.GetObject("cgpnlReference.HeaderImage"), System.Drawing.Image)
        Me.cgpnlReference.HeaderLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlReference.HeaderText = "Reference"
        Me.cgpnlReference.LabelFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlReference.Location = New System.Drawing.Point(0, 81)
        Me.cgpnlReference.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cgpnlReference.Name = "cgpnlReference"
        Me.cgpnlReference.ShowFooter = False
        Me.cgpnlReference.Size = New System.Drawing.Size(194, 32)
        Me.cgpnlReference.TabIndex = 6
        Me.cgpnlReference.Text = "Reference"
        Me.cgpnlReference.WatermarkBounds = New System.Drawing.Rectangle(74, 24, 68, 68)
        '
        'cgpnlPortfolio
        '
        Me.cgpnlPortfolio.BackColor = System.Drawing.Color.Transparent
        Me.cgpnlPortfolio.BodyBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlPortfolio.BodyBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlPortfolio.BorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlPortfolio.BorderWidth = 1
        Me.cgpnlPortfolio.Controls.Add(Me.clPortfolioProjects)
        Me.cgpnlPortfolio.Dock = System.Windows.Forms.DockStyle.Top
        Me.cgpnlPortfolio.ExpandedHeight = 81
        Me.cgpnlPortfolio.ExpandedWidth = 194
        Me.cgpnlPortfolio.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlPortfolio.FooterBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.Empty, 255)
        Me.cgpnlPortfolio.FooterBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.White, 255, System.Drawing.Color.Empty, 255, CType(4, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlPortfolio.FooterFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cgpnlPortfolio.FooterImage = CType(resources.GetObject("cgpnlPortfolio.FooterImage"), System.Drawing.Image)
        Me.cgpnlPortfolio.FooterLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlPortfolio.FooterText = "Footer text"
        Me.cgpnlPortfolio.FooterTextCollapsed = "Collapsed footer text"
        Me.cgpnlPortfolio.HeaderBorderPen = New ICreate.Controls.Bars.PenDefinition(System.Drawing.Color.SteelBlue, 255)
        Me.cgpnlPortfolio.HeaderBrush = New ICreate.Controls.Bars.BrushDefinition(CType(8, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, CType(2, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer)), 255, System.Drawing.Color.White, 255)
        Me.cgpnlPortfolio.HeaderFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlPortfolio.HeaderImage = CType(resources.GetObject("cgpnlPortfolio.HeaderImage"), System.Drawing.Image)
        Me.cgpnlPortfolio.HeaderLineBrush = New ICreate.Controls.Bars.BrushDefinition(CType(0, ICreate.Controls.Bars.BrushStyle), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255, CType(0, ICreate.Controls.Bars.FadeDirection), System.Drawing.Color.Empty, 255, System.Drawing.Color.Empty, 255)
        Me.cgpnlPortfolio.HeaderText = "Portfolio"
        Me.cgpnlPortfolio.LabelFont = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgpnlPortfolio.Location = New System.Drawing.Point(0, 0)
        Me.cgpnlPortfolio.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cgpnlPortfolio.Name = "cgpnlPortfolio"
        Me.cgpnlPortfolio.ShowFooter = False
        Me.cgpnlPortfolio.Size = New System.Drawing.Size(194, 81)
        Me.cgpnlPortfolio.TabIndex = 0
        Me.cgpnlPortfolio.Text = "Portfolio"
        Me.cgpnlPortfolio.WatermarkBounds = New System.Drawing.Rectangle(115, 18, 68, 68)
        '
        'clPortfolioProjects
        '
        Me.cgpnlPortfolio.SetHideHighlight(Me.clPortfolioProjects, False)
        Me.clPortfolioProjects.Image = CType(resources.GetObject("clPortfolioProjects.Image"), System.Drawing.Image)
        Me.cgpnlPortfolio.SetInvisible(Me.clPortfolioProjects, False)
        Me.cgpnlPortfolio.SetLabel(Me.clPortfolioProjects, "")
        Me.clPortfolioProjects.Location = New System.Drawing.Point(0, 34)
        Me.clPortfolioProjects.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.clPortfolioProjects.Name = "clPortfolioProjects"
        Me.clPortfolioProjects.Size = New System.Drawing.Size(125, 52)
        Me.clPortfolioProjects.TabIndex = 0
        Me.clPortfolioProjects.Text = "My Portfolio"
        Me.clPortfolioProjects.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.clPortfolioProjects.TextJustification = CType(0, ICreate.Controls.Bars.Justification)
        Me.cgpnlPortfolio.SetTextOnFooter(Me.clPortfolioProjects, "")
        '
        'frmCommandBar
        '
        Me.AutoHidePortion = 200.0R
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(194, 669)
        Me.Controls.Add(Me.pnlCommandBar)
        Me.DefaultFloatingSize = New System.Drawing.Size(212, 712)
        Me.DockAreas = CType(((WeifenLuo.WinFormsUI.Docking.DockAreas.Float Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft) _
            Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight), WeifenLuo.WinFormsUI.Docking.DockAreas)
        Me.HideOnClose = True
        Me.Name = "frmCommandBar"
        Me.ShowHint = WeifenLuo.WinFormsUI.Docking.DockState.DockLeft
        Me.TabText = "Command Bar"
        Me.Text = "Command Bar"
        Me.ToolTipText = "Command Bar"
        Me.pnlCommandBar.ResumeLayout(False)
        CType(Me.cgpnlTools, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cgpnlTools.ResumeLayout(False)
        CType(Me.clAttemptGaldaLorPartnerCenterAuthentication, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.clAttemptResetUserContext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.clToolsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.clCheckforUpdates, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgpnlReports, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgpnlDesigners, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgpnPerformanceSizing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgpnlEnvironmental, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgpnlModeling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgpnlReference, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgpnlPortfolio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cgpnlPortfolio.ResumeLayout(False)
        CType(Me.clPortfolioProjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCommandBar As System.Windows.Forms.Panel
    Friend WithEvents cgpnlTools As ICreate.Controls.Bars.CollapsingGroupPanel
    Friend WithEvents clAttemptGaldaLorPartnerCenterAuthentication As ICreate.Controls.Bars.CommandLink
    Friend WithEvents clAttemptResetUserContext As ICreate.Controls.Bars.CommandLink
    Friend WithEvents clToolsOptions As ICreate.Controls.Bars.CommandLink
    Friend WithEvents clCheckforUpdates As ICreate.Controls.Bars.CommandLink
    Friend WithEvents cgpnlReports As ICreate.Controls.Bars.CollapsingGroupPanel
    Friend WithEvents cgpnlDesigners As ICreate.Controls.Bars.CollapsingGroupPanel
    Friend WithEvents cgpnPerformanceSizing As ICreate.Controls.Bars.CollapsingGroupPanel
    Friend WithEvents cgpnlEnvironmental As ICreate.Controls.Bars.CollapsingGroupPanel
    Friend WithEvents cgpnlModeling As ICreate.Controls.Bars.CollapsingGroupPanel
    Friend WithEvents cgpnlReference As ICreate.Controls.Bars.CollapsingGroupPanel
    Friend WithEvents cgpnlPortfolio As ICreate.Controls.Bars.CollapsingGroupPanel
    Friend WithEvents clPortfolioProjects As ICreate.Controls.Bars.CommandLink

End Class
