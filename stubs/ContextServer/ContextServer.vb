Imports System.IO
Imports System.Net

' Stand-in for the servers the user context is read from (intranet.example, partners.example,
' support.example), which are not here. Their names are pointed at 127.0.0.1 in /etc/hosts and
' this serves files from a folder laid out by host name: a request for
' http://partners.example/tech-center/context-global.xml answers with
' <folder>/partners.example/tech-center/context-global.xml, and with 404 when there is none, so a
' host without a folder does not answer.
'   mono ContextServer.exe <folder> [port]     (port 80 by default; ends on Return)
Public Class ContextServer
    Implements IDisposable

    Private ReadOnly listener As New HttpListener
    Private ReadOnly strFolder As String

    Public Sub New(ByVal folder As String, Optional ByVal port As Integer = 80)
        strFolder = folder
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf answer, Nothing)
    End Sub

    Private Sub answer(ByVal result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = listener.EndGetContext(result)
            listener.BeginGetContext(AddressOf answer, Nothing)
        Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException
            Return
        End Try
        Using response As HttpListenerResponse = context.Response
            Dim strFile As String = Path.Combine(strFolder, context.Request.Url.Host, context.Request.Url.AbsolutePath.TrimStart("/"c))
            If File.Exists(strFile) Then
                Dim bytes As Byte() = File.ReadAllBytes(strFile)
                response.ContentType = "text/xml"
                response.ContentLength64 = bytes.Length
                response.OutputStream.Write(bytes, 0, bytes.Length)
            Else
                response.StatusCode = 404
            End If
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub

    Public Shared Sub Main(ByVal args As String())
        Using server As New ContextServer(args(0), If(args.Length > 1, CInt(args(1)), 80))
            Console.WriteLine("Serving " & args(0) & "; Return ends.")
            Console.ReadLine()
        End Using
    End Sub

End Class
