' Imports invoice data for the selected quarter from an Abaco Enterprise database into the form,
' one document at a time. The routine walks three nested levels of the MovIVA table: registers,
' then document headers within each register, then the ordered rows of each header. For each
' document it fills the form's shared header fields and per-row arrays from the counterparty and
' state tables, runs the formal checks, and hands the document to AggiungiRiga. Nothing is read
' unless ApriDBAbaco returns True. BaseAbaco is closed at the end or in the error handler, and
' ApriLog or a message reports the outcome.
Imports Janus.Windows.UI.Dock
Imports Janus.Windows.UI.StatusBar
Imports ADODB
Imports Janus.Windows.GridEX
Imports clsImportazioneAbaco
Imports System.ServiceModel
Imports Esterometro2021.BasDizionarioDati
Imports Esterometro2021.FatturaOrdinaria
Imports Esterometro2021.fatture_Ricevute
Imports Esterometro2021.fatture_Emesse
Imports Esterometro2021.SchedaContribuente
Imports Esterometro2021.Comunicazioni_dati_rettificativi
Imports Esterometro2021.Comunicazioni_dati_annullati
Imports System.Security.Cryptography.X509Certificates
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Security.Authentication
Imports Janus.Windows.GridEX.EditControls

Partial Public Class frmModello
    Inherits Form

