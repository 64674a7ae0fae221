' SOAP client proxy for a remote error-logging web service; the global exception handler uses it
' to send one LogError call with a timestamp, program name, version, product id, message and stack
' trace. LogError calls the service synchronously through Invoke. The LogErrorAsync overloads use
' InvokeAsync and raise LogErrorCompleted through a callback that is created on first use. The Url
' and UseDefaultCredentials properties work together: default Windows credentials are turned on
' for a localhost endpoint and turned off again when Url moves away, unless the caller has set
' them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace errorreport1
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ErrorReportSoap", [Namespace]:="http://errorreport.example/ErrorReport")>  _
    Partial Public Class ErrorReport
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first async call and reused for every later one.
        ''' </summary>
        Private LogErrorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has set UseDefaultCredentials, or when the starting Url was not
        ''' local. Only while it is False does changing Url reset the credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url property below.
            Me.Url = "http://errorreport.example/errorlogging/errorreport.asmx"
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: when credentials were switched on automatically for a localhost URL on
                ' port 8080, setting a remote URL turns them off. An earlier explicit
                ' UseDefaultCredentials assignment prevents this.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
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
                ' Marking the choice as explicit stops later Url changes from overriding it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event LogErrorCompleted As LogErrorCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://errorreport.example/ErrorReport/LogError", RequestNamespace:="http://errorreport.example/ErrorReport", ResponseNamespace:="http://errorreport.example/ErrorReport", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub LogError(ByVal datetime As Date, ByVal ProgramName As String, ByVal Version As String, ByVal ProductID As String, ByVal Ex_msg As String, ByVal Ex_Stack As String)
            Me.Invoke("LogError", New Object() {datetime, ProgramName, Version, ProductID, Ex_msg, Ex_Stack})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LogErrorAsync(ByVal datetime As Date, ByVal ProgramName As String, ByVal Version As String, ByVal ProductID As String, ByVal Ex_msg As String, ByVal Ex_Stack As String)
            Me.LogErrorAsync(datetime, ProgramName, Version, ProductID, Ex_msg, Ex_Stack, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LogErrorAsync(ByVal datetime As Date, ByVal ProgramName As String, ByVal Version As String, ByVal ProductID As String, ByVal Ex_msg As String, ByVal Ex_Stack As String, ByVal userState As Object)
            If (Me.LogErrorOperationCompleted Is Nothing) Then
                Me.LogErrorOperationCompleted = AddressOf Me.OnLogErrorOperationCompleted
            End If
            Me.InvokeAsync("LogError", New Object() {datetime, ProgramName, Version, ProductID, Ex_msg, Ex_Stack}, Me.LogErrorOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogErrorOperationCompleted(ByVal arg As Object)
            ' The event is raised only when a handler is attached. Its arguments carry the error,
            ' the cancellation flag and the user state, but no result, because LogError returns
            ' nothing.
            If (Not (Me.LogErrorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogErrorCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' A URL counts as local only when its host is "localhost" in any letter case and its port
        ''' is 1024 or higher. For example, localhost:8080 is local, while localhost on port 80 is
        ''' not. A URL that is not absolute makes the Uri constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace

Namespace errorreport1
    
    ''' <summary>
    ''' Handler signature for LogErrorCompleted; e.Error holds any failure from the service call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub LogErrorCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
