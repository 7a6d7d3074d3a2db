Imports ADODB

Partial Public Class frmModello
    Inherits Form

    ''' <summary>
    ''' Mostra il pannello "Presenza di anomalie" quando il frontespizio ha errori o una fattura
    ''' emessa o ricevuta ancora presente ha il flag errori.
    ''' </summary>
    Private Sub AccendiLBLAnomalie()
        ' The panel starts from the front-page error flag, so header errors alone show it even
        ' when no invoice row is flagged.
        Dim Anomalie As Boolean = ErroriFRONTESPIZIO
        ' Only the issued and received header data sets are scanned, and within them only tables
        ' that have an errori column.
        For Each ds As DataSet In New DataSet() {dsVT, dsAT}
            For Each Tabella As DataTable In ds.Tables
                If Tabella.Columns.Contains("errori") Then
                    For Each Riga As DataRow In Tabella.Rows
                        ' Deleted rows are skipped because reading a field of a deleted DataRow
                        ' throws. A null flag counts as no error.
                        If Riga.RowState <> DataRowState.Deleted AndAlso Not IsDBNull(Riga("errori")) AndAlso CBool(Riga("errori")) Then Anomalie = True
                    Next
                End If
            Next
        Next
        ' This assignment can also hide the panel once every flag is clear, while the load routine
        ' can only switch it on.
        stbModello.Panels("lblPresenzaDiErrori").Visible = Anomalie
    End Sub

