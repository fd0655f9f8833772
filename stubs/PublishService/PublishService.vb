' Stand-in for the publishing web service (http://synergytool.example/raptor/RaptorServices),
' which is not here; its host name is pointed at 127.0.0.1 in /etc/hosts. It answers the SOAP 1.1
' Publish call of My Portfolio's client (SynergyWebReference): it reads the solution XML from the
' request envelope and checks it is one solution as MyPortfolioSolution.toXML writes it, with an
' id, a name and its publisher. Such a solution is kept as <folder>/<solutionID>.xml and answered
' SUCCESS, with a warning in FailureDetails when it names no customer; anything else is answered
' FAIL with FailureDetails saying what is wrong.
'   mono PublishService.exe <folder> [port]     (port 80 by default; ends on Return)
Public Class PublishService
    Implements IDisposable

    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const ServiceNs As String = "http://service.raptor.mustang.galdalor.com"
    Private Const ServicePath As String = "/raptor/RaptorServices"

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
            If context.Request.HttpMethod <> "POST" OrElse context.Request.Url.AbsolutePath <> ServicePath Then
                response.StatusCode = 404
                Return
            End If
            Dim request As New XmlDocument
            Dim strBody As String
            Try
                request.Load(context.Request.InputStream)
                Dim ns As New XmlNamespaceManager(request.NameTable)
                ns.AddNamespace("soap", SoapNs)
                ns.AddNamespace("svc", ServiceNs)
                Dim solution As XmlNode = request.SelectSingleNode("/soap:Envelope/soap:Body/svc:Publish/svc:Solution", ns)
                If solution Is Nothing Then Throw New XmlException("The request holds no Publish call.")
                strBody = publish(solution.InnerText)
            Catch ex As XmlException
                ' Not a Publish request: a SOAP fault, as a web service answers one.
                response.StatusCode = 500
                strBody = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>" & System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>"
            End Try
            Dim bytes As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SoapNs & """><soap:Body>" & strBody & "</soap:Body></soap:Envelope>")
            response.ContentType = "text/xml; charset=utf-8"
            response.ContentLength64 = bytes.Length
            response.OutputStream.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    ' Checks the solution and keeps it when it is one; the PublishResponse element for it.
    Private Function publish(ByVal strSolution As String) As String
        Dim strStatus As String = "FAIL"
        Dim strDetails As String
        Dim doc As New XmlDocument
        Try
            doc.LoadXml(strSolution)
            Dim xe As XmlElement = doc.DocumentElement
            If xe.Name <> "MyPortfolioSolution" Then
                strDetails = "The document holds a " & xe.Name & ", not a solution."
            ElseIf xe.GetAttribute("solutionID") = "" Then
                strDetails = "The solution has no SolutionID."
            ElseIf xe.GetAttribute("label").Trim() = "" Then
                strDetails = "The solution has no name."
            ElseIf xe.GetAttribute("publishedBy") = "" OrElse xe.GetAttribute("publishedDate") = "" Then
                strDetails = "The solution does not say who published it and when."
            Else
                File.WriteAllText(Path.Combine(strFolder, xe.GetAttribute("solutionID") & ".xml"), strSolution)
                strStatus = "SUCCESS"
                strDetails = If(xe.GetAttribute("customerName").Trim() = "", "The solution names no customer.", Nothing)
            End If
        Catch ex As XmlException
            strDetails = "The solution is not well-formed XML: " & ex.Message
        End Try
        Dim strOut As String = If(strDetails Is Nothing, "<FailureDetails xsi:nil=""true"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" />",
                                  "<FailureDetails>" & System.Security.SecurityElement.Escape(strDetails) & "</FailureDetails>")
        Return "<PublishResponse xmlns=""" & ServiceNs & """><out>" & strOut & "<Status>" & strStatus & "</Status></out></PublishResponse>"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub

    Public Shared Sub Main(ByVal args As String())
        Using server As New PublishService(args(0), If(args.Length > 1, CInt(args(1)), 80))
            Console.WriteLine("Publishing service, keeping solutions in " & args(0) & "; Return ends.")
            Console.ReadLine()
        End Using
    End Sub

End Class
