' A SOAP client that sends an error message (sender, recipient, subject and HTML body) to a remote
' web service and returns the service's Boolean reply, either synchronously or through an event.
' The constructor reads the endpoint from application settings. The Url and UseDefaultCredentials
' wrappers share a flag, so default credentials switched on automatically for a localhost endpoint
' are switched off again when the endpoint moves elsewhere, unless a caller set them. Async
' completions pass through one cached callback into SendErrorCompletedEventArgs, whose Result
' rethrows any failure before unwrapping the reply.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BraladorRobot
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RobotSoap", [Namespace]:="http://tangrahopme.com/Robot")>  _
    Partial Public Class Robot
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback handed to InvokeAsync, created on the first async call and reused for every
        ''' later one.
        ''' </summary>
        Private SendErrorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while the constructor's automatic credential choice for a localhost endpoint
        ''' stands; true once a caller sets credentials or the first endpoint was not local.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = Global.GalteNex.SQLStudio.WS.My.MySettings.Default.SQLStudio_WS_com_galtenex_robot_Robot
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
                ' MyBase.Url still holds the old address here, so credentials are reset only when
                ' moving from a local endpoint to a non-local one that the caller never
                ' configured.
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
                ' Any assignment, even false, pins the caller's choice so later Url changes leave
                ' credentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event SendErrorCompleted As SendErrorCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tangrahopme.com/Robot/SendError", RequestNamespace:="http://tangrahopme.com/Robot", ResponseNamespace:="http://tangrahopme.com/Robot", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendError(ByVal sFromEmailAddress As String, ByVal sFromName As String, ByVal sToEmailAddress As String, ByVal sToName As String, ByVal sSubject As String, ByVal sHTMLBody As String) As Boolean
            ' Invoke returns the response parts in order, and the first part holds the Boolean
            ' reply.
            Dim results() As Object = Me.Invoke("SendError", New Object() {sFromEmailAddress, sFromName, sToEmailAddress, sToName, sSubject, sHTMLBody})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SendErrorAsync(ByVal sFromEmailAddress As String, ByVal sFromName As String, ByVal sToEmailAddress As String, ByVal sToName As String, ByVal sSubject As String, ByVal sHTMLBody As String)
            Me.SendErrorAsync(sFromEmailAddress, sFromName, sToEmailAddress, sToName, sSubject, sHTMLBody, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendErrorAsync(ByVal sFromEmailAddress As String, ByVal sFromName As String, ByVal sToEmailAddress As String, ByVal sToName As String, ByVal sSubject As String, ByVal sHTMLBody As String, ByVal userState As Object)
            If (Me.SendErrorOperationCompleted Is Nothing) Then
                Me.SendErrorOperationCompleted = AddressOf Me.OnSendErrorOperationCompleted
            End If
            ' userState is returned in the completion args and is the key CancelAsync uses to
            ' cancel this call.
            Me.InvokeAsync("SendError", New Object() {sFromEmailAddress, sFromName, sToEmailAddress, sToName, sSubject, sHTMLBody}, Me.SendErrorOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendErrorOperationCompleted(ByVal arg As Object)
            ' SendErrorCompletedEvent is the event's implicit backing delegate; with no handler
            ' attached, the completion result is dropped.
            If (Not (Me.SendErrorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendErrorCompleted(Me, New SendErrorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address is treated as not local, so the constructor then marks credentials
            ' as explicit.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws for a relative or malformed address, and that exception reaches
            ' the constructor or Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SendErrorCompletedEventHandler(ByVal sender As Object, ByVal e As SendErrorCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SendErrorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws the stored error, or a cancellation error, before the array is read, so
                ' results(0) is touched only for a call that succeeded.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace
