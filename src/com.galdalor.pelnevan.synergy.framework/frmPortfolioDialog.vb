''' <summary>
''' The base of the My Portfolio dialogs: labelled fields above OK and Cancel. Cancel puts every
''' field back as it was when the dialog opened, so the caller sees no change.
''' </summary>
Public Class frmPortfolioDialog
    Inherits Form

    ''' <summary>
    ''' Every added control in order, hidden ones included; lstOpened holds their load-time values
    ''' at the same positions.
    ''' </summary>
    Private ReadOnly lstFields As New List(Of Control)
    Private ReadOnly lstOpened As New List(Of Object)
    ''' <summary>
    ''' Y position of the next visible field; each visible field moves it down by its height plus 8.
    ''' </summary>
    Private nTop As Integer = 12

    ''' <summary>
    ''' Derived constructors add the fields. The buttons and the final size wait for OnLoad, when
    ''' the position below the last field is known.
    ''' </summary>
    Public Sub New(ByVal strTitle As String)
        Text = strTitle
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>Adds a field under the previous ones; a Nothing label adds it hidden.</summary>
    Protected Sub addField(ByVal strLabel As String, ByVal ctl As Control, Optional ByVal nHeight As Integer = 24)
        ' Hidden fields are still recorded, so Cancel restores them too, but they take no row and
        ' leave nTop unchanged. An empty label string is not Nothing, so it gives a visible field
        ' beside a blank label.
        lstFields.Add(ctl)
        If strLabel Is Nothing Then
            ctl.Visible = False
            Controls.Add(ctl)
            Return
        End If
        Controls.Add(New Label With {.Text = strLabel, .Location = New Point(12, nTop + 3), .Size = New Size(110, 20)})
        ctl.Location = New Point(126, nTop)
        ctl.Size = New Size(260, nHeight)
        Controls.Add(ctl)
        ' For example, two 24-pixel fields sit at 12 and 44 and leave nTop at 76, and the
        ' 120-pixel note box leaves it at 140.
        nTop += nHeight + 8
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(230, nTop + 4), .Size = New Size(75, 26)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(311, nTop + 4), .Size = New Size(75, 26)}
        Controls.AddRange(New Control() {btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' The buttons go 4 pixels below the last field and the client height adds 40, so a dialog
        ' with one visible field is 84 pixels tall.
        ClientSize = New Size(398, nTop + 40)
        ' frmNameDialog seeds its name box before calling this, so the snapshot holds the seeded
        ' name rather than an empty one.
        lstOpened.Clear()
        For Each ctl As Control In lstFields
            lstOpened.Add(valueOf(ctl))
        Next
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' Any close other than OK restores the fields, including closing through the window's
        ' close box. The count check skips restoring unless the snapshot lines up with the field
        ' list.
        If DialogResult <> DialogResult.OK AndAlso lstOpened.Count = lstFields.Count Then
            For i As Integer = 0 To lstFields.Count - 1
                setValueOf(lstFields(i), lstOpened(i))
            Next
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' Date pickers are kept by Value and check boxes by Checked; every other control, combo boxes
    ''' included, is kept by its Text.
    ''' </summary>
    Private Shared Function valueOf(ByVal ctl As Control) As Object
        If TypeOf ctl Is DateTimePicker Then Return CType(ctl, DateTimePicker).Value
        If TypeOf ctl Is CheckBox Then Return CType(ctl, CheckBox).Checked
        Return ctl.Text
    End Function

    ''' <summary>
    ''' Mirror of valueOf, so each value goes back through the same property it was read from.
    ''' </summary>
    Private Shared Sub setValueOf(ByVal ctl As Control, ByVal value As Object)
        If TypeOf ctl Is DateTimePicker Then
            CType(ctl, DateTimePicker).Value = CDate(value)
        ElseIf TypeOf ctl Is CheckBox Then
            CType(ctl, CheckBox).Checked = CBool(value)
        Else
            ctl.Text = CStr(value)
        End If
    End Sub

End Class

