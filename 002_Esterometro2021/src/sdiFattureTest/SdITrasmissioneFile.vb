' Declares the same Trasmetti and Esito contract a second time under the sdiFattureTest namespace.
' Its operations, actions and XML namespace match the other declaration, so the messages on the
' wire are the same. Only the ConfigurationName differs, which lets configuration hold a separate
' endpoint entry for this contract.
Option Strict On
Option Explicit On


Namespace sdiFattureTest
    
    ''' <summary>
    ''' The ConfigurationName sdiFattureTest.SdITrasmissioneFile is what endpoint entries for this
    ''' contract must reference.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0", ConfigurationName:="sdiFattureTest.SdITrasmissioneFile")>  _
    Public Interface SdITrasmissioneFile
        
        ''' <summary>
        ''' Uses XmlSerializer for the bodies, and faults can be serialized too.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://ivaservizi.agenziaentrate.gov.it/SdITrasmissioneFile/Trasmetti", ReplyAction:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0/SdITrasmissioneFile"& _ 
            "/TrasmettiResponse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Trasmetti(ByVal request As TrasmettiRequest) As TrasmettiResponse
        
        ''' <summary>
        ''' Shares the Action of Trasmetti, so it is the Task form of the same operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://ivaservizi.agenziaentrate.gov.it/SdITrasmissioneFile/Trasmetti", ReplyAction:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0/SdITrasmissioneFile"& _ 
            "/TrasmettiResponse")>  _
        Function TrasmettiAsync(ByVal request As TrasmettiRequest) As System.Threading.Tasks.Task(Of TrasmettiResponse)
        
        ''' <summary>
        ''' Same serializer and fault settings as Trasmetti.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://ivaservizi.agenziaentrate.gov.it/SdITrasmissioneFile/Esito", ReplyAction:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0/SdITrasmissioneFile"& _
            "/EsitoResponse"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Esito(ByVal request As EsitoRequest) As EsitoResponse
        
        ''' <summary>
        ''' Task form of Esito, sharing its Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://ivaservizi.agenziaentrate.gov.it/SdITrasmissioneFile/Esito", ReplyAction:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0/SdITrasmissioneFile"& _
            "/EsitoResponse")>  _
        Function EsitoAsync(ByVal request As EsitoRequest) As System.Threading.Tasks.Task(Of EsitoResponse)
    End Interface
    
End Namespace
