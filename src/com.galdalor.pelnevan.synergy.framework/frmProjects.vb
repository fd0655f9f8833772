Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports com.galdalor.pelnevan.synergy.common
Imports System.Windows.Forms
Imports System.IO
Imports System.Data.SqlClient
Imports com.galdalor.pelnevan.framework
Imports com.galdalor.pelnevan.synergy.webservices
Imports com.galdalor.pelnevan.synergy.Databases
Imports ICreate.Controls.Bars
Imports System.ComponentModel
Imports System.Web.Services
Imports Microsoft.Win32
Imports System.Web
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProjects
    Inherits SynergyForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuAddSolutionAppointment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNull As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Import and export pair up with OpenFileDialog1 and SaveFileDialog1 below. Both dialogs are
    ''' kept as fields, so settings made on one use stay set for the next use while the form lives.
    ''' </summary>
    Friend WithEvents bbImportFromXML As ICreate.Controls.Bars.ButtonBarButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents bbCancel As ICreate.Controls.Bars.ButtonBarButton
    Friend WithEvents mnuNothingTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bbTop As ICreate.Controls.Bars.ButtonBar
    Friend WithEvents tbSearch As System.Windows.Forms.TextBox
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents sep1 As ICreate.Controls.Bars.ButtonBarSeparator
    Friend WithEvents bbSearch As ICreate.Controls.Bars.ButtonBarButton
    Friend WithEvents layoutForm As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' tvProjects is a Syncfusion TreeViewAdv, not the standard TreeView. That is why the node
    ''' fields further down are typed TreeNodeAdv and why nodes from a plain TreeView will not fit
    ''' them.
    ''' </summary>
    Friend WithEvents tvProjects As Syncfusion.Windows.Forms.Tools.TreeViewAdv
    Friend WithEvents ShowHiddenNodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSolutionsAddProjectFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PublishToEALToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsImportSolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSolutionExportSolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitterMain As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Unlike the Friend fields above, these are Private. Only this class can reach them, even from
    ''' the same assembly.
    ''' </summary>
    Private WithEvents layoutRight As System.Windows.Forms.TableLayoutPanel
    Private WithEvents pbIcon As System.Windows.Forms.PictureBox
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents lblTitleRight As System.Windows.Forms.Label
    Private WithEvents layoutTree As System.Windows.Forms.TableLayoutPanel
    Private WithEvents bbTree As ICreate.Controls.Bars.ButtonBar
    Private WithEvents btnExpand As ICreate.Controls.Bars.ButtonBarButton
    Private WithEvents btnCollapse As ICreate.Controls.Bars.ButtonBarButton
    Private WithEvents btnPrint As ICreate.Controls.Bars.ButtonBarButton
    Friend WithEvents btnSave As ICreate.Controls.Bars.ButtonBarButton
    Private WithEvents ButtonBarSeparator1 As ICreate.Controls.Bars.ButtonBarSeparator
    ''' <summary>
    ''' btnPublish and btnEnvLibrary sit on the same bar as the print and save buttons, after
    ''' ButtonBarSeparator1.
    ''' </summary>
    Private WithEvents btnPublish As ICreate.Controls.Bars.ButtonBarButton
    Private WithEvents btnEnvLibrary As ICreate.Controls.Bars.ButtonBarButton

    ''' <summary>
    ''' These are class-level constants, so they are Private by default and fixed when the code is
    ''' compiled. Sending requests to another server means changing this text and rebuilding.
    ''' </summary>
    Const URL_PUBLISH_DEV_SERVER As String = "http://devhost.example/raptor/RaptorServices"
    Const URL_ENV_LIB_PRODUCTION As String = "http://prodhost.example/RulesProcessor/elSearch.htm"

    ''' <summary>
    ''' The two constants ending in ENV_LIB hold the same page path on different hosts. Only the
    ''' host part differs between them.
    ''' </summary>
    Const URL_ENV_LIB_DEV As String = "http://devhost.example/RulesProcessor/elSearch.htm"

    ''' <summary>
    ''' This writer is held as a field, so it stays open between calls until something closes it. It
    ''' is not added to components.
    ''' </summary>
    Private sr As StreamWriter
    Private lvwColumnSorter As ListViewColumnSorter
    Private m_OldSelectNode As TreeNodeAdv
    ''' <summary>
    ''' How m_OldSelectNode was taken: 1 after a cut, 2 after a copy; it starts at 0 until either
    ''' is done.
    ''' </summary>
    Private m_CutCopyMode As Integer

    Private originalText As String
    'When viewing projects, only show nodes visible to user or show all nodes
    ''' <summary>
    ''' Typed TreeNodeAdv to match tvProjects. It holds Nothing until it is assigned.
    ''' </summary>
    Private currentSourceNode As TreeNodeAdv
    ''' <summary>
    ''' Typed as the base Control, so one field can hold any kind of detail control shown beside the
    ''' tree.
    ''' </summary>
    Private ctrlDetails As Control

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class run its own cleanup even when disposing the
        ' components throws.
        Try
            ' disposing is False on the finaliser path, and other managed objects must not be
            ' touched there. components is checked for Nothing because it is only assigned when a
            ' component needs the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same disposing flag is passed on, so SynergyForm releases its own resources on
            ' the same path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
