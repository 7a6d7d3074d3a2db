' Proxy of the activation web service, in the form wsdl generates, with the operations the form calls.
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols

Namespace WebServiceServizioAttivazioni

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="ServiceEsterometro2021Soap", [Namespace]:="http://tempuri.org/")>
    Public Class ServiceEsterometro2021
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            ' The endpoint comes from the project settings, so pointing at another server needs no
            ' code change.
            Me.Url = My.MySettings.Default.RegistrazioneEsterometro2021_WebServiceServizioAttivazioni_ServiceEsterometro2021
        End Sub

        <SoapDocumentMethodAttribute("http://tempuri.org/CodiceAttivazione", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CodiceAttivazione(ByVal CodiceMacchina As String, ByVal Licenza As String) As String
            ' Invoke sends the arguments by position as the parameters of the named method, so the
            ' array order must match the signature. results(0) is the service's return value.
            Dim results() As Object = Me.Invoke("CodiceAttivazione", New Object() {CodiceMacchina, Licenza})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethodAttribute("http://tempuri.org/AttivaLicenza", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function AttivaLicenza(ByVal CodiceMacchina As String, ByVal GUID As String, ByVal Licenza As String, ByVal DataAttivazione As Date, ByVal Online As Boolean) As Integer
            ' The five values go in the same order as the parameters. The Integer answer is passed
            ' back unchanged for the caller to interpret.
            Dim results() As Object = Me.Invoke("AttivaLicenza", New Object() {CodiceMacchina, GUID, Licenza, DataAttivazione, Online})
            Return CType(results(0), Integer)
        End Function
    End Class

    ' Only named by the delegate in Reference.vb.
    Public Class VerificaLicenzaCompletedEventArgs
        Inherits EventArgs
    End Class

End Namespace
