Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports com.galdalor.pelnevan.synergy.common

''' <summary>
''' Handles the two actions of the thank-you dialog laid out in the designer partial: the link opens
''' a mail message to the licensing administrator, and Done closes the dialog and then ends the
''' whole application.
''' </summary>
Public Class FrmThanks

#Region "Control Event Handlers"

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim strAddress As String
        ' The third argument is the fallback address passed to the settings lookup.
        strAddress = SynergySettings.Instance.getValue("Licensing", "LicenseAdminEmail", "license-admin@mail.example")
        Process.Start("mailto:" + strAddress)
    End Sub

    Private Sub ButtonBarButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBarButton1.Click
        Me.Close()
        ' Application.Exit closes every open form, not just this dialog.
        Application.Exit()
    End Sub

#End Region 'Control Event Handlers

End Class
