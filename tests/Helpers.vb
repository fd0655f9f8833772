Imports System.IO

' Run as the entry assembly of its own AppDomain (see InEntryDomain), it reports there what the
' code finds when it runs as the program: the application directory and version, the plug-ins.
Public Module EntryPoint
    Public Sub Main()
        Dim domain As AppDomain = AppDomain.CurrentDomain
        domain.SetData("dir", modAppUtil.getApplicationDirectory())
        domain.SetData("version", modAppUtil.getApplicationVersion().ToString())
        Dim plugins As ISynergyPlugin() = SynergyPluginManager.getInstance().getPlugins()
        domain.SetData("plugins", String.Join(",", Array.ConvertAll(plugins, Function(p) p.getPluginName())))
        Dim found As ISynergyPlugin = SynergyPluginManager.findPlugin("sample.Alpha")
        domain.SetData("found", If(found Is Nothing, Nothing, found.getPluginName()))
    End Sub

    ' The test assembly where it was built (the test host runs a shadow copy of it).
    Public ReadOnly Property TestExe As String
        Get
            Return New Uri(GetType(EntryPoint).Assembly.CodeBase).LocalPath
        End Get
    End Property

    ' Runs Main in a new AppDomain with this test assembly as its entry and hands that domain on.
    Public Sub InEntryDomain(ByVal check As Action(Of AppDomain))
        Dim setup As New AppDomainSetup With {.ApplicationBase = Path.GetDirectoryName(TestExe)}
        Dim domain As AppDomain = AppDomain.CreateDomain("entry", Nothing, setup)
        Try
            domain.ExecuteAssembly(TestExe)
            check(domain)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub
End Module

' Answers the next modal dialog (a message box or a form shown with ShowDialog) by clicking its
' button for the given result, from a timer that runs inside the dialog's modal loop.
Public Class ModalAnswer
    Private WithEvents tmr As New Timer With {.Interval = 50}
    Private ReadOnly answer As DialogResult
    Public Title As String = Nothing

    Public Sub New(ByVal result As DialogResult)
        answer = result
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        For Each f As Form In Application.OpenForms
            If f.Modal Then
                Dim button As Button = findButton(f)
                If button IsNot Nothing Then
                    tmr.Stop()
                    Title = f.Text
                    button.PerformClick()
                    Return
                End If
            End If
        Next
    End Sub

    Private Function findButton(ByVal parent As Control) As Button
        For Each c As Control In parent.Controls
            ' Mono's message box buttons carry their answer in their text alone.
            If TypeOf c Is Button AndAlso (CType(c, Button).DialogResult = answer OrElse c.Text.Replace("&", "") = answer.ToString()) Then Return CType(c, Button)
            Dim inner As Button = findButton(c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function
End Class
