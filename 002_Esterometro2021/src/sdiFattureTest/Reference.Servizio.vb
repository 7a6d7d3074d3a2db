' Provides a WCF client for two service operations, sending a file and querying an outcome, and a
' reply type that is serialized the same way as the other message classes. For each operation, one
' method implements the contract by passing a wrapped request object to ClientBase's channel. A
' second method builds that wrapper from a single argument, calls through the contract interface,
' and unwraps the reply. The async versions build the wrapper but return the whole response task
' without unwrapping it. The constructors hand endpoint configuration, address or binding straight
' to ClientBase.
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace sdiFattureTest

    ''' <summary>
    ''' Send reply for this namespace: setters notify after storing, and the Date field is always
    ''' serialized.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Public Class RispostaFile_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private iDFileField As String

        Private dataOraRicezioneField As Date

        Private erroreField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="positiveInteger", Order:=0)>  _
        Public Property IDFile() As String
            Get
                Return Me.iDFileField
            End Get
            Set
                Me.iDFileField = value
                Me.RaisePropertyChanged("IDFile")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property DataOraRicezione() As Date
            Get
                Return Me.dataOraRicezioneField
            End Get
            Set
                Me.dataOraRicezioneField = value
                Me.RaisePropertyChanged("DataOraRicezione")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Errore() As String
            Get
                Return Me.erroreField
            End Get
            Set
                Me.erroreField = value
                Me.RaisePropertyChanged("Errore")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Implements the contract explicitly through the prefixed methods, which are hidden from
    ''' ordinary IntelliSense, and exposes shorter overloads that take the bare message object.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SdITrasmissioneFileClient
        Inherits System.ServiceModel.ClientBase(Of SdITrasmissioneFile)
        Implements SdITrasmissioneFile

        ''' <summary>
        ''' ClientBase resolves the endpoint for this contract from the application configuration;
        ''' it fails if no matching endpoint is configured, or if more than one is.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Uses the named endpoint's binding settings but sends to the given address instead of the
        ''' configured one.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Needs no configuration file: binding and address are supplied in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sdiFattureTest_SdITrasmissioneFile_Trasmetti(ByVal request As TrasmettiRequest) As TrasmettiResponse Implements SdITrasmissioneFile.Trasmetti
            ' ClientBase opens the channel on first use if it is not already open; transport
            ' failures and service faults surface here as exceptions.
            Return MyBase.Channel.Trasmetti(request)
        End Function

        Public Function Trasmetti(ByVal file As File_Type) As RispostaFile_Type
            Dim inValue As TrasmettiRequest = New TrasmettiRequest()
            inValue.file = file
            ' The cast is needed because this class has no method named Trasmetti that takes a
            ' TrasmettiRequest; calling through the interface reaches the implementation above.
            Dim retVal As TrasmettiResponse = CType(Me, SdITrasmissioneFile).Trasmetti(inValue)
            ' Only the inner reply is returned and the wrapper is discarded.
            Return retVal.rispostaFile
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sdiFattureTest_SdITrasmissioneFile_TrasmettiAsync(ByVal request As TrasmettiRequest) As System.Threading.Tasks.Task(Of TrasmettiResponse) Implements SdITrasmissioneFile.TrasmettiAsync
            Return MyBase.Channel.TrasmettiAsync(request)
        End Function

        ''' <summary>
        ''' Unlike the synchronous overload, this returns the response wrapper, so callers read
        ''' rispostaFile after awaiting the task.
        ''' </summary>
        Public Function TrasmettiAsync(ByVal file As File_Type) As System.Threading.Tasks.Task(Of TrasmettiResponse)
            Dim inValue As TrasmettiRequest = New TrasmettiRequest()
            inValue.file = file
            Return CType(Me, SdITrasmissioneFile).TrasmettiAsync(inValue)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sdiFattureTest_SdITrasmissioneFile_Esito(ByVal request As EsitoRequest) As EsitoResponse Implements SdITrasmissioneFile.Esito
            Return MyBase.Channel.Esito(request)
        End Function

        ''' <summary>
        ''' The parameter is esito1 because in a VB Function the function's own name acts as the
        ''' local return variable, so a parameter named Esito would clash with it.
        ''' </summary>
        Public Function Esito(ByVal esito1 As Esito_Type) As RispostaEsito_Type
            Dim inValue As EsitoRequest = New EsitoRequest()
            inValue.esito = esito1
            Dim retVal As EsitoResponse = CType(Me, SdITrasmissioneFile).Esito(inValue)
            Return retVal.rispostaEsito
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sdiFattureTest_SdITrasmissioneFile_EsitoAsync(ByVal request As EsitoRequest) As System.Threading.Tasks.Task(Of EsitoResponse) Implements SdITrasmissioneFile.EsitoAsync
            Return MyBase.Channel.EsitoAsync(request)
        End Function

        ''' <summary>
        ''' Here the name esito is allowed, since it differs from EsitoAsync; the task yields the
        ''' wrapper, not RispostaEsito_Type.
        ''' </summary>
        Public Function EsitoAsync(ByVal esito As Esito_Type) As System.Threading.Tasks.Task(Of EsitoResponse)
            Dim inValue As EsitoRequest = New EsitoRequest()
            inValue.esito = esito
            Return CType(Me, SdITrasmissioneFile).EsitoAsync(inValue)
        End Function
    End Class

End Namespace
