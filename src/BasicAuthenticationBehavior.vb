' Adds an HTTP Basic Authorization header to every request sent by a WCF client endpoint. The
' endpoint behavior stores the credentials. When the client runtime is built, it registers one
' inspector, which computes the header value once and adds it to each outgoing message. Binding
' parameters, the dispatch side and validation are left empty.
Imports System.Text
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Public Class BasicAuthenticationBehavior
    Implements IEndpointBehavior

    Private ReadOnly _username As String
    Private ReadOnly _password As String

    Public Sub New(ByVal username As String, ByVal password As String)
        _username = username
        _password = password
    End Sub

    Public Sub AddBindingParameters(ByVal endpoint As ServiceEndpoint, ByVal bindingParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
    End Sub

    ''' <summary>
    ''' This runs when the client channel is built, so the credentials must be passed to the
    ''' constructor before the behavior is added to the endpoint.
    ''' </summary>
    Public Sub ApplyClientBehavior(ByVal endpoint As ServiceEndpoint, ByVal clientRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        clientRuntime.MessageInspectors.Add(New BasicAuthenticationInspector(_username, _password))
    End Sub

    Public Sub ApplyDispatchBehavior(ByVal endpoint As ServiceEndpoint, ByVal endpointDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
    End Sub

    Public Sub Validate(ByVal endpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
    End Sub
End Class

Public Class BasicAuthenticationInspector
    Implements IClientMessageInspector

    Private ReadOnly _authorization As String
    Public Sub New(ByVal username As String, ByVal password As String)

        ' The value is computed once per inspector. For user "a" and password "b", the UTF-8 bytes
        ' of "a:b" encode to "YTpi", which gives "Basic YTpi".
        _authorization = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(String.Format("{0}:{1}", username, password)))
    End Sub


    Public Function BeforeSendRequest(ByRef messaggio As Message, ByVal channel As IClientChannel) As Object Implements IClientMessageInspector.BeforeSendRequest
        ' When the message has no HTTP request property of this type, TryCast yields Nothing and
        ' the Else branch creates and attaches one. An existing property is reused, so headers
        ' already on it are kept.
        Dim httpReqProp As HttpRequestMessageProperty = TryCast(messaggio.Properties(HttpRequestMessageProperty.Name), HttpRequestMessageProperty)
        If httpReqProp IsNot Nothing Then
            httpReqProp.Headers.Add("Authorization", _authorization)
        Else
            httpReqProp = New HttpRequestMessageProperty()
            httpReqProp.Headers.Add("Authorization", _authorization)
            messaggio.Properties.Add(HttpRequestMessageProperty.Name, httpReqProp)

        End If


        ' Whatever is returned here becomes the correlation state passed to AfterReceiveReply,
        ' which ignores it.
        Return messaggio
    End Function

    Public Sub AfterReceiveReply(ByRef reply As Message, ByVal correlationState As Object) Implements IClientMessageInspector.AfterReceiveReply

    End Sub
End Class
