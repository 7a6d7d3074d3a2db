Option Strict On
Option Explicit On

Namespace sdiFattureTest

    ' Message contracts of the SdITrasmissioneFile operations (bare body: one element each).

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class TrasmettiRequest

        ''' <summary>
        ''' This carries the same wire contract as sdiFatture.TrasmettiRequest, with the same
        ''' element, the same namespace and no wrapper. Only the .NET namespace keeps the two sets
        ''' of types apart.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0", Order:=0)>
        Public file As File_Type
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class TrasmettiResponse

        ''' <summary>
        ''' The reply's single body element is read into rispostaFile. Its name and namespace must
        ''' match the service's.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0", Order:=0)>
        Public rispostaFile As RispostaFile_Type
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class EsitoRequest

        ''' <summary>
        ''' The esito element forms the whole body, as in the sdiFatture copy.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0", Order:=0)>
        Public esito As Esito_Type
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class EsitoResponse

        ''' <summary>
        ''' The reply body is read into rispostaEsito, in the trasmissionefile v2.0 namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0", Order:=0)>
        Public rispostaEsito As RispostaEsito_Type
    End Class
End Namespace
