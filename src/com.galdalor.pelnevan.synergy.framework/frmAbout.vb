''' <summary>
''' Help > About: the program's name, version and copyright.
''' </summary>
Public Class frmAbout
    Inherits Form

    Public Sub New()
        Text = "About Synergy"
        ' A fixed border with no maximize or minimize box keeps the dialog at the size set below,
        ' and CenterParent places it over its owner when it is shown modally.
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(380, 150)
        Dim lblAbout As New Label With {.Location = New Point(12, 12), .Size = New Size(356, 90)}
        lblAbout.Text = "Synergy" & vbCrLf & "Version " & My.Application.Info.Version.ToString() & vbCrLf & vbCrLf &
                        "Copyright © 2008  GaldaLor, Inc.  All rights reserved."
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(293, 114), .Size = New Size(75, 26)}
        Controls.AddRange(New Control() {lblAbout, btnOK})
        ' OK serves as both the accept and the cancel button, so Enter and Esc each close the
        ' dialog with the OK result.
        AcceptButton = btnOK
        CancelButton = btnOK
    End Sub

End Class
