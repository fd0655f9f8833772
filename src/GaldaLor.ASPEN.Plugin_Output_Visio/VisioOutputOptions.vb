''' <summary>
''' The Visio options dialog shown on an advanced run: which views go into the drawing. OK draws
''' the checked views; Cancel draws nothing.
''' </summary>
Public Class VisioOutputOptions
    Inherits Form

    Friend WithEvents CB_CabinetView As CheckBox
    Friend WithEvents CB_RearView1 As CheckBox
    Friend WithEvents CB_LogicalStorageView As CheckBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        ' All three boxes start checked, so pressing OK without changing anything draws every
        ' view; the boxes are stacked 26 pixels apart at x = 12 (y = 12, 38, 64), and the buttons
        ' sit below them at y = 100.
        CB_CabinetView = New CheckBox With {.Name = "CB_CabinetView", .Text = "Cabinet (front) view", .Checked = True, .Location = New Point(12, 12), .AutoSize = True}
        CB_RearView1 = New CheckBox With {.Name = "CB_RearView1", .Text = "Rear view (cabling)", .Checked = True, .Location = New Point(12, 38), .AutoSize = True}
        CB_LogicalStorageView = New CheckBox With {.Name = "CB_LogicalStorageView", .Text = "Logical storage view", .Checked = True, .Location = New Point(12, 64), .AutoSize = True}
        ' Setting DialogResult on each button lets a click close a ShowDialog call and return that
        ' result without any Click handler.
        btnOK = New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(40, 100)}
        btnCancel = New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(125, 100)}
        Text = "Visio Output Options"
        ' A fixed border with no maximize or minimize keeps the hand-placed layout inside the
        ' fixed 220 by 135 client area.
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(220, 135)
        ' These two lines map Enter to OK and Escape to Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
        Controls.AddRange(New Control() {CB_CabinetView, CB_RearView1, CB_LogicalStorageView, btnOK, btnCancel})
    End Sub
End Class
