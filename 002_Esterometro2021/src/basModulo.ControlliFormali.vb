' Checks the fields of a loaded tax document for formal errors, hands out sequential IDs from a
' table counter, and shows the resulting log. The checks read module-level variables that are
' filled elsewhere: the header fields (TipoDocumento, Numero, Data, the party codes) and per-line
' arrays indexed 0 to 10. Each failed rule writes a message through ScriviLogImport, tagged with a
' document reference. The function then returns True, so the caller can collect every error in one
' pass. Calling ErroriControlloFormaleTestata with CreaLog True sets NfileLOG, and ApriLog later
' looks for that file name in CartellaLocale.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.IO

Partial Module basModulo

    'Documento totale

    'Dettaglio Righe

    Public Function TrovaIDContatore() As Long
        ' This starting value is always replaced by the stored ID when Update succeeds.
        TrovaIDContatore = 1
        Dim Rs As New ADODB.Recordset
        ' The keyset cursor and the optimistic lock make the recordset updatable. Only the
        ' first row of CONTATOREFRONTESPIZIO is used as the counter.
        Rs.Open("SELECT * FROM CONTATOREFRONTESPIZIO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' An empty table gets its first row with ID 1. Otherwise the existing ID goes up by one,
        ' so a stored 7 becomes 8, and 8 is returned.
        If Rs.EOF Then
            Rs.AddNew()
            Rs("ID").Value = 1
        Else
            Rs("ID").Value = Rs("ID").Value + 1
        End If
        ' The value is read back only after Update, so the result is the ID that was written to
        ' the table.
        Rs.Update()
        TrovaIDContatore = Rs("ID").Value
        Rs.Close()
        Rs = Nothing
    End Function


    ''' <summary>
    ''' Periodo and DTE are not read here. RifDoc is only appended to each log message. The result
    ''' is True if any line fails at least one rule.
    ''' </summary>
    Public Function ErroriControlloFormaleRighi(Periodo As String, RifDoc As String, DTE As Boolean) As Boolean
        ErroriControlloFormaleRighi = False
        Try
            ' There are eleven line slots, 0 to 10, and every one is checked on its own.
            For c As Integer = 0 To 10
                ' A slot is treated as used only when taxable amount plus tax plus rate is
                ' nonzero. A slot where all three are zero is skipped completely.
                If ImponibileImporto(c) + Imposta(c) + Aliquota(c) <> 0 Then
                    ' Code 00400 and code 00401 pair up: a zero rate needs a Natura code, and a
                    ' positive rate must have none.
                    If Aliquota(c) = 0 Then
                        If Len(Natura(c)) = 0 Then
                            ScriviLogImport("Codice errore 00400 in caso di aliquota a 0, il campo natura è obbligatorio. " & RifDoc)
                            ErroriControlloFormaleRighi = True
                        End If
                    End If
                    If Aliquota(c) > 0 Then
                        If Len(Natura(c)) > 0 Then
                            ScriviLogImport("Codice errore 00401 in caso di aliquota diversa da 0, il campo natura non deve essere compilato. " & RifDoc)
                            ErroriControlloFormaleRighi = True
                        End If
                    End If
                    ' The rate must be given as a percentage. A rate of 0.22 is flagged, while 22
                    ' passes. A negative rate such as -5 is also below 1 and nonzero, so it is
                    ' flagged too.
                    If Aliquota(c) <> 0 And Aliquota(c) < 1 Then
                        ScriviLogImport("Codice errore 00424 aliquota non indicata in termini di percentuali. " & RifDoc)
                        ErroriControlloFormaleRighi = True
                    End If
                    ' Controllo00434 receives rate, tax and taxable amount in that order. Only a
                    ' False result is logged.
                    If Controllo00434(Aliquota(c), Imposta(c), ImponibileImporto(c)) = False Then
                        ScriviLogImport("Codice errore 00434 imposta e aliquota non coerenti. " & RifDoc)
                        ErroriControlloFormaleRighi = True
                    End If
                    ' A nonzero Detraibile together with Deducibile True is reported as a
                    ' conflict.
                    If Not Detraibile(c) = 0 Then
                        If Deducibile(c) = True Then
                            ScriviLogImport("Codice errore 00435 il documento non può essere detraibile e deducibile contemporaneamente. " & RifDoc)
                            ErroriControlloFormaleRighi = True
                        End If
                    End If


                    ' Only the listed codes are accepted. For example, "N2" without a sub-code and
                    ' "N6" both fall to Case Else.
                    If Len(Natura(c)) > 0 Then
                        Select Case Natura(c)
                            Case ""
                            Case "N1"
                            Case "N2.1"
                            Case "N2.2"
                            Case "N3.1"
                            Case "N3.2"
                            Case "N3.3"
                            Case "N3.4"
                            Case "N3.5"
                            Case "N3.6"
                            Case "N4"
                            Case "N5"
                            Case "N7"
                            Case Else
                                ScriviLogImport("Natura non valida, valori ammessi N1 N2.X N3.X N4 N5 N7. " & RifDoc)
                                ErroriControlloFormaleRighi = True
                        End Select
                    End If

                    ' The DBNull test comes before Len, so a database null skips the check instead
                    ' of reaching the Select.
                    If Not IsDBNull(EsigibilitaIVA(c)) Then
                        If Len(EsigibilitaIVA(c)) > 0 Then
                            Select Case EsigibilitaIVA(c)
                                Case ""
                                Case "I"
                                Case "D"
                                Case "S"
                                Case Else
                                    ScriviLogImport("Esigibilità non valida, valori ammessi I D S. " & RifDoc)
                                    ErroriControlloFormaleRighi = True
                            End Select
                        End If
                    End If

                End If
            Next
        Catch ex As Exception

            ' After an exception, the error is passed to GestioneERRORE. The function then returns
            ' whatever flag had been set before the failure.
            GestioneERRORE(0, ex.Message, "EseguiControlloFormaleRighi", False)
        End Try
    End Function

    ''' <summary>
    ''' The result is True if any header rule fails. The same value is copied to ERRORI, but only
    ''' when no exception occurs.
    ''' </summary>
    Public Function ErroriControlloFormaleTestata(Periodo As String, CreaLog As Boolean, DTE As Boolean) As Boolean
        ErroriControlloFormaleTestata = False
        Try
            Dim Data1 As Date, Data2 As Date
            Dim Errore As Boolean
            Dim DocAnalizzato As String = ""
            ' The current date-time text has slashes, dots, colons, backslashes and spaces
            ' removed, so it can serve as a file name. When CreaLog is False, the previous
            ' NfileLOG is kept.
            If CreaLog = True Then
                NfileLOG = Now.ToString
                NfileLOG = Replace(NfileLOG, "/", "", , , CompareMethod.Binary)
                NfileLOG = Replace(NfileLOG, ".", "", , , CompareMethod.Binary)
                NfileLOG = Replace(NfileLOG, ":", "", , , CompareMethod.Binary)
                NfileLOG = Replace(NfileLOG, "\", "", , , CompareMethod.Binary)
                NfileLOG = Replace(NfileLOG, " ", "", , , CompareMethod.Binary)
                NfileLOG = NfileLOG & ".txt"
            End If
            ' Periodo selects the inclusive start and end of a quarter. The strings are converted
            ' to Date under Option Strict Off. Any other Periodo leaves both bounds at the default
            ' Date value.
            Select Case Periodo
                Case "I trimestre"
                    Data1 = "01/01/2021" : Data2 = "31/03/2021"
                Case "II trimestre"
                    Data1 = "01/04/2021" : Data2 = "30/06/2021"
                Case "III trimestre"
                    Data1 = "01/07/2021" : Data2 = "30/09/2021"
                Case "IV trimestre"
                    Data1 = "01/10/2021" : Data2 = "31/12/2021"
            End Select
            If DTE Then
                DocAnalizzato = "Documento emesso " & TipoDocumento & " numero " & Numero & " data " & Data
            Else
                DocAnalizzato = "Documento ricevuto " & TipoDocumento & " numero " & Numero & " data " & Data
            End If
            ' Trim makes a number made only of spaces count as missing.
            If Len(Trim(Numero)) = 0 Then
                ScriviLogImport("Numero documento non presente " & DocAnalizzato)
                ErroriControlloFormaleTestata = True
            End If

            ' Both listed groups are accepted without further action. Any other document type is
            ' logged as invalid.
            Select Case TipoDocumento
                Case "TD01", "TD04", "TD05", "TD07", "TD08", "TD10", "TD11", "TD12"

                Case "TD02", "TD03", "TD06", "TD09", "TD16", "TD17", "TD18", "TD19", "TD20", "TD21", "TD22", "TD23", "TD24", "TD25", "TD26", "TD27"
                Case Else
                    ScriviLogImport("Tipo documento non valido, valori ammessi TDnn. " & DocAnalizzato)
                    ErroriControlloFormaleTestata = True
            End Select

            ' An error is logged only when both the VAT id and the tax code are empty.
            If Len(CF_IdFiscaleIVA_IdCodice) = 0 And Len(CF_CodiceFiscale) = 0 Then
                ScriviLogImport("Codice Fiscale o Partita IVA obbligatorio. " & DocAnalizzato)
                ErroriControlloFormaleTestata = True
            End If

            ' A received document (DTE False) also needs the VAT id itself, so a tax code alone is
            ' not enough.
            If DTE = False Then
                If Len(CF_IdFiscaleIVA_IdCodice) = 0 Then
                    ScriviLogImport("Partita IVA obbligatoria per fatture ricevute. " & DocAnalizzato)
                    ErroriControlloFormaleTestata = True
                End If
            End If

            ' The VAT id check is skipped for this exact value and for an empty id.
            If CF_IdFiscaleIVA_IdCodice <> "99999999999" Then
                If Len(CF_IdFiscaleIVA_IdCodice) > 0 Then
                    If CheckPartitaIVA(CF_IdFiscaleIVA_IdCodice, CF_IdFiscaleIVA_IdPaese) = False Then
                        ScriviLogImport("Partita IVA non valida cessionario. " & DocAnalizzato)
                        ErroriControlloFormaleTestata = True
                    End If
                End If
            End If

            ' The representative's VAT id is checked against its own country code.
            If Len(CF_RappresentanteFiscale_IdCodice) > 0 Then
                If CheckPartitaIVA(CF_RappresentanteFiscale_IdCodice, CF_RappresentanteFiscale_IdPaese) = False Then
                    ScriviLogImport("Partita IVA non valida rappresentante fiscale cessionario. " & DocAnalizzato)
                    ErroriControlloFormaleTestata = True
                End If
            End If

            ' The tax code is validated only when the country is IT. VerificaStaroEstero, however,
            ' runs whenever a tax code is present.
            If Len(CF_CodiceFiscale) > 0 Then
                If CF_IdFiscaleIVA_IdPaese = "IT" Then
                    If CheckCodFiscale(CF_CodiceFiscale) = False Then
                        ScriviLogImport("Codice fiscale non valido cessionario. " & DocAnalizzato)
                        ErroriControlloFormaleTestata = True
                    End If
                End If

                If VerificaStaroEstero(CF_IdFiscaleIVA_IdPaese, "", "Cedente ", DocAnalizzato, True, False) = False Then ErroriControlloFormaleTestata = True
            End If
            ' A missing country sets the error result and writes a log line.
            If CF_Sede_Nazione = "" Then
                ScriviLogImport("Nazione sede obbligatoria. " & DocAnalizzato)
                ErroriControlloFormaleTestata = True
            End If
            ' This call runs even when no representative is given, and a False result marks the
            ' document as erroneous.
            If VerificaStaroEstero(CF_RappresentanteFiscale_IdPaese, "", "Rappresentante fiscale Cedente", DocAnalizzato, True, False) = False Then ErroriControlloFormaleTestata = True

            Select Case TipoDocumento
                Case "TD07", "TD08"
            End Select

            ' For issued documents, Data must lie within the period bounds, inclusive. Errore is
            ' set True when the date is inside the range, so only a False value produces the log
            ' line.
            If DTE Then
                Errore = False
                If Data >= Data1 Then
                    If Data <= Data2 Then
                        Errore = True
                    End If
                End If
                If Errore = False Then
                    ScriviLogImport("Data documento non compresa nel periodo: " & Periodo & " " & DocAnalizzato)
                    ErroriControlloFormaleTestata = True
                End If
            Else
                ' For received documents the registration date is checked instead. Both sides go
                ' through FormatDateTime ShortDate and back through CDate, so times of day are
                ' ignored.
                Errore = False
                If CDate(FormatDateTime(DataRegistrazione, DateFormat.ShortDate)) >= CDate(FormatDateTime(Data1, DateFormat.ShortDate)) Then
                    If CDate(FormatDateTime(DataRegistrazione, DateFormat.ShortDate)) <= CDate(FormatDateTime(Data2, DateFormat.ShortDate)) Then
                        Errore = True
                    End If
                End If
                If Errore = False Then
                    ScriviLogImport("Data registrazione non compresa nel periodo: " & Periodo & " " & DocAnalizzato)
                    ErroriControlloFormaleTestata = True
                End If
                'Se l'anno della data registrazione è diverso dall'anno di riferimento scartare il documento
                If Year(DataRegistrazione) <> AnnoModello Then
                    ScriviLogImport("Data registrazione non gestita, anno di riferimento " & AnnoModello & " " & DocAnalizzato)
                    ErroriControlloFormaleTestata = True
                End If
                'La data di emissione fatture deve essere minore o uguale della data registrazione
                If CDate(FormatDateTime(Data, DateFormat.ShortDate)) > CDate(FormatDateTime(DataRegistrazione, DateFormat.ShortDate)) Then
                    ScriviLogImport("Data registrazione antecedente alla data documento " & DocAnalizzato)
                    ErroriControlloFormaleTestata = True
                End If
            End If
            ERRORI = ErroriControlloFormaleTestata
        Catch ex As Exception

            GestioneERRORE(0, ex.Message, "EseguiControlloFormaleTestata", False)
        End Try
    End Function

    ''' <summary>
    ''' An existing log file leads to an information message and then opens the file with ApriLink.
    ''' When no file exists, the check is reported as passed.
    ''' </summary>
    Public Sub ApriLog()
        Try

            Dim Nfile As String
            ' NfileLOG must already have been set by ErroriControlloFormaleTestata with CreaLog
            ' True, otherwise an older or empty name is used.
            Nfile = CartellaLocale & "\" & NfileLOG
            If File.Exists(Nfile) Then
                MsgBox("Attenzione, verrà visualizzato un file di log con l'elenco degli errori e dei messaggi di avviso riscontrati", vbInformation, "Controllo:")
                ApriLink(Nfile)
            Else
                MsgBox("Controllo superato", vbInformation, "Controllo:")
            End If
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "ApriLog", False)

        End Try
    End Sub

End Module
