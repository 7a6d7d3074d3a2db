' Defines the XML-serializable message types exchanged with a file transmission web service: a
' named binary file with a type label, the reply to a send (an ID, a reception time or an error),
' a query by file ID, and the reply to that query, which can carry a notification file and a list
' of archived file entries. Each class keeps its values in private fields behind properties. Each
' setter stores the value and then raises PropertyChanged with that property's name. The
' XmlElement Order values fix the element sequence that XmlSerializer writes and expects on
' reading. The Unqualified form writes child elements without the namespace that XmlType binds the
' class to.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace sdiFatture

    ''' <summary>
    ''' Outgoing file payload. NomeFile carries the normalizedString schema type and File is marked
    ''' base64Binary, so the byte array appears as Base64 text in the XML and is decoded back to
    ''' bytes on deserialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Public Class File_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private nomeFileField As String

        Private tipoFileField As String

        ''' <summary>
        ''' The getter returns this same array reference, so changing elements of the returned array
        ''' alters the stored content without raising PropertyChanged; only assigning a new array
        ''' through the setter notifies.
        ''' </summary>
        Private fileField() As Byte

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString", Order:=0)>  _
        Public Property NomeFile() As String
            Get
                Return Me.nomeFileField
            End Get
            Set
                Me.nomeFileField = value
                ' The event fires after the field is updated, so a handler that reads NomeFile
                ' sees the new value. The setter does not compare old and new values, so assigning
                ' an identical string still notifies.
                Me.RaisePropertyChanged("NomeFile")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property TipoFile() As String
            Get
                Return Me.tipoFileField
            End Get
            Set
                Me.tipoFileField = value
                Me.RaisePropertyChanged("TipoFile")
            End Set
        End Property

        ''' <summary>
        ''' Order 2 places File after NomeFile (0) and TipoFile (1); changing any Order value
        ''' changes the element sequence the serializer expects.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", Order:=2)>  _
        Public Property File() As Byte()
            Get
                Return Me.fileField
            End Get
            Set
                Me.fileField = value
                Me.RaisePropertyChanged("File")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters work the same with or
        ''' without subscribers. Being Protected, the method lets a derived class raise the event
        ''' for its own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a file name with a numeric file ID; RispostaEsito_Type holds an array of these as its
    ''' DettaglioArchivio entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Public Class dettaglioArchiovio_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private nomeFileField As String

        Private iDFileField As String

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

        ''' <summary>
        ''' Held as a String while labelled positiveInteger for the schema, so this class imposes no
        ''' numeric range on the ID; a value such as "12345" round-trips as text.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="positiveInteger", Order:=1)>  _
        Public Property IDFile() As String
            Get
                Return Me.iDFileField
            End Get
            Set
                Me.iDFileField = value
                Me.RaisePropertyChanged("IDFile")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Notification payload: a name plus Base64-encoded content, shaped like File_Type but without
    ''' a type label.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Public Class Notifica_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private nomeFileField As String

        Private fileField() As Byte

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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", Order:=1)>  _
        Public Property File() As Byte()
            Get
                Return Me.fileField
            End Get
            Set
                Me.fileField = value
                Me.RaisePropertyChanged("File")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Reply to an outcome query: an Esito string, an optional Notifica file, zero or more
    ''' DettaglioArchivio entries and an Errore text, serialized in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Public Class RispostaEsito_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private esitoField As String

        ''' <summary>
        ''' Reference to a nested object. It stays Nothing when no Notifica element is read, so
        ''' callers must check it before reading its fields.
        ''' </summary>
        Private notificaField As Notifica_Type

        Private dettaglioArchivioField() As dettaglioArchiovio_Type

        Private erroreField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Esito() As String
            Get
                Return Me.esitoField
            End Get
            Set
                Me.esitoField = value
                Me.RaisePropertyChanged("Esito")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Notifica() As Notifica_Type
            Get
                Return Me.notificaField
            End Get
            Set
                Me.notificaField = value
                Me.RaisePropertyChanged("Notifica")
            End Set
        End Property

        ''' <summary>
        ''' Naming the element on an array property makes the serializer write each item as a
        ''' separate sibling DettaglioArchivio element with no wrapping element; reading three such
        ''' elements yields an array of length 3.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DettaglioArchivio", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property DettaglioArchivio() As dettaglioArchiovio_Type()
            Get
                Return Me.dettaglioArchivioField
            End Get
            Set
                Me.dettaglioArchivioField = value
                ' Only replacing the whole array raises the event; setting an element of the
                ' existing array does not.
                Me.RaisePropertyChanged("DettaglioArchivio")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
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
    ''' Outcome query body: it carries nothing but the file ID to ask about.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/wsdl/trasmissionefile/v2.0")>  _
    Public Class Esito_Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private iDFileField As String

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

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Reply to a file send: the assigned file ID, the reception timestamp and an error text, in
    ''' that element order.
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

        ''' <summary>
        ''' Date is a value type, so this field always has a value. Without a specified flag it is
        ''' always serialized, and an unset reply carries Date.MinValue rather than omitting the
        ''' element.
        ''' </summary>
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

        ''' <summary>
        ''' With no DataType given, the Date is written in the XML dateTime format and parsed back
        ''' from it.
        ''' </summary>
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

        ''' <summary>
        ''' Errore is an ordinary string element. Nothing in this class links it to IDFile or
        ''' DataOraRicezione, so callers decide which fields to rely on.
        ''' </summary>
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

End Namespace
