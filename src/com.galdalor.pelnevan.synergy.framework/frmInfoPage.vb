' Shows a read-only page of help text in a window. When a setting name is given, it also adds a
' check box that reads and writes that setting in the Startup section. frmNews, frmTips, frmFAQ
' and frmTechnicalSupport differ only in the title, text and setting name they pass to the shared
' constructor. FAQ and Technical Support pass Nothing, so they have no check box.
Imports com.galdalor.pelnevan.synergy.pluginAPI

''' <summary>
''' A window of the Help menu that shows a page of text, with an optional "show at start-up"
''' box bound to a Startup setting.
''' </summary>
Public Class frmInfoPage
    Inherits SynergyForm

    ''' <summary>
    ''' Protected so that derived pages can reach the text box; it fills whatever space the check
    ''' box leaves.
    ''' </summary>
    Protected ReadOnly txtPage As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical, .BackColor = SystemColors.Window}

    Public Sub New(ByVal strTitle As String, ByVal strPage As String, ByVal strStartupSetting As String)
        MyBase.New(Nothing, Nothing)
        Text = strTitle
        txtPage.Text = strPage
        Controls.Add(txtPage)
        ' The check box is added after the text box, so it is docked to the bottom first and the
        ' text fills the rest. It starts checked when the setting has never been stored, because
        ' the default is True.
        If strStartupSetting IsNot Nothing Then
            Dim cbShow As New CheckBox With {.Text = "Show at start-up", .Dock = DockStyle.Bottom,
                                             .Checked = CBool(SynergySettings.Instance.getValue("Startup", strStartupSetting, True))}
            ' Each toggle writes the setting and saves the settings straight away; there is no OK
            ' step.
            AddHandler cbShow.CheckedChanged, Sub(sender, e)
                                                  SynergySettings.Instance.setValue("Startup", strStartupSetting, cbShow.Checked)
                                                  SynergySettings.Instance.save()
                                              End Sub
            Controls.Add(cbShow)
        End If
    End Sub

End Class

Public Class frmNews
    Inherits frmInfoPage

    Public Sub New()
        MyBase.New("News",
                   "Synergy news" & vbCrLf & vbCrLf &
                   "- The Storage Design Studio plug-in turns a storage design into an error list, CLI scripts, a Visio drawing, a Word document and an RDS questionnaire." & vbCrLf &
                   "- My Portfolio keeps your solutions, their hardware, software, services, notes, appointments and plug-in results in one file.",
                   "bShowNews")
    End Sub

End Class

Public Class frmTips
    Inherits frmInfoPage

    Public Sub New()
        MyBase.New("Tips",
                   "Tips" & vbCrLf & vbCrLf &
                   "- Open My Portfolio from the command bar or the File menu; right-click a node for what you can do with it." & vbCrLf &
                   "- Drag a node onto a folder or solution to move it; Copy and Paste give the copy new ids." & vbCrLf &
                   "- Double-click a plug-in result in My Portfolio to open it in its plug-in." & vbCrLf &
                   "- Window > Command Bar shows or hides the command bar; right-click a tab to close the others.",
                   "bShowTips")
    End Sub

End Class

Public Class frmFAQ
    Inherits frmInfoPage

    Public Sub New()
        MyBase.New("FAQ",
                   "Frequently asked questions" & vbCrLf & vbCrLf &
                   "Q: Where is my portfolio kept?" & vbCrLf & "A: In the file named under File > Open Portfolio; the default is My Portfolio\MyPortfolio.clv in the program's folder." & vbCrLf & vbCrLf &
                   "Q: How do I enter a license key?" & vbCrLf & "A: Tools > Options, License Keys.",
                   Nothing)
    End Sub

End Class

Public Class frmTechnicalSupport
    Inherits frmInfoPage

    Public Sub New()
        ' The administrator's address is read from the Licensing settings each time this page is
        ' built, with a fallback when none is stored.
        MyBase.New("Technical Support",
                   "Technical support" & vbCrLf & vbCrLf &
                   "For help with Synergy or its plug-ins, write to " &
                   CStr(SynergySettings.Instance.getValue("Licensing", "LicenseAdminEmail", "license-admin@mail.example")) &
                   " with the version (Help > About) and what you were doing.",
                   Nothing)
    End Sub

End Class
