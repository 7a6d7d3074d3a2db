' Maps one document layout onto .NET classes so that System.Xml.Serialization.XmlSerializer can
' read and write it. Each class holds private backing fields behind public properties, and the
' attributes on those properties decide element names, namespace form and XSD data types. The
' types nest into a tree. DTRType holds one CessionarioCommittenteDTR, an array of
' CedentePrestatoreDTR each carrying its DatiFatturaBodyDTR array, and an optional Rettifica.
' CessionarioCommittenteDTEType carries its own DatiFatturaBodyDTE array, and both body kinds
' share DatiRiepilogoType. The classes share no state and run no logic, so callers may fill
' properties in any order before serializing.
Option Strict Off
Option Explicit On
Imports System.Xml.Serialization

#Region "NO IVA"
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class DatiFatturaBodyDTRType
	Inherits Object

	''' <summary>
	''' Holds one DTR invoice body: a single general-data block plus any number of summary blocks.
	''' XmlSerializer ignores private fields, so only the public properties below reach the XML.
	''' Serializable also allows formatter-based copies of these private fields, and
	''' DebuggerStepThrough makes the debugger skip over the trivial accessors.
	''' </summary>
	Private datiGeneraliField As DatiGeneraliDTRType

	''' <summary>
	''' Stays Nothing until a caller or the deserializer assigns an array.
	''' </summary>
	Private datiRiepilogoField() As DatiRiepilogoType

	''' <summary>
	''' Unqualified form writes the child element without a namespace prefix, even though the
	''' enclosing type lives in the namespace set by its XmlType attribute.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property DatiGenerali As DatiGeneraliDTRType
		Get
			' Returns the stored object itself rather than a copy, so edits made through the
			' returned reference change this body.
			Return Me.datiGeneraliField
		End Get
		Set(value As DatiGeneraliDTRType)
			Me.datiGeneraliField = value
		End Set
	End Property

	''' <summary>
	''' Naming the element on an array property produces repeated sibling DatiRiepilogo elements
	''' with no wrapping list element. A Nothing array writes none of them. On read, the serializer
	''' gathers every DatiRiepilogo sibling into a new array.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("DatiRiepilogo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property DatiRiepilogo As DatiRiepilogoType()
		Get
			' Returns the same array instance that is stored. Replacing one of its slots changes
			' this object without calling the setter.
			Return Me.datiRiepilogoField
		End Get
		Set(value As DatiRiepilogoType())
			' Stores the caller's array without copying it, so later changes the caller makes to
			' that array also show up here.
			Me.datiRiepilogoField = value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class DatiRiepilogoType
	Inherits Object


	''' <summary>
	''' One summary block shared by the DTR and DTE bodies. ImponibileImporto has no Specified
	''' companion, so it is always written, and an untouched block still emits it as 0.
	''' </summary>
	Private imponibileImportoField As Decimal

	''' <summary>
	''' As a reference type, DatiIVA is omitted from the XML when it is Nothing, so it needs no
	''' Specified flag.
	''' </summary>
	Private datiIVAField As DatiIVAType

	''' <summary>
	''' The value-typed members below come in pairs: the data field and a Boolean that decides
	''' whether its element appears.
	''' </summary>
	Private naturaField As NaturaType

	''' <summary>
	''' Starts False, so Natura is left out of the XML until a caller sets NaturaSpecified to True.
	''' </summary>
	Private naturaFieldSpecified As Boolean

	''' <summary>
	''' A Decimal cannot be Nothing, so whether it is present rests entirely on
	''' detraibileFieldSpecified.
	''' </summary>
	Private detraibileField As Decimal

	Private detraibileFieldSpecified As Boolean

	''' <summary>
	''' Paired with deducibileFieldSpecified in the same way as Natura.
	''' </summary>
	Private deducibileField As DeducibileType

	Private deducibileFieldSpecified As Boolean

	''' <summary>
	''' Paired with esigibilitaIVAFieldSpecified. Both fields must be set for the element to be
	''' written.
	''' </summary>
	Private esigibilitaIVAField As EsigibilitaIVAType

	Private esigibilitaIVAFieldSpecified As Boolean

	''' <summary>
	''' A value such as 100.50 is written through invariant-culture formatting, so it appears as
	''' "100.50" whatever the machine's locale.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property ImponibileImporto() As Decimal
		Get
			Return Me.imponibileImportoField
		End Get
		Set(value As Decimal)
			Me.imponibileImportoField = Value
		End Set
	End Property

	''' <summary>
	''' Setting this to Nothing drops the whole DatiIVA element and both of its children.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property DatiIVA() As DatiIVAType
		Get
			Return Me.datiIVAField
		End Get
		Set(value As DatiIVAType)
			Me.datiIVAField = Value
		End Set
	End Property

	''' <summary>
	''' Assigning Natura does not raise NaturaSpecified. A caller that sets only Natura gets XML
	''' without the element.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property Natura() As NaturaType
		Get
			Return Me.naturaField
		End Get
		Set(value As NaturaType)
			Me.naturaField = Value
		End Set
	End Property

	''' <summary>
	''' XmlSerializer finds this flag by its name, Natura plus "Specified", and XmlIgnore keeps the
	''' flag out of the XML. On write, False suppresses Natura. On read, the serializer sets it True
	''' when a Natura element is present.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	Public Property NaturaSpecified() As Boolean
		Get
			Return Me.naturaFieldSpecified
		End Get
		Set(value As Boolean)
			Me.naturaFieldSpecified = Value
		End Set
	End Property

	''' <summary>
	''' Example: Detraibile = 50 with DetraibileSpecified False writes nothing. With
	''' DetraibileSpecified True it writes the element with the text "50".
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property Detraibile() As Decimal
		Get
			Return Me.detraibileField
		End Get
		Set(value As Decimal)
			Me.detraibileField = value
		End Set
	End Property

	''' <summary>
	''' Must be set alongside Detraibile. After deserialization, it tells a genuine 0 in the XML
	''' apart from an absent element.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	Public Property DetraibileSpecified() As Boolean
		Get
			Return Me.detraibileFieldSpecified
		End Get
		Set(value As Boolean)
			Me.detraibileFieldSpecified = value
		End Set
	End Property

	''' <summary>
	''' Written only while DeducibileSpecified is True.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property Deducibile() As DeducibileType
		Get
			Return Me.deducibileField
		End Get
		Set(value As DeducibileType)
			Me.deducibileField = Value
		End Set
	End Property

	''' <summary>
	''' Same naming convention as NaturaSpecified, applied to Deducibile.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	Public Property DeducibileSpecified() As Boolean
		Get
			Return Me.deducibileFieldSpecified
		End Get
		Set(value As Boolean)
			Me.deducibileFieldSpecified = Value
		End Set
	End Property

	''' <summary>
	''' Written only while EsigibilitaIVASpecified is True.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property EsigibilitaIVA() As EsigibilitaIVAType
		Get
			Return Me.esigibilitaIVAField
		End Get
		Set(value As EsigibilitaIVAType)
			Me.esigibilitaIVAField = Value
		End Set
	End Property

	''' <summary>
	''' Same naming convention as NaturaSpecified, applied to EsigibilitaIVA.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	Public Property EsigibilitaIVASpecified() As Boolean
		Get
			Return Me.esigibilitaIVAFieldSpecified
		End Get
		Set(value As Boolean)
			Me.esigibilitaIVAFieldSpecified = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class DatiIVAType
	Inherits Object

	''' <summary>
	''' Both members of this tax block are optional value types, each governed by its own Specified
	''' flag. Example: Aliquota = 22 with AliquotaSpecified True and ImpostaSpecified False writes
	''' only the Aliquota element. No arithmetic links the two values in this class.
	''' </summary>
	Private impostaField As Decimal

	''' <summary>
	''' Starts False, so Imposta is omitted until a caller enables it.
	''' </summary>
	Private impostaFieldSpecified As Boolean

	Private aliquotaField As Decimal

	''' <summary>
	''' Starts False, so Aliquota is omitted until a caller enables it.
	''' </summary>
	Private aliquotaFieldSpecified As Boolean

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property Imposta() As Decimal
		Get
			Return Me.impostaField
		End Get
		Set(value As Decimal)
			Me.impostaField = Value
		End Set
	End Property

	''' <summary>
	''' Found by name and hidden from the XML by XmlIgnore, like the other Specified flags. On read
	''' it is set True when the Imposta element is present.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	Public Property ImpostaSpecified() As Boolean
		Get
			Return Me.impostaFieldSpecified
		End Get
		Set(value As Boolean)
			Me.impostaFieldSpecified = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property Aliquota() As Decimal
		Get
			Return Me.aliquotaField
		End Get
		Set(value As Decimal)
			Me.aliquotaField = Value
		End Set
	End Property

	''' <summary>
	''' Found by name and hidden from the XML by XmlIgnore, like the other Specified flags. On read
	''' it is set True when the Aliquota element is present.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	Public Property AliquotaSpecified() As Boolean
		Get
			Return Me.aliquotaFieldSpecified
		End Get
		Set(value As Boolean)
			Me.aliquotaFieldSpecified = Value
		End Set
	End Property
End Class
#End Region
#Region "NO IVA"
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class IdentificativiFiscaliType
	Inherits Object


	''' <summary>
	''' Tax identifiers for a party whose IdPaese is free text (see IdFiscaleType). Both members are
	''' references and are omitted when Nothing. This class does not require that either one be set.
	''' </summary>
	Private idFiscaleIVAField As IdFiscaleType

	Private codiceFiscaleField As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property IdFiscaleIVA() As IdFiscaleType
		Get
			Return Me.idFiscaleIVAField
		End Get
		Set(value As IdFiscaleType)
			Me.idFiscaleIVAField = Value
		End Set
	End Property

	''' <summary>
	''' The normalizedString data type still maps to a .NET String. The serializer writes the text
	''' as it is held and does not strip tabs or line breaks itself.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property CodiceFiscale() As String
		Get
			Return Me.codiceFiscaleField
		End Get
		Set(value As String)
			Me.codiceFiscaleField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class IdFiscaleType
	Inherits Object

	''' <summary>
	''' IdPaese is a plain String here, unlike IdFiscaleITType, where the same element is typed as
	''' NazioneITType.
	''' </summary>
	Private idPaeseField As String

	Private idCodiceField As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property IdPaese() As String
		Get
			Return Me.idPaeseField
		End Get
		Set(value As String)
			Me.idPaeseField = Value
		End Set
	End Property

	''' <summary>
	''' Holds the identifier text. Whether it is written depends only on it being non-Nothing.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property IdCodice() As String
		Get
			Return Me.idCodiceField
		End Get
		Set(value As String)
			Me.idCodiceField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class CedentePrestatoreDTRType
	Inherits Object

	''' <summary>
	''' The properties come before their backing fields in this class. Only public properties are
	''' serialized, so the field placement does not affect the output.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property IdentificativiFiscali As IdentificativiFiscaliType
		Get
			Return Me.identificativiFiscaliField
		End Get
		Set(value As IdentificativiFiscaliType)
			Me.identificativiFiscaliField = value
		End Set
	End Property

	''' <summary>
	''' Descriptive data for the seller. It is omitted when Nothing.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property AltriDatiIdentificativi As AltriDatiIdentificativiType
		Get
			Return Me.altriDatiIdentificativiField
		End Get
		Set(value As AltriDatiIdentificativiType)
			Me.altriDatiIdentificativiField = value
		End Set
	End Property

	''' <summary>
	''' Each seller carries its own array of DTR bodies. This is where invoice data nests on the DTR
	''' side, unlike the DTR buyer type, which has none.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("DatiFatturaBodyDTR", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property DatiFatturaBodyDTR As DatiFatturaBodyDTRType()
		Get
			Return Me.datiFatturaBodyDTRField
		End Get
		Set(value As DatiFatturaBodyDTRType())
			Me.datiFatturaBodyDTRField = value
		End Set
	End Property

	''' <summary>
	''' Backing store for IdentificativiFiscali. It is Nothing until assigned.
	''' </summary>
	Private identificativiFiscaliField As IdentificativiFiscaliType

	Private altriDatiIdentificativiField As AltriDatiIdentificativiType

	''' <summary>
	''' Backing store for the body array. Like the other arrays here, it is stored and returned
	''' without copying.
	''' </summary>
	Private datiFatturaBodyDTRField() As DatiFatturaBodyDTRType
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class AltriDatiIdentificativiType
	Inherits Object


	''' <summary>
	''' Identity and address data for a party. Denominazione and Nome/Cognome all sit side by side,
	''' and this class enforces no choice between them, so any non-Nothing member is written.
	''' </summary>
	Private denominazioneField As String

	Private nomeField As String

	Private cognomeField As String

	''' <summary>
	''' Sede and StabileOrganizzazione share IndirizzoType, so a change to that class reshapes both
	''' elements.
	''' </summary>
	Private sedeField As IndirizzoType

	Private stabileOrganizzazioneField As IndirizzoType

	''' <summary>
	''' Uses the String-country variant. The IT counterpart class uses RappresentanteFiscaleITType
	''' instead.
	''' </summary>
	Private rappresentanteFiscaleField As RappresentanteFiscaleType

	''' <summary>
	''' Written only when non-Nothing. An empty string still produces an empty element.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>
	Public Property Denominazione() As String
		Get
			Return Me.denominazioneField
		End Get
		Set(value As String)
			Me.denominazioneField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>
	Public Property Nome() As String
		Get
			Return Me.nomeField
		End Get
		Set(value As String)
			Me.nomeField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>
	Public Property Cognome() As String
		Get
			Return Me.cognomeField
		End Get
		Set(value As String)
			Me.cognomeField = Value
		End Set
	End Property

	''' <summary>
	''' Omitted when Nothing. Otherwise it nests a full IndirizzoType element.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property Sede() As IndirizzoType
		Get
			Return Me.sedeField
		End Get
		Set(value As IndirizzoType)
			Me.sedeField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property StabileOrganizzazione() As IndirizzoType
		Get
			Return Me.stabileOrganizzazioneField
		End Get
		Set(value As IndirizzoType)
			Me.stabileOrganizzazioneField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property RappresentanteFiscale() As RappresentanteFiscaleType
		Get
			Return Me.rappresentanteFiscaleField
		End Get
		Set(value As RappresentanteFiscaleType)
			Me.rappresentanteFiscaleField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class IndirizzoType
	Inherits Object


	''' <summary>
	''' Address block reused by both AltriDatiIdentificativi variants. All six members are strings
	''' and each is written only when non-Nothing.
	''' </summary>
	Private indirizzoField As String

	Private numeroCivicoField As String

	Private cAPField As String

	Private comuneField As String

	Private provinciaField As String

	Private nazioneField As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Indirizzo() As String
		Get
			Return Me.indirizzoField
		End Get
		Set(value As String)
			Me.indirizzoField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property NumeroCivico() As String
		Get
			Return Me.numeroCivicoField
		End Get
		Set(value As String)
			Me.numeroCivicoField = Value
		End Set
	End Property

	''' <summary>
	''' CAP is held as text, so leading zeros survive a round trip.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property CAP() As String
		Get
			Return Me.cAPField
		End Get
		Set(value As String)
			Me.cAPField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Comune() As String
		Get
			Return Me.comuneField
		End Get
		Set(value As String)
			Me.comuneField = Value
		End Set
	End Property

	''' <summary>
	''' Provincia and Nazione carry no normalizedString DataType, so they map to plain xs:string.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property Provincia() As String
		Get
			Return Me.provinciaField
		End Get
		Set(value As String)
			Me.provinciaField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property Nazione() As String
		Get
			Return Me.nazioneField
		End Get
		Set(value As String)
			Me.nazioneField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class RappresentanteFiscaleType
	Inherits Object


	''' <summary>
	''' Fiscal representative using IdFiscaleType, whose IdPaese is a free String.
	''' </summary>
	Private idFiscaleIVAField As IdFiscaleType

	Private denominazioneField As String

	Private nomeField As String

	Private cognomeField As String

	''' <summary>
	''' Omitted when Nothing. Otherwise it nests IdPaese and IdCodice.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property IdFiscaleIVA() As IdFiscaleType
		Get
			Return Me.idFiscaleIVAField
		End Get
		Set(value As IdFiscaleType)
			Me.idFiscaleIVAField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Denominazione() As String
		Get
			Return Me.denominazioneField
		End Get
		Set(value As String)
			Me.denominazioneField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Nome() As String
		Get
			Return Me.nomeField
		End Get
		Set(value As String)
			Me.nomeField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Cognome() As String
		Get
			Return Me.cognomeField
		End Get
		Set(value As String)
			Me.cognomeField = Value
		End Set
	End Property
End Class
#End Region
#Region "IVA"
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class CessionarioCommittenteDTRType
	Inherits Object

	''' <summary>
	''' Buyer on the DTR side, typed with the IT variants of identifiers and other data. Unlike the
	''' DTE buyer, it holds no invoice bodies.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property IdentificativiFiscali As IdentificativiFiscaliITType
		Get
			Return Me.identificativiFiscaliField
		End Get
		Set(value As IdentificativiFiscaliITType)
			Me.identificativiFiscaliField = value
		End Set
	End Property

	''' <summary>
	''' Uses AltriDatiIdentificativiITType, whose fiscal representative carries an IdFiscaleITType.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property AltriDatiIdentificativi As AltriDatiIdentificativiITType
		Get
			Return Me.altriDatiIdentificativiField
		End Get
		Set(value As AltriDatiIdentificativiITType)
			Me.altriDatiIdentificativiField = value
		End Set
	End Property


	''' <summary>
	''' Both backing fields sit after the properties. They are private, so their position does not
	''' change the XML.
	''' </summary>
	Private identificativiFiscaliField As IdentificativiFiscaliITType

	Private altriDatiIdentificativiField As AltriDatiIdentificativiITType

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class IdentificativiFiscaliITType
	Inherits Object


	''' <summary>
	''' Same shape as IdentificativiFiscaliType, except that IdFiscaleIVA uses IdFiscaleITType.
	''' </summary>
	Private idFiscaleIVAField As IdFiscaleITType

	Private codiceFiscaleField As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property IdFiscaleIVA() As IdFiscaleITType
		Get
			Return Me.idFiscaleIVAField
		End Get
		Set(value As IdFiscaleITType)
			Me.idFiscaleIVAField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>
	Public Property CodiceFiscale() As String
		Get
			Return Me.codiceFiscaleField
		End Get
		Set(value As String)
			Me.codiceFiscaleField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class IdFiscaleITType
	Inherits Object


	''' <summary>
	''' IdPaese is typed as NazioneITType rather than String, so only values that type can hold can
	''' be assigned or read back.
	''' </summary>
	Private idPaeseField As NazioneITType

	Private idCodiceField As String

	''' <summary>
	''' The value is written through NazioneITType's own XML mapping, not as free text.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property IdPaese() As NazioneITType
		Get
			Return Me.idPaeseField
		End Get
		Set(value As NazioneITType)
			Me.idPaeseField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>
	Public Property IdCodice() As String
		Get
			Return Me.idCodiceField
		End Get
		Set(value As String)
			Me.idCodiceField = Value
		End Set
	End Property
End Class


<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class AltriDatiIdentificativiITType
	Inherits Object

	''' <summary>
	''' Mirrors AltriDatiIdentificativiType member for member, except that RappresentanteFiscale is
	''' RappresentanteFiscaleITType.
	''' </summary>
	Private denominazioneField As String

	Private nomeField As String

	Private cognomeField As String

	Private sedeField As IndirizzoType

	Private stabileOrganizzazioneField As IndirizzoType

	''' <summary>
	''' This is the only field whose type differs from the non-IT class.
	''' </summary>
	Private rappresentanteFiscaleField As RappresentanteFiscaleITType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Denominazione() As String
		Get
			Return Me.denominazioneField
		End Get
		Set(value As String)
			Me.denominazioneField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Nome() As String
		Get
			Return Me.nomeField
		End Get
		Set(value As String)
			Me.nomeField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Cognome() As String
		Get
			Return Me.cognomeField
		End Get
		Set(value As String)
			Me.cognomeField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property Sede() As IndirizzoType
		Get
			Return Me.sedeField
		End Get
		Set(value As IndirizzoType)
			Me.sedeField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property StabileOrganizzazione() As IndirizzoType
		Get
			Return Me.stabileOrganizzazioneField
		End Get
		Set(value As IndirizzoType)
			Me.stabileOrganizzazioneField = Value
		End Set
	End Property

	''' <summary>
	''' Omitted when Nothing. Otherwise it writes the IT-typed representative.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property RappresentanteFiscale() As RappresentanteFiscaleITType
		Get
			Return Me.rappresentanteFiscaleField
		End Get
		Set(value As RappresentanteFiscaleITType)
			Me.rappresentanteFiscaleField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class RappresentanteFiscaleITType
	Inherits Object


	''' <summary>
	''' Mirrors RappresentanteFiscaleType except for IdFiscaleIVA's type.
	''' </summary>
	Private idFiscaleIVAField As IdFiscaleITType

	Private denominazioneField As String

	Private nomeField As String

	Private cognomeField As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property IdFiscaleIVA() As IdFiscaleITType
		Get
			Return Me.idFiscaleIVAField
		End Get
		Set(value As IdFiscaleITType)
			Me.idFiscaleIVAField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Denominazione() As String
		Get
			Return Me.denominazioneField
		End Get
		Set(value As String)
			Me.denominazioneField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Nome() As String
		Get
			Return Me.nomeField
		End Get
		Set(value As String)
			Me.nomeField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Cognome() As String
		Get
			Return Me.cognomeField
		End Get
		Set(value As String)
			Me.cognomeField = Value
		End Set
	End Property
End Class
#End Region
#Region "DATI DTE"
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class DTRType
	Inherits Object


	''' <summary>
	''' The DTR root holds exactly one buyer element when non-Nothing.
	''' </summary>
	Private cessionarioCommittenteDTRField As CessionarioCommittenteDTRType

	''' <summary>
	''' Holds many sellers. Each becomes its own CedentePrestatoreDTR sibling element, and each
	''' seller owns its bodies.
	''' </summary>
	Private cedentePrestatoreDTRField() As CedentePrestatoreDTRType

	''' <summary>
	''' Optional. When Nothing, no Rettifica element is written.
	''' </summary>
	Private rettificaField As RettificaType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property CessionarioCommittenteDTR() As CessionarioCommittenteDTRType
		Get
			Return Me.cessionarioCommittenteDTRField
		End Get
		Set(value As CessionarioCommittenteDTRType)
			Me.cessionarioCommittenteDTRField = Value
		End Set
	End Property

	''' <summary>
	''' Flat repeated elements, as with DatiRiepilogo. A Nothing array writes no seller elements.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("CedentePrestatoreDTR", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property CedentePrestatoreDTR() As CedentePrestatoreDTRType()
		Get
			Return Me.cedentePrestatoreDTRField
		End Get
		Set(value As CedentePrestatoreDTRType())
			Me.cedentePrestatoreDTRField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property Rettifica() As RettificaType
		Get
			Return Me.rettificaField
		End Get
		Set(value As RettificaType)
			Me.rettificaField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class RettificaType
	Inherits Object


	''' <summary>
	''' Reference data for a Rettifica: a file identifier and a position.
	''' </summary>
	Private idFileField As String

	Private posizioneField As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property IdFile() As String
		Get
			Return Me.idFileField
		End Get
		Set(value As String)
			Me.idFileField = Value
		End Set
	End Property

	''' <summary>
	''' The XSD integer type maps to String, so any length of digits round-trips without fitting a
	''' fixed-size numeric type.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")> _
	Public Property Posizione() As String
		Get
			Return Me.posizioneField
		End Get
		Set(value As String)
			Me.posizioneField = Value
		End Set
	End Property
End Class


<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class DatiGeneraliDTEType
	Inherits Object


	''' <summary>
	''' General data for one DTE body. Data is a value type with no Specified flag, so it is always
	''' written.
	''' </summary>
	Private tipoDocumentoField As TipoDocumentoType

	''' <summary>
	''' If never set, this holds Date's default value, and that value is written as it is.
	''' </summary>
	Private dataField As Date

	Private numeroField As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property TipoDocumento() As TipoDocumentoType
		Get
			Return Me.tipoDocumentoField
		End Get
		Set(value As TipoDocumentoType)
			Me.tipoDocumentoField = Value
		End Set
	End Property

	''' <summary>
	''' The date DataType makes the serializer write only the calendar part. Any time of day is
	''' dropped on write and comes back as midnight on read.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
	Public Property Data() As Date
		Get
			Return Me.dataField
		End Get
		Set(value As Date)
			Me.dataField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property Numero() As String
		Get
			Return Me.numeroField
		End Get
		Set(value As String)
			Me.numeroField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class DatiFatturaBodyDTEType
	Inherits Object


	''' <summary>
	''' Same layout as DatiFatturaBodyDTRType, but the general data is DatiGeneraliDTEType. The
	''' summary blocks reuse DatiRiepilogoType.
	''' </summary>
	Private datiGeneraliField As DatiGeneraliDTEType

	Private datiRiepilogoField() As DatiRiepilogoType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property DatiGenerali() As DatiGeneraliDTEType
		Get
			Return Me.datiGeneraliField
		End Get
		Set(value As DatiGeneraliDTEType)
			Me.datiGeneraliField = Value
		End Set
	End Property

	''' <summary>
	''' Repeated DatiRiepilogo siblings with no wrapper element, just as in the DTR body.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("DatiRiepilogo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property DatiRiepilogo() As DatiRiepilogoType()
		Get
			Return Me.datiRiepilogoField
		End Get
		Set(value As DatiRiepilogoType())
			Me.datiRiepilogoField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class IdentificativiFiscaliNoIVAType
	Inherits Object


	''' <summary>
	''' Same members as IdentificativiFiscaliType, but a distinct class, so it maps to its own XML
	''' type name.
	''' </summary>
	Private idFiscaleIVAField As IdFiscaleType

	Private codiceFiscaleField As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property IdFiscaleIVA() As IdFiscaleType
		Get
			Return Me.idFiscaleIVAField
		End Get
		Set(value As IdFiscaleType)
			Me.idFiscaleIVAField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
	Public Property CodiceFiscale() As String
		Get
			Return Me.codiceFiscaleField
		End Get
		Set(value As String)
			Me.codiceFiscaleField = Value
		End Set
	End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")> _
Partial Public Class CessionarioCommittenteDTEType
	Inherits Object


	''' <summary>
	''' DTE buyer using the NoIVA identifiers and the String-country other data.
	''' </summary>
	Private identificativiFiscaliField As IdentificativiFiscaliNoIVAType

	Private altriDatiIdentificativiField As AltriDatiIdentificativiType

	''' <summary>
	''' On the DTE side, the invoice bodies hang under the buyer. This mirrors how DTR bodies hang
	''' under each seller.
	''' </summary>
	Private datiFatturaBodyDTEField() As DatiFatturaBodyDTEType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property IdentificativiFiscali() As IdentificativiFiscaliNoIVAType
		Get
			Return Me.identificativiFiscaliField
		End Get
		Set(value As IdentificativiFiscaliNoIVAType)
			Me.identificativiFiscaliField = Value
		End Set
	End Property

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property AltriDatiIdentificativi() As AltriDatiIdentificativiType
		Get
			Return Me.altriDatiIdentificativiField
		End Get
		Set(value As AltriDatiIdentificativiType)
			Me.altriDatiIdentificativiField = Value
		End Set
	End Property

	''' <summary>
	''' Each array item becomes one DatiFatturaBodyDTE sibling element. A Nothing array writes none.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("DatiFatturaBodyDTE", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
	Public Property DatiFatturaBodyDTE() As DatiFatturaBodyDTEType()
		Get
			' Returns the stored array without copying it.
			Return Me.datiFatturaBodyDTEField
		End Get
		Set(value As DatiFatturaBodyDTEType())
			' Stores the caller's array reference as it is.
			Me.datiFatturaBodyDTEField = Value
		End Set
	End Property
End Class
#End Region