''' <summary>Base of the name dialogs: the name starts as the original name it edits.</summary>
Public Class frmNameDialog
    Inherits frmPortfolioDialog

    ''' <summary>
    ''' The caller fills the hidden original name before showing the dialog, then compares the two
    ''' boxes afterwards to tell whether the name changed.
    ''' </summary>
    Protected ReadOnly tbName As New TextBox
    Protected ReadOnly tbOriginalName As New TextBox

    Public Sub New(ByVal strTitle As String, ByVal strLabel As String)
        MyBase.New(strTitle)
        addField(strLabel, tbName)
        addField(Nothing, tbOriginalName)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Seeding the name before the base OnLoad puts it in the snapshot, so Cancel leaves both
        ' boxes equal and the caller sees no change. With no original set, both boxes start empty.
        tbName.Text = tbOriginalName.Text
        MyBase.OnLoad(e)
    End Sub

End Class

Public Class frmAddHardware
    Inherits frmNameDialog

    Public Sub New()
        MyBase.New("Hardware", "Hardware name:")
    End Sub

    ''' <summary>
    ''' Exposes the shared name box under this dialog's own name; the Software and Services dialogs
    ''' do the same.
    ''' </summary>
    Public ReadOnly Property tbHardwareName As TextBox
        Get
            Return tbName
        End Get
    End Property

    Public ReadOnly Property tbOriginalHardwareName As TextBox
        Get
            Return tbOriginalName
        End Get
    End Property

End Class

Public Class frmAddSoftware
    Inherits frmNameDialog

    Public Sub New()
        MyBase.New("Software", "Software name:")
    End Sub

    Public ReadOnly Property tbSoftwareName As TextBox
        Get
            Return tbName
        End Get
    End Property

    Public ReadOnly Property tbOriginalSoftwareName As TextBox
        Get
            Return tbOriginalName
        End Get
    End Property

End Class

Public Class frmAddServices
    Inherits frmNameDialog

    Public Sub New()
        MyBase.New("Services", "Service name:")
    End Sub

    Public ReadOnly Property tbServiceName As TextBox
        Get
            Return tbName
        End Get
    End Property

    Public ReadOnly Property tbOriginalServiceName As TextBox
        Get
            Return tbOriginalName
        End Get
    End Property

End Class

Public Class frmAddProject
    Inherits frmPortfolioDialog

    Public ReadOnly tbProjectName As New TextBox

    Public Sub New()
        MyBase.New("Add Project Folder")
        addField("Folder name:", tbProjectName)
    End Sub

End Class

Public Class frmAddNote
    Inherits frmPortfolioDialog

    Public ReadOnly rtbNote As New RichTextBox

    Public Sub New()
        MyBase.New("Add Note")
        addField("Note:", rtbNote, 120)
    End Sub

End Class

Public Class frmAddAppointment
    Inherits frmPortfolioDialog

    Public ReadOnly tbAppointmentName As New TextBox
    ''' <summary>
    ''' The "g" format shows the short date and time, so the appointment's time can be edited as
    ''' well as its day.
    ''' </summary>
    Public ReadOnly dtpAppointmentDate As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "g"}
    Public ReadOnly cbRemindMe As New CheckBox With {.Text = "Remind me"}

    Public Sub New()
        MyBase.New("Appointment")
        addField("Appointment:", tbAppointmentName)
        addField("Date:", dtpAppointmentDate)
        addField("", cbRemindMe)
    End Sub

End Class

''' <summary>A solution's name, customer, opportunity and state; states a plug-in denies are not offered.</summary>
Public Class frmAddSolution
    Inherits frmPortfolioDialog

    Private ReadOnly tbSolutionName As New TextBox
    Private ReadOnly tbCustomerName As New TextBox
    Private ReadOnly tbOpportunityID As New TextBox
    Private ReadOnly cbSolutionState As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}

    ''' <summary>
    ''' Starts as a blank Working solution; the title set here replaces the Solution title given by
    ''' the other constructor.
    ''' </summary>
    Public Sub New()
        Me.New("", "", "", "Working", False, False)
        Text = "Add Solution"
    End Sub

    Public Sub New(ByVal strName As String, ByVal strCustomer As String, ByVal strOpportunity As String, ByVal strState As String,
                   ByVal bDenyAsSold As Boolean, ByVal bDenyAsBuilt As Boolean)
        MyBase.New("Solution")
        addField("Solution name:", tbSolutionName)
        addField("Customer name:", tbCustomerName)
        addField("Opportunity ID:", tbOpportunityID)
        addField("State:", cbSolutionState)
        tbSolutionName.Text = strName
        tbCustomerName.Text = strCustomer
        tbOpportunityID.Text = strOpportunity
        cbSolutionState.Items.Add("Working")
        If Not bDenyAsSold Then cbSolutionState.Items.Add("As Sold")
        If Not bDenyAsBuilt Then cbSolutionState.Items.Add("As Built")
        ' A state that the list does not offer falls back to Working. For example, As Sold with
        ' bDenyAsSold True opens as Working.
        cbSolutionState.SelectedItem = If(cbSolutionState.Items.Contains(strState), strState, "Working")
    End Sub

    Public ReadOnly Property SolutionName As String
        Get
            Return tbSolutionName.Text
        End Get
    End Property

    Public ReadOnly Property CustomerName As String
        Get
            Return tbCustomerName.Text
        End Get
    End Property

    Public ReadOnly Property OpportunityID As String
        Get
            Return tbOpportunityID.Text
        End Get
    End Property

    Public ReadOnly Property SolutionState As String
        Get
            ' Because the list only allows picking, the result is one of the state strings added
            ' in the constructor.
            Return CStr(cbSolutionState.SelectedItem)
        End Get
    End Property

End Class
