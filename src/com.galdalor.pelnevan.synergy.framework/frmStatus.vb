Namespace Global.com.galdalor.pelnevan.synergy.commonForms

    ''' <summary>
    ''' A small window that tells the user what is going on while work runs.
    ''' </summary>
    Public Class frmStatus
        Inherits Form

        Public Sub New(ByVal strTitle As String, ByVal strMessage As String)
            Text = strTitle
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(360, 90)
            Controls.Add(New Label With {.Text = strMessage, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        End Sub

    End Class

End Namespace