#Region "Metodi privati"
#Region "Import dati Abaco Enterprise"

    ''' <summary>
    ''' Vendite selects the sales registers ("VE") and Acquisti the purchase registers ("AQ"); when
    ''' both are True, Vendite wins because it is tested first. Continua is passed to the header
    ''' check, and ImportazioneEffettuata decides between opening the log and showing the "nothing
    ''' found" message.
    ''' </summary>
    Private Sub ImportaDaAbacoEnterprise(Vendite As Boolean, Acquisti As Boolean)
        Dim Continua As Boolean = True
        Dim ImportazioneEffettuata As Boolean = False
        ' Any run-time error from here on jumps to ErrorHandler, where the user's answer decides
        ' between resuming at the next statement and ending the import.
        On Error GoTo ErrorHandler

        If ApriDBAbaco() Then
            ' When the field is missing, the import stops before the cursor, the form or the
            ' progress panel have been changed, so nothing has to be restored.
            If Not VerificaEsistenzaCampoNaturaInCodiciIVAAbaco() Then
                MsgBox("Per importare correttamente i dati, Abaco Enterprise deve essere aggiornato almeno alla rel. 4.2.45. Aggiornare Abaco Enterprise e riprovare.", MsgBoxStyle.Exclamation, "Controllo")
                BaseAbaco.Close()
                Exit Sub
            End If

            ' The form stays disabled for the whole import; both the normal exit and the error
            ' handler enable it again and reset the cursor to default.
            Cursor.Current = Cursors.WaitCursor
            Me.Enabled = False

            stbModello.Panels("pgbTempo").Visible = True

            ' The same period filter is appended to all three MovIVA queries, so registers,
            ' headers and rows are all limited to the one quarter.
            Dim FiltroRegistriAbaco As String = ""
            ' Read from the registry with ACCESS as the default; every other value takes the SQL
            ' Server branch of the date filter below.
            Dim TipoServer As String = GetSetting("AbaAziendale", "Costanti", "TipoServer", "ACCESS")
            Dim DataInizio As String = ""
            Dim DataFine As String = ""
            ' Dates are written month/day/year. Any label other than the four quarters leaves both
            ' dates empty, so no valid filter can be built.
            Select Case lblPeriodo.Text
                Case "I trimestre"
                    DataInizio = "1/1/2021"
                    DataFine = "3/31/2021"
                Case "II trimestre"
                    DataInizio = "4/1/2021"
                    DataFine = "6/30/2021"
                Case "III trimestre"
                    DataInizio = "7/1/2021"
                    DataFine = "9/30/2021"
                Case "IV trimestre"
                    DataInizio = "10/1/2021"
                    DataFine = "12/31/2021"
            End Select

            ' Access needs date literals between # signs. SQL Server gets them as quoted yyyyMMdd
            ' strings, which it reads the same whatever the session's date format.
            If TipoServer = "ACCESS" Then
                FiltroRegistriAbaco = " AND DataOperazione>=#" & DataInizio & "# AND DataOperazione<=#" & DataFine & "#"
            Else
                ' Each month-first string is parsed with the invariant culture, so the month is
                ' not read as a day, and is rewritten as eight digits: year, then month, then day.
                FiltroRegistriAbaco = " AND DataOperazione>='" & Date.Parse(DataInizio, Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd") & "' AND DataOperazione<='" & Date.Parse(DataFine, Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd") & "'"
            End If

            ' Starts as "VE", so with neither flag set the sales registers are still queried,
            ' though no tab gets selected.
            Dim TipoRegistro As String = "VE"
            Dim SiglaAutofattura As String = ""
            If Vendite Then
                TipoRegistro = "VE"
                tabModello.TabPages("UiTabVendite").Selected = True
            ElseIf Acquisti Then
                TipoRegistro = "AQ"
                tabModello.TabPages("UiTabAcquisti").Selected = True
            End If

            Dim RS As New Recordset

            ' Returns each distinct register number with movements of this type in the period. In
            ' every query, CodiceAz has its single quotes doubled so it stays inside the SQL
            ' literal.
            RS.Open("SELECT NRegistro FROM MovIVA WHERE CodiceAz='" & Replace(CodiceAz, "'", "''") & "'" & FiltroRegistriAbaco & " AND TipoRegistro='" & TipoRegistro & "' GROUP BY NRegistro", BaseAbaco, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            Do Until RS.EOF
                If TipoRegistro = "VE" Then
                    ' The sigla is read once per register and later appended to every sales
                    ' document number of that register; for purchase registers it stays empty.
                    SiglaAutofattura = ABacoSiglaRegistri(RS.Fields("NRegistro").Value)
                End If
                Dim RSV As New Recordset
                ' Returns the distinct headers of the current register; the register number goes
                ' into the query unquoted, as a number.
                RSV.Open("SELECT NTestata FROM MovIVA WHERE CodiceAz='" & Replace(CodiceAz, "'", "''") & "'" & FiltroRegistriAbaco & " AND TipoRegistro='" & TipoRegistro & "' AND NRegistro=" & RS.Fields("NRegistro").Value & " GROUP BY NTestata", BaseAbaco, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Not RSV.EOF Then
                    ' Moving to the end and back makes the keyset cursor report the full
                    ' RecordCount, which becomes the progress maximum; the bar therefore restarts
                    ' from zero for each register.
                    RSV.MoveLast()
                    RSV.MoveFirst()
                    stbModello.Panels("pgbTempo").Visible = True
                    stbModello.Panels("pgbTempo").ProgressBarMaxValue = RSV.RecordCount
                    stbModello.Panels("pgbTempo").ProgressBarValue = 0
                End If

                Do Until RSV.EOF
                    ' A header for which AbacoVenditaAutofattura returns True is skipped whole,
                    ' and none of its rows are read.
                    If Not AbacoVenditaAutofattura(FiltroRegistriAbaco, TipoRegistro, RS.Fields("NRegistro").Value, RSV.Fields("NTestata").Value) Then
                        Dim RSR As New Recordset
                        ' Rows come in NRigo order, so consecutive rows of one header fill the row
                        ' slots in their register order.
                        RSR.Open("SELECT * FROM MovIVA WHERE CodiceAz='" & Replace(CodiceAz, "'", "''") & "'" & FiltroRegistriAbaco & " AND TipoRegistro='" & TipoRegistro & "' AND NRegistro=" & RS.Fields("NRegistro").Value & " AND NTestata=" & RSV.Fields("NTestata").Value & " ORDER BY NRigo", BaseAbaco, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                        Do Until RSR.EOF
                            ' Rows for which this call returns True are only stepped over by the
                            ' MoveNext at the end of this loop; every other row starts a new
                            ' document.
                            If Not RegistroIVAPerFattureElettronicheAbaco(RSR.Fields("Anno").Value, RS.Fields("NRegistro").Value, CodiceAz, TipoRegistro) Then
                                SvuotaDati()
                                ' Set as soon as a row passes the register check, before the
                                ' counterparty is looked up, so a run in which every counterparty
                                ' is then skipped still opens the log.
                                ImportazioneEffettuata = True

                                ' The free header id is stored in the form-level IDTESTATA before
                                ' any field of the new document is filled.
                                IDTESTATA = IDTESTATALibera(Vendite, Acquisti)

                                Dim RSANA As New Recordset
                                ' Appending "" turns a null CodCF into an empty string before its
                                ' quotes are doubled.
                                RSANA.Open("SELECT * FROM Anagrafiche WHERE CodiceAna='" & Replace(RSR.Fields("CodCF").Value & "", "'", "''") & "'", BaseAbaco, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                                If Not RSANA.EOF Then
                                    ' The document is built only when this check returns True and
                                    ' the counterparty has a non-null, nonzero IDStato. Otherwise
                                    ' only RSANA is closed, and the next row of the same header is
                                    ' tried as a new document.
                                    If AbacoCliForConFlagElencoClifor(Vendite, Acquisti, RSANA.Fields("Codiceana").Value) Then
                                        If Not IsDBNull(RSANA.Fields("IDStato").Value) Then
                                            If RSANA.Fields("IDStato").Value <> 0 Then

                                                If Not IsDBNull(RSANA.Fields("PartitaIVA").Value) Then
                                                    CF_IdFiscaleIVA_IdCodice = RSANA.Fields("PartitaIVA").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("StatoPIVA").Value) Then
                                                    CF_IdFiscaleIVA_IdPaese = UCase(Trim(RSANA.Fields("StatoPIVA").Value))
                                                End If
                                                If Not IsDBNull(RSANA.Fields("CodiceFiscale").Value) Then
                                                    CF_CodiceFiscale = Trim(RSANA.Fields("CodiceFiscale").Value)
                                                End If
                                                ' A VAT number and a tax code are kept mutually
                                                ' exclusive: when the VAT number is not blank, the
                                                ' tax code just read is dropped.
                                                If Trim(CF_IdFiscaleIVA_IdCodice) <> "" Then
                                                    CF_CodiceFiscale = ""
                                                End If
                                                If Not IsDBNull(RSANA.Fields("RagioneSociale").Value) Then
                                                    ' Line breaks are removed before cutting, so a
                                                    ' 95-character name containing one CRLF keeps the
                                                    ' first 80 of its remaining 93 characters.
                                                    CF_Denominazione = Mid(Replace(RSANA.Fields("RagioneSociale").Value, vbCrLf, ""), 1, 80)
                                                End If

                                                Dim RSF As New Recordset
                                                RSF.Open("SELECT * FROM AnaPerFis where CodiceAna='" & Replace(RSR.Fields("CodCF").Value & "", "'", "''") & "'", BaseAbaco, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                                                If Not RSF.EOF Then
                                                    ' The tax code from AnaPerFis is used only when the
                                                    ' registry record gave none and no VAT number
                                                    ' cleared it.
                                                    If CF_CodiceFiscale = "" Then
                                                        If Not IsDBNull(RSF.Fields("CodiceFiscale").Value) Then
                                                            CF_CodiceFiscale = Trim(RSF.Fields("CodiceFiscale").Value)
                                                        End If
                                                    End If
                                                    If Not IsDBNull(RSF.Fields("Cognome").Value) Then
                                                        CF_Cognome = Mid(Replace(RSF.Fields("Cognome").Value, vbCrLf, ""), 1, 20)
                                                    End If
                                                    If Not IsDBNull(RSF.Fields("Nome").Value) Then
                                                        CF_Nome = Mid(Replace(RSF.Fields("Nome").Value, vbCrLf, ""), 1, 60)
                                                    End If
                                                    ' A surname or name from AnaPerFis clears the
                                                    ' company name, so a person is sent with name fields
                                                    ' only and a company with Denominazione only.
                                                    If CF_Cognome & CF_Nome <> "" Then
                                                        CF_Denominazione = ""
                                                    End If
                                                End If
                                                RSF.Close()

                                                If Not IsDBNull(RSANA.Fields("Indirizzo").Value) Then
                                                    ' Indirizzo, like the name fields, is cleaned of
                                                    ' CRLF before cutting; NumeroCivico and Comune are
                                                    ' only cut to 8 and 60 characters.
                                                    CF_Sede_Indirizzo = Mid(Replace(RSANA.Fields("Indirizzo").Value, vbCrLf, ""), 1, 60)
                                                End If
                                                If Not IsDBNull(RSANA.Fields("NumeroCivico").Value) Then
                                                    CF_Sede_NumeroCivico = Mid(RSANA.Fields("NumeroCivico").Value, 1, 8)
                                                End If
                                                ' CAP and province get fixed values for every
                                                ' imported counterparty, whatever the record holds.
                                                ' Nazione is reset so a previous document's state
                                                ' cannot carry over when StatiEsteri has no match.
                                                CF_Sede_CAP = "00000"
                                                If Not IsDBNull(RSANA.Fields("Comune").Value) Then
                                                    CF_Sede_Comune = Mid(RSANA.Fields("Comune").Value, 1, 60)
                                                End If
                                                CF_Sede_Provincia = "EE"
                                                CF_Sede_Nazione = ""
                                                Dim RsStato As New Recordset
                                                ' IDStato is placed in the query as a number,
                                                ' without quotes.
                                                RsStato.Open("SELECT SiglaStato FROM StatiEsteri WHERE ID=" & RSANA.Fields("IDStato").Value & "", BaseAbaco, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                                                If Not RsStato.EOF Then
                                                    If Not IsDBNull(RsStato.Fields("SiglaStato").Value) Then
                                                        CF_Sede_Nazione = RsStato.Fields("SiglaStato").Value
                                                    End If
                                                End If
                                                RsStato.Close()
                                                ' When the VAT number has no country, the state's
                                                ' SiglaStato is used, so the country is filled even
                                                ' for counterparties that only have a tax code.
                                                If Trim(CF_IdFiscaleIVA_IdPaese) = "" Then
                                                    CF_IdFiscaleIVA_IdPaese = CF_Sede_Nazione
                                                End If
                                                ' When neither a VAT number nor a tax code survived
                                                ' the steps above, a fixed eleven-digit code goes
                                                ' into the VAT number.
                                                If Trim(CF_IdFiscaleIVA_IdCodice & CF_CodiceFiscale) = "" Then
                                                    CF_IdFiscaleIVA_IdCodice = "99999999999"
                                                End If

                                                ' The permanent establishment and fiscal
                                                ' representative fields are copied as stored,
                                                ' without the trimming or length cuts applied to the
                                                ' fields above.
                                                If Not IsDBNull(RSANA.Fields("StabileOrganizzazione_Indirizzo").Value) Then
                                                    CF_StabileOrganizzazione_Indirizzo = RSANA.Fields("StabileOrganizzazione_Indirizzo").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("StabileOrganizzazione_NumeroCivico").Value) Then
                                                    CF_StabileOrganizzazione_NumeroCivico = RSANA.Fields("StabileOrganizzazione_NumeroCivico").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("StabileOrganizzazione_CAP").Value) Then
                                                    CF_StabileOrganizzazione_CAP = RSANA.Fields("StabileOrganizzazione_CAP").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("StabileOrganizzazione_Comune").Value) Then
                                                    CF_StabileOrganizzazione_Comune = RSANA.Fields("StabileOrganizzazione_Comune").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("StabileOrganizzazione_Provincia").Value) Then
                                                    CF_StabileOrganizzazione_Provincia = RSANA.Fields("StabileOrganizzazione_Provincia").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("StabileOrganizzazione_Nazione").Value) Then
                                                    CF_StabileOrganizzazione_Nazione = RSANA.Fields("StabileOrganizzazione_Nazione").Value
                                                End If
                                                'RAPPRESENTANTE FISCALE DEL CLIENTE
                                                If Not IsDBNull(RSANA.Fields("RappresentanteFiscale_IdPaese").Value) Then
                                                    CF_RappresentanteFiscale_IdPaese = RSANA.Fields("RappresentanteFiscale_IdPaese").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("RappresentanteFiscale_IdCodice").Value) Then
                                                    CF_RappresentanteFiscale_IdCodice = RSANA.Fields("RappresentanteFiscale_IdCodice").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("RappresentanteFiscale_Denominazione").Value) Then
                                                    CF_RappresentanteFiscale_Denominazione = RSANA.Fields("RappresentanteFiscale_Denominazione").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("RappresentanteFiscale_Nome").Value) Then
                                                    CF_RappresentanteFiscale_Nome = RSANA.Fields("RappresentanteFiscale_Nome").Value
                                                End If
                                                If Not IsDBNull(RSANA.Fields("RappresentanteFiscale_Cognome").Value) Then
                                                    CF_RappresentanteFiscale_Cognome = RSANA.Fields("RappresentanteFiscale_Cognome").Value
                                                End If

                                                TipoDocumento = ""
                                                ' The IntraUE flag counts only for purchases; for
                                                ' sales it stays False even if the row has it set,
                                                ' and that value is also what CodiceIVAAbacoNatura
                                                ' receives below.
                                                Dim IntraUE As Boolean = False
                                                If Not IsDBNull(RSR.Fields("IntraUE").Value) Then
                                                    If RSR.Fields("IntraUE").Value Then
                                                        If Acquisti Then
                                                            IntraUE = True
                                                        End If
                                                    End If
                                                End If

                                                If Not IsDBNull(RSR.Fields("TipoDocFE").Value) Then
                                                    TipoDocumento = RSR.Fields("TipoDocFE").Value
                                                End If
                                                ' With no TipoDocFE on the row, the document
                                                ' defaults to TD01, or to TD04 when the SNC flag is
                                                ' set.
                                                If TipoDocumento = "" Then
                                                    TipoDocumento = "TD01"
                                                    If RSR.Fields("SNC").Value Then
                                                        TipoDocumento = "TD04"
                                                    End If
                                                End If

                                                ' Only an intra-EU purchase that is TD01 at this
                                                ' point is recoded. Example: TipoDocFE null, SNC
                                                ' False and BeniServizi "Merci" give TD01, then
                                                ' TD11, then TD10. With "Servizi", any other value
                                                ' or null, it stays TD11, and an SNC document stays
                                                ' TD04.
                                                If Acquisti Then
                                                    If IntraUE Then
                                                        If TipoDocumento = "TD01" Then
                                                            TipoDocumento = "TD11"
                                                            If Not IsDBNull(RSR.Fields("BeniServizi").Value) Then
                                                                If RSR.Fields("BeniServizi").Value = "Merci" Then
                                                                    TipoDocumento = "TD10"
                                                                End If
                                                                If RSR.Fields("BeniServizi").Value = "Servizi" Then
                                                                    TipoDocumento = "TD11"
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                                If Not IsDBNull(RSR.Fields("DataDoc").Value) Then
                                                    ' ShortDate formatting follows the current culture,
                                                    ' so the text stored in Data depends on the
                                                    ' machine's regional settings.
                                                    Data = FormatDateTime(RSR.Fields("DataDoc").Value, DateFormat.ShortDate)
                                                End If
                                                If Not IsDBNull(RSR.Fields("NDoc").Value) Then
                                                    Numero = RSR.Fields("NDoc").Value
                                                End If
                                                If Vendite Then
                                                    ' Example: NDoc "15" in a sales register whose sigla
                                                    ' is "A" gives Numero "15/A"; an empty sigla leaves
                                                    ' the number unchanged.
                                                    If SiglaAutofattura <> "" Then
                                                        Numero = Numero & "/" & SiglaAutofattura
                                                    End If
                                                End If

                                                ' The registration date is taken only for purchases;
                                                ' for sales, DataRegistrazione is not written here.
                                                If Acquisti Then
                                                    If Not IsDBNull(RSR.Fields("DataOperazione").Value) Then
                                                        DataRegistrazione = FormatDateTime(RSR.Fields("DataOperazione").Value, DateFormat.ShortDate)
                                                    End If
                                                End If

                                                ' A newly imported document carries no rettifica
                                                ' reference.
                                                Rettifica_IdFile = ""
                                                Rettifica_Posizione = 0

                                                ERRORI = False
                                                ' Dati labels this document in the messages of the
                                                ' row checks and in the Natura lookup.
                                                Dim Dati As String = "Documento: " & TipoDocumento & " nr. " & Numero & " del " & Data
                                                ERRORI = ErroriControlloFormaleTestata(lblPeriodo.Text, Continua, Vendite)
                                                ' Whatever the header check left in Continua, it is
                                                ' False from here on, so only the first header check
                                                ' of the run receives True.
                                                If Continua Then
                                                    Continua = False
                                                End If

                                                ' Exactly eleven slots, 0 to 10, are visited, and
                                                ' each one consumes at most one row. A row whose
                                                ' Imponibile, Imposta and AliqIVA add up to zero is
                                                ' stepped over but still uses up its slot, so slots
                                                ' can have gaps. For example, rows (100, 22, 22),
                                                ' (0, 0, 0) and (50, 0, 0) fill slots 0 and 2 and
                                                ' leave slot 1 unwritten. Slots past the last row
                                                ' are not written either.
                                                Dim NrRighi As Integer = 0
                                                Do
                                                    If Not RSR.EOF Then
                                                        If RSR.Fields("Imponibile").Value + RSR.Fields("Imposta").Value + RSR.Fields("AliqIVA").Value <> 0 Then
                                                            ImponibileImporto(NrRighi) = RSR.Fields("Imponibile").Value
                                                            Imposta(NrRighi) = RSR.Fields("Imposta").Value
                                                            Aliquota(NrRighi) = RSR.Fields("AliqIVA").Value
                                                            Natura(NrRighi) = CodiceIVAAbacoNatura(RSR.Fields("CodiceIVA").Value, Dati, IntraUE)
                                                            If Acquisti Then
                                                                ' For intra-EU purchases coded TD10 or TD11, a row
                                                                ' that carries tax loses its Natura, while a
                                                                ' zero-tax row keeps the code returned by
                                                                ' CodiceIVAAbacoNatura.
                                                                If Natura(NrRighi) <> "" Then
                                                                    If TipoDocumento = "TD10" Then
                                                                        If Imposta(NrRighi) <> 0 Then
                                                                            Natura(NrRighi) = ""
                                                                        End If
                                                                    Else
                                                                        If TipoDocumento = "TD11" Then
                                                                            If Imposta(NrRighi) <> 0 Then
                                                                                Natura(NrRighi) = ""
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                            ' Every written slot gets zero and False here; no
                                                            ' deductibility data is read from Abaco.
                                                            Detraibile(NrRighi) = 0
                                                            Deducibile(NrRighi) = False
                                                            'SPLIT PAYMENT
                                                            EsigibilitaIVA(NrRighi) = "I"
                                                            If RSR.Fields("SplitP").Value Then
                                                                EsigibilitaIVA(NrRighi) = "S"
                                                            End If
                                                            ' SOS is tested after SplitP, so a row with both
                                                            ' flags ends up with "D".
                                                            If RSR.Fields("SOS").Value Then
                                                                EsigibilitaIVA(NrRighi) = "D"
                                                            End If

                                                        End If
                                                        RSR.MoveNext()
                                                    End If
                                                    NrRighi += 1
                                                Loop Until NrRighi = 11

                                                ' The row checks always run, so their messages
                                                ' appear, but their result replaces ERRORI only when
                                                ' the header passed; a header error keeps ERRORI
                                                ' True.
                                                If ERRORI = False Then
                                                    ERRORI = ErroriControlloFormaleRighi(lblPeriodo.Text, Dati, Vendite)
                                                Else
                                                    ErroriControlloFormaleRighi(lblPeriodo.Text, Dati, Vendite)
                                                End If
                                                ' The shared fields and slots filled above are
                                                ' passed to AggiungiRiga as one document.
                                                AggiungiRiga(False, Vendite, Acquisti, True)
                                                ' The slot loop has already moved past its last row, so step
                                                ' back one and let the MoveNext below land on the next unused row.
                                                If Not RSR.EOF Then
                                                    RSR.MovePrevious()
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                RSANA.Close()
                            End If
                            ' Advances past the row just handled. Worked example: a header with 13
                            ' rows fills its slots from rows 1 to 11. The cursor then sits on row
                            ' 12, steps back to row 11, and this MoveNext lands on row 12, which
                            ' the next pass treats as the start of a new document with its own
                            ' IDTESTATA.
                            If Not RSR.EOF Then
                                RSR.MoveNext()
                            End If
                        Loop
                        RSR.Close()
                    End If
                    RSV.MoveNext()
                    ' The progress bar counts headers, including those skipped by
                    ' AbacoVenditaAutofattura.
                    stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1
                Loop
                RSV.Close()
                RS.MoveNext()
            Loop
            RS.Close()

        End If

        ' This cleanup runs whether or not ApriDBAbaco returned True; when it returned False,
        ' ImportazioneEffettuata is still False and the "nothing found" message appears.
        BaseAbaco.Close()
        Cursor.Current = Cursors.Default
        Me.Enabled = True
        stbModello.Panels("pgbTempo").ProgressBarValue = 0
        stbModello.Panels("pgbTempo").Visible = False

        ' The log is opened only when at least one row passed the register check.
        If ImportazioneEffettuata Then
            ApriLog()
        Else
            MsgBox("Non è stato trovato nessun documento da importare", vbInformation, "Controllo:")
        End If

        Exit Sub

ErrorHandler:
        ' When the answer is "N", the routine ends after closing the connection, which also closes
        ' its open recordsets, and restoring the cursor, the form and the progress panel.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " ImportaDaAbacoEnterprise", False) <> "N" Then
            ' Resume Next continues with the statement after the one that failed, inside whatever
            ' loop was running, so the import goes on with the current row or document.
            Resume Next
        End If
        ' The check skips closing a connection that was never created or is already closed.
        If BaseAbaco IsNot Nothing AndAlso BaseAbaco.State <> ObjectStateEnum.adStateClosed Then
            BaseAbaco.Close()
        End If
        Cursor.Current = Cursors.Default
        Me.Enabled = True
        stbModello.Panels("pgbTempo").ProgressBarValue = 0
        stbModello.Panels("pgbTempo").Visible = False

    End Sub

#End Region

#End Region

End Class