#Region "Import dati Gestionale (fatturazione) e Parcellazione"

    ''' <summary>
    ''' Each wrapper fixes the flags in the order Parcellazione, Vendite, Acquisti. In all four,
    ''' exactly one of Vendite and Acquisti is True.
    ''' </summary>
    Private Sub ImportDaFatturazioneVendite()
        ImportaDaDatiNET(False, True, False)
    End Sub

    Private Sub ImportDaFatturazioneAcquisti()
        ImportaDaDatiNET(False, False, True)
    End Sub

    Private Sub ImportDaParcellazioneVendite()
        ImportaDaDatiNET(True, True, False)
    End Sub

    Private Sub ImportDaParcellazioneAcquisti()
        ImportaDaDatiNET(True, False, True)
    End Sub

    ''' <summary>
    ''' Importa le fatture del trimestre di lblPeriodo dal registro IVA del Gestionale (DatiNET.mdb)
    ''' o della Parcellazione (DatiParcNET.mdb), come l'import da Abaco: un documento (NDocumento)
    ''' per riga dell'elenco, controparti estere, fino a 11 righe IVA. Tabelle lette:
    ''' MOVIVA(CodiceAz, TipoRegistro VE/AQ, NDocumento, NRigo, DataRegistrazione, DataDoc, NDoc,
    ''' TipoDocFE, CodiceSezionale, CodCF, Imponibile, Imposta, AliqIVA, CodiceIVA, SplitP, SOS),
    ''' ANAGRAFICHE(CodiceAna, RagioneSociale, Cognome, Nome, PartitaIVA, StatoPIVA, CodiceFiscale,
    ''' Indirizzo, NumeroCivico, Comune, Nazione), CODICIIVA(CODICE, NATURA); per la Parcellazione
    ''' anche SEZIONALI (TrovaSezionaleParcellazione): i sezionali delle fatture elettroniche non
    ''' si importano.
    ''' </summary>
    Private Sub ImportaDaDatiNET(Parcellazione As Boolean, Vendite As Boolean, Acquisti As Boolean)
        ' Continua is True only for the first imported document, because it is set to False right
        ' after the first header check.
        Dim Continua As Boolean = True
        Dim ImportazioneEffettuata As Boolean = False
        Dim Db As ADODB.Connection
        ' From here on any error goes to ErrorHandler. The two early exits below come before the
        ' cursor and form state change, so nothing needs restoring there.
        On Error GoTo ErrorHandler

        If Parcellazione Then
            If Not ApriDBParcellazione() Then Exit Sub
            Db = BaseParcellazione
        Else
            If Not ApriDBFatturazione() Then Exit Sub
            Db = BaseFatturazione
        End If

        Cursor.Current = Cursors.WaitCursor
        Me.Enabled = False
        If Vendite Then
            tabModello.TabPages("UiTabVendite").Selected = True
        Else
            tabModello.TabPages("UiTabAcquisti").Selected = True
        End If

        ' The quarter number comes from the label's position in the list. For example, "III
        ' trimestre" is at index 2, giving 3.
        Dim Trimestre As Integer = Array.IndexOf(New String() {"I trimestre", "II trimestre", "III trimestre", "IV trimestre"}, lblPeriodo.Text) + 1
        ' For quarter 3 this is DateSerial(year, 7, 1), which is 1 July.
        Dim DataInizio As Date = DateSerial(AnnoModello, Trimestre * 3 - 2, 1)
        ' Day 0 of the month after the quarter is the quarter's last day. For quarter 3,
        ' DateSerial(year, 10, 0) is 30 September, and for quarter 4, month 13 day 0 gives 31
        ' December.
        Dim DataFine As Date = DateSerial(AnnoModello, Trimestre * 3 + 1, 0)

        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = Db
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        ' The period is filtered in code, not in SQL. Ordering by NDocumento then NRigo keeps each
        ' document's rows together, which both inner loops rely on to stop at the next document.
        Cmd.CommandText = "SELECT * FROM MOVIVA WHERE CodiceAz=? AND TipoRegistro=? ORDER BY NDocumento, NRigo"
        ' The company code is sent here as a number through Val, while the Abaco queries send it
        ' as text.
        Cmd.Parameters.Append(Cmd.CreateParameter("CodiceAz", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , Val(CodiceAz)))
        Cmd.Parameters.Append(Cmd.CreateParameter("TipoRegistro", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 2, IIf(Vendite, "VE", "AQ")))
        Dim RSR As New Recordset
        RSR.Open(Cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        ' Each pass handles one whole document, because both branches below advance past every row
        ' with the same NDocumento.
        Do Until RSR.EOF
            Dim NDocumento As Object = RSR.Fields("NDocumento").Value
            ' The first row's registration date decides whether the whole document is in the
            ' period. A null date makes CDate fail and goes to ErrorHandler.
            Dim DataOperazione As Date = CDate(RSR.Fields("DataRegistrazione").Value)
            Dim Sigla As String = ""
            ' This is cleared for each document so a value left by an earlier one cannot exclude
            ' this one. The sezionale lookup runs only for the Parcellazione and only when the row
            ' has a sezionale code.
            SezionaleFE = False
            If Parcellazione AndAlso Not IsDBNull(RSR.Fields("CodiceSezionale").Value) Then
                Sigla = TrovaSezionaleParcellazione(RSR.Fields("CodiceSezionale").Value)
            End If

            ' Both bounds are inclusive, so a document registered on 1 July belongs to quarter 3.
            Dim Importa As Boolean = DataOperazione >= DataInizio AndAlso DataOperazione <= DataFine AndAlso Not SezionaleFE
            If Importa Then
                ' The shared values are reset before the counterparty is read, so fields the
                ' lookup does not fill stay empty and Data starts as today's date.
                SvuotaDati()
                ' A null CodCF becomes an empty string. The lookup returns False for a missing,
                ' Italian or nationless counterparty, and the document is then skipped.
                Importa = LeggiControparteDatiNET(Db, RSR.Fields("CodCF").Value & "")
            End If

            If Importa Then
                ImportazioneEffettuata = True
                TipoDocumento = RSR.Fields("TipoDocFE").Value & ""
                If TipoDocumento = "" Then TipoDocumento = "TD01"
                ' Without a document date, Data keeps the default set by SvuotaDati.
                If Not IsDBNull(RSR.Fields("DataDoc").Value) Then Data = CDate(RSR.Fields("DataDoc").Value)
                Numero = RSR.Fields("NDoc").Value & ""
                ' Only sales numbers get the sigla appended; for example, NDoc "15" with sigla "B"
                ' becomes "15B". For the Gestionale the sigla stays empty.
                If Vendite Then Numero = Numero & Sigla
                If Acquisti Then DataRegistrazione = DataOperazione
                Rettifica_IdFile = ""
                Rettifica_Posizione = 0

                Dim Dati As String = "Documento: " & TipoDocumento & " nr. " & Numero & " del " & Data
                ' ERRORI first holds the header result, and the row check below can only add to
                ' it.
                ERRORI = ErroriControlloFormaleTestata(lblPeriodo.Text, Continua, Vendite)
                Continua = False

                Dim NrRighi As Integer = 0
                ' Rows are read until NDocumento changes. Equals compares the boxed values, so the
                ' key must have the same type on every row.
                Do Until RSR.EOF
                    If Not RSR.Fields("NDocumento").Value.Equals(NDocumento) Then Exit Do
                    ' Indices 0 to 10 give 11 IVA rows, the range SvuotaDati clears. Each further
                    ' row is logged once and still consumed, so the loop reaches the next
                    ' document.
                    If NrRighi > 10 Then
                        ScriviLogImport("Righe IVA oltre l'undicesima non importate. " & Dati)
                    Else
                        ImponibileImporto(NrRighi) = RSR.Fields("Imponibile").Value
                        Imposta(NrRighi) = RSR.Fields("Imposta").Value
                        Aliquota(NrRighi) = RSR.Fields("AliqIVA").Value
                        Natura(NrRighi) = NaturaCodiceIVADatiNET(Db, RSR.Fields("CodiceIVA").Value & "")
                        Detraibile(NrRighi) = 0
                        Deducibile(NrRighi) = False
                        EsigibilitaIVA(NrRighi) = "I"
                        If RSR.Fields("SplitP").Value Then EsigibilitaIVA(NrRighi) = "S"
                        ' SOS is tested after SplitP, so a row with both flags set ends up with D.
                        If RSR.Fields("SOS").Value Then EsigibilitaIVA(NrRighi) = "D"
                    End If
                    NrRighi += 1
                    RSR.MoveNext()
                Loop

                ' The row check always runs so its messages are produced. When the header already
                ' failed, its result is discarded so ERRORI stays True.
                If ERRORI = False Then
                    ERRORI = ErroriControlloFormaleRighi(lblPeriodo.Text, Dati, Vendite)
                Else
                    ErroriControlloFormaleRighi(lblPeriodo.Text, Dati, Vendite)
                End If
                ' This is called once per imported document, after all its rows are in the shared
                ' arrays.
                AggiungiRiga(False, Vendite, Acquisti, True)
            Else
                ' Documento fuori periodo, di un sezionale elettronico o di una controparte
                ' italiana: si passa al documento seguente.
                Do Until RSR.EOF
                    If Not RSR.Fields("NDocumento").Value.Equals(NDocumento) Then Exit Do
                    RSR.MoveNext()
                Loop
            End If
        Loop
        RSR.Close()
        Db.Close()

        Cursor.Current = Cursors.Default
        Me.Enabled = True
        ' The log opens only if at least one document was imported; otherwise the user gets a
        ' message.
        If ImportazioneEffettuata Then
            ApriLog()
        Else
            MsgBox("Non è stato trovato nessun documento da importare", vbInformation, "Controllo:")
        End If
        Exit Sub

ErrorHandler:
        ' Any answer other than "N" resumes at the statement after the failing one, possibly
        ' inside the document loops. With "N", the cursor and form are restored and the method
        ' ends.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " ImportaDaDatiNET", False) <> "N" Then
            Resume Next
        End If
        Cursor.Current = Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Carica nei dati della controparte (CF_*) l'anagrafica CodCF. False se manca o non è estera.
    ''' </summary>
    Private Function LeggiControparteDatiNET(Db As ADODB.Connection, CodCF As String) As Boolean
        ' The result stays False unless a row is found with a foreign nation.
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = Db
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        Cmd.CommandText = "SELECT * FROM ANAGRAFICHE WHERE CodiceAna=?"
        Cmd.Parameters.Append(Cmd.CreateParameter("CodiceAna", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CodCF))
        Dim RSANA As New Recordset
        RSANA.Open(Cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        If Not RSANA.EOF Then
            ' The nation is trimmed and upper-cased, so "it" also counts as Italian.
            CF_Sede_Nazione = UCase(Trim(RSANA.Fields("Nazione").Value & ""))
            If CF_Sede_Nazione <> "" And CF_Sede_Nazione <> "IT" Then
                LeggiControparteDatiNET = True
                CF_IdFiscaleIVA_IdCodice = Trim(RSANA.Fields("PartitaIVA").Value & "")
                CF_IdFiscaleIVA_IdPaese = UCase(Trim(RSANA.Fields("StatoPIVA").Value & ""))
                ' Without a VAT country, the nation of the registered office is used.
                If CF_IdFiscaleIVA_IdPaese = "" Then CF_IdFiscaleIVA_IdPaese = CF_Sede_Nazione
                ' The tax code is read only when there is no VAT number.
                If CF_IdFiscaleIVA_IdCodice = "" Then CF_CodiceFiscale = Trim(RSANA.Fields("CodiceFiscale").Value & "")
                CF_Cognome = Mid(Trim(RSANA.Fields("Cognome").Value & ""), 1, 60)
                CF_Nome = Mid(Trim(RSANA.Fields("Nome").Value & ""), 1, 60)
                ' The company name is filled only when surname and name are both empty. Line
                ' breaks are removed and the name is cut to 80 characters.
                If CF_Cognome & CF_Nome = "" Then CF_Denominazione = Mid(Replace(RSANA.Fields("RagioneSociale").Value & "", vbCrLf, ""), 1, 80)
                CF_Sede_Indirizzo = Mid(Replace(RSANA.Fields("Indirizzo").Value & "", vbCrLf, ""), 1, 60)
                CF_Sede_NumeroCivico = Mid(RSANA.Fields("NumeroCivico").Value & "", 1, 8)
                ' Foreign counterparties get a postal code of five zeros and the province EE.
                CF_Sede_CAP = "00000"
                CF_Sede_Comune = Mid(RSANA.Fields("Comune").Value & "", 1, 60)
                CF_Sede_Provincia = "EE"
                ' With neither a VAT number nor a tax code, eleven nines are used as the VAT
                ' identifier.
                If Trim(CF_IdFiscaleIVA_IdCodice & CF_CodiceFiscale) = "" Then CF_IdFiscaleIVA_IdCodice = "99999999999"
            End If
        End If
        RSANA.Close()
    End Function

    ''' <summary>
    ''' Natura (N1...) del codice IVA nella tabella CODICIIVA del Gestionale o della Parcellazione.
    ''' </summary>
    Private Function NaturaCodiceIVADatiNET(Db As ADODB.Connection, CodiceIVA As String) As String
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = Db
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        Cmd.CommandText = "SELECT NATURA FROM CODICIIVA WHERE CODICE=?"
        Cmd.Parameters.Append(Cmd.CreateParameter("CODICE", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CodiceIVA))
        Dim Rs As New Recordset
        Rs.Open(Cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        NaturaCodiceIVADatiNET = ""
        ' This returns "" when the code is missing or has no NATURA. Otherwise it returns the
        ' trimmed value cut to 4 characters, so "N3.2 " gives "N3.2".
        If Not Rs.EOF Then NaturaCodiceIVADatiNET = Strings.Left(Trim(Rs.Fields("NATURA").Value & ""), 4)
        Rs.Close()
    End Function

#End Region

#Region "Abaco Enterprise"

    ''' <summary>
    ''' Sigla del registro IVA vendite NRegistro (LibriContabili.Sigla) da aggiungere al numero dei
    ''' documenti; "" se non c'è.
    ''' </summary>
    Private Function ABacoSiglaRegistri(NRegistro As Object) As String
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = BaseAbaco
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        Cmd.CommandText = "SELECT Sigla FROM LibriContabili WHERE CodiceAz=? AND TipoRegistro='VE' AND NRegistro=?"
        Cmd.Parameters.Append(Cmd.CreateParameter("CodiceAz", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CodiceAz))
        ' CDbl raises an error on a null or non-numeric register number.
        Cmd.Parameters.Append(Cmd.CreateParameter("NRegistro", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , CDbl(NRegistro)))
        Dim Rs As New Recordset
        ' A forward-only cursor is enough because only the first row is read. The result is ""
        ' when no row matches.
        Rs.Open(Cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ABacoSiglaRegistri = ""
        If Not Rs.EOF Then ABacoSiglaRegistri = Trim(Rs.Fields("Sigla").Value & "")
        Rs.Close()
    End Function

    ''' <summary>
    ''' True quando il documento NTestata del registro vendite è un'autofattura (tipo documento
    ''' TD16-TD20 su una delle sue righe del periodo): non va nell'elenco delle fatture emesse.
    ''' </summary>
    Private Function AbacoVenditaAutofattura(Filtro As String, TipoRegistro As String, NRegistro As Object, NTestata As Object) As Boolean
        AbacoVenditaAutofattura = False
        ' Any register other than VE returns False without running a query.
        If TipoRegistro <> "VE" Then Exit Function
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = BaseAbaco
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        ' Filtro è il filtro del periodo già composto dal chiamante.
        Cmd.CommandText = "SELECT TipoDocFE FROM MovIVA WHERE CodiceAz=?" & Filtro & " AND TipoRegistro='VE' AND NRegistro=? AND NTestata=?"
        ' Parameters are bound by position. Filtro sits right after the first placeholder, so it
        ' must start with " AND" and add no placeholders of its own, or the values would bind to
        ' the wrong ones.
        Cmd.Parameters.Append(Cmd.CreateParameter("CodiceAz", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CodiceAz))
        Cmd.Parameters.Append(Cmd.CreateParameter("NRegistro", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , CDbl(NRegistro)))
        Cmd.Parameters.Append(Cmd.CreateParameter("NTestata", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , CDbl(NTestata)))
        Dim Rs As New Recordset
        Rs.Open(Cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' Every row is scanned, so one TD16 to TD20 row among others is enough to return True.
        Do Until Rs.EOF
            Select Case UCase(Trim(Rs.Fields("TipoDocFE").Value & ""))
                Case "TD16", "TD17", "TD18", "TD19", "TD20"
                    AbacoVenditaAutofattura = True
            End Select
            Rs.MoveNext()
        Loop
        Rs.Close()
    End Function

    ''' <summary>
    ''' True quando l'anagrafica CodiceAna ha il flag dell'elenco clienti (vendite) o fornitori
    ''' (acquisti): Anagrafiche.ElencoClienti / ElencoFornitori.
    ''' </summary>
    Private Function AbacoCliForConFlagElencoClifor(Vendite As Boolean, Acquisti As Boolean, CodiceAna As Object) As Boolean
        ' The column depends only on Vendite, so the name concatenated into the SQL is always one
        ' of these two fixed names.
        Dim Campo As String = IIf(Vendite, "ElencoClienti", "ElencoFornitori")
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = BaseAbaco
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        Cmd.CommandText = "SELECT " & Campo & " FROM Anagrafiche WHERE CodiceAna=?"
        Cmd.Parameters.Append(Cmd.CreateParameter("CodiceAna", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CodiceAna & ""))
        Dim Rs As New Recordset
        Rs.Open(Cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        AbacoCliForConFlagElencoClifor = False
        If Not Rs.EOF Then
            ' A missing row or a null flag gives False.
            If Not IsDBNull(Rs.Fields(0).Value) Then AbacoCliForConFlagElencoClifor = CBool(Rs.Fields(0).Value)
        End If
        Rs.Close()
    End Function

    ''' <summary>
    ''' Natura (N1...) del codice IVA di Abaco (CodiciIVA.Natura); "" se il codice non ha natura.
    ''' Un codice assente nella tabella si annota nel log dell'importazione (Dati = documento).
    ''' </summary>
    Private Function CodiceIVAAbacoNatura(CodiceIVA As Object, Dati As String, IntraUE As Boolean) As String
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = BaseAbaco
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        Cmd.CommandText = "SELECT Natura FROM CodiciIVA WHERE CodiceIVA=?"
        Cmd.Parameters.Append(Cmd.CreateParameter("CodiceIVA", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CodiceIVA & ""))
        Dim Rs As New Recordset
        Rs.Open(Cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        CodiceIVAAbacoNatura = ""
        ' A missing code is logged with the document description and gives "". A code found with a
        ' null Natura also gives "" but is not logged.
        If Rs.EOF Then
            ScriviLogImport("Codice IVA " & CodiceIVA & " non trovato. " & Dati)
        Else
            CodiceIVAAbacoNatura = Strings.Left(Trim(Rs.Fields("Natura").Value & ""), 4)
        End If
        Rs.Close()
    End Function

#End Region

End Class
