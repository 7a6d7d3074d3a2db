Option Strict On
Option Explicit On


Namespace sdiFattureTest
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Partial Public Class File_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Request body for Trasmetti. XmlSerializer writes NomeFile, TipoFile and File in Order 0,
        ''' 1, 2 as unqualified elements in the trasmissionefile v2.0 namespace. Changing Order
        ''' changes the element sequence sent.
        ''' </summary>
        Private nomeFileField As String
        
        ''' <summary>
        ''' TipoFile has no DataType, so it maps to a plain xs:string and any text is written as
        ''' given; a value of Nothing makes XmlSerializer leave the element out of the request.
        ''' </summary>
        Private tipoFileField As String
        
        ''' <summary>
        ''' Serialized as base64Binary. Nothing here checks the content or length.
        ''' </summary>
        Private fileField() As Byte
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString", Order:=0)>  _
        Public Property NomeFile() As String
            Get
                ' Returns the stored reference as it is; nothing sets a default, so a new instance
                ' reads Nothing until it is assigned.
                Return Me.nomeFileField
            End Get
            Set
                ' Each setter stores the value and then raises PropertyChanged, even when the
                ' value is unchanged.
                Me.nomeFileField = value
                ' Handlers run synchronously inside the setter, so they already see the new value,
                ' and an exception from a handler reaches the caller of the setter with the new
                ' value kept.
                Me.RaisePropertyChanged("NomeFile")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property TipoFile() As String
            Get
                Return Me.tipoFileField
            End Get
            Set
                ' The field is written before the event is raised so a handler reading TipoFile
                ' sees the new value; swapping the two lines would show subscribers the old one.
                Me.tipoFileField = value
                ' The name passed must match the property name exactly, because a binding that
                ' listens for "TipoFile" ignores any other spelling.
                Me.RaisePropertyChanged("TipoFile")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", Order:=2)>  _
        Public Property File() As Byte()
            Get
                ' The same array object is handed out, not a copy, so writing into its elements
                ' changes what will be serialized and raises no PropertyChanged.
                Return Me.fileField
            End Get
            Set
                ' The caller's array is kept by reference in the same way, so changing it after
                ' the assignment alters this instance without any event.
                Me.fileField = value
                Me.RaisePropertyChanged("File")
            End Set
        End Property
        
        ''' <summary>
        ''' Declaring the event creates the hidden PropertyChangedEvent delegate field that
        ''' RaisePropertyChanged reads; handlers added through the interface or with AddHandler are
        ''' combined into that field.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a derived class or another part of this partial class can raise the event;
        ''' it raises exactly the name it is passed and never checks that such a property exists.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler is copied to a local first, so a subscriber removed between the test and
            ' the call cannot lead to a call on Nothing. Every class here uses the same pattern.
            Dim changedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' VB applies Is before Not, so this reads as changedHandler IsNot Nothing; an object
            ' that XmlSerializer has just created has no subscribers, and only this test runs.
            If (Not (changedHandler) Is Nothing) Then
                ' A new PropertyChangedEventArgs is built for each call with this instance as
                ' sender, so one handler can serve many objects and tell them apart by sender.
                changedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Partial Public Class dettaglioArchiovio_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' One entry of RispostaEsito_Type.DettaglioArchivio, pairing a file name with its IDFile.
        ''' </summary>
        Private nomeFileField As String
        
        ''' <summary>
        ''' The schema type is positiveInteger, but the value is held as a String and passed on as
        ''' the text received.
        ''' </summary>
        Private iDFileField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString", Order:=0)>  _
        Public Property NomeFile() As String
            Get
                ' Returns the name as it was read from the reply; the getter does not trim or
                ' otherwise change the text.
                Return Me.nomeFileField
            End Get
            Set
                Me.nomeFileField = value
                Me.RaisePropertyChanged("NomeFile")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="positiveInteger", Order:=1)>  _
        Public Property IDFile() As String
            Get
                ' Because the value is text, "0123" and "123" count as different IDs here;
                ' comparing IDs as numbers needs an explicit conversion.
                Return Me.iDFileField
            End Get
            Set
                ' Nothing is checked on assignment, so an empty string or Nothing is stored as it
                ' is, and Nothing leaves the element out of serialized output.
                Me.iDFileField = value
                Me.RaisePropertyChanged("IDFile")
            End Set
        End Property
        
        ''' <summary>
        ''' Subscribing to one entry reports only its own NomeFile and IDFile; the array in
        ''' RispostaEsito_Type raises nothing when an entry inside it changes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim changedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (changedHandler) Is Nothing) Then
                changedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Partial Public Class Notifica_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Receipt returned inside RispostaEsito_Type. ScaricaEsitoSdiTest uses NomeFile as the
        ''' name of the file it writes to disk.
        ''' </summary>
        Private nomeFileField As String
        
        ''' <summary>
        ''' Holds the bytes decoded from base64; if the File element is absent it stays Nothing, so
        ''' code that writes it to disk has to allow for that.
        ''' </summary>
        Private fileField() As Byte
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString", Order:=0)>  _
        Public Property NomeFile() As String
            Get
                Return Me.nomeFileField
            End Get
            Set
                Me.nomeFileField = value
                Me.RaisePropertyChanged("NomeFile")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", Order:=1)>  _
        Public Property File() As Byte()
            Get
                ' Returns the decoded array by reference, so this instance and the caller share
                ' the same bytes.
                Return Me.fileField
            End Get
            Set
                Me.fileField = value
                Me.RaisePropertyChanged("File")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim changedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (changedHandler) Is Nothing) Then
                changedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Partial Public Class RispostaEsito_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Response of Esito, read in the order Esito, Notifica, DettaglioArchivio, Errore. An
        ''' element missing from the reply leaves its property at Nothing.
        ''' </summary>
        Private esitoField As String
        
        ''' <summary>
        ''' Stays Nothing when the reply has no Notifica element, so Notifica.NomeFile can only be
        ''' read after testing Notifica for Nothing.
        ''' </summary>
        Private notificaField As Notifica_Type
        
        ''' <summary>
        ''' XmlElementAttribute on an array maps each item to its own repeated DettaglioArchivio
        ''' element with no wrapper element. ScaricaEsitoSdiTest checks this for Nothing before
        ''' reading it.
        ''' </summary>
        Private dettaglioArchivioField() As dettaglioArchiovio_Type
        
        ''' <summary>
        ''' Esito and Errore are independent strings, so nothing in this class ties a given Esito
        ''' value to Errore being present or absent.
        ''' </summary>
        Private erroreField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Esito() As String
            Get
                ' Every element property here has an Order; XmlSerializer requires Order on all of
                ' them once one has it, so a new property also needs one, or building the
                ' serializer fails.
                Return Me.esitoField
            End Get
            Set
                Me.esitoField = value
                Me.RaisePropertyChanged("Esito")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Notifica() As Notifica_Type
            Get
                ' Returns the nested object itself; changes made through it raise that object's
                ' own event, not this one.
                Return Me.notificaField
            End Get
            Set
                ' Replacing Notifica raises the event here, but the old and new Notifica_Type
                ' instances each keep their own subscribers.
                Me.notificaField = value
                Me.RaisePropertyChanged("Notifica")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("DettaglioArchivio", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property DettaglioArchivio() As dettaglioArchiovio_Type()
            Get
                ' Items keep the order of the repeated elements in the reply; for example, three
                ' DettaglioArchivio elements give indices 0, 1 and 2 in document order.
                Return Me.dettaglioArchivioField
            End Get
            Set
                ' Only replacing the whole array raises PropertyChanged; assigning to
                ' DettaglioArchivio(0) changes an item with no event.
                Me.dettaglioArchivioField = value
                Me.RaisePropertyChanged("DettaglioArchivio")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Errore() As String
            Get
                ' Returns the Errore text as it was read, with no parsing into a code or a
                ' message.
                Return Me.erroreField
            End Get
            Set
                Me.erroreField = value
                Me.RaisePropertyChanged("Errore")
            End Set
        End Property
        
        ''' <summary>
        ''' Subscribers here hear when Esito, Notifica, DettaglioArchivio or Errore is replaced, not
        ''' about edits inside Notifica or the archive entries, whose classes raise their own
        ''' events.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim changedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (changedHandler) Is Nothing) Then
                changedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Partial Public Class Esito_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Request of Esito. It carries only the IDFile that Trasmetti returned.
        ''' </summary>
        Private iDFileField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="positiveInteger", Order:=0)>  _
        Public Property IDFile() As String
            Get
                ' A String, so an ID held as text can be copied in directly; no number parsing
                ' happens when reading or writing.
                Return Me.iDFileField
            End Get
            Set
                ' If Nothing is stored, IDFile is left out of the request, which then goes out as
                ' an empty Esito element.
                Me.iDFileField = value
                Me.RaisePropertyChanged("IDFile")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same raiser as the other classes; with IDFile as the only property, "IDFile" is the only
        ''' name passed to it here.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim changedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (changedHandler) Is Nothing) Then
                changedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
