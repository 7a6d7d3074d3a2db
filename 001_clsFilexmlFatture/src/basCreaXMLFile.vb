' Builds the header, counterparty and invoice-summary elements of an invoice-data transmission
' inside the shared XML document basCostanti.docXMLFatture. For one IDCOMUNICAZIONE it reads the
' company's declaration row from FRONTESPIZIO and its invoices from the sales (VENDITE_*) or
' purchase (ACQUISTI_*) tables. A header routine must run before its body routine.
' CreaIntestazione12DTE or CreaIntestazione12DTR appends DatiFatturaHeader and a DTE or DTR node
' under the root and keeps that node in a module field. CreaCorpo12DTE or CreaCorpo12DTR then adds
' one block per counterparty under that node, with one body per invoice and one summary per
' invoice line. CreaAnnullamento writes a header plus an ANN node, and CreaRettifica adds a
' Rettifica node under the root's second child using the root held in NodoPadre.
Imports Microsoft.VisualBasic.FileIO
Imports System.Xml


Module basCreaXMLFile

    ''' <summary>
    ''' Scratch node shared by every routine here. Each element is created into it, filled and
    ''' appended before it is reassigned, so its value between calls carries no meaning and no
    ''' routine reads it before assigning it.
    ''' </summary>
    Private Elemento1 As Xml.XmlNode
    ''' <summary>
    ''' Root element of docXMLFatture. The two header routines and CreaAnnullamento look it up by
    ''' position. CreaRettifica reads it without looking it up, so one of those calls must have run
    ''' first, or CreaRettifica meets Nothing and throws to its caller.
    ''' </summary>
    Private NodoPadre As Xml.XmlNode
    ''' <summary>
    ''' Container that CreaIntestazione12DTE creates and CreaCorpo12DTE fills. If the body routine
    ''' runs while this is still Nothing, its first AppendChild throws and the error goes to
    ''' GestioneErroreNet under the label CreaCorpoTDE, so no counterparty block is written.
    ''' </summary>
    Private DTE As Xml.XmlNode
    ''' <summary>
    ''' Container that CreaIntestazione12DTR creates and CreaCorpo12DTR fills. The same order rule
    ''' holds: if it is Nothing, the body routine fails on its first append and reports the error as
    ''' CreaCorpoTDR.
    ''' </summary>
    Private DTR As Xml.XmlNode

    ''' <summary>
    ''' Appends to the root a DatiFatturaHeader holding the progressive number. When FRONTESPIZIO
    ''' has a row for the company and communication, it also appends a DTE node that describes the
    ''' declaring company as CedentePrestatoreDTE. NrProgressivo becomes the text of
    ''' ProgressivoInvio, and IDCOMUNICAZIONE only selects the row. Any exception goes to
    ''' GestioneErroreNet labelled CreaIntestazione. Nodes appended before the failure stay in the
    ''' document, so a failed call can leave a partial header behind.
    ''' </summary>
    Public Sub CreaIntestazione12DTE(NrProgressivo As Long, IDCOMUNICAZIONE As Long)
        Try

            Dim DatiFatturaHeader As Xml.XmlNode
            Dim Dichiarante As Xml.XmlNode

            Dim CedentePrestatore As Xml.XmlNode
            Dim CedentePrestatoreIdentificativiFiscali As Xml.XmlNode
            Dim CedentePrestatoreIdFiscaleIVA As Xml.XmlNode
            Dim CedentePrestatoreAltriDatiIdentificativi As Xml.XmlNode
            Dim CedentePrestatoreSede As Xml.XmlNode
            Dim CedentePrestatoreStabileOrganizzazione As Xml.XmlNode
            Dim CedentePrestatoreRappresentanteFiscale As Xml.XmlNode
            Dim CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA As Xml.XmlNode

            NodoPadre = Nothing

            Dim Frontespizio As New ADODB.Recordset

            ' Every container is created here, but none is attached until the row has been read. A
            ' node that never gets attached, such as Dichiarante when Carica is empty, does not
            ' appear in the output at all.
            DatiFatturaHeader = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaHeader", "")
            Dichiarante = basCostanti.docXMLFatture.CreateNode("element", "Dichiarante", "")
            CedentePrestatoreIdentificativiFiscali = basCostanti.docXMLFatture.CreateNode("element", "IdentificativiFiscali", "")
            CedentePrestatoreAltriDatiIdentificativi = basCostanti.docXMLFatture.CreateNode("element", "AltriDatiIdentificativi", "")
            CedentePrestatore = basCostanti.docXMLFatture.CreateNode("element", "CedentePrestatoreDTE", "")
            CedentePrestatoreIdFiscaleIVA = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
            CedentePrestatoreSede = basCostanti.docXMLFatture.CreateNode("element", "Sede", "")
            CedentePrestatoreStabileOrganizzazione = basCostanti.docXMLFatture.CreateNode("element", "StabileOrganizzazione", "")
            CedentePrestatoreRappresentanteFiscale = basCostanti.docXMLFatture.CreateNode("element", "RappresentanteFiscale", "")
            CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")

            ' The root is found by its position among the document's top-level nodes: index 2 when
            ' FoglioStile is set, index 1 otherwise. The document must already contain exactly
            ' that many nodes before the root. If not, the wrong node is used or the indexer
            ' returns Nothing and the next line throws.
            If FoglioStile Then
                NodoPadre = basCostanti.docXMLFatture.ChildNodes(2)
            Else
                NodoPadre = basCostanti.docXMLFatture.ChildNodes(1)
            End If

            ' The header goes under the root before DTE, so the output order is header first, then
            ' DTE. If the root already has children from an earlier call, the new header follows
            ' them rather than replacing them.
            NodoPadre.AppendChild(DatiFatturaHeader)

            Elemento1 = basCostanti.docXMLFatture.CreateElement("ProgressivoInvio")
            Elemento1.InnerText = NrProgressivo
            DatiFatturaHeader.AppendChild(Elemento1)

            Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
            Elemento1.InnerText = NrProgressivo

            ' Only the company code is quote-doubled because it is the one text value in the
            ' filter. IDCOMUNICAZIONE is a Long, so it concatenates as a plain number. The cursor
            ' is read-only, and only the first matching row is ever read.
            Frontespizio.Open("SELECT * FROM FRONTESPIZIO WHERE CODICEAZ='" & Replace(basCostanti.CodAnaAzienda, "'", "''") & "' AND IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & "", basCostanti.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

            ' With no matching row, the header keeps only ProgressivoInvio and the rest of this
            ' block, including the creation of DTE, is skipped.
            If Not Frontespizio.EOF Then

                ' Dichiarante is attached to the header only when both Dichiarante_CodiceFiscale
                ' and Dichiarante_Carica are non-empty. With a tax code but a null or empty
                ' Carica, the CodiceFiscale child is built inside Dichiarante, but Dichiarante
                ' itself is never appended, so neither appears in the output.
                If Not IsDBNull(Frontespizio.Fields("Dichiarante_CodiceFiscale").Value) Then
                    If Len(Frontespizio.Fields("Dichiarante_CodiceFiscale").Value) > 0 Then
                        Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
                        Elemento1.InnerText = Frontespizio.Fields("Dichiarante_CodiceFiscale").Value
                        Dichiarante.AppendChild(Elemento1)

                        If Not IsDBNull(Frontespizio.Fields("Dichiarante_Carica").Value) Then
                            If Len(Frontespizio.Fields("Dichiarante_Carica").Value) > 0 Then
                                Elemento1 = basCostanti.docXMLFatture.CreateElement("Carica")
                                Elemento1.InnerText = Frontespizio.Fields("Dichiarante_Carica").Value
                                Dichiarante.AppendChild(Elemento1)
                                DatiFatturaHeader.AppendChild(Dichiarante)
                            End If
                        End If
                    End If
                End If

                    ' DTE is created whenever the FRONTESPIZIO row exists. With no row, DTE
                    ' keeps whatever module value it had, and CreaCorpo12DTE appends to that.
                    DTE = basCostanti.docXMLFatture.CreateNode("element", "DTE", "")
                    ' The identity subtree is linked top-down before its leaves are filled. This
                    ' works because AppendChild links live nodes, so children added to
                    ' CedentePrestatore afterwards still appear under DTE in the final document.
                    NodoPadre.AppendChild(DTE)
                    DTE.AppendChild(CedentePrestatore)
                    CedentePrestatore.AppendChild(CedentePrestatoreIdentificativiFiscali)

                    CedentePrestatoreIdentificativiFiscali.AppendChild(CedentePrestatoreIdFiscaleIVA)

                    ' IdPaese is always emitted. A null column leaves it as an empty element
                    ' rather than omitting it, so IdFiscaleIVA always has both children in the
                    ' order IdPaese, IdCodice.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdPaese")
                    If Not IsDBNull(Frontespizio.Fields("IdFiscaleIVA_IdPaese").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("IdFiscaleIVA_IdPaese").Value
                    End If
                    CedentePrestatoreIdFiscaleIVA.AppendChild(Elemento1)

                    ' IdCodice falls back to the company tax code only when the VAT code is an
                    ' empty string. For example, IdCodice "" with CodiceFiscale "X1" gives "X1". A
                    ' null VAT code skips both branches, so the element stays empty even if
                    ' CodiceFiscale is set.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdCodice")
                    If Not IsDBNull(Frontespizio.Fields("IdFiscaleIVA_IdCodice").Value) Then
                        If Len(Frontespizio.Fields("IdFiscaleIVA_IdCodice").Value) > 0 Then
                            Elemento1.InnerText = Frontespizio.Fields("IdFiscaleIVA_IdCodice").Value
                        Else
                            If Not IsDBNull(Frontespizio.Fields("CodiceFiscale").Value) Then
                                Elemento1.InnerText = Frontespizio.Fields("CodiceFiscale").Value
                            End If
                        End If
                    End If
                    CedentePrestatoreIdFiscaleIVA.AppendChild(Elemento1)

                    ' A separate CodiceFiscale sibling follows IdFiscaleIVA inside
                    ' IdentificativiFiscali, but only when the column is non-empty. It may
                    ' therefore repeat the value already used as the IdCodice fallback.
                    If Not IsDBNull(Frontespizio.Fields("CodiceFiscale").Value) Then
                        If Len(Frontespizio.Fields("CodiceFiscale").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
                            Elemento1.InnerText = Frontespizio.Fields("CodiceFiscale").Value
                            CedentePrestatoreIdentificativiFiscali.AppendChild(Elemento1)
                        End If
                    End If

                    CedentePrestatore.AppendChild(CedentePrestatoreAltriDatiIdentificativi)
                    ' Denominazione is always emitted and is the only name field passed through
                    ' ControlloCaratteri. Nome and Cognome below are appended only when non-empty.
                    ' A company row with Denominazione "ACME" and empty personal names gives just
                    ' Denominazione, while a row with Nome and Cognome also carries an empty
                    ' Denominazione element.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Denominazione")
                    If Not IsDBNull(Frontespizio.Fields("Denominazione").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("Denominazione").Value)
                    End If
                    CedentePrestatoreAltriDatiIdentificativi.AppendChild(Elemento1)

                    If Not IsDBNull(Frontespizio.Fields("Nome").Value) Then
                        If Len(Frontespizio.Fields("Nome").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Nome")
                            Elemento1.InnerText = Frontespizio.Fields("Nome").Value
                            CedentePrestatoreAltriDatiIdentificativi.AppendChild(Elemento1)
                        End If
                    End If

                    If Not IsDBNull(Frontespizio.Fields("Cognome").Value) Then
                        If Len(Frontespizio.Fields("Cognome").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Cognome")
                            Elemento1.InnerText = Frontespizio.Fields("Cognome").Value
                            CedentePrestatoreAltriDatiIdentificativi.AppendChild(Elemento1)
                        End If
                    End If

                    ' Sede sits inside AltriDatiIdentificativi, after any Nome and Cognome. All
                    ' six of its children are emitted even when their columns are null. Only
                    ' Indirizzo and NumeroCivico go through ControlloCaratteri, and Provincia is
                    ' upper-cased, so "mi" becomes "MI".
                    CedentePrestatoreAltriDatiIdentificativi.AppendChild(CedentePrestatoreSede)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Indirizzo")
                    If Not IsDBNull(Frontespizio.Fields("Sede_Indirizzo").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("Sede_Indirizzo").Value)
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("NumeroCivico")
                    If Not IsDBNull(Frontespizio.Fields("Sede_NumeroCivico").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("Sede_NumeroCivico").Value)
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CAP")
                    If Not IsDBNull(Frontespizio.Fields("Sede_CAP").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("Sede_CAP").Value
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Comune")
                    If Not IsDBNull(Frontespizio.Fields("Sede_Comune").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("Sede_Comune").Value
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Provincia")
                    If Not IsDBNull(Frontespizio.Fields("Sede_Provincia").Value) Then
                        Elemento1.InnerText = UCase(Frontespizio.Fields("Sede_Provincia").Value)
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nazione")
                    If Not IsDBNull(Frontespizio.Fields("Sede_Nazione").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("Sede_Nazione").Value
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    ' StabileOrganizzazione is always emitted with the same six children as Sede
                    ' and the same null handling. A company without a permanent establishment
                    ' therefore still produces the element, filled with empty children.
                    CedentePrestatoreAltriDatiIdentificativi.AppendChild(CedentePrestatoreStabileOrganizzazione)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Indirizzo")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Indirizzo").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("StabileOrganizzazione_Indirizzo").Value)
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("NumeroCivico")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_NumeroCivico").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("StabileOrganizzazione_NumeroCivico").Value)
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CAP")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_CAP").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("StabileOrganizzazione_CAP").Value
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Comune")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Comune").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("StabileOrganizzazione_Comune").Value
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Provincia")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Provincia").Value) Then
                        Elemento1.InnerText = UCase(Frontespizio.Fields("StabileOrganizzazione_Provincia").Value)
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    ' Nazione is filled from StabileOrganizzazione_Nazione only when
                    ' StabileOrganizzazione_Comune is non-empty. For example, Comune null with
                    ' Nazione "IT" still gives an empty Nazione element. The element itself is
                    ' appended in every case.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nazione")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Comune").Value) Then
                        If Len(Frontespizio.Fields("StabileOrganizzazione_Comune").Value) > 0 Then
                            If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Nazione").Value) Then
                                Elemento1.InnerText = Frontespizio.Fields("StabileOrganizzazione_Nazione").Value
                            End If
                        End If
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)


                    ' RappresentanteFiscale and its IdFiscaleIVA are attached unconditionally,
                    ' after StabileOrganizzazione. Their children are emitted empty when the
                    ' representative columns are null.
                    CedentePrestatoreAltriDatiIdentificativi.AppendChild(CedentePrestatoreRappresentanteFiscale)
                    CedentePrestatoreRappresentanteFiscale.AppendChild(CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA)


                    ' The representative's IdPaese depends on its IdCodice: when
                    ' RappresentanteFiscale_IdCodice is null or empty, IdPaese stays empty even if
                    ' RappresentanteFiscale_IdPaese holds a value.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdPaese")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value) Then
                        If Len(Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value) > 0 Then
                            If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_IdPaese").Value) Then
                                Elemento1.InnerText = Frontespizio.Fields("RappresentanteFiscale_IdPaese").Value
                            End If
                        End If
                    End If
                    CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdCodice")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value) Then
                        If Len(Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value) > 0 Then
                            Elemento1.InnerText = Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value
                        End If
                    End If
                    CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA.AppendChild(Elemento1)

                    ' Unlike the company's own Nome and Cognome, the representative's
                    ' Denominazione, Nome and Cognome are always emitted, empty when null. Only
                    ' Denominazione goes through ControlloCaratteri.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Denominazione")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_Denominazione").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("RappresentanteFiscale_Denominazione").Value)
                    End If
                    CedentePrestatoreRappresentanteFiscale.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nome")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_Nome").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("RappresentanteFiscale_Nome").Value
                    End If
                    CedentePrestatoreRappresentanteFiscale.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Cognome")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_Cognome").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("RappresentanteFiscale_Cognome").Value
                    End If
                    CedentePrestatoreRappresentanteFiscale.AppendChild(Elemento1)

            End If

            ' The recordset is closed on the normal path only. This line is reached whether or not
            ' a row was found.
            Frontespizio.Close()

            Frontespizio = Nothing

        Catch ex As Exception
            ' The routine name passed here is shared with the DTR header routine, so a logged
            ' message does not show which of the two header builders failed.
            GestioneErroreNet(0, ex.Message, "CreaIntestazione", False)

        End Try
    End Sub

    ''' <summary>
    ''' Same construction as CreaIntestazione12DTE, from the same FRONTESPIZIO columns, but the
    ''' company block is named CessionarioCommittenteDTR and is wrapped in a DTR node stored in the
    ''' DTR field for CreaCorpo12DTR. The progressive number, the optional Dichiarante and the error
    ''' label CreaIntestazione behave exactly as in the DTE variant.
    ''' </summary>
    Public Sub CreaIntestazione12DTR(NrProgressivo As Long, IDCOMUNICAZIONE As Long)
        Try

            Dim DatiFatturaHeader As Xml.XmlNode
            Dim Dichiarante As Xml.XmlNode

            Dim CessionarioCommittente As Xml.XmlNode
            Dim CessionarioCommittenteIdentificativiFiscali As Xml.XmlNode
            Dim CessionarioCommittenteIdFiscaleIVA As Xml.XmlNode
            Dim CessionarioCommittenteAltriDatiIdentificativi As Xml.XmlNode
            Dim CessionarioCommittenteSede As Xml.XmlNode
            Dim CessionarioCommittenteStabileOrganizzazione As Xml.XmlNode
            Dim CessionarioCommittenteRappresentanteFiscale As Xml.XmlNode
            Dim CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA As Xml.XmlNode

            NodoPadre = Nothing

            Dim Frontespizio As New ADODB.Recordset

            DatiFatturaHeader = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaHeader", "")
            Dichiarante = basCostanti.docXMLFatture.CreateNode("element", "Dichiarante", "")
            CessionarioCommittenteIdentificativiFiscali = basCostanti.docXMLFatture.CreateNode("element", "IdentificativiFiscali", "")
            CessionarioCommittenteAltriDatiIdentificativi = basCostanti.docXMLFatture.CreateNode("element", "AltriDatiIdentificativi", "")
            CessionarioCommittente = basCostanti.docXMLFatture.CreateNode("element", "CessionarioCommittenteDTR", "")
            CessionarioCommittenteIdFiscaleIVA = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
            CessionarioCommittenteSede = basCostanti.docXMLFatture.CreateNode("element", "Sede", "")
            CessionarioCommittenteStabileOrganizzazione = basCostanti.docXMLFatture.CreateNode("element", "StabileOrganizzazione", "")
            CessionarioCommittenteRappresentanteFiscale = basCostanti.docXMLFatture.CreateNode("element", "RappresentanteFiscale", "")
            CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")

            ' Same positional lookup of the root as the DTE header, with the same need for the
            ' document to already hold one or two leading nodes depending on FoglioStile.
            If FoglioStile Then
                NodoPadre = basCostanti.docXMLFatture.ChildNodes(2)
            Else
                NodoPadre = basCostanti.docXMLFatture.ChildNodes(1)
            End If

            NodoPadre.AppendChild(DatiFatturaHeader)

            Elemento1 = basCostanti.docXMLFatture.CreateElement("ProgressivoInvio")
            Elemento1.InnerText = NrProgressivo
            DatiFatturaHeader.AppendChild(Elemento1)

            Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
            Elemento1.InnerText = NrProgressivo

            ' Same single-row, read-only FRONTESPIZIO query, filtered by company code and
            ' communication. Without a row, DTR is not created in this call.
            Frontespizio.Open("SELECT * FROM FRONTESPIZIO WHERE CODICEAZ='" & Replace(basCostanti.CodAnaAzienda, "'", "''") & "' AND IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & "", basCostanti.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

            If Not Frontespizio.EOF Then

                ' As in the DTE header, Dichiarante appears only when both the tax code and Carica
                ' are non-empty.
                If Not IsDBNull(Frontespizio.Fields("Dichiarante_CodiceFiscale").Value) Then
                    If Len(Frontespizio.Fields("Dichiarante_CodiceFiscale").Value) > 0 Then
                        Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
                        Elemento1.InnerText = Frontespizio.Fields("Dichiarante_CodiceFiscale").Value
                        Dichiarante.AppendChild(Elemento1)

                        If Not IsDBNull(Frontespizio.Fields("Dichiarante_Carica").Value) Then
                            If Len(Frontespizio.Fields("Dichiarante_Carica").Value) > 0 Then
                                Elemento1 = basCostanti.docXMLFatture.CreateElement("Carica")
                                Elemento1.InnerText = Frontespizio.Fields("Dichiarante_Carica").Value
                                Dichiarante.AppendChild(Elemento1)
                                DatiFatturaHeader.AppendChild(Dichiarante)
                            End If
                        End If
                    End If
                End If


                    ' DTR is created whenever the FRONTESPIZIO row exists.
                    ' CreaCorpo12DTR appends every counterparty block to this module-level
                    ' node.
                    DTR = basCostanti.docXMLFatture.CreateNode("element", "DTR", "")
                    ' DTR follows DatiFatturaHeader under the root. The company subtree is linked
                    ' before its leaves are filled, which AppendChild allows because the nodes
                    ' stay live in the tree.
                    NodoPadre.AppendChild(DTR)
                    DTR.AppendChild(CessionarioCommittente)
                    CessionarioCommittente.AppendChild(CessionarioCommittenteIdentificativiFiscali)

                    CessionarioCommittenteIdentificativiFiscali.AppendChild(CessionarioCommittenteIdFiscaleIVA)

                    ' IdPaese is emitted even when null, keeping IdFiscaleIVA at two children.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdPaese")
                    If Not IsDBNull(Frontespizio.Fields("IdFiscaleIVA_IdPaese").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("IdFiscaleIVA_IdPaese").Value
                    End If
                    CessionarioCommittenteIdFiscaleIVA.AppendChild(Elemento1)

                    ' The same fallback applies as in the DTE header: an empty VAT code takes
                    ' CodiceFiscale, while a null VAT code leaves IdCodice empty.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdCodice")
                    If Not IsDBNull(Frontespizio.Fields("IdFiscaleIVA_IdCodice").Value) Then
                        If Len(Frontespizio.Fields("IdFiscaleIVA_IdCodice").Value) > 0 Then
                            Elemento1.InnerText = Frontespizio.Fields("IdFiscaleIVA_IdCodice").Value
                        Else
                            If Not IsDBNull(Frontespizio.Fields("CodiceFiscale").Value) Then
                                Elemento1.InnerText = Frontespizio.Fields("CodiceFiscale").Value
                            End If
                        End If
                    End If
                    CessionarioCommittenteIdFiscaleIVA.AppendChild(Elemento1)

                    ' The tax code sibling is added only when non-empty.
                    If Not IsDBNull(Frontespizio.Fields("CodiceFiscale").Value) Then
                        If Len(Frontespizio.Fields("CodiceFiscale").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
                            Elemento1.InnerText = Frontespizio.Fields("CodiceFiscale").Value
                            CessionarioCommittenteIdentificativiFiscali.AppendChild(Elemento1)
                        End If
                    End If


                    ' Denominazione is always present and passes through ControlloCaratteri. Nome
                    ' and Cognome are added only when they hold text.
                    CessionarioCommittente.AppendChild(CessionarioCommittenteAltriDatiIdentificativi)
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Denominazione")
                    If Not IsDBNull(Frontespizio.Fields("Denominazione").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("Denominazione").Value)
                    End If
                    CessionarioCommittenteAltriDatiIdentificativi.AppendChild(Elemento1)

                    If Not IsDBNull(Frontespizio.Fields("Nome").Value) Then
                        If Len(Frontespizio.Fields("Nome").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Nome")
                            Elemento1.InnerText = Frontespizio.Fields("Nome").Value
                            CessionarioCommittenteAltriDatiIdentificativi.AppendChild(Elemento1)
                        End If
                    End If

                    If Not IsDBNull(Frontespizio.Fields("Cognome").Value) Then
                        If Len(Frontespizio.Fields("Cognome").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Cognome")
                            Elemento1.InnerText = Frontespizio.Fields("Cognome").Value
                            CessionarioCommittenteAltriDatiIdentificativi.AppendChild(Elemento1)
                        End If
                    End If

                    ' Sede always carries its six children. Provincia is upper-cased, and
                    ' Indirizzo and NumeroCivico go through ControlloCaratteri.
                    CessionarioCommittenteAltriDatiIdentificativi.AppendChild(CessionarioCommittenteSede)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Indirizzo")
                    If Not IsDBNull(Frontespizio.Fields("Sede_Indirizzo").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("Sede_Indirizzo").Value)
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("NumeroCivico")
                    If Not IsDBNull(Frontespizio.Fields("Sede_NumeroCivico").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("Sede_NumeroCivico").Value)
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CAP")
                    If Not IsDBNull(Frontespizio.Fields("Sede_CAP").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("Sede_CAP").Value
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Comune")
                    If Not IsDBNull(Frontespizio.Fields("Sede_Comune").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("Sede_Comune").Value
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Provincia")
                    If Not IsDBNull(Frontespizio.Fields("Sede_Provincia").Value) Then
                        Elemento1.InnerText = UCase(Frontespizio.Fields("Sede_Provincia").Value)
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nazione")
                    If Not IsDBNull(Frontespizio.Fields("Sede_Nazione").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("Sede_Nazione").Value
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    ' StabileOrganizzazione is always emitted, empty children included.
                    CessionarioCommittenteAltriDatiIdentificativi.AppendChild(CessionarioCommittenteStabileOrganizzazione)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Indirizzo")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Indirizzo").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("StabileOrganizzazione_Indirizzo").Value)
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("NumeroCivico")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_NumeroCivico").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("StabileOrganizzazione_NumeroCivico").Value)
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CAP")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_CAP").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("StabileOrganizzazione_CAP").Value
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Comune")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Comune").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("StabileOrganizzazione_Comune").Value
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Provincia")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Provincia").Value) Then
                        Elemento1.InnerText = UCase(Frontespizio.Fields("StabileOrganizzazione_Provincia").Value)
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    ' Nazione takes a value only when the establishment's Comune is non-empty.
                    ' Otherwise it stays an empty element.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nazione")
                    If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Comune").Value) Then
                        If Len(Frontespizio.Fields("StabileOrganizzazione_Comune").Value) > 0 Then
                            If Not IsDBNull(Frontespizio.Fields("StabileOrganizzazione_Nazione").Value) Then
                                Elemento1.InnerText = Frontespizio.Fields("StabileOrganizzazione_Nazione").Value
                            End If
                        End If
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)


                    ' The representative block is always attached, and its IdPaese is filled only
                    ' when its IdCodice is non-empty.
                    CessionarioCommittenteAltriDatiIdentificativi.AppendChild(CessionarioCommittenteRappresentanteFiscale)
                    CessionarioCommittenteRappresentanteFiscale.AppendChild(CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA)


                    ' A representative IdPaese without an IdCodice is dropped: the element stays
                    ' empty.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdPaese")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value) Then
                        If Len(Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value) > 0 Then
                            If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_IdPaese").Value) Then
                                Elemento1.InnerText = Frontespizio.Fields("RappresentanteFiscale_IdPaese").Value
                            End If
                        End If
                    End If
                    CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdCodice")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value) Then
                        If Len(Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value) > 0 Then
                            Elemento1.InnerText = Frontespizio.Fields("RappresentanteFiscale_IdCodice").Value
                        End If
                    End If
                    CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA.AppendChild(Elemento1)

                    ' Denominazione, Nome and Cognome of the representative are emitted even when
                    ' null.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Denominazione")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_Denominazione").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Frontespizio.Fields("RappresentanteFiscale_Denominazione").Value)
                    End If
                    CessionarioCommittenteRappresentanteFiscale.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nome")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_Nome").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("RappresentanteFiscale_Nome").Value
                    End If
                    CessionarioCommittenteRappresentanteFiscale.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Cognome")
                    If Not IsDBNull(Frontespizio.Fields("RappresentanteFiscale_Cognome").Value) Then
                        Elemento1.InnerText = Frontespizio.Fields("RappresentanteFiscale_Cognome").Value
                    End If
                    CessionarioCommittenteRappresentanteFiscale.AppendChild(Elemento1)
            End If

            ' The recordset is closed on the normal path.
            Frontespizio.Close()

            Frontespizio = Nothing

        Catch ex As Exception
            ' The label is the same as in the DTE header, so log entries from the two routines
            ' cannot be told apart.
            GestioneErroreNet(0, ex.Message, "CreaIntestazione", False)

        End Try
    End Sub

    ''' <summary>
    ''' Reads every sales invoice of the communication from VENDITE_TESTATA and groups them by
    ''' counterparty under the DTE node built by CreaIntestazione12DTE. The first invoice of each
    ''' counterparty creates a CessionarioCommittenteDTE block with its identity data. Each invoice,
    ''' whether first or not, then adds a DatiFatturaBodyDTE with DatiGenerali and one DatiRiepilogo
    ''' per VENDITE_CORPO line. Nrprogressivo is not used. Rettifica decides whether invoice
    ''' positions are written back. Errors go to GestioneErroreNet as CreaCorpoTDE.
    ''' </summary>
    Public Sub CreaCorpo12DTE(Nrprogressivo As Long, IDCOMUNICAZIONE As Long, Rettifica As Boolean)

        Try


            ' Holds one counterparty block per distinct grouping key, indexed by the slot number
            ' stored in the lookup list. It has 20001 slots, 0 to 20000. A 20002nd distinct key
            ' indexes past the end, and the exception stops the whole routine through the Catch.
            Dim CedentePrestatoreDTE(20000) As Xml.XmlNode

            Dim XmlPosizione As Xml.XmlNode
            Dim DatiFatturaHeader As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaHeader", "")
            Dim Dichiarante As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "Dichiarante", "")
            Dim CedentePrestatoreIdentificativiFiscali As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "IdentificativiFiscali", "")
            Dim CedentePrestatoreAltriDatiIdentificativi As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "AltriDatiIdentificativi", "")
            Dim CedentePrestatore As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "CedentePrestatore", "")
            Dim CedentePrestatoreIdFiscaleIVA As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
            Dim CedentePrestatoreSede As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "Sede", "")
            Dim CedentePrestatoreStabileOrganizzazione As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "StabileOrganizzazione", "")
            Dim CedentePrestatoreRappresentanteFiscale As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "RappresentanteFiscale", "")
            Dim CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
            Dim DatiFatturaBodyDTE As Xml.XmlNode
            Dim DatiGenerali As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "DatiGenerali", "")
            Dim DatiRiepilogo As Xml.XmlNode
            Dim DatiIVA As Xml.XmlNode

            Dim Testata As New ADODB.Recordset
            Dim CORPO As New ADODB.Recordset

            Dim CHIAVERAG As String = ""

            ' The ListView is never shown. It only serves as a key-to-slot table: each item's text
            ' is the delimited key, and its second sub-item is the slot number as text. The view
            ' mode and columns do not affect the lookups.
            Dim lstChiaveRag As New System.Windows.Forms.ListView
            Dim lstItmChiaveRag As System.Windows.Forms.ListViewItem

            ' Posizione is the next free slot, so it also counts the distinct keys seen so far.
            ' POSIZIONEDOC is the slot read back for a key that has already been seen.
            Dim Posizione As Short = 0
            Dim POSIZIONEDOC As Short = 0

            ' NRPOSIZIONE is the 1-based position of the current invoice in the sorted row order,
            ' counting every row and not only new counterparties.
            Dim NRPOSIZIONE As Short = 1

            ' Counts rows read, starting at 1 for the first row. It is used only to make the
            ' special grouping keys below distinct.
            Dim nItemChiaveRag As Long = 0

            lstChiaveRag.View = System.Windows.Forms.View.Tile


            lstChiaveRag.Columns.Add("ChiaveRag")
            lstChiaveRag.Columns.Add("INDICEVARIABILE")

            Testata = New ADODB.Recordset
            ' Rows are grouped by the concatenation of IdCodice and CodiceFiscale, and sorted
            ' by the same expression so that all invoices of one counterparty arrive together.
            ' The optimistic lock is needed because Rettifica_Posizione is written back
            ' below; the other recordsets are opened read-only.
            Testata.Open("SELECT *, CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS ChiaveRag FROM VENDITE_TESTATA WHERE CODICEAZ='" & Replace(basCostanti.CodAnaAzienda, "'", "''") & "' AND IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale", basCostanti.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' Example with three invoices sorted by key as K1, K1, K2. Row 1 creates slot 0 for K1
            ' and gets position 1. Row 2 finds K1, reuses slot 0 and adds a second body there,
            ' with position 2. Row 3 creates slot 1 for K2, with position 3.
            Do While Not Testata.EOF

                nItemChiaveRag = nItemChiaveRag + 1

                ' The key comes from the SQL expression IdCodice plus CodiceFiscale. Two invoices
                ' group together only when both columns give the same concatenation.
                CHIAVERAG = Testata.Fields("ChiaveRag").Value


                ' When the VAT code equals the literal compared here and IdPaese is not null, the
                ' key gets the current millisecond, second, minute, hour, year, month, day and the
                ' row counter appended. In practice each such invoice then opens its own
                ' counterparty block instead of merging with others that share the code.
                If Not IsDBNull(Testata.Fields("CF_IdFiscaleIVA_IdPaese").Value) Then
                    If Testata.Fields("CF_IdFiscaleIVA_IdCodice").Value = "99999999999" Then
                        CHIAVERAG = CHIAVERAG & Now.Millisecond & Now.Second & Now.Minute & Now.Hour & Now.Year & Now.Month & Now.Day & nItemChiaveRag.ToString
                    End If
                End If

                ' FindItemWithText matches items whose text begins with the search string.
                ' Wrapping keys in § on both sides makes a match mean the whole key: searching
                ' "§K1§" does not hit "§K12§", because the item continues with "2" where the
                ' search expects "§".
                lstItmChiaveRag = lstChiaveRag.FindItemWithText("§" & CHIAVERAG & "§")

                ' First invoice of this counterparty: register the key with the current slot
                ' number, then build the identity block.
                If lstItmChiaveRag Is Nothing Then

                    'nuova chiave

                    lstItmChiaveRag = New System.Windows.Forms.ListViewItem

                    lstItmChiaveRag.Text = "§" & CHIAVERAG & "§"
                    ' SubItems(0) is the item text itself, so this value lands at index 1, which
                    ' is where the existing-key branch reads it with CShort.
                    lstItmChiaveRag.SubItems.Add(Posizione)

                    lstChiaveRag.Items.Add(lstItmChiaveRag)


                    ' The body is created now but appended only after the identity children, so it
                    ' ends up as the last child of the counterparty block.
                    DatiFatturaBodyDTE = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaBodyDTE", "")

                    ' The block element is named CessionarioCommittenteDTE, whatever the variable
                    ' names say. It is kept in the array so later invoices with the same key can
                    ' add their bodies to it.
                    CedentePrestatoreDTE(Posizione) = basCostanti.docXMLFatture.CreateNode("element", "CessionarioCommittenteDTE", "")
                    ' Fresh identity nodes are created for every new key. Reusing the previous
                    ' key's nodes would not duplicate them, because AppendChild moves a node that
                    ' is already in the tree, and the earlier block would lose its children.
                    Dichiarante = basCostanti.docXMLFatture.CreateNode("element", "Dichiarante", "")
                    CedentePrestatoreIdentificativiFiscali = basCostanti.docXMLFatture.CreateNode("element", "IdentificativiFiscali", "")
                    CedentePrestatoreAltriDatiIdentificativi = basCostanti.docXMLFatture.CreateNode("element", "AltriDatiIdentificativi", "")
                    CedentePrestatore = basCostanti.docXMLFatture.CreateNode("element", "CedentePrestatore", "")
                    CedentePrestatoreIdFiscaleIVA = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
                    CedentePrestatoreSede = basCostanti.docXMLFatture.CreateNode("element", "Sede", "")
                    CedentePrestatoreStabileOrganizzazione = basCostanti.docXMLFatture.CreateNode("element", "StabileOrganizzazione", "")
                    CedentePrestatoreRappresentanteFiscale = basCostanti.docXMLFatture.CreateNode("element", "RappresentanteFiscale", "")
                    CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
                    DatiGenerali = basCostanti.docXMLFatture.CreateNode("element", "DatiGenerali", "")


                    ' Blocks are appended to DTE in the order keys first appear. Because of the
                    ' ORDER BY, that is key order.
                    DTE.AppendChild(CedentePrestatoreDTE(Posizione))
                    CedentePrestatoreDTE(Posizione).AppendChild(CedentePrestatoreIdentificativiFiscali)

                    ' IdFiscaleIVA is attached only when the counterparty has a non-empty VAT
                    ' code. Then IdPaese may still be empty (null column), while IdCodice always
                    ' carries the code.
                    If Not IsDBNull(Testata.Fields("CF_IdFiscaleIVA_IdCodice").Value) Then
                        If Len(Testata.Fields("CF_IdFiscaleIVA_IdCodice").Value) > 0 Then

                            CedentePrestatoreIdentificativiFiscali.AppendChild(CedentePrestatoreIdFiscaleIVA)

                            Elemento1 = basCostanti.docXMLFatture.CreateElement("IdPaese")
                            If Not IsDBNull(Testata.Fields("CF_IdFiscaleIVA_IdPaese").Value) Then
                                Elemento1.InnerText = Testata.Fields("CF_IdFiscaleIVA_IdPaese").Value
                            End If
                            CedentePrestatoreIdFiscaleIVA.AppendChild(Elemento1)

                            Elemento1 = basCostanti.docXMLFatture.CreateElement("IdCodice")
                            Elemento1.InnerText = Testata.Fields("CF_IdFiscaleIVA_IdCodice").Value
                            CedentePrestatoreIdFiscaleIVA.AppendChild(Elemento1)

                        End If
                    End If

                    ' CodiceFiscale follows IdFiscaleIVA inside IdentificativiFiscali and is added
                    ' only when non-empty. A counterparty with neither code therefore gets an
                    ' empty IdentificativiFiscali.
                    If Not IsDBNull(Testata.Fields("CF_CodiceFiscale").Value) Then
                        If Len(Testata.Fields("CF_CodiceFiscale").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
                            Elemento1.InnerText = Testata.Fields("CF_CodiceFiscale").Value
                            CedentePrestatoreIdentificativiFiscali.AppendChild(Elemento1)
                        End If
                    End If

                    ' AltriDatiIdentificativi comes after IdentificativiFiscali. Denominazione is
                    ' always emitted and passes through ControlloCaratteri, while Nome and Cognome
                    ' appear only when non-empty.
                    CedentePrestatoreDTE(Posizione).AppendChild(CedentePrestatoreAltriDatiIdentificativi)
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Denominazione")
                    If Not IsDBNull(Testata.Fields("CF_Denominazione").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_Denominazione").Value)
                    End If
                    CedentePrestatoreAltriDatiIdentificativi.AppendChild(Elemento1)

                    If Not IsDBNull(Testata.Fields("CF_Nome").Value) Then
                        If Len(Testata.Fields("CF_Nome").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Nome")
                            Elemento1.InnerText = Testata.Fields("CF_Nome").Value
                            CedentePrestatoreAltriDatiIdentificativi.AppendChild(Elemento1)
                        End If
                    End If

                    If Not IsDBNull(Testata.Fields("CF_Cognome").Value) Then
                        If Len(Testata.Fields("CF_Cognome").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Cognome")
                            Elemento1.InnerText = Testata.Fields("CF_Cognome").Value
                            CedentePrestatoreAltriDatiIdentificativi.AppendChild(Elemento1)
                        End If
                    End If

                    ' The counterparty's Sede always has six children, empty when null. Provincia
                    ' is upper-cased, and only Indirizzo and NumeroCivico go through
                    ' ControlloCaratteri.
                    CedentePrestatoreAltriDatiIdentificativi.AppendChild(CedentePrestatoreSede)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Indirizzo")
                    If Not IsDBNull(Testata.Fields("CF_Sede_Indirizzo").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_Sede_Indirizzo").Value)
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("NumeroCivico")
                    If Not IsDBNull(Testata.Fields("CF_Sede_NumeroCivico").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_Sede_NumeroCivico").Value)
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CAP")
                    If Not IsDBNull(Testata.Fields("CF_Sede_CAP").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_Sede_CAP").Value
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Comune")
                    If Not IsDBNull(Testata.Fields("CF_Sede_Comune").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_Sede_Comune").Value
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Provincia")
                    If Not IsDBNull(Testata.Fields("CF_Sede_Provincia").Value) Then
                        Elemento1.InnerText = UCase(Testata.Fields("CF_Sede_Provincia").Value)
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nazione")
                    If Not IsDBNull(Testata.Fields("CF_Sede_Nazione").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_Sede_Nazione").Value
                    End If
                    CedentePrestatoreSede.AppendChild(Elemento1)


                    ' StabileOrganizzazione is emitted for every counterparty, with empty children
                    ' when the CF_StabileOrganizzazione columns are null.
                    CedentePrestatoreAltriDatiIdentificativi.AppendChild(CedentePrestatoreStabileOrganizzazione)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Indirizzo")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Indirizzo").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_StabileOrganizzazione_Indirizzo").Value)
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("NumeroCivico")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_NumeroCivico").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_StabileOrganizzazione_NumeroCivico").Value)
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CAP")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_CAP").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_StabileOrganizzazione_CAP").Value
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Comune")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Comune").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_StabileOrganizzazione_Comune").Value
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Provincia")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Provincia").Value) Then
                        Elemento1.InnerText = UCase(Testata.Fields("CF_StabileOrganizzazione_Provincia").Value)
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)

                    ' Nazione is filled only when the establishment's Comune is non-empty, so a
                    ' country with no town gives an empty Nazione.
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nazione")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Comune").Value) Then
                        If Len(Testata.Fields("CF_StabileOrganizzazione_Comune").Value) > 0 Then
                            If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Nazione").Value) Then
                                Elemento1.InnerText = Testata.Fields("CF_StabileOrganizzazione_Nazione").Value
                            End If
                        End If
                    End If
                    CedentePrestatoreStabileOrganizzazione.AppendChild(Elemento1)


                    ' The representative block is always attached. Its IdPaese below is filled
                    ' only when its IdCodice is non-empty, while Denominazione, Nome and Cognome
                    ' are always emitted.
                    CedentePrestatoreAltriDatiIdentificativi.AppendChild(CedentePrestatoreRappresentanteFiscale)
                    CedentePrestatoreRappresentanteFiscale.AppendChild(CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA)


                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdPaese")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value) Then
                        If Len(Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value) > 0 Then
                            If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_IdPaese").Value) Then
                                Elemento1.InnerText = Testata.Fields("CF_RappresentanteFiscale_IdPaese").Value
                            End If
                        End If
                    End If
                    CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdCodice")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value) Then
                        If Len(Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value) > 0 Then
                            Elemento1.InnerText = Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value
                        End If
                    End If
                    CedentePrestatoreRappresentanteFiscaleIdFiscaleIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Denominazione")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_Denominazione").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_RappresentanteFiscale_Denominazione").Value)
                    End If
                    CedentePrestatoreRappresentanteFiscale.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nome")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_Nome").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_RappresentanteFiscale_Nome").Value
                    End If
                    CedentePrestatoreRappresentanteFiscale.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Cognome")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_Cognome").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_RappresentanteFiscale_Cognome").Value
                    End If
                    CedentePrestatoreRappresentanteFiscale.AppendChild(Elemento1)

                    ' The first body goes last in the block, after all identity data. Bodies of
                    ' later invoices for this key are appended after it.
                    CedentePrestatoreDTE(Posizione).AppendChild(DatiFatturaBodyDTE)

                    ' This assignment is overwritten below when invoice lines are written, which
                    ' is harmless: the block is always looked up from the array, not from this
                    ' variable.
                    XmlPosizione = CedentePrestatoreDTE(Posizione)

                    ' The slot counter advances only for new keys, so slot numbers stay dense from
                    ' 0.
                    Posizione = Posizione + 1

                Else

                    'chiave esistente
                    'apertura nodo nuova trasmissione

                    POSIZIONEDOC = CShort(lstItmChiaveRag.SubItems(1).Text)

                    ' Existing key: the stored slot finds the block created for this
                    ' counterparty's first invoice.
                    XmlPosizione = CedentePrestatoreDTE(POSIZIONEDOC)

                    ' A new body is opened for this invoice and appended after the block's
                    ' previous bodies. The identity data is written only once per counterparty.
                    DatiFatturaBodyDTE = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaBodyDTE", "")

                    XmlPosizione.AppendChild(DatiFatturaBodyDTE)

                End If

                ' From here on, both branches share the same steps: DatiFatturaBody now points to
                ' the body for the current invoice, new or reused counterparty alike.
                DatiGenerali = basCostanti.docXMLFatture.CreateNode("element", "DatiGenerali", "")

                DatiFatturaBodyDTE.AppendChild(DatiGenerali)

                ' In a normal submission, each invoice row records its position in the file. ADO
                ' saves the pending change when MoveNext leaves the row, which is why the
                ' recordset is opened with an optimistic lock. For a correction run, the positions
                ' already stored are left unchanged.
                If Rettifica = False Then
                    Testata.Fields("Rettifica_Posizione").Value = NRPOSIZIONE
                End If


                ' TipoDocumento and Numero are copied as they are. Data goes through FormattaData.
                ' Each of the three is always emitted, in this order.
                Elemento1 = basCostanti.docXMLFatture.CreateElement("TipoDocumento")
                Elemento1.InnerText = Testata.Fields("TipoDocumento").Value
                DatiGenerali.AppendChild(Elemento1)

                Elemento1 = basCostanti.docXMLFatture.CreateElement("Data")
                Elemento1.InnerText = basCostanti.FormattaData(Testata.Fields("Data").Value)
                DatiGenerali.AppendChild(Elemento1)

                Elemento1 = basCostanti.docXMLFatture.CreateElement("Numero")
                Elemento1.InnerText = Testata.Fields("Numero").Value
                DatiGenerali.AppendChild(Elemento1)

                ' Invoice lines are read per header row by IDCOMUNICAZIONE and IDTESTATA only,
                ' without the company filter. A header with no lines produces a body with
                ' DatiGenerali and no DatiRiepilogo.
                CORPO = New ADODB.Recordset
                CORPO.Open("SELECT * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & Testata.Fields("IDTESTATA").Value & "", basCostanti.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                ' Each line becomes one DatiRiepilogo with children in this order:
                ' ImponibileImporto, DatiIVA (Imposta, Aliquota), Natura, optional Detraibile,
                ' optional Deducibile, EsigibilitaIVA.
                Do While Not CORPO.EOF
                    DatiRiepilogo = basCostanti.docXMLFatture.CreateNode("element", "DatiRiepilogo", "")

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("ImponibileImporto")
                    ' Amounts and the rate go through FormattaNr, while Natura and EsigibilitaIVA
                    ' are copied as they are.
                    Elemento1.InnerText = basCostanti.FormattaNr(CORPO.Fields("ImponibileImporto").Value)
                    DatiRiepilogo.AppendChild(Elemento1)

                    DatiIVA = basCostanti.docXMLFatture.CreateNode("element", "DatiIVA", "")
                    DatiRiepilogo.AppendChild(DatiIVA)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Imposta")
                    Elemento1.InnerText = basCostanti.FormattaNr(CORPO.Fields("Imposta").Value)
                    DatiIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Aliquota")
                    Elemento1.InnerText = basCostanti.FormattaNr(CORPO.Fields("Aliquota").Value)
                    DatiIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Natura")
                    Elemento1.InnerText = CORPO.Fields("Natura").Value
                    DatiRiepilogo.AppendChild(Elemento1)

                    ' Detraibile is written only when it is non-zero. For example, 0 omits the
                    ' element and 50 writes FormattaNr(50).
                    If CDec(CORPO.Fields("Detraibile").Value) <> 0 Then
                        Elemento1 = basCostanti.docXMLFatture.CreateElement("Detraibile")
                        Elemento1.InnerText = basCostanti.FormattaNr(CORPO.Fields("Detraibile").Value)
                        DatiRiepilogo.AppendChild(Elemento1)
                    End If

                    ' Deducibile appears, with the text "SI", only when the column is True. False
                    ' omits it.
                    If CORPO.Fields("Deducibile").Value = True Then
                        Elemento1 = basCostanti.docXMLFatture.CreateElement("Deducibile")
                        Elemento1.InnerText = "SI"
                        DatiRiepilogo.AppendChild(Elemento1)
                    End If

                    ' XmlPosizione is reused as scratch for this element. This does not affect
                    ' grouping, because each outer iteration reassigns it before using it as a
                    ' block.
                    XmlPosizione = basCostanti.docXMLFatture.CreateElement("EsigibilitaIVA")
                    XmlPosizione.InnerText = CORPO.Fields("EsigibilitaIVA").Value
                    DatiRiepilogo.AppendChild(XmlPosizione)

                    ' The summary is attached only after all its children are filled. Its order
                    ' among siblings follows the line order of the CORPO query.
                    DatiFatturaBodyDTE.AppendChild(DatiRiepilogo)

                    CORPO.MoveNext()

                Loop

                CORPO.Close()
                CORPO = Nothing

                ' The position counter advances once per invoice row, regardless of how many lines
                ' the invoice had.
                NRPOSIZIONE = NRPOSIZIONE + 1
                Testata.MoveNext()
            Loop

            ' Reached only when every row succeeded. Until then, the position updates are written
            ' row by row as the cursor moves.
            Testata.Close()
            Testata = Nothing

        Catch ex As Exception
            ' The label passed here differs from the routine's name, and it is the string that
            ' appears in the error handling.
            GestioneErroreNet(0, ex.Message, "CreaCorpoTDE", False)

        End Try

    End Sub
    ''' <summary>
    ''' Purchase-side counterpart of CreaCorpo12DTE. It reads ACQUISTI_TESTATA and ACQUISTI_CORPO,
    ''' adds CedentePrestatoreDTR blocks under the DTR node, and gives each invoice an extra
    ''' DataRegistrazione. Grouping, slots, position write-back and line summaries work exactly as
    ''' on the sales side. Errors go to GestioneErroreNet as CreaCorpoTDR.
    ''' </summary>
    Public Sub CreaCorpo12DTR(Nrprogressivo As Long, IDCOMUNICAZIONE As Long, Rettifica As Boolean)

        Try

            ' One supplier block per distinct key, in slots 0 to 20000. More distinct keys than
            ' that raises an exception that ends the routine through the Catch.
            Dim CedentePrestatoreDTR(20000) As Xml.XmlNode

            Dim XmlPosizione As Xml.XmlNode
            Dim DatiFatturaHeader As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaHeader", "")
            Dim Dichiarante As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "Dichiarante", "")
            Dim CessionarioCommittenteIdentificativiFiscali As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "IdentificativiFiscali", "")
            Dim CessionarioCommittenteAltriDatiIdentificativi As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "AltriDatiIdentificativi", "")
            Dim CessionarioCommittenteIdFiscaleIVA As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
            Dim CessionarioCommittenteSede As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "Sede", "")
            Dim CessionarioCommittenteStabileOrganizzazione As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "StabileOrganizzazione", "")
            Dim CessionarioCommittenteRappresentanteFiscale As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "RappresentanteFiscale", "")
            Dim CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
            Dim DatiFatturaBodyDTR As Xml.XmlNode
            Dim DatiGenerali As Xml.XmlNode = basCostanti.docXMLFatture.CreateNode("element", "DatiGenerali", "")
            Dim DatiRiepilogo As Xml.XmlNode
            Dim DatiIVA As Xml.XmlNode

            Dim Testata As New ADODB.Recordset
            Dim CORPO As New ADODB.Recordset

            Dim CHIAVERAG As String = ""

            Dim lstChiaveRag As New System.Windows.Forms.ListView
            Dim lstItmChiaveRag As System.Windows.Forms.ListViewItem

            Dim Posizione As Short = 0
            Dim POSIZIONEDOC As Short = 0

            Dim NRPOSIZIONE As Short = 1

            Dim nItemChiaveRag As Long = 0

            lstChiaveRag.View = System.Windows.Forms.View.Tile


            lstChiaveRag.Columns.Add("ChiaveRag")
            lstChiaveRag.Columns.Add("INDICEVARIABILE")

            Testata = New ADODB.Recordset
            ' Rows are sorted by the same IdCodice plus CodiceFiscale expression used as the key,
            ' so invoices of one supplier are adjacent. The optimistic lock allows
            ' Rettifica_Posizione to be written back.
            Testata.Open("SELECT *, CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS ChiaveRag FROM ACQUISTI_TESTATA WHERE CODICEAZ='" & Replace(basCostanti.CodAnaAzienda, "'", "''") & "' AND IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale", basCostanti.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            Do While Not Testata.EOF

                nItemChiaveRag = nItemChiaveRag + 1

                CHIAVERAG = Testata.Fields("ChiaveRag").Value


                ' As on the sales side, a VAT code equal to this literal gets a time-and-counter
                ' suffix, so in practice each such invoice gets its own supplier block.
                If Not IsDBNull(Testata.Fields("CF_IdFiscaleIVA_IdPaese").Value) Then
                    If Testata.Fields("CF_IdFiscaleIVA_IdCodice").Value = "99999999999" Then
                        CHIAVERAG = CHIAVERAG & Now.Millisecond & Now.Second & Now.Minute & Now.Hour & Now.Year & Now.Month & Now.Day & nItemChiaveRag.ToString
                    End If
                End If

                ' The search relies on FindItemWithText's prefix match. The § delimiters keep one
                ' key from matching another that merely starts with it.
                lstItmChiaveRag = lstChiaveRag.FindItemWithText("§" & CHIAVERAG & "§")

                If lstItmChiaveRag Is Nothing Then

                    'nuova chiave

                    lstItmChiaveRag = New System.Windows.Forms.ListViewItem

                    lstItmChiaveRag.Text = "§" & CHIAVERAG & "§"
                    lstItmChiaveRag.SubItems.Add(Posizione)

                    lstChiaveRag.Items.Add(lstItmChiaveRag)


                    DatiFatturaBodyDTR = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaBodyDTR", "")

                    ' The block element here is named CedentePrestatoreDTR, unlike the sales side,
                    ' which emits CessionarioCommittenteDTE. The fresh identity nodes created
                    ' below keep AppendChild from moving children out of the previous supplier's
                    ' block.
                    CedentePrestatoreDTR(Posizione) = basCostanti.docXMLFatture.CreateNode("element", "CedentePrestatoreDTR", "")
                    Dichiarante = basCostanti.docXMLFatture.CreateNode("element", "Dichiarante", "")
                    CessionarioCommittenteIdentificativiFiscali = basCostanti.docXMLFatture.CreateNode("element", "IdentificativiFiscali", "")
                    CessionarioCommittenteAltriDatiIdentificativi = basCostanti.docXMLFatture.CreateNode("element", "AltriDatiIdentificativi", "")
                    CessionarioCommittenteIdFiscaleIVA = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
                    CessionarioCommittenteSede = basCostanti.docXMLFatture.CreateNode("element", "Sede", "")
                    CessionarioCommittenteStabileOrganizzazione = basCostanti.docXMLFatture.CreateNode("element", "StabileOrganizzazione", "")
                    CessionarioCommittenteRappresentanteFiscale = basCostanti.docXMLFatture.CreateNode("element", "RappresentanteFiscale", "")
                    CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA = basCostanti.docXMLFatture.CreateNode("element", "IdFiscaleIVA", "")
                    DatiGenerali = basCostanti.docXMLFatture.CreateNode("element", "DatiGenerali", "")


                    ' Blocks join DTR in the order keys first appear. Without a prior
                    ' CreaIntestazione12DTR, DTR is Nothing and this line throws.
                    DTR.AppendChild(CedentePrestatoreDTR(Posizione))
                    CedentePrestatoreDTR(Posizione).AppendChild(CessionarioCommittenteIdentificativiFiscali)

                    ' IdFiscaleIVA appears only for a non-empty VAT code. CodiceFiscale is added
                    ' separately when non-empty, and Denominazione is always emitted.
                    If Not IsDBNull(Testata.Fields("CF_IdFiscaleIVA_IdCodice").Value) Then
                        If Len(Testata.Fields("CF_IdFiscaleIVA_IdCodice").Value) > 0 Then

                            CessionarioCommittenteIdentificativiFiscali.AppendChild(CessionarioCommittenteIdFiscaleIVA)

                            Elemento1 = basCostanti.docXMLFatture.CreateElement("IdPaese")
                            If Not IsDBNull(Testata.Fields("CF_IdFiscaleIVA_IdPaese").Value) Then
                                Elemento1.InnerText = Testata.Fields("CF_IdFiscaleIVA_IdPaese").Value
                            End If
                            CessionarioCommittenteIdFiscaleIVA.AppendChild(Elemento1)

                            Elemento1 = basCostanti.docXMLFatture.CreateElement("IdCodice")
                            Elemento1.InnerText = Testata.Fields("CF_IdFiscaleIVA_IdCodice").Value
                            CessionarioCommittenteIdFiscaleIVA.AppendChild(Elemento1)

                        End If
                    End If

                    If Not IsDBNull(Testata.Fields("CF_CodiceFiscale").Value) Then
                        If Len(Testata.Fields("CF_CodiceFiscale").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
                            Elemento1.InnerText = Testata.Fields("CF_CodiceFiscale").Value
                            CessionarioCommittenteIdentificativiFiscali.AppendChild(Elemento1)
                        End If
                    End If

                    CedentePrestatoreDTR(Posizione).AppendChild(CessionarioCommittenteAltriDatiIdentificativi)
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Denominazione")
                    If Not IsDBNull(Testata.Fields("CF_Denominazione").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_Denominazione").Value)
                    End If
                    CessionarioCommittenteAltriDatiIdentificativi.AppendChild(Elemento1)

                    If Not IsDBNull(Testata.Fields("CF_Nome").Value) Then
                        If Len(Testata.Fields("CF_Nome").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Nome")
                            Elemento1.InnerText = Testata.Fields("CF_Nome").Value
                            CessionarioCommittenteAltriDatiIdentificativi.AppendChild(Elemento1)
                        End If
                    End If

                    If Not IsDBNull(Testata.Fields("CF_Cognome").Value) Then
                        If Len(Testata.Fields("CF_Cognome").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Cognome")
                            Elemento1.InnerText = Testata.Fields("CF_Cognome").Value
                            CessionarioCommittenteAltriDatiIdentificativi.AppendChild(Elemento1)
                        End If
                    End If

                    CessionarioCommittenteAltriDatiIdentificativi.AppendChild(CessionarioCommittenteSede)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Indirizzo")
                    If Not IsDBNull(Testata.Fields("CF_Sede_Indirizzo").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_Sede_Indirizzo").Value)
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("NumeroCivico")
                    If Not IsDBNull(Testata.Fields("CF_Sede_NumeroCivico").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_Sede_NumeroCivico").Value)
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CAP")
                    If Not IsDBNull(Testata.Fields("CF_Sede_CAP").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_Sede_CAP").Value
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Comune")
                    If Not IsDBNull(Testata.Fields("CF_Sede_Comune").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_Sede_Comune").Value
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Provincia")
                    If Not IsDBNull(Testata.Fields("CF_Sede_Provincia").Value) Then
                        Elemento1.InnerText = UCase(Testata.Fields("CF_Sede_Provincia").Value)
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nazione")
                    If Not IsDBNull(Testata.Fields("CF_Sede_Nazione").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_Sede_Nazione").Value
                    End If
                    CessionarioCommittenteSede.AppendChild(Elemento1)


                    CessionarioCommittenteAltriDatiIdentificativi.AppendChild(CessionarioCommittenteStabileOrganizzazione)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Indirizzo")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Indirizzo").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_StabileOrganizzazione_Indirizzo").Value)
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("NumeroCivico")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_NumeroCivico").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_StabileOrganizzazione_NumeroCivico").Value)
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CAP")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_CAP").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_StabileOrganizzazione_CAP").Value
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Comune")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Comune").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_StabileOrganizzazione_Comune").Value
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Provincia")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Provincia").Value) Then
                        Elemento1.InnerText = UCase(Testata.Fields("CF_StabileOrganizzazione_Provincia").Value)
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nazione")
                    If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Comune").Value) Then
                        If Len(Testata.Fields("CF_StabileOrganizzazione_Comune").Value) > 0 Then
                            If Not IsDBNull(Testata.Fields("CF_StabileOrganizzazione_Nazione").Value) Then
                                Elemento1.InnerText = Testata.Fields("CF_StabileOrganizzazione_Nazione").Value
                            End If
                        End If
                    End If
                    CessionarioCommittenteStabileOrganizzazione.AppendChild(Elemento1)


                    CessionarioCommittenteAltriDatiIdentificativi.AppendChild(CessionarioCommittenteRappresentanteFiscale)
                    CessionarioCommittenteRappresentanteFiscale.AppendChild(CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA)


                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdPaese")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value) Then
                        If Len(Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value) > 0 Then
                            If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_IdPaese").Value) Then
                                Elemento1.InnerText = Testata.Fields("CF_RappresentanteFiscale_IdPaese").Value
                            End If
                        End If
                    End If
                    CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("IdCodice")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value) Then
                        If Len(Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value) > 0 Then
                            Elemento1.InnerText = Testata.Fields("CF_RappresentanteFiscale_IdCodice").Value
                        End If
                    End If
                    CessionarioCommittenteRappresentanteFiscaleIdFiscaleIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Denominazione")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_Denominazione").Value) Then
                        Elemento1.InnerText = basCostanti.ControlloCaratteri(Testata.Fields("CF_RappresentanteFiscale_Denominazione").Value)
                    End If
                    CessionarioCommittenteRappresentanteFiscale.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Nome")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_Nome").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_RappresentanteFiscale_Nome").Value
                    End If
                    CessionarioCommittenteRappresentanteFiscale.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Cognome")
                    If Not IsDBNull(Testata.Fields("CF_RappresentanteFiscale_Cognome").Value) Then
                        Elemento1.InnerText = Testata.Fields("CF_RappresentanteFiscale_Cognome").Value
                    End If
                    CessionarioCommittenteRappresentanteFiscale.AppendChild(Elemento1)

                    ' The first body follows the identity data. Later invoices of the same
                    ' supplier append further bodies after it, in row order.
                    CedentePrestatoreDTR(Posizione).AppendChild(DatiFatturaBodyDTR)

                    XmlPosizione = CedentePrestatoreDTR(Posizione)

                    Posizione = Posizione + 1

                Else

                    'chiave esistente
                    'apertura nodo nuova trasmissione

                    POSIZIONEDOC = CShort(lstItmChiaveRag.SubItems(1).Text)

                    ' Reuses the block recorded for this key's first invoice, so all invoices of
                    ' one supplier are nested together.
                    XmlPosizione = CedentePrestatoreDTR(POSIZIONEDOC)

                    DatiFatturaBodyDTR = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaBodyDTR", "")

                    XmlPosizione.AppendChild(DatiFatturaBodyDTR)

                End If

                DatiGenerali = basCostanti.docXMLFatture.CreateNode("element", "DatiGenerali", "")

                DatiFatturaBodyDTR.AppendChild(DatiGenerali)

                ' The position is written back only outside correction runs, and ADO saves it when
                ' MoveNext leaves the row.
                If Rettifica = False Then
                    Testata.Fields("Rettifica_Posizione").Value = NRPOSIZIONE
                End If


                Elemento1 = basCostanti.docXMLFatture.CreateElement("TipoDocumento")
                Elemento1.InnerText = Testata.Fields("TipoDocumento").Value
                DatiGenerali.AppendChild(Elemento1)

                Elemento1 = basCostanti.docXMLFatture.CreateElement("Data")
                Elemento1.InnerText = basCostanti.FormattaData(Testata.Fields("Data").Value)
                DatiGenerali.AppendChild(Elemento1)

                Elemento1 = basCostanti.docXMLFatture.CreateElement("Numero")
                Elemento1.InnerText = Testata.Fields("Numero").Value
                DatiGenerali.AppendChild(Elemento1)

                ' Only the purchase side emits DataRegistrazione, formatted like Data and placed
                ' after Numero.
                Elemento1 = basCostanti.docXMLFatture.CreateElement("DataRegistrazione")
                Elemento1.InnerText = basCostanti.FormattaData(Testata.Fields("DataRegistrazione").Value)
                DatiGenerali.AppendChild(Elemento1)

                CORPO = New ADODB.Recordset
                ' Lines are filtered by communication and header id only. Each line produces one
                ' DatiRiepilogo with the same child order and optional elements as on the sales
                ' side.
                CORPO.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & Testata.Fields("IDTESTATA").Value & "", basCostanti.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                Do While Not CORPO.EOF
                    DatiRiepilogo = basCostanti.docXMLFatture.CreateNode("element", "DatiRiepilogo", "")

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("ImponibileImporto")
                    Elemento1.InnerText = basCostanti.FormattaNr(CORPO.Fields("ImponibileImporto").Value)
                    DatiRiepilogo.AppendChild(Elemento1)

                    DatiIVA = basCostanti.docXMLFatture.CreateNode("element", "DatiIVA", "")
                    DatiRiepilogo.AppendChild(DatiIVA)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Imposta")
                    Elemento1.InnerText = basCostanti.FormattaNr(CORPO.Fields("Imposta").Value)
                    DatiIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Aliquota")
                    Elemento1.InnerText = basCostanti.FormattaNr(CORPO.Fields("Aliquota").Value)
                    DatiIVA.AppendChild(Elemento1)

                    Elemento1 = basCostanti.docXMLFatture.CreateElement("Natura")
                    Elemento1.InnerText = CORPO.Fields("Natura").Value
                    DatiRiepilogo.AppendChild(Elemento1)

                    ' A zero Detraibile omits the element, and a False Deducibile omits
                    ' Deducibile.
                    If CDec(CORPO.Fields("Detraibile").Value) <> 0 Then
                        Elemento1 = basCostanti.docXMLFatture.CreateElement("Detraibile")
                        Elemento1.InnerText = basCostanti.FormattaNr(CORPO.Fields("Detraibile").Value)
                        DatiRiepilogo.AppendChild(Elemento1)
                    End If

                    If CORPO.Fields("Deducibile").Value = True Then
                        Elemento1 = basCostanti.docXMLFatture.CreateElement("Deducibile")
                        Elemento1.InnerText = "SI"
                        DatiRiepilogo.AppendChild(Elemento1)
                    End If

                    ' XmlPosizione is reused as scratch here. It is reassigned before the next use
                    ' as a block, so grouping is unaffected.
                    XmlPosizione = basCostanti.docXMLFatture.CreateElement("EsigibilitaIVA")
                    XmlPosizione.InnerText = CORPO.Fields("EsigibilitaIVA").Value
                    DatiRiepilogo.AppendChild(XmlPosizione)

                    DatiFatturaBodyDTR.AppendChild(DatiRiepilogo)

                    CORPO.MoveNext()

                Loop

                CORPO.Close()
                CORPO = Nothing

                ' One position per invoice row, so positions run 1, 2, 3 across all suppliers in
                ' sorted order.
                NRPOSIZIONE = NRPOSIZIONE + 1
                Testata.MoveNext()
            Loop

            Testata.Close()
            Testata = Nothing

        Catch ex As Exception
            ' The label reported for purchase-side failures.
            GestioneErroreNet(0, ex.Message, "CreaCorpoTDR", False)

        End Try

    End Sub

    ''' <summary>
    ''' Writes a cancellation transmission: a DatiFatturaHeader with the progressive number and
    ''' optional Dichiarante, followed by an ANN node naming the file and, optionally, the position
    ''' to cancel. There is no Try block, so a database or XML exception reaches the caller. This
    ''' call also sets NodoPadre, which CreaRettifica relies on.
    ''' </summary>
    Public Sub CreaAnnullamento(IDFIle As String, Posizione As Long, NrProgressivo As Long, IDCOMUNICAZIONE As Long)


        Dim Annullamento As Xml.XmlNode
        Dim Dichiarante As Xml.XmlNode
        Dim Frontespizio As New ADODB.Recordset

        NodoPadre = Nothing
        Dim DatiFatturaHeader As Xml.XmlNode

        DatiFatturaHeader = basCostanti.docXMLFatture.CreateNode("element", "DatiFatturaHeader", "")
        Dichiarante = basCostanti.docXMLFatture.CreateNode("element", "Dichiarante", "")
        ' ANN is created now but appended only after the header, so the root receives
        ' DatiFatturaHeader first and ANN second.
        Annullamento = basCostanti.docXMLFatture.CreateNode("element", "ANN", "")

        ' Same positional root lookup as the header routines. The leading-node count must match
        ' FoglioStile.
        If FoglioStile Then
            NodoPadre = basCostanti.docXMLFatture.ChildNodes(2)
        Else
            NodoPadre = basCostanti.docXMLFatture.ChildNodes(1)
        End If

        NodoPadre.AppendChild(DatiFatturaHeader)

        Elemento1 = basCostanti.docXMLFatture.CreateElement("ProgressivoInvio")
        Elemento1.InnerText = NrProgressivo
        DatiFatturaHeader.AppendChild(Elemento1)

        Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
        Elemento1.InnerText = NrProgressivo


        Frontespizio.Open("SELECT * FROM FRONTESPIZIO WHERE CODICEAZ='" & Replace(basCostanti.CodAnaAzienda, "'", "''") & "' AND IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & "", basCostanti.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        ' Only the Dichiarante part of FRONTESPIZIO is used here. No company identity block is
        ' written for a cancellation.
        If Not Frontespizio.EOF Then

            ' Dichiarante is attached only when both its tax code and Carica are non-empty.
            ' Otherwise the header holds just ProgressivoInvio.
            If Not IsDBNull(Frontespizio.Fields("Dichiarante_CodiceFiscale").Value) Then
                If Len(Frontespizio.Fields("Dichiarante_CodiceFiscale").Value) > 0 Then
                    Elemento1 = basCostanti.docXMLFatture.CreateElement("CodiceFiscale")
                    Elemento1.InnerText = Frontespizio.Fields("Dichiarante_CodiceFiscale").Value
                    Dichiarante.AppendChild(Elemento1)

                    If Not IsDBNull(Frontespizio.Fields("Dichiarante_Carica").Value) Then
                        If Len(Frontespizio.Fields("Dichiarante_Carica").Value) > 0 Then
                            Elemento1 = basCostanti.docXMLFatture.CreateElement("Carica")
                            Elemento1.InnerText = Frontespizio.Fields("Dichiarante_Carica").Value
                            Dichiarante.AppendChild(Elemento1)
                            DatiFatturaHeader.AppendChild(Dichiarante)
                        End If
                    End If
                End If

            End If
        End If

        ' The recordset is closed before ANN is appended. With no FRONTESPIZIO row the routine
        ' still writes the cancellation.
        Frontespizio.Close()
        Frontespizio = Nothing

        ' ANN is appended after any children the root already has. It follows this call's header
        ' only when nothing else is appended in between.
        NodoPadre.AppendChild(Annullamento)

        Elemento1 = basCostanti.docXMLFatture.CreateElement("IdFile")
        Elemento1.InnerText = IDFIle
        Annullamento.AppendChild(Elemento1)

        ' A Posizione of zero writes no Posizione element, so the cancellation covers the whole
        ' file. For example, Posizione 3 adds the element with text "3".
        If Posizione <> 0 Then
            Elemento1 = basCostanti.docXMLFatture.CreateElement("Posizione")
            Elemento1.InnerText = Posizione
            Annullamento.AppendChild(Elemento1)
        End If


    End Sub
    ''' <summary>
    ''' Adds a Rettifica node, naming the file being corrected and optionally a position, under the
    ''' second child of the root held in NodoPadre. There is no Try block, so exceptions reach the
    ''' caller. IDCOMUNICAZIONE and NrProgressivo are not used.
    ''' </summary>
    Public Sub CreaRettifica(IDFIle As String, Posizione As Long, NrProgressivo As Long, IDCOMUNICAZIONE As Long)

        Dim RETTIFICA As Xml.XmlNode

        Dim Frontespizio As New ADODB.Recordset

        RETTIFICA = basCostanti.docXMLFatture.CreateNode("element", "Rettifica", "")

        ' Depends on NodoPadre having been set by a header routine or CreaAnnullamento, and on the
        ' root having at least two children. If a header routine ran on an empty root, index 1 is
        ' its DTE or DTR node, so Rettifica ends up as that node's last child at the time of the
        ' call.
        NodoPadre.ChildNodes(1).AppendChild(RETTIFICA)

        Elemento1 = basCostanti.docXMLFatture.CreateElement("IdFile")
        Elemento1.InnerText = IDFIle
        RETTIFICA.AppendChild(Elemento1)

        ' As in CreaAnnullamento, zero omits Posizione, and any other value is written as its
        ' decimal text.
        If Posizione <> 0 Then
            Elemento1 = basCostanti.docXMLFatture.CreateElement("Posizione")
            Elemento1.InnerText = Posizione
            RETTIFICA.AppendChild(Elemento1)
        End If


    End Sub


End Module
