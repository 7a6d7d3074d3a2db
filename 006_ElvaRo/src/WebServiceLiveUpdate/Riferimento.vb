Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebServiceLiveUpdate
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServizioLiveUpdateSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class ServizioLiveUpdate
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private LogDiAccessoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogDiAccessoNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AggiornaDatiProgrammiDisponibiliOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RestituisciDatasetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EliminaDatiProgrammiDisponibiliOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the caller chose the credentials setting. The Url setter reads it to
        ''' decide whether it may switch off default credentials that the constructor turned on by
        ''' itself.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from application settings. A localhost endpoint on port 1024 or above
        ''' turns default credentials on but leaves the flag False, so a later move to a remote URL
        ''' can undo it. Any other endpoint sets the flag True, so later Url changes never touch the
        ''' credentials.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigns through the shadowing Url setter below while the flag still holds its
            ' default False, so the setter's check runs against whatever the base Url held before.
            Me.Url = My.MySettings.Default.ElvaRo_WebServiceLiveUpdate_ServizioLiveUpdate
            ' Example: a localhost endpoint on port 8080 passes, because 8080 >= 1024. The same
            ' host on port 80, which is also the default when an http URL gives no port, fails and
            ' goes to the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows only hides the base property, so this credential logic runs only when the proxy
        ''' is reached through this class type. An assignment through a SoapHttpClientProtocol
        ''' reference goes straight to the base and skips it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, the caller never set
                ' credentials, and the new URL is not local. Example: built for localhost:8080
                ' (credentials True, flag False), then Url set to a remote host gives credentials
                ' False. If the caller had assigned UseDefaultCredentials first, the flag is True
                ' and nothing changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes to MyBase rather than Me so this automatic reset does not mark the
                    ' setting as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Runs in every case and only after the check, because the check must read the old
                ' URL from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even one that keeps the current value, sets the flag True. After that
        ''' the Url setter never changes credentials again.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' The completion events are raised only from the On...OperationCompleted handlers. If no
        ''' handler is attached when a call finishes, its result is discarded.
        ''' </summary>
        Public Event LogDiAccessoCompleted As LogDiAccessoCompletedEventHandler
        
        Public Event LogDiAccessoNewCompleted As LogDiAccessoNewCompletedEventHandler
        
        Public Event AggiornaDatiProgrammiDisponibiliCompleted As AggiornaDatiProgrammiDisponibiliCompletedEventHandler
        
        Public Event RestituisciDatasetCompleted As RestituisciDatasetCompletedEventHandler
        
        Public Event EliminaDatiProgrammiDisponibiliCompleted As EliminaDatiProgrammiDisponibiliCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. Invoke builds a wrapped literal SOAP request from this method's signature
        ''' and attribute, waits for the reply, and returns the response values. Element 0 is the
        ''' Boolean the service answered. A SOAP fault or transport error surfaces as an exception
        ''' from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LogDiAccesso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogDiAccesso(ByVal NomeProgramma As String, ByVal DataAccesso As Date, ByVal NRelease As Long, ByVal CodiceMacchina As String) As Boolean
            ' The array is matched to the method parameters by position, so its order must stay
            ' the same as the signature's order.
            Dim results() As Object = Me.Invoke("LogDiAccesso", New Object() {NomeProgramma, DataAccesso, NRelease, CodiceMacchina})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState, so the completion event's
        ''' UserState is Nothing.
        ''' </summary>
        Public Overloads Sub LogDiAccessoAsync(ByVal NomeProgramma As String, ByVal DataAccesso As Date, ByVal NRelease As Long, ByVal CodiceMacchina As String)
            Me.LogDiAccessoAsync(NomeProgramma, DataAccesso, NRelease, CodiceMacchina, Nothing)
        End Sub
        
        Public Overloads Sub LogDiAccessoAsync(ByVal NomeProgramma As String, ByVal DataAccesso As Date, ByVal NRelease As Long, ByVal CodiceMacchina As String, ByVal userState As Object)
            ' The callback delegate is built on the first async call and cached in the field, so
            ' later calls reuse the same instance.
            If (Me.LogDiAccessoOperationCompleted Is Nothing) Then
                Me.LogDiAccessoOperationCompleted = AddressOf Me.OnLogDiAccessoOperationCompleted
            End If
            ' InvokeAsync returns without waiting. When the call ends, the cached callback
            ' receives an InvokeCompletedEventArgs carrying userState unchanged. That same
            ' userState is the value CancelAsync uses to pick this call.
            Me.InvokeAsync("LogDiAccesso", New Object() {NomeProgramma, DataAccesso, NRelease, CodiceMacchina}, Me.LogDiAccessoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Repackages the library's completion data into the typed args class. Handlers then read a
        ''' Boolean Result instead of a raw object array.
        ''' </summary>
        Private Sub OnLogDiAccessoOperationCompleted(ByVal arg As Object)
            ' LogDiAccessoCompletedEvent is the hidden delegate field VB creates for the event. It
            ' is Nothing while no handler is attached, and then the cast and the event are both
            ' skipped.
            If (Not (Me.LogDiAccessoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogDiAccessoCompleted(Me, New LogDiAccessoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same flow as LogDiAccesso with two extra string arguments. DataPrimoAccesso is typed
        ''' String, not Date, so it goes out as whatever text the caller supplies.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LogDiAccessoNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogDiAccessoNew(ByVal NomeProgramma As String, ByVal DataAccesso As Date, ByVal NRelease As Long, ByVal CodiceMacchina As String, ByVal Livello As String, ByVal DataPrimoAccesso As String) As Boolean
            Dim results() As Object = Me.Invoke("LogDiAccessoNew", New Object() {NomeProgramma, DataAccesso, NRelease, CodiceMacchina, Livello, DataPrimoAccesso})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub LogDiAccessoNewAsync(ByVal NomeProgramma As String, ByVal DataAccesso As Date, ByVal NRelease As Long, ByVal CodiceMacchina As String, ByVal Livello As String, ByVal DataPrimoAccesso As String)
            Me.LogDiAccessoNewAsync(NomeProgramma, DataAccesso, NRelease, CodiceMacchina, Livello, DataPrimoAccesso, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy callback caching and pass-through of userState as LogDiAccessoAsync, using
        ''' this operation's own field and handler.
        ''' </summary>
        Public Overloads Sub LogDiAccessoNewAsync(ByVal NomeProgramma As String, ByVal DataAccesso As Date, ByVal NRelease As Long, ByVal CodiceMacchina As String, ByVal Livello As String, ByVal DataPrimoAccesso As String, ByVal userState As Object)
            If (Me.LogDiAccessoNewOperationCompleted Is Nothing) Then
                Me.LogDiAccessoNewOperationCompleted = AddressOf Me.OnLogDiAccessoNewOperationCompleted
            End If
            Me.InvokeAsync("LogDiAccessoNew", New Object() {NomeProgramma, DataAccesso, NRelease, CodiceMacchina, Livello, DataPrimoAccesso}, Me.LogDiAccessoNewOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LogDiAccessoNewCompleted only when a handler exists, with the results, error,
        ''' cancel flag and userState from the finished call.
        ''' </summary>
        Private Sub OnLogDiAccessoNewOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogDiAccessoNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogDiAccessoNewCompleted(Me, New LogDiAccessoNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends five positional arguments and returns the service's Boolean from results(0).
        ''' URLPaginaAggiornamento is passed as a plain string with no checks here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AggiornaDatiProgrammiDisponibili", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AggiornaDatiProgrammiDisponibili(ByVal NomeProgramma As String, ByVal NRelease As Long, ByVal URLPaginaAggiornamento As String, ByVal DataInizioValidita As Date, ByVal Priorita As Integer) As Boolean
            Dim results() As Object = Me.Invoke("AggiornaDatiProgrammiDisponibili", New Object() {NomeProgramma, NRelease, URLPaginaAggiornamento, DataInizioValidita, Priorita})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub AggiornaDatiProgrammiDisponibiliAsync(ByVal NomeProgramma As String, ByVal NRelease As Long, ByVal URLPaginaAggiornamento As String, ByVal DataInizioValidita As Date, ByVal Priorita As Integer)
            Me.AggiornaDatiProgrammiDisponibiliAsync(NomeProgramma, NRelease, URLPaginaAggiornamento, DataInizioValidita, Priorita, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily binds the completion callback, then starts the call without blocking. The outcome
        ''' arrives through AggiornaDatiProgrammiDisponibiliCompleted.
        ''' </summary>
        Public Overloads Sub AggiornaDatiProgrammiDisponibiliAsync(ByVal NomeProgramma As String, ByVal NRelease As Long, ByVal URLPaginaAggiornamento As String, ByVal DataInizioValidita As Date, ByVal Priorita As Integer, ByVal userState As Object)
            If (Me.AggiornaDatiProgrammiDisponibiliOperationCompleted Is Nothing) Then
                Me.AggiornaDatiProgrammiDisponibiliOperationCompleted = AddressOf Me.OnAggiornaDatiProgrammiDisponibiliOperationCompleted
            End If
            Me.InvokeAsync("AggiornaDatiProgrammiDisponibili", New Object() {NomeProgramma, NRelease, URLPaginaAggiornamento, DataInizioValidita, Priorita}, Me.AggiornaDatiProgrammiDisponibiliOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips the cast and the event when nobody has subscribed to
        ''' AggiornaDatiProgrammiDisponibiliCompleted.
        ''' </summary>
        Private Sub OnAggiornaDatiProgrammiDisponibiliOperationCompleted(ByVal arg As Object)
            If (Not (Me.AggiornaDatiProgrammiDisponibiliCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AggiornaDatiProgrammiDisponibiliCompleted(Me, New AggiornaDatiProgrammiDisponibiliCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends Qry and Tabella unchanged as strings and returns the DataSet rebuilt from the SOAP
        ''' response. This is the only operation here whose result is not a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RestituisciDataset", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RestituisciDataset(ByVal Qry As String, ByVal Tabella As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("RestituisciDataset", New Object() {Qry, Tabella})
            ' CType turns a Nothing result into Nothing. Any other object that is not a DataSet
            ' throws InvalidCastException.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub RestituisciDatasetAsync(ByVal Qry As String, ByVal Tabella As String)
            Me.RestituisciDatasetAsync(Qry, Tabella, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the query without blocking. The DataSet is read later from
        ''' RestituisciDatasetCompletedEventArgs.Result.
        ''' </summary>
        Public Overloads Sub RestituisciDatasetAsync(ByVal Qry As String, ByVal Tabella As String, ByVal userState As Object)
            If (Me.RestituisciDatasetOperationCompleted Is Nothing) Then
                Me.RestituisciDatasetOperationCompleted = AddressOf Me.OnRestituisciDatasetOperationCompleted
            End If
            Me.InvokeAsync("RestituisciDataset", New Object() {Qry, Tabella}, Me.RestituisciDatasetOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the finished call's data into RestituisciDatasetCompletedEventArgs, but only when
        ''' a handler is attached.
        ''' </summary>
        Private Sub OnRestituisciDatasetOperationCompleted(ByVal arg As Object)
            If (Not (Me.RestituisciDatasetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RestituisciDatasetCompleted(Me, New RestituisciDatasetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same NomeProgramma and NRelease pair that AggiornaDatiProgrammiDisponibili
        ''' sends, and returns the service's Boolean from results(0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EliminaDatiProgrammiDisponibili", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EliminaDatiProgrammiDisponibili(ByVal NomeProgramma As String, ByVal NRelease As Long) As Boolean
            Dim results() As Object = Me.Invoke("EliminaDatiProgrammiDisponibili", New Object() {NomeProgramma, NRelease})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub EliminaDatiProgrammiDisponibiliAsync(ByVal NomeProgramma As String, ByVal NRelease As Long)
            Me.EliminaDatiProgrammiDisponibiliAsync(NomeProgramma, NRelease, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same cached-callback pattern as the other async overloads. Results go to
        ''' EliminaDatiProgrammiDisponibiliCompleted.
        ''' </summary>
        Public Overloads Sub EliminaDatiProgrammiDisponibiliAsync(ByVal NomeProgramma As String, ByVal NRelease As Long, ByVal userState As Object)
            If (Me.EliminaDatiProgrammiDisponibiliOperationCompleted Is Nothing) Then
                Me.EliminaDatiProgrammiDisponibiliOperationCompleted = AddressOf Me.OnEliminaDatiProgrammiDisponibiliOperationCompleted
            End If
            Me.InvokeAsync("EliminaDatiProgrammiDisponibili", New Object() {NomeProgramma, NRelease}, Me.EliminaDatiProgrammiDisponibiliOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Does nothing when no handler is attached to EliminaDatiProgrammiDisponibiliCompleted.
        ''' </summary>
        Private Sub OnEliminaDatiProgrammiDisponibiliOperationCompleted(ByVal arg As Object)
            If (Not (Me.EliminaDatiProgrammiDisponibiliCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EliminaDatiProgrammiDisponibiliCompleted(Me, New EliminaDatiProgrammiDisponibiliCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the outstanding async call started with this
        ''' same userState. Give each cancellable call a distinct userState so the right one is
        ''' matched.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for a non-empty URL whose host is localhost (any letter case) on a
        ''' port of at least 1024. The host text is compared as written, so a numeric loopback
        ''' address returns False. Nothing returns False. A malformed or relative URL makes the Uri
        ''' constructor throw UriFormatException, which reaches the constructor or the Url setter.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Typed completion data for LogDiAccessoAsync. It keeps the raw response array and exposes
    ''' element 0 as a Boolean. The base class carries Error, Cancelled and UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LogDiAccessoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, namely the proxy's completion handler, can create
        ''' it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws InvalidOperationException if the call was cancelled, or
                ' TargetInvocationException wrapping Error if it failed. So Result is read only
                ' for calls that succeeded.
                Me.RaiseExceptionIfNecessary
                ' The array is read after the check, so a failed or cancelled call reports its
                ' error rather than failing on the results array.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as LogDiAccessoCompletedEventArgs, created by
    ''' OnLogDiAccessoNewOperationCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LogDiAccessoNewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Check Cancelled or Error before reading Result, because this line throws for
                ' cancelled or failed calls.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for AggiornaDatiProgrammiDisponibiliAsync. Result is the Boolean at index 0
    ''' of the response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AggiornaDatiProgrammiDisponibiliCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for RestituisciDatasetAsync. Unlike the other args classes, Result is a
    ''' DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RestituisciDatasetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns Nothing if the service sent no DataSet. Callers should test for Nothing
                ' before reading tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for EliminaDatiProgrammiDisponibiliAsync, with a Boolean Result guarded like
    ''' the others.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EliminaDatiProgrammiDisponibiliCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for AggiornaDatiProgrammiDisponibiliCompleted. The sender is the
    ''' ServizioLiveUpdate instance that raised it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub AggiornaDatiProgrammiDisponibiliCompletedEventHandler(ByVal sender As Object, ByVal e As AggiornaDatiProgrammiDisponibiliCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for EliminaDatiProgrammiDisponibiliCompleted. The sender is the proxy that
    ''' ran the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub EliminaDatiProgrammiDisponibiliCompletedEventHandler(ByVal sender As Object, ByVal e As EliminaDatiProgrammiDisponibiliCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for LogDiAccessoCompleted. It receives the proxy and the typed completion
    ''' args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub LogDiAccessoCompletedEventHandler(ByVal sender As Object, ByVal e As LogDiAccessoCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for LogDiAccessoNewCompleted. It receives the proxy and the typed
    ''' completion args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub LogDiAccessoNewCompletedEventHandler(ByVal sender As Object, ByVal e As LogDiAccessoNewCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for RestituisciDatasetCompleted. The DataSet is reached through e.Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub RestituisciDatasetCompletedEventHandler(ByVal sender As Object, ByVal e As RestituisciDatasetCompletedEventArgs)
    
End Namespace
