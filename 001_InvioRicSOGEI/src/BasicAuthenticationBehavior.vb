Imports System.Net
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

''' <summary>
''' Endpoint behaviour that sends the login and password as HTTP Basic authentication on every call.
''' </summary>
Public Class BasicAuthenticationBehavior
    Implements IEndpointBehavior, IClientMessageInspector

    ''' <summary>
    ''' The header value is built once in the constructor and then reused for every request sent
    ''' through the endpoint this behavior is added to.
    ''' </summary>
    Private ReadOnly prvAutorizzazione As String

    Public Sub New(login As String, password As String)
        ' The credentials are joined with a colon, encoded as UTF-8 and then as Base64: login "a"
        ' and password "b" give "a:b" and the header value "Basic YTpi".
        prvAutorizzazione = "Basic " & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(login & ":" & password))
    End Sub

    Public Sub ApplyClientBehavior(endpoint As ServiceEndpoint, clientRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        ' Registering this instance as a message inspector is what makes BeforeSendRequest run
        ' before each outgoing request of the client.
        clientRuntime.MessageInspectors.Add(Me)
    End Sub

    Public Function BeforeSendRequest(ByRef request As Message, channel As IClientChannel) As Object Implements IClientMessageInspector.BeforeSendRequest
        Dim proprieta As HttpRequestMessageProperty = Nothing
        ' An HTTP property already on the message is reused so that headers set elsewhere are
        ' kept; otherwise a new one is attached.
        If request.Properties.ContainsKey(HttpRequestMessageProperty.Name) Then
            proprieta = CType(request.Properties(HttpRequestMessageProperty.Name), HttpRequestMessageProperty)
        Else
            proprieta = New HttpRequestMessageProperty()
            request.Properties.Add(HttpRequestMessageProperty.Name, proprieta)
        End If
        ' Assigning by key replaces any Authorization header already present instead of adding a
        ' second one.
        proprieta.Headers(HttpRequestHeader.Authorization) = prvAutorizzazione
        ' No correlation state is needed, so AfterReceiveReply receives Nothing and does nothing
        ' with it.
        Return Nothing
    End Function

    Public Sub AfterReceiveReply(ByRef reply As Message, correlationState As Object) Implements IClientMessageInspector.AfterReceiveReply
    End Sub

    Public Sub AddBindingParameters(endpoint As ServiceEndpoint, bindingParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
    End Sub

    Public Sub ApplyDispatchBehavior(endpoint As ServiceEndpoint, endpointDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
    End Sub

    Public Sub Validate(endpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
    End Sub
End Class
