Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SynergyWebReference
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SynergyServicesHttpBinding", [Namespace]:="http://service.raptor.mustang.galdalor.com")>  _
    Partial Public Class SynergyServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first PublishAsync call and reused after that, so every asynchronous
        ''' Publish completes through OnPublishOperationCompleted.
        ''' </summary>
        Private PublishOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has set UseDefaultCredentials, or when the starting address is
        ''' remote; while it is False, moving from a local to a remote Url switches default
        ''' credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = "http://synergytool.example/raptor/RaptorServices"
            ' A local service, meaning host localhost on port 1024 or above, gets the current
            ' Windows credentials automatically; the flag stays False so that a later move to a
            ' remote Url can undo this.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote starting address counts as an explicit choice, so later Url changes
                ' never alter the credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three must hold: the old Url is local, the caller never set credentials, and
                ' the new Url is remote. For example, moving from localhost on port 8080 to a
                ' remote host turns default credentials off, while moving to another local port
                ' leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Set on MyBase so that this automatic change does not mark the credentials as
                    ' chosen by the caller.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Marking the choice as explicit stops the Url setter from overriding it later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event PublishCompleted As PublishCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://service.raptor.mustang.galdalor.com", ResponseNamespace:="http://service.raptor.mustang.galdalor.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Publish(ByVal Solution As String) As <System.Xml.Serialization.XmlElementAttribute("out")> ServiceResponse
            ' Blocks until the server answers; the wrapped response holds one element, out, which
            ' comes back as the ServiceResponse in results(0).
            Dim results() As Object = Me.Invoke("Publish", New Object() {Solution})
            Return CType(results(0),ServiceResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PublishAsync(ByVal Solution As String)
            Me.PublishAsync(Solution, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PublishAsync(ByVal Solution As String, ByVal userState As Object)
            If (Me.PublishOperationCompleted Is Nothing) Then
                Me.PublishOperationCompleted = AddressOf Me.OnPublishOperationCompleted
            End If
            ' Returns at once, and the answer arrives through PublishCompleted; userState is
            ' handed back with the result so callers can match replies to their requests.
            Me.InvokeAsync("Publish", New Object() {Solution}, Me.PublishOperationCompleted, userState)
        End Sub
        
        Private Sub OnPublishOperationCompleted(ByVal arg As Object)
            ' PublishCompletedEvent is the delegate field behind the PublishCompleted event; when
            ' nobody has subscribed, the result is dropped.
            If (Not (Me.PublishCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PublishCompleted(Me, New PublishCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call started with the same userState; its PublishCompleted event
            ' then reports Cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri accepts only an absolute address; a relative or malformed one throws
            ' UriFormatException here.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' For example, localhost on port 8080 is local and localhost on port 80 is not; any
            ' other host name is never local, whatever its port.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.raptor.mustang.galdalor.com")>  _
    Partial Public Class ServiceResponse
        
        ''' <summary>
        ''' Serialized as a nillable element, so missing details travel as a nil element and are
        ''' read back as Nothing.
        ''' </summary>
        Private failureDetailsField As String
        
        ''' <summary>
        ''' Holds SUCCESS, the enum's zero value, until it is set.
        ''' </summary>
        Private statusField As ReturnStatus
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property FailureDetails() As String
            Get
                Return Me.failureDetailsField
            End Get
            Set
                Me.failureDetailsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Status() As ReturnStatus
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PublishCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results of the asynchronous call; only results(0) is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ServiceResponse
            Get
                ' Throws when the call failed or was cancelled, so results(0) is read only after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ServiceResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1434")>  _
    Public Delegate Sub PublishCompletedEventHandler(ByVal sender As Object, ByVal e As PublishCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.raptor.mustang.galdalor.com")>  _
    Public Enum ReturnStatus
        
        '''<remarks/>
        SUCCESS
        
        '''<remarks/>
        FAIL
    End Enum
End Namespace
