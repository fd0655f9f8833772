' Builds the Options dialog in code. The License Keys tab lists the license manager's products and
' sends a typed key for the selected one. The Support tab composes a license request mail to the
' administrator named in the Licensing settings. A key is applied as soon as it is entered and the
' list is then refilled to show the product's new state; OK and Cancel only set the dialog result.
Imports System.Diagnostics
Imports com.galdalor.pelnevan.synergy.licensing

''' <summary>
''' Tools > Options: the License Keys tab lists the licensed products and takes a key for one;
''' the Support tab requests a license from the license administrator. OK and Cancel close it.
''' </summary>
Public Class frmOptions
    Inherits Form

    Public ReadOnly TabControl1 As New TabControl With {.Dock = DockStyle.Fill}
    Public ReadOnly LicenseKeys As New TabPage("License Keys")
    Public ReadOnly Support As New TabPage("Support")

    ''' <summary>
    ''' Single selection, with the row highlight kept after focus leaves, so the product that Enter
    ''' Key will use stays visible.
    ''' </summary>
    Private ReadOnly lvProducts As New ListView With {.View = View.Details, .FullRowSelect = True, .HideSelection = False, .MultiSelect = False, .Location = New Point(8, 8), .Size = New Size(420, 150)}
    Private ReadOnly tbKey As New TextBox With {.Location = New Point(8, 168), .Size = New Size(320, 22)}
    Private ReadOnly btnEnterKey As New Button With {.Text = "Enter Key", .Location = New Point(336, 166), .Size = New Size(92, 26)}

    Public Sub New()
        Text = "Options"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(452, 290)

        lvProducts.Columns.Add("Product", 200)
        lvProducts.Columns.Add("License", 210)
        LicenseKeys.Controls.AddRange(New Control() {lvProducts, tbKey, btnEnterKey})
        AddHandler btnEnterKey.Click, AddressOf btnEnterKey_Click

        ' The address is read once, when the form is built, and is shared by the label and the
        ' Request License handler.
        Dim strAdmin As String = CStr(SynergySettings.Instance.getValue("Licensing", "LicenseAdminEmail", "license-admin@mail.example"))
        Dim lblSupport As New Label With {.Location = New Point(8, 8), .Size = New Size(420, 60),
                                          .Text = "License keys are issued by the license administrator, " & strAdmin & "." & vbCrLf & "Request a license for this user and machine:"}
        Dim btnRequest As New Button With {.Text = "Request License", .Location = New Point(8, 74), .Size = New Size(130, 26)}
        AddHandler btnRequest.Click, Sub(sender, e) requestLicense(strAdmin)
        Support.Controls.AddRange(New Control() {lblSupport, btnRequest})

        TabControl1.TabPages.AddRange(New TabPage() {LicenseKeys, Support})
        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(284, 7), .Size = New Size(75, 26)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(365, 7), .Size = New Size(75, 26)}
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnCancel})
        ' The tab control is added before the button panel, so the panel is docked to the bottom
        ' first and the tabs fill the space above it.
        Controls.AddRange(New Control() {TabControl1, pnlButtons})
        AcceptButton = btnOK
        CancelButton = btnCancel
        fillProducts()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, and each row's Tag holds its ProductLicenseInfo for the
    ''' Enter Key handler. A product with a key shows Permanent key, or else Expired or Expires
    ''' followed by its expiry day; a product without one shows No key.
    ''' </summary>
    Private Sub fillProducts()
        lvProducts.Items.Clear()
        For Each product As ProductLicenseInfo In LicenseManager.getInstance().getProducts()
            Dim strState As String = "No key"
            If product.licenseKey IsNot Nothing Then
                strState = If(product.isPermanentKey, "Permanent key", If(product.isKeyExpired, "Expired ", "Expires ") & product.expireDay)
            End If
            lvProducts.Items.Add(New ListViewItem(New String() {product.productName, strState}) With {.Tag = product})
        Next
        ' Selecting the first row lets a key be entered without picking a product first.
        If lvProducts.Items.Count > 0 Then lvProducts.Items(0).Selected = True
    End Sub

    Private Sub btnEnterKey_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Does nothing when no product is selected or the key is blank; the key is sent trimmed.
        If lvProducts.SelectedItems.Count = 0 OrElse tbKey.Text.Trim().Length = 0 Then Return
        Dim product As ProductLicenseInfo = CType(lvProducts.SelectedItems(0).Tag, ProductLicenseInfo)
        Dim strResult As String = LicenseManager.getInstance().enterLicenseKey(product.productGuid, tbKey.Text.Trim())
        ' An empty string from enterLicenseKey means the key was accepted. Any other text is the
        ' reason it was refused, and it is shown as is.
        If strResult.Length = 0 Then
            MessageBox.Show("The key was accepted.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            fillProducts()
        Else
            MessageBox.Show(strResult, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ' Composes the request to the license administrator, then thanks the user, which ends the program.
    Private Sub requestLicense(ByVal strAdmin As String)
        ' Subject and body are percent-encoded so that spaces and line breaks survive inside the
        ' mailto link that Process.Start opens.
        Dim strSubject As String = Uri.EscapeDataString("Synergy license request")
        Dim strBody As String = Uri.EscapeDataString("User: " & Environment.UserName & vbCrLf & "Machine: " & Environment.MachineName & vbCrLf & "Version: " & My.Application.Info.Version.ToString())
        Process.Start("mailto:" & strAdmin & "?subject=" & strSubject & "&body=" & strBody)
        Dim thanks As New FrmThanks
        thanks.ShowDialog(Me)
    End Sub

End Class
