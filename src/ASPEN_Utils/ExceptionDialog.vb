Imports System.Reflection

''' <summary>
''' Shows an exception's message and stack trace. ShowDialog returns OK from the OK button and Yes
''' from the Email button.
''' </summary>
Public Class ExceptionDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the result to Yes, replacing the Cancel assigned to this button in the designer. Escape
    ''' reaches this same handler, because the button is the form's CancelButton.
    ''' </summary>
    Private Sub Button_Email_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Email_Button.Click
        Dim newLine As String
        Dim subject As String
        Dim emailAddress As String

        Me.DialogResult = Windows.Forms.DialogResult.Yes


        Dim assem As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim ver As Version = assem.GetName.Version
   
        ' Percent-encoded CR LF, so the text built below breaks into lines once it is URL-decoded.
        newLine = "%0D%0A"
     


        ' The PartnerVersion setting picks which support address is used.
        If ASPEN_Globals.ASPEN_Settings("PartnerVersion") = True Then
            emailAddress = "partner-support@support.example"
        Else
            emailAddress = "support@support.example"
        End If
        ' Made of the assembly version, a blank line, the summary text, another blank line, then
        ' the stack trace.
        subject = "ASPEN Version: " & ver.ToString & newLine & newLine & TextBox_Summary.Text & newLine & newLine & TextBox_StackTrace.Text
        Process.Start("mailto:" & emailAddress & "?subject=" & subject)

        Me.Close()
    End Sub

    ''' <summary>
    ''' When information_level is True, the Email button is hidden and disabled, and the "Error
    ''' Summary:" caption is replaced with a general sentence.
    ''' </summary>
    Public Sub New(ByVal ex As Exception, Optional ByVal information_level As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TextBox_Summary.Text = ex.Message
        TextBox_StackTrace.Text = ex.StackTrace

        If information_level Then
            Email_Button.Enabled = False
            Email_Button.Visible = False
            Label3.Text = "An error has occured."
        End If

    End Sub

End Class
