Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Collections.ObjectModel
Imports com.galdalor.pelnevan.synergy.common
Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports com.galdalor.pelnevan.synergy.data
Imports com.galdalor.pelnevan.synergy.metrics
Imports System.Windows.Forms

Namespace My


Partial Friend Class MyApplication
    Private timeStarted As DateTime = DateTime.Now


    ''' <summary>
    ''' Runs in the already-open instance when the app is launched again, receiving the new launch's
    ''' arguments. With bFirstInstance False, every argument, including -dev or -nodev, is queued as
    ''' a file, and the queue is processed at once.
    ''' </summary>
    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        e.BringToForeground = True

        processCommandLine(e.CommandLine, False)
        frmMainSynergy.processImportQueueFiles()

    End Sub

    Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
        Dim seconds As Integer = CInt(TimeUtil.getElapsedSeconds(timeStarted))
        ' The close record carries the elapsed whole seconds as text, to pair with the launch
        ' record written in OnInitialize.
        SynergyMetricsLog.logData("com.galdalor.pelnevan.synergy.SynergyApp", 2, 0, CStr(seconds))
    End Sub


    ''' <summary>
    ''' Intercept any Synergy specific command line options and perform any necessary setup
    ''' </summary>
    Protected Overrides Function OnInitialize(ByVal commandLineArgs As _
         ReadOnlyCollection(Of String)) As Boolean

        ' Reset here so the run time logged at Shutdown counts from initialization rather than
        ' from construction of the application object.
        timeStarted = DateTime.Now

        ' The version check runs before processCommandLine, so a -nodev switch can still clear a
        ' flag set here, and -dev can set it on any version.
        Dim versionString = modAppUtil.getApplicationVersion.ToString
        If versionString = modCommon.DEVELOPER_VERSION Then
            modCommon.bDeveloperFlag = True
        End If

        processCommandLine(commandLineArgs, True)

        SynergyMetricsLog.logData("com.galdalor.pelnevan.synergy.SynergyApp", 1, 0, versionString)

        SynergyPluginCommon.Licensing = LicensingHandler.Instance  'Provide the plugin code with the correct way get licensing information at runtime

        Dim SplashScreen As frmSplashScreen
        SplashScreen = New frmSplashScreen()
        SplashScreen.Show()

        ' The base steps (the visual styles set in the constructor) run last; their True lets the
        ' start-up sequence continue on to create the main form.
        Return MyBase.OnInitialize(commandLineArgs)
    End Function

    ''' <summary>
    ''' Switches match case-insensitively, and any argument that is not a recognised first-instance
    ''' switch is queued. For example, first-launch arguments -DEV and report.xml set the developer
    ''' flag and queue only report.xml.
    ''' </summary>
    Private Sub processCommandLine(ByVal args As _
        System.Collections.ObjectModel.ReadOnlyCollection(Of String), ByVal bFirstInstance As Boolean)
        Dim arg As String
        Dim argLower As String


        For Each arg In args
            argLower = arg.ToLower

            If bFirstInstance And argLower = "-dev" Then
                modCommon.bDeveloperFlag = True
            ElseIf bFirstInstance And argLower = "-nodev" Then
                modCommon.bDeveloperFlag = False
            Else
                'Queue all files to be opened once the splash screen closes
                frmMainSynergy.addFilenameToImportQueue(arg)
            End If
        Next
    End Sub

End Class
End Namespace
