' Hosts a web browser that leads the user through signing in to a partner portal and then reads an
' XML document to decide the shared user context. The Home button resets every indicator and opens
' the portal index. Each finished page goes through pageCompleted: the login page marks the portal
' as detected, and the index page marks the user as authenticated and loads the XML feed. Once the
' user is authenticated, the page text is checked for the expected name and Partner context tags.
' The result is stored in the shared PublicSynergyContext and shown in the main form's status bar
' and news menu item.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports CoreLicenseManager.Licensing
Imports System.Web
Imports SynergyMetrics
Imports SynergyCommonForms
Imports System.Data.SqlClient
Imports System.Xml
Imports SynergyBootStrap
Imports SynergyCommon
Imports SynergyDatabase
Imports System.Collections.DictionaryBase
Imports System.Security.Cryptography
Imports com.galdalor.pelnevan.synergy.common

Public Class frmPartnerCenter
    Inherits com.galdalor.pelnevan.synergy.pluginAPI.SynergyForm
    ''' <summary>
    ''' Every path through the authenticated check sets this, so a True left from an earlier page
    ''' can never keep the Partner context.
    ''' </summary>
    Dim FoundContext As Boolean = False

    Public Sub New()
        MyBase.New(Nothing, Nothing)
    End Sub

    Protected Overrides Sub initializeForm()
        '' This is where you put your custom code to initialize this form.
        InitializeComponent()
    End Sub

    Private Sub frmPartnerCenter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Lowers the shared count of open instances when this form closes.
        CounterPartnerCenter = CounterPartnerCenter - 1
    End Sub
    Private Sub frmPartnerCenter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub bbHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bbHome.Click
        ' Starts over: every indicator, the progress bar and the shared context are cleared, so
        ' the status bar reads Unknown until the checks pass again.
        WebBrowser1.Navigate("https://now.vendor.example/NOW/main/reseller.shtml")
        clOK.Visible = False
        lblPleaseWait.Visible = False
        lblPleaseWait2.Visible = False
        ProgressBar1.Visible = False
        ProgressBar1.Value = 0
        pbPartnerCenterDetectedTrue.Visible = False
        lblPartnerCenterDetected.Text = "Partner Center Not Detected"
        pblPartnerCenterAuthenticatedTrue.Visible = False
        lblPartnerCenterAuthenticated.Text = "Not Authenticated to Partner Center"
        pbPartnerCenterXMLTrue.Visible = False
        lblPartnerCenterXML.Text = "Partner Center XML Data Not Authenticated"
        PublicSynergyContext = "Unknown"
        frmMainSynergy.ToolStripStatusLabel1.Text = "Copyright © 2008  GaldaLor, Inc.  All rights reserved.                    "
            frmMainSynergy.ToolStripStatusLabel2.Text = "User Context Detected: " & PublicSynergyContext
            frmMainSynergy.Refresh()

    End Sub
    
     
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Document.Window.ScrollTo(0, 200)
        ' The body text is passed as a lambda so it is read only inside the authenticated check.
        ' There, a missing body throws inside the Try and counts as no context found.
        pageCompleted(WebBrowser1.DocumentText, Function() WebBrowser1.Document.Body.OuterText)
    End Sub

    ''' <summary>
    ''' Follows a page the browser completed: its HTML, and its body text, read only when needed.
    ''' </summary>
    Friend Sub pageCompleted(ByVal strDocumentText As String, ByVal bodyText As Func(Of String))
        If pbPartnerCenterDetectedTrue.Visible = False Then
            WebBrowser1.Visible = True
        End If
        If strDocumentText.Contains("<HTML><HEAD><TITLE>GaldaLor Login Page</TITLE>") Then
            pbPartnerCenterDetectedTrue.Visible = True
            lblPartnerCenterDetected.Text = "Partner Center Detected"
        End If
        If strDocumentText.Contains("<title>NOW - Reseller and Partner Index</title>") Then
            pbPartnerCenterDetectedTrue.Visible = True
            lblPartnerCenterDetected.Text = "Partner Center Detected"

            pblPartnerCenterAuthenticatedTrue.Visible = True
            lblPartnerCenterAuthenticated.Text = "Authenticated to Partner Center"

            WebBrowser1.Visible = False
            ' This navigation raises DocumentCompleted again. On that pass the authenticated flag
            ' is already set, so the check below reads the XML. On the current pass the index page
            ' itself is also checked, which normally fails and sets Unknown until the XML arrives.
            WebBrowser1.Navigate("https://partners.vendor.example/mycommunities/PartnerCenter/tech-center/Clovis-Global.xml")

            lblPleaseWait.Visible = True
            lblPleaseWait2.Visible = True
            ProgressBar1.Visible = True
            ProgressBar1.Value = 20
        End If

        If pblPartnerCenterAuthenticatedTrue.Visible = True Then
            Try
                Dim PartnerCenterContent_raw As String
                PartnerCenterContent_raw = bodyText()
                ' Removing dashes, spaces, line breaks and tabs makes the tag matches ignore
                ' layout. For example, "<context>" + newline + "  <name>Partner</name>" becomes
                ' "<context><name>Partner</name>".
                PartnerCenterContent_raw = PartnerCenterContent_raw.Replace("-", "")
                PartnerCenterContent_raw = PartnerCenterContent_raw.Replace(" ", "")
                PartnerCenterContent_raw = PartnerCenterContent_raw.Replace(ControlChars.NewLine, "")
                PartnerCenterContent_raw = PartnerCenterContent_raw.Replace(ControlChars.Tab, "")
                ' Both the name tag and the Partner context tag must be present; if either is
                ' missing, FoundContext is False.
                If PartnerCenterContent_raw.Contains("<name>Clovis</name>") = True Then
                    If PartnerCenterContent_raw.Contains("<context><name>Partner</name></context>") = True Then
                        pbPartnerCenterXMLTrue.Visible = True
                        lblPartnerCenterXML.Text = "Partner Center XML Data Authenticated"
                        PublicSynergyContext = "Partner"
                        lblPleaseWait.Text = ""
                        lblPleaseWait2.Text = "Success."
                        ProgressBar1.Value = 100
                        clOK.Visible = True
                        FoundContext = True
                    Else
                        FoundContext = False
                    End If
                Else
                    FoundContext = False
                End If
            Catch ex As Exception
                FoundContext = False
            End Try

            If FoundContext = False Then
                ' Any failure puts the shared context back to Unknown, even if an earlier page had
                ' set Partner.
                PublicSynergyContext = "Unknown"
            End If
            
        End If

        ' The status bar is rewritten after every finished page, whether or not the state changed.
        frmMainSynergy.ToolStripStatusLabel1.Text = "Copyright © 2008  GaldaLor, Inc.  All rights reserved.                    "
        frmMainSynergy.ToolStripStatusLabel2.Text = "User Context Detected: " & PublicSynergyContext
        frmMainSynergy.Refresh()

        'Disable the NewsToolStripMenu Item if partner
        'Enable the NewsToolStripMenku item if internal 
        If PublicSynergyContext = "Internal" Then
            ' Only the Internal context enables the news item; the Partner and Unknown values set
            ' by this form both disable it.
            frmMainSynergy.NewsToolStripMenuItem.Enabled = True
        Else
            frmMainSynergy.NewsToolStripMenuItem.Enabled = False
        End If

    End Sub

    

     
    Private Sub clOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clOK.Click
        ' The OK button is visible only after success. Closing the form here fires FormClosed,
        ' which lowers the shared counter.
        Me.Close()
    End Sub
End Class
