Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

''' <summary>
''' Endpoint behaviour that adds a BasicAuthenticationInspector to the client, so every request
''' carries the Authorization header built from user and password.
''' </summary>
Public Class BasicAuthenticationBehavior
    Implements IEndpointBehavior

    ''' <summary>
    ''' The credentials are kept for the life of the behaviour and handed to each inspector it
    ''' creates.
    ''' </summary>
    Private ReadOnly _username As String
    Private ReadOnly _password As String

    Public Sub New(username As String, password As String)
        Me._username = username
        Me._password = password
    End Sub

    Public Sub ApplyClientBehavior(endpoint As ServiceEndpoint, clientRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        ' The inspector is added to the client runtime, so every outgoing message passes through
        ' it before being sent.
        clientRuntime.MessageInspectors.Add(New BasicAuthenticationInspector(Me._username, Me._password))
    End Sub

    ''' <summary>
    ''' No binding parameters are needed.
    ''' </summary>
    Public Sub AddBindingParameters(endpoint As ServiceEndpoint, bindingParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
    End Sub

    ''' <summary>
    ''' Dispatch applies only to the service side, so there is nothing to add for a client.
    ''' </summary>
    Public Sub ApplyDispatchBehavior(endpoint As ServiceEndpoint, endpointDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
    End Sub

    Public Sub Validate(endpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
    End Sub

End Class
