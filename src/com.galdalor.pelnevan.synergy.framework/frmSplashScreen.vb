''' <summary>
''' Shown while the program starts; it closes itself once the main window is up.
''' </summary>
Public Class frmSplashScreen
    Inherits Form

    Private WithEvents tmrClose As New Timer With {.Interval = 2500}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        BackColor = Color.SteelBlue
        ForeColor = Color.White
        ClientSize = New Size(400, 160)
        Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
                                     .Font = New Font(Font.FontFamily, 14.0!), .Text = "Synergy" & vbCrLf & "Starting..."})
        tmrClose.Start()
    End Sub

    Private Sub tmrClose_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrClose.Tick
        ' A start-up dialog keeps the splash disabled while it is open, and Mono ignores Close then: it waits for the next tick.
        If Not Enabled Then Return
        tmrClose.Stop()
        Close()
    End Sub

End Class
