' Defines the SOAP contract of a file-transmission service with two operations, Trasmetti and
' Esito, each in a blocking form and a Task form, plus a WCF client built on ClientBase. Each
' public convenience method on the client wraps its payload in a request message and calls itself
' through the interface. That call lands in the matching explicitly named implementation, which
' forwards to the WCF channel. The blocking wrappers unwrap the response to its inner object,
' while the Task wrappers hand back the whole response message. The constructor chosen decides
' whether the endpoint comes from configuration, from configuration with an overridden address, or
' entirely from code.
Option Strict On
Option Explicit On


Namespace sdiFatture
    
    ''' <summary>
    ''' ConfigurationName is the contract name that client endpoint entries in configuration must
    ''' use, and Namespace fixes the XML names of the messages.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0", ConfigurationName:="sdiFatture.SdITrasmissioneFile")>  _
    Public Interface SdITrasmissioneFile
        
        ''' <summary>
        ''' XmlSerializerFormat serializes the message bodies with XmlSerializer, and SupportFaults
        ''' lets SOAP faults be serialized the same way.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://ivaservizi.agenziaentrate.gov.it/SdITrasmissioneFile/Trasmetti", ReplyAction:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0/SdITrasmissioneFile"& _ 
            "/TrasmettiResponse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Trasmetti(ByVal request As TrasmettiRequest) As TrasmettiResponse
        
        ''' <summary>
        ''' Uses the same Action as Trasmetti, so WCF treats the pair as a single operation that
        ''' callers may invoke either blocking or as a Task.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://ivaservizi.agenziaentrate.gov.it/SdITrasmissioneFile/Trasmetti", ReplyAction:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0/SdITrasmissioneFile"& _ 
            "/TrasmettiResponse")>  _
        Function TrasmettiAsync(ByVal request As TrasmettiRequest) As System.Threading.Tasks.Task(Of TrasmettiResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://ivaservizi.agenziaentrate.gov.it/SdITrasmissioneFile/Esito", ReplyAction:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0/SdITrasmissioneFile"& _
            "/EsitoResponse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Esito(ByVal request As EsitoRequest) As EsitoResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://ivaservizi.agenziaentrate.gov.it/SdITrasmissioneFile/Esito", ReplyAction:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0/SdITrasmissioneFile"& _
            "/EsitoResponse")>  _
        Function EsitoAsync(ByVal request As EsitoRequest) As System.Threading.Tasks.Task(Of EsitoResponse)
    End Interface
    
  
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these forwarding bodies instead of into
    ''' them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SdITrasmissioneFileClient
        Inherits System.ServiceModel.ClientBase(Of Esterometro2021.sdiFatture.SdITrasmissioneFile)
        Implements Esterometro2021.sdiFatture.SdITrasmissioneFile
        
        ''' <summary>
        ''' Reads the endpoint from configuration by the contract's ConfigurationName.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the named endpoint from configuration but sends to remoteAddress instead of its
        ''' configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint entirely in code, so no configuration entry is needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' The explicit implementations are hidden from IntelliSense and only forward the request
        ''' message to the channel that ClientBase creates.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sdiFatture_SdITrasmissioneFile_Trasmetti(ByVal request As TrasmettiRequest) As TrasmettiResponse Implements SdITrasmissioneFile.Trasmetti
            Return MyBase.Channel.Trasmetti(request)
        End Function
        
        ''' <summary>
        ''' For example, Trasmetti(file) builds TrasmettiRequest{file}, sends it, and returns only
        ''' rispostaFile from the reply.
        ''' </summary>
        Public Function Trasmetti(ByVal file As File_Type) As RispostaFile_Type
            Dim inValue As TrasmettiRequest = New TrasmettiRequest()
            inValue.file = file
            ' The cast is needed because the interface members are implemented under other names,
            ' and calling through the interface is what reaches the channel.
            Dim retVal As TrasmettiResponse = CType(Me,SdITrasmissioneFile).Trasmetti(inValue)
            Return retVal.rispostaFile
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sdiFatture_SdITrasmissioneFile_TrasmettiAsync(ByVal request As TrasmettiRequest) As System.Threading.Tasks.Task(Of TrasmettiResponse) Implements SdITrasmissioneFile.TrasmettiAsync
            Return MyBase.Channel.TrasmettiAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the blocking form, this returns the whole TrasmettiResponse, so the caller reads
        ''' rispostaFile after awaiting.
        ''' </summary>
        Public Function TrasmettiAsync(ByVal file As File_Type) As System.Threading.Tasks.Task(Of TrasmettiResponse)
            Dim inValue As TrasmettiRequest = New TrasmettiRequest()
            inValue.file = file
            Return CType(Me,SdITrasmissioneFile).TrasmettiAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sdiFatture_SdITrasmissioneFile_Esito(ByVal request As EsitoRequest) As EsitoResponse Implements SdITrasmissioneFile.Esito
            Return MyBase.Channel.Esito(request)
        End Function
        
        ''' <summary>
        ''' The parameter cannot be named esito, because VB names are case-insensitive and inside
        ''' Function Esito the name Esito already stands for the return value.
        ''' </summary>
        Public Function Esito(ByVal esito1 As Esito_Type) As RispostaEsito_Type
            Dim inValue As EsitoRequest = New EsitoRequest()
            inValue.esito = esito1
            Dim retVal As EsitoResponse = CType(Me,SdITrasmissioneFile).Esito(inValue)
            Return retVal.rispostaEsito
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sdiFatture_SdITrasmissioneFile_EsitoAsync(ByVal request As EsitoRequest) As System.Threading.Tasks.Task(Of EsitoResponse) Implements SdITrasmissioneFile.EsitoAsync
            Return MyBase.Channel.EsitoAsync(request)
        End Function
        
        ''' <summary>
        ''' A parameter named esito is allowed here, since the function is named EsitoAsync.
        ''' </summary>
        Public Function EsitoAsync(ByVal esito As Esito_Type) As System.Threading.Tasks.Task(Of EsitoResponse)
            Dim inValue As EsitoRequest = New EsitoRequest()
            inValue.esito = esito
            Return CType(Me,SdITrasmissioneFile).EsitoAsync(inValue)
        End Function
    End Class
End Namespace
