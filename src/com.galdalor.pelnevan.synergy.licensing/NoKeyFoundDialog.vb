''' <summary>
''' Shown at start when Synergy has no valid license key (or, with isNearExpired, one about to
''' expire). Yes goes on to enter a key; No leaves without one.
''' </summary>
Public Class NoKeyFoundDialog
    Inherits Form

    Public Sub New(ByVal isNearExpired As Boolean)
        Text = "Synergy License"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 150)

        Dim lblMessage As New Label With {.Location = New Point(12, 12), .Size = New Size(396, 80)}
        If isNearExpired Then
            lblMessage.Text = "Your Synergy license key expires soon." & vbCrLf & vbCrLf & "Would you like to enter a new license key now?"
        Else
            lblMessage.Text = "No valid Synergy license key was found." & vbCrLf & vbCrLf & "Would you like to enter a license key now? Without one, Synergy closes."
        End If

        Dim btnYes As New Button With {.Text = "&Yes", .DialogResult = DialogResult.Yes, .Location = New Point(252, 110), .Size = New Size(75, 26)}
        Dim btnNo As New Button With {.Text = "&No", .DialogResult = DialogResult.No, .Location = New Point(333, 110), .Size = New Size(75, 26)}
        Controls.AddRange(New Control() {lblMessage, btnYes, btnNo})
        AcceptButton = btnYes
        CancelButton = btnNo
    End Sub

End Class
