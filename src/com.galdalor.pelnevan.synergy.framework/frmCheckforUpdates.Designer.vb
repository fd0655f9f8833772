<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckforUpdates
    Inherits com.galdalor.pelnevan.synergy.pluginAPI.SynergyForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckforUpdates))
        Me.gbEntitlement = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblSynergyXmlContext = New System.Windows.Forms.Label
        Me.LabelVersion = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblContext = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.CommandLink1 = New ICreate.Controls.Bars.CommandLink
        Me.gbEntitlement.SuspendLayout()
        CType(Me.CommandLink1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbEntitlement
        '
        Me.gbEntitlement.Controls.Add(Me.Label4)
        Me.gbEntitlement.Controls.Add(Me.lblSynergyXmlContext)
        Me.gbEntitlement.Controls.Add(Me.LabelVersion)
        Me.gbEntitlement.Controls.Add(Me.Label8)
        Me.gbEntitlement.Controls.Add(Me.lblContext)
        Me.gbEntitlement.Controls.Add(Me.Label1)
        Me.gbEntitlement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbEntitlement.Location = New System.Drawing.Point(14, 15)
        Me.gbEntitlement.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.gbEntitlement.Name = "gbEntitlement"
        Me.gbEntitlement.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.gbEntitlement.Size = New System.Drawing.Size(498, 139)
        Me.gbEntitlement.TabIndex = 1
        Me.gbEntitlement.TabStop = False
        Me.gbEntitlement.Text = "Synergy Entitlement"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(20, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 19)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "XMl Source:"
        '
        'lblSynergyXmlContext
        '
        Me.lblSynergyXmlContext.AutoSize = True
        Me.lblSynergyXmlContext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSynergyXmlContext.Location = New System.Drawing.Point(162, 98)
        Me.lblSynergyXmlContext.Name = "lblSynergyXmlContext"
        Me.lblSynergyXmlContext.Size = New System.Drawing.Size(262, 19)
        Me.lblSynergyXmlContext.TabIndex = 3
        Me.lblSynergyXmlContext.Text = "STATIC - Currently Not Using XML"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelVersion.Location = New System.Drawing.Point(162, 63)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(60, 19)
        Me.LabelVersion.TabIndex = 3
        Me.LabelVersion.Text = "1.0.0.0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(20, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(130, 19)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Current Version:"
        '
        'lblContext
        '
        Me.lblContext.AutoSize = True
        Me.lblContext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContext.Location = New System.Drawing.Point(162, 28)
        Me.lblContext.Name = "lblContext"
        Me.lblContext.Size = New System.Drawing.Size(154, 19)
        Me.lblContext.TabIndex = 3
        Me.lblContext.Text = "value set at run time"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(20, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Context Detected:"
        '
        'CommandLink1
        '
        Me.CommandLink1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommandLink1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandLink1.Image = CType(resources.GetObject("CommandLink1.Image"), System.Drawing.Image)
        Me.CommandLink1.Location = New System.Drawing.Point(180, 177)
        Me.CommandLink1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CommandLink1.Name = "CommandLink1"
        Me.CommandLink1.Size = New System.Drawing.Size(176, 131)
        Me.CommandLink1.TabIndex = 12
        Me.CommandLink1.TabStop = False
        Me.CommandLink1.Text = "Check for Updates"
        Me.CommandLink1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'frmCheckforUpdates
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(530, 367)
        Me.Controls.Add(Me.CommandLink1)
        Me.Controls.Add(Me.gbEntitlement)
        Me.DefaultFloatingSize = New System.Drawing.Size(536, 395)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckforUpdates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Check for Updates"
        Me.gbEntitlement.ResumeLayout(False)
        Me.gbEntitlement.PerformLayout()
        CType(Me.CommandLink1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbEntitlement As System.Windows.Forms.GroupBox
    Friend WithEvents lblContext As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblSynergyXmlContext As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CommandLink1 As ICreate.Controls.Bars.CommandLink
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
