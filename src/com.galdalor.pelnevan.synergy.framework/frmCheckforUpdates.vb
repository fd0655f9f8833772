Imports com.galdalor.pelnevan.synergy.common.modCommon
Imports com.galdalor.pelnevan.synergy.common.modAppUtil
Imports com.galdalor.pelnevan.synergy.database.modXmlSynergy
Public Class frmCheckforUpdates

    Public Sub New()
        MyBase.New(Nothing, Nothing)
    End Sub

    Protected Overrides Sub initializeForm()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each close lowers the shared CounterCheckforUpdates by one, so anything that raises it on
    ''' opening stays balanced.
    ''' </summary>
    Private Sub frmCheckforUpdates_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        CounterCheckforUpdates = CounterCheckforUpdates - 1

    End Sub


    Private Sub frmCheckforUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblContext.Text = PublicSynergyContext
        LabelVersion.Text = String.Format("Version {0}", getApplicationVersion().ToString())

        Dim sXml_context As String = GetSynergyXmlContext()

        ' Only these four context values replace the label text; any other value keeps the
        ' designer default, "STATIC - Currently Not Using XML".
        Select Case sXml_context
            Case "Internal"
                Me.lblSynergyXmlContext.Text = "Using XML from SE Web"
            Case "Partner"
                Me.lblSynergyXmlContext.Text = "Using XML from Partner Center Web"
            Case "Customer"
                Me.lblSynergyXmlContext.Text = "Using XML from 'NOW' Customer Web"
            Case "Embedded"
                Me.lblSynergyXmlContext.Text = "Using embedded XML"

        End Select

    End Sub

    ''' <summary>
    ''' The command link has no confirmation step: one click launches the updater and ends this
    ''' application.
    ''' </summary>
    Private Sub CommandLink1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandLink1.Click

        ' Process.Start returns once the updater is launched, without waiting for it, so the next
        ' line runs at once and the updater keeps running after this application exits.
        System.Diagnostics.Process.Start(getApplicationDirectory() & "\GaldaLorSynergyTrueUpdateClient.exe")
        System.Windows.Forms.Application.Exit()

    End Sub

End Class
