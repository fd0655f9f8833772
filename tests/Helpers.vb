Imports System.IO

' Mono's Windows Forms keeps one driver for the process: the tests that show windows run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' Run as the entry assembly of its own AppDomain (see InEntryDomain), it reports there what the
' code finds when it runs as the program: the application directory and version, the plug-ins.
Public Module EntryPoint
    Public Sub Main(ByVal args As String())
        Dim domain As AppDomain = AppDomain.CurrentDomain
        If args.Length > 0 Then
            ' A named scenario of the program (see FrameworkTests), run here as the program runs.
            GetType(EntryPoint).Assembly.GetType("Synergy.Tests." & args(0)).GetMethod("Run").Invoke(Nothing, New Object() {args})
            Return
        End If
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

    ' Runs Main in a new AppDomain with this test assembly as its entry and hands that domain on;
    ' with a scenario, Main runs that class's Run there.
    Public Sub InEntryDomain(ByVal check As Action(Of AppDomain), ByVal ParamArray scenario As String())
        Dim setup As New AppDomainSetup With {.ApplicationBase = Path.GetDirectoryName(TestExe)}
        Dim domain As AppDomain = AppDomain.CreateDomain("entry", Nothing, setup)
        Try
            domain.ExecuteAssembly(TestExe, scenario)
            check(domain)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub
End Module

' Answers the next modal dialogs (message boxes or forms shown with ShowDialog), one answer
' each in turn, by clicking the button for it, from a timer that runs inside the modal loops.
Public Class ModalAnswer
    Private WithEvents tmr As New Timer With {.Interval = 50}
    Private ReadOnly answers As Queue(Of DialogResult)
    Private lastDialog As Form = Nothing
    ' How long (milliseconds) each dialog stays open before it is answered, as a person reading it.
    Public Hold As Integer = 0
    Private heldDialog As Form = Nothing
    Private heldSince As DateTime
    Public Title As String = Nothing
    Public ReadOnly Titles As New List(Of String)
    ' Fills in the dialog's fields before it is answered.
    Public Fill As Action(Of Form) = Nothing

    Public Sub New(ByVal ParamArray results As DialogResult())
        answers = New Queue(Of DialogResult)(results)
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f IsNot lastDialog AndAlso f.Visible Then
                If f IsNot heldDialog Then heldDialog = f : heldSince = DateTime.Now
                If (DateTime.Now - heldSince).TotalMilliseconds < Hold Then Return
                Dim button As Button = findButton(f, answers.Peek())
                ' Mono's file dialogs answer OK with their accept button (Open or Save), which carries no DialogResult.
                If button Is Nothing AndAlso answers.Peek() = DialogResult.OK Then button = TryCast(f.AcceptButton, Button)
                If button IsNot Nothing Then
                    answers.Dequeue()
                    If answers.Count = 0 Then tmr.Stop()
                    lastDialog = f
                    Title = f.Text
                    Titles.Add(f.Text)
                    If Fill IsNot Nothing Then Fill(f)
                    button.PerformClick()
                    Return
                End If
            End If
        Next
    End Sub

    ' Stops answering, so no later dialog is answered by this one.
    Public Sub Done()
        tmr.Stop()
    End Sub

    Private Function findButton(ByVal parent As Control, ByVal answer As DialogResult) As Button
        For Each c As Control In parent.Controls
            ' Mono's message box buttons carry their answer in their text alone (in a Yes/No/Cancel
            ' box its No button even has Cancel's DialogResult).
            Dim strText As String = c.Text.Replace("&", "")
            If TypeOf c Is Button AndAlso If([Enum].IsDefined(GetType(DialogResult), strText), strText = answer.ToString(), CType(c, Button).DialogResult = answer) Then Return CType(c, Button)
            Dim inner As Button = findButton(c, answer)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function
End Class

' The program's own pieces, reached as its code reaches them: the main window is the default
' instance that My.Forms gives, and Friend members are read by name.
Public Module Program
    Public ReadOnly Property SynergyAssembly As Reflection.Assembly
        Get
            Return GetType(com.galdalor.pelnevan.synergy.framework.frmMainSynergy).Assembly
        End Get
    End Property

    Public Function MainWindow() As Form
        Return DefaultForm("frmMainSynergy")
    End Function

    ' The program's My.Application, My.Forms, ...
    Public Function ProgramObject(ByVal strName As String) As Object
        Return SynergyAssembly.GetType("com.galdalor.pelnevan.synergy.framework.My.MyProject").GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    ' The program's default instance of a form (My.Forms).
    Public Function DefaultForm(ByVal strName As String) As Form
        Dim forms As Object = ProgramObject("Forms")
        Return CType(forms.GetType().GetProperty(strName).GetValue(forms), Form)
    End Function

    ' Runs a form's own event handler, as its button would.
    Public Sub Handle(ByVal obj As Object, ByVal strHandler As String)
        obj.GetType().GetMethod(strHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(obj, New Object() {Nothing, EventArgs.Empty})
    End Sub

    Public Function Member(ByVal obj As Object, ByVal strName As String) As Object
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim pi As Reflection.PropertyInfo = obj.GetType().GetProperty(strName, flags)
        If pi IsNot Nothing Then Return pi.GetValue(obj)
        Return obj.GetType().GetField(strName, flags).GetValue(obj)
    End Function

    ' The answers to the start-up dialogs as a scenario's argument gives them, e.g. "Yes,Cancel".
    Public Function ParseAnswers(ByVal strAnswers As String) As DialogResult()
        Return Array.ConvertAll(strAnswers.Split(","c), Function(a) CType([Enum].Parse(GetType(DialogResult), a), DialogResult))
    End Function

    ' Runs the main window as the program does, answering the start-up dialogs in turn; once
    ' they are answered, act runs on the window, which is then closed.
    Public Sub RunMainWindow(ByVal answers As DialogResult(), ByVal act As Action(Of Form))
        com.galdalor.pelnevan.synergy.common.RegistryUtil.setFileAssociations()
        Dim main As Form = MainWindow()
        Dim answer As New ModalAnswer(answers)
        Dim tmr As New Timer With {.Interval = 300}
        Dim actRan As Boolean = False
        AddHandler tmr.Tick, Sub(sender, e)
                                 If answer.Titles.Count < answers.Length OrElse Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal) Then Return
                                 tmr.Stop()
                                 If Not main.IsDisposed Then
                                     act(main)
                                     actRan = True
                                     main.Close()
                                 End If
                             End Sub
        tmr.Start()
        Application.Run(main)
        AppDomain.CurrentDomain.SetData("dialogs", String.Join("|", answer.Titles))
        AppDomain.CurrentDomain.SetData("closed", main.IsDisposed AndAlso Not actRan)
    End Sub
End Module
