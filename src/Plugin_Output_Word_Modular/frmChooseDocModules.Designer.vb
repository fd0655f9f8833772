<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseDocModules
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TreeNodeAdvStyleInfo3 As Syncfusion.Windows.Forms.Tools.TreeNodeAdvStyleInfo = New Syncfusion.Windows.Forms.Tools.TreeNodeAdvStyleInfo()
        Dim TreeNodeAdvStyleInfo4 As Syncfusion.Windows.Forms.Tools.TreeNodeAdvStyleInfo = New Syncfusion.Windows.Forms.Tools.TreeNodeAdvStyleInfo()
        Me.GroupBox_DocModules = New System.Windows.Forms.GroupBox()
        Me.Button_Down = New System.Windows.Forms.Button()
        Me.Button_Up = New System.Windows.Forms.Button()
        Me.Button_Remove = New System.Windows.Forms.Button()
        Me.Button_Add = New System.Windows.Forms.Button()
        Me.TreeViewAdv2 = New Syncfusion.Windows.Forms.Tools.TreeViewAdv()
        Me.TreeViewAdv1 = New Syncfusion.Windows.Forms.Tools.TreeViewAdv()
        Me.Button_Generate = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.PresetsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DocsDataSetBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DocsDataSet = New Plugin_Output_Word_Modular.DocsDataSet()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PresetsTableAdapter = New Plugin_Output_Word_Modular.DocsDataSetTableAdapters.PresetsTableAdapter()
        Me.PresetMembersTableAdapter1 = New Plugin_Output_Word_Modular.DocsDataSetTableAdapters.PresetMembersTableAdapter()
        Me.DocListTableAdapter1 = New Plugin_Output_Word_Modular.DocsDataSetTableAdapters.DocListTableAdapter()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox_DocModules.SuspendLayout()
        CType(Me.TreeViewAdv2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TreeViewAdv1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PresetsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocsDataSetBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox_DocModules
        '
        Me.GroupBox_DocModules.Controls.Add(Me.Button_Down)
        Me.GroupBox_DocModules.Controls.Add(Me.Button_Up)
        Me.GroupBox_DocModules.Controls.Add(Me.Button_Remove)
        Me.GroupBox_DocModules.Controls.Add(Me.Button_Add)
        Me.GroupBox_DocModules.Controls.Add(Me.TreeViewAdv2)
        Me.GroupBox_DocModules.Controls.Add(Me.TreeViewAdv1)
        Me.GroupBox_DocModules.Location = New System.Drawing.Point(12, 83)
        Me.GroupBox_DocModules.Name = "GroupBox_DocModules"
        Me.GroupBox_DocModules.Size = New System.Drawing.Size(832, 230)
        Me.GroupBox_DocModules.TabIndex = 0
        Me.GroupBox_DocModules.TabStop = False
        Me.GroupBox_DocModules.Text = "Document Modules"
        '
        'Button_Down
        '
        Me.Button_Down.Location = New System.Drawing.Point(773, 115)
        Me.Button_Down.Name = "Button_Down"
        Me.Button_Down.Size = New System.Drawing.Size(53, 23)
        Me.Button_Down.TabIndex = 6
        Me.Button_Down.Text = "Down"
        Me.Button_Down.UseVisualStyleBackColor = True
        '
        'Button_Up
        '
        Me.Button_Up.Location = New System.Drawing.Point(773, 86)
        Me.Button_Up.Name = "Button_Up"
        Me.Button_Up.Size = New System.Drawing.Size(53, 23)
        Me.Button_Up.TabIndex = 5
        Me.Button_Up.Text = "Up"
        Me.Button_Up.UseVisualStyleBackColor = True
        '
        'Button_Remove
        '
        Me.Button_Remove.Location = New System.Drawing.Point(352, 115)
        Me.Button_Remove.Name = "Button_Remove"
        Me.Button_Remove.Size = New System.Drawing.Size(70, 23)
        Me.Button_Remove.TabIndex = 4
        Me.Button_Remove.Text = "<<"
        Me.Button_Remove.UseVisualStyleBackColor = True
        '
        'Button_Add
        '
        Me.Button_Add.Location = New System.Drawing.Point(351, 86)
        Me.Button_Add.Name = "Button_Add"
        Me.Button_Add.Size = New System.Drawing.Size(71, 23)
        Me.Button_Add.TabIndex = 3
        Me.Button_Add.Text = ">>"
        Me.Button_Add.UseVisualStyleBackColor = True
        '
        'TreeViewAdv2
        '
        TreeNodeAdvStyleInfo3.EnsureDefaultOptionedChild = True
        TreeNodeAdvStyleInfo3.ShowCheckBox = True
        Me.TreeViewAdv2.BaseStylePairs.AddRange(New Syncfusion.Windows.Forms.Tools.StyleNamePair() {New Syncfusion.Windows.Forms.Tools.StyleNamePair("Standard", TreeNodeAdvStyleInfo3)})
        Me.TreeViewAdv2.HelpTextControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeViewAdv2.HelpTextControl.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewAdv2.HelpTextControl.Name = "helpText"
        Me.TreeViewAdv2.HelpTextControl.Size = New System.Drawing.Size(49, 15)
        Me.TreeViewAdv2.HelpTextControl.TabIndex = 0
        Me.TreeViewAdv2.HelpTextControl.Text = "help text"
        Me.TreeViewAdv2.Location = New System.Drawing.Point(428, 19)
        Me.TreeViewAdv2.Name = "TreeViewAdv2"
        Me.TreeViewAdv2.ShowCheckBoxes = True
        Me.TreeViewAdv2.Size = New System.Drawing.Size(339, 205)
        Me.TreeViewAdv2.TabIndex = 2
        Me.TreeViewAdv2.Text = "TreeViewAdv2"
        Me.TreeViewAdv2.ToolTipControl.BackColor = System.Drawing.SystemColors.Info
        Me.TreeViewAdv2.ToolTipControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeViewAdv2.ToolTipControl.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewAdv2.ToolTipControl.Name = "toolTip"
        Me.TreeViewAdv2.ToolTipControl.Size = New System.Drawing.Size(41, 15)
        Me.TreeViewAdv2.ToolTipControl.TabIndex = 1
        Me.TreeViewAdv2.ToolTipControl.Text = "toolTip"
        '
        'TreeViewAdv1
        '
        TreeNodeAdvStyleInfo4.EnsureDefaultOptionedChild = True
        TreeNodeAdvStyleInfo4.ShowCheckBox = True
        Me.TreeViewAdv1.BaseStylePairs.AddRange(New Syncfusion.Windows.Forms.Tools.StyleNamePair() {New Syncfusion.Windows.Forms.Tools.StyleNamePair("Standard", TreeNodeAdvStyleInfo4)})
        Me.TreeViewAdv1.HelpTextControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeViewAdv1.HelpTextControl.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewAdv1.HelpTextControl.Name = "helpText"
        Me.TreeViewAdv1.HelpTextControl.Size = New System.Drawing.Size(49, 15)
        Me.TreeViewAdv1.HelpTextControl.TabIndex = 0
        Me.TreeViewAdv1.HelpTextControl.Text = "help text"
        Me.TreeViewAdv1.Location = New System.Drawing.Point(6, 19)
        Me.TreeViewAdv1.Name = "TreeViewAdv1"
        Me.TreeViewAdv1.ShowCheckBoxes = True
        Me.TreeViewAdv1.Size = New System.Drawing.Size(339, 205)
        Me.TreeViewAdv1.TabIndex = 1
        Me.TreeViewAdv1.Text = "TreeViewAdv1"
        Me.TreeViewAdv1.ToolTipControl.BackColor = System.Drawing.SystemColors.Info
        Me.TreeViewAdv1.ToolTipControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeViewAdv1.ToolTipControl.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewAdv1.ToolTipControl.Name = "toolTip"
        Me.TreeViewAdv1.ToolTipControl.Size = New System.Drawing.Size(41, 15)
        Me.TreeViewAdv1.ToolTipControl.TabIndex = 1
        Me.TreeViewAdv1.ToolTipControl.Text = "toolTip"
        '
        'Button_Generate
        '
        Me.Button_Generate.Location = New System.Drawing.Point(734, 319)
        Me.Button_Generate.Name = "Button_Generate"
        Me.Button_Generate.Size = New System.Drawing.Size(110, 23)
        Me.Button_Generate.TabIndex = 1
        Me.Button_Generate.Text = "GenerateDocument"
        Me.Button_Generate.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DataSource = Me.PresetsBindingSource
        Me.ComboBox1.DisplayMember = "Preset"
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(6, 19)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(333, 21)
        Me.ComboBox1.TabIndex = 2
        Me.ComboBox1.ValueMember = "Preset"
        '
        'PresetsBindingSource
        '
        Me.PresetsBindingSource.DataMember = "Presets"
        Me.PresetsBindingSource.DataSource = Me.DocsDataSet
        '
        'DocsDataSetBindingSource
        '
        Me.DocsDataSetBindingSource.DataSource = Me.DocsDataSet
        Me.DocsDataSetBindingSource.Position = 0
        '
        'DocsDataSet
        '
        Me.DocsDataSet.DataSetName = "DocsDataSet"
        Me.DocsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(345, 48)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Presets"
        '
        'PresetsTableAdapter
        '
        Me.PresetsTableAdapter.ClearBeforeFill = True
        '
        'PresetMembersTableAdapter1
        '
        Me.PresetMembersTableAdapter1.ClearBeforeFill = True
        '
        'DocListTableAdapter1
        '
        Me.DocListTableAdapter1.ClearBeforeFill = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'frmChooseDocModules
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(869, 353)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button_Generate)
        Me.Controls.Add(Me.GroupBox_DocModules)
        Me.Name = "frmChooseDocModules"
        Me.Text = "Choose Document Modules"
        Me.GroupBox_DocModules.ResumeLayout(False)
        CType(Me.TreeViewAdv2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TreeViewAdv1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PresetsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocsDataSetBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox_DocModules As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Generate As System.Windows.Forms.Button
    Friend WithEvents TreeViewAdv1 As Syncfusion.Windows.Forms.Tools.TreeViewAdv
    Friend WithEvents TreeViewAdv2 As Syncfusion.Windows.Forms.Tools.TreeViewAdv
    Friend WithEvents Button_Remove As System.Windows.Forms.Button
    Friend WithEvents Button_Add As System.Windows.Forms.Button
    Friend WithEvents Button_Down As System.Windows.Forms.Button
    Friend WithEvents Button_Up As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DocsDataSetBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DocsDataSet As Plugin_Output_Word_Modular.DocsDataSet
    Friend WithEvents PresetsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents PresetsTableAdapter As Plugin_Output_Word_Modular.DocsDataSetTableAdapters.PresetsTableAdapter
    Friend WithEvents PresetMembersTableAdapter1 As Plugin_Output_Word_Modular.DocsDataSetTableAdapters.PresetMembersTableAdapter
    Friend WithEvents DocListTableAdapter1 As Plugin_Output_Word_Modular.DocsDataSetTableAdapters.DocListTableAdapter
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
