Option Strict Off
Option Explicit On
Imports System.Xml.Serialization

' Radice, testata, DTE, dati generali DTR ed enumerazioni del tracciato DatiFattura (v2.0 namespace),
' accanto ai tipi di clsSerialFilexml.vb.
<System.Serializable(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0"),
 System.Xml.Serialization.XmlRootAttribute("DatiFattura", [Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0", IsNullable:=False)>
Partial Public Class DatiFatturaType

	''' <summary>
	''' Unqualified children are written without the namespace, so only the DatiFattura root carries
	''' it. The same holds for every element below.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property DatiFatturaHeader As DatiFatturaHeaderType

	''' <summary> DTE o DTR: resta Object perché il chiamante lo legge senza tipo. </summary>
	<System.Xml.Serialization.XmlElementAttribute("DTE", GetType(DTEType), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),
	 System.Xml.Serialization.XmlElementAttribute("DTR", GetType(DTRType), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property Item As Object
End Class

<System.Serializable(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Partial Public Class DatiFatturaHeaderType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property Dichiarante As DichiaranteType
End Class

<System.Serializable(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Partial Public Class DichiaranteType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>
	Public Property CodiceFiscale As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property Carica As String
End Class

<System.Serializable(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Partial Public Class DTEType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property CedentePrestatoreDTE As CedentePrestatoreDTEType

	''' <summary>
	''' An array with XmlElement and no XmlArray gives repeated CessionarioCommittenteDTE elements
	''' directly under DTE, with no wrapping element.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("CessionarioCommittenteDTE", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property CessionarioCommittenteDTE As CessionarioCommittenteDTEType()
End Class

<System.Serializable(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Partial Public Class CedentePrestatoreDTEType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property IdentificativiFiscali As IdentificativiFiscaliITType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property AltriDatiIdentificativi As AltriDatiIdentificativiITType
End Class

<System.Serializable(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Partial Public Class DatiGeneraliDTRType

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property TipoDocumento As TipoDocumentoType

	''' <summary>
	''' The date data type writes only the calendar day, as yyyy-MM-dd. Being a non-nullable Date,
	''' it is always written, as 0001-01-01 if never set.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>
	Public Property Data As Date

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>
	Public Property Numero As String

	<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>
	Public Property DataRegistrazione As Date
End Class

<System.Serializable(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Public Enum NaturaType
	N1
	''' <summary>
	''' Identifiers cannot contain dots, so XmlEnum maps each of these to its dotted code, such as
	''' "N2.1". A code not listed here makes deserialization fail, and ValidaFile returns False.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("N2.1")> N21
	<System.Xml.Serialization.XmlEnumAttribute("N2.2")> N22
	<System.Xml.Serialization.XmlEnumAttribute("N3.1")> N31
	<System.Xml.Serialization.XmlEnumAttribute("N3.2")> N32
	<System.Xml.Serialization.XmlEnumAttribute("N3.3")> N33
	<System.Xml.Serialization.XmlEnumAttribute("N3.4")> N34
	<System.Xml.Serialization.XmlEnumAttribute("N3.5")> N35
	<System.Xml.Serialization.XmlEnumAttribute("N3.6")> N36
	N4
	N5
	N7
End Enum

<System.Serializable(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Public Enum DeducibileType
	''' <summary>
	''' SI is the only value, so the element can only say that the amount is deductible.
	''' </summary>
	SI
End Enum

<System.Serializable(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Public Enum EsigibilitaIVAType
	D
	I
	S
End Enum

<System.Serializable(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Public Enum TipoDocumentoType
	''' <summary>
	''' There is no TD13 to TD15. The codes match the two groups that ErroriControlloFormaleTestata
	''' accepts.
	''' </summary>
	TD01
	TD02
	TD03
	TD04
	TD05
	TD06
	TD07
	TD08
	TD09
	TD10
	TD11
	TD12
	TD16
	TD17
	TD18
	TD19
	TD20
	TD21
	TD22
	TD23
	TD24
	TD25
	TD26
	TD27
End Enum

<System.Serializable(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0")>
Public Enum NazioneITType
	''' <summary>
	''' The only value is IT, so a type using this enumeration can only hold an Italian country
	''' code.
	''' </summary>
	IT
End Enum
