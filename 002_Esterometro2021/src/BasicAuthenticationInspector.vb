' Adds HTTP Basic authentication to each request sent by a WCF client. The constructor builds the
' header value once from the credentials. BeforeSendRequest then puts that value on the message's
' HTTP request property, and creates the property when the message has none.
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Dispatcher
Imports System.Text

Public Class BasicAuthenticationInspector
    Implements IClientMessageInspector

    Private ReadOnly _authorization As String

    Public Sub New(username As String, password As String)
        ' The value is "Basic " followed by the Base64 of UTF-8 "username:password"; for example,
        ' user "a" and password "b" give "Basic YTpi".
        Me._authorization = "Basic " + Convert.ToBase64String(
            Encoding.UTF8.GetBytes(String.Format("{0}:{1}", username, password)))
    End Sub

    Public Function BeforeSendRequest(ByRef messaggio As Message,
                                      channel As IClientChannel) _
        As Object _
        Implements IClientMessageInspector.BeforeSendRequest

        ' Reuses any HTTP property already on the message, so headers set earlier are kept.
        Dim http As HttpRequestMessageProperty =
            Enumerable.FirstOrDefault(Enumerable.OfType(Of HttpRequestMessageProperty)(messaggio.Properties.Values))

        If http IsNot Nothing Then
            http.Headers.Add("Authorization", Me._authorization)
        Else
            ' Without an HTTP property the header would not be sent, so a new property is created
            ' and registered under its standard name.
            http = New HttpRequestMessageProperty()
            http.Headers.Add("Authorization", Me._authorization)
            messaggio.Properties.Add(HttpRequestMessageProperty.Name, http)
        End If

        ' The return value becomes the correlation state passed to AfterReceiveReply, which
        ' ignores it.
        Return messaggio
    End Function

    Public Sub AfterReceiveReply(ByRef reply As Message, correlationState As Object) _
        Implements IClientMessageInspector.AfterReceiveReply

    End Sub

End Class
