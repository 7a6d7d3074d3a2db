Imports System.Xml.Serialization

''' <summary>
''' Valori comuni della DLL (connessione, documento XML in costruzione, percorsi) e funzioni di
''' servizio usate dai costruttori e dall'import dei file DatiFattura.
''' </summary>
Module basCostanti

    Public docXMLFatture As Xml.XmlDocument
    Public Base As ADODB.Connection
    Public CodAnaAzienda As String = ""
    Public BaseConnStr As String = ""
    Public CartellaDtb As String = ""
    Public PathAlllegati As String = ""
    Public CartellaProgramma As String = ""
    Public ANNOMDELLO As String = ""
    Public FoglioStile As Boolean = False
    Public NomeFileXml As String = ""

    ''' <summary> Toglie i caratteri che il tracciato non ammette (fuori da Basic Latin e Latin-1). </summary>
    Public Function ControlloCaratteri(ByVal Testo As String) As String
        Dim Risultato As New System.Text.StringBuilder
        For Each Carattere As Char In Testo
            Select Case AscW(Carattere)
                Case Is < 32
                    Risultato.Append(" ")
                ' These two curly single quotes and the next two curly double quotes are above
                ' 255, but Select Case takes the first matching case, so they become plain ASCII
                ' quotes instead of reaching the Is > 255 branch.
                Case &H2018, &H2019
                    Risultato.Append("'")
                Case &H201C, &H201D
                    Risultato.Append("""")
                ' FormD splits a letter from its accent, and the first character is kept only if
                ' it is in Latin-1. For example, U+0151 (o with double acute) gives "o", while the
                ' euro sign does not decompose and becomes a space.
                Case Is > 255
                    ' lettera accentata fuori Latin-1: resta la lettera base
                    Dim Lettera As Char = Carattere.ToString.Normalize(System.Text.NormalizationForm.FormD)(0)
                    Risultato.Append(If(AscW(Lettera) < 256, Lettera, " "c))
                Case Else
                    Risultato.Append(Carattere)
            End Select
        Next
        ' Trim drops leading and trailing spaces, including those put there in place of control
        ' characters, so a text made only of control characters returns "".
        Return Trim(Risultato.ToString)
    End Function

    ''' <summary> Data nel formato xs:date (aaaa-mm-gg). </summary>
    Public Function FormattaData(ByVal Data As Object) As String
        ' Both Null from a recordset and Nothing give "" instead of failing in CDate.
        If IsDBNull(Data) OrElse Data Is Nothing Then Return ""
        ' The format gives four-digit year, then month and day, zero-padded. For example, 5 March
        ' 2021 gives "2021-03-05", with no time part.
        Return Format(CDate(Data), "yyyy-MM-dd")
    End Function

    ''' <summary> Importi e aliquote con due decimali e il punto come separatore. </summary>
    Public Function FormattaNr(ByVal Numero As Object) As String
        If IsDBNull(Numero) OrElse Numero Is Nothing Then Return ""
        ' The invariant culture keeps the dot whatever the PC settings, and there is no thousands
        ' separator. For example, 1234.5 gives "1234.50" and -3.1 gives "-3.10".
        Return CDec(Numero).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary> Trimestre di una data, nella forma che il programma legge in FRONTESPIZIO.PERIODO. </summary>
    Public Function PeriodoStringa(ByVal Data As Date) As String
        ' Each month maps to its quarter, giving exactly the strings that
        ' ErroriControlloFormaleTestata matches in its Select Case. For example, 15 May gives "II
        ' trimestre".
        Select Case Data.Month
            Case 1 To 3
                Return "I trimestre"
            Case 4 To 6
                Return "II trimestre"
            Case 7 To 9
                Return "III trimestre"
            Case Else
                Return "IV trimestre"
        End Select
    End Function

    ''' <summary> Il file è valido se si rilegge secondo il tracciato DatiFattura. </summary>
    Public Function ValidaFile(ByVal NomeFile As String) As Boolean
        ' Any failure is logged and returns False rather than propagating. This covers a missing
        ' file, a root or namespace different from DatiFattura v2.0, or a value outside the
        ' enumerations.
        Try
            Using Lettore As New IO.StreamReader(NomeFile)
                Dim Dati As DatiFatturaType = New XmlSerializer(GetType(DatiFatturaType)).Deserialize(Lettore)
                ' Item stays Nothing when the root has neither a DTE nor a DTR child, so such a
                ' file counts as not valid.
                Return Dati.Item IsNot Nothing
            End Using
        Catch ex As Exception
            GestioneErroreNet(0, ex.Message, "ValidaFile", True)
            Return False
        End Try
    End Function

    ''' <summary> Prossimo IDCOMUNICAZIONE dal contatore CONTATOREFRONTESPIZIO. </summary>
    Public Function TrovaIDContatore() As Long
        Dim Rs As New ADODB.Recordset
        ' A keyset cursor with optimistic locking makes the recordset updatable. Only its first
        ' row is read and changed.
        Rs.Open("SELECT * FROM CONTATOREFRONTESPIZIO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' With an empty table the counter starts at 1. Otherwise it is incremented and saved
        ' before being returned, so each call hands out a new number.
        If Rs.EOF Then
            Rs.AddNew()
            Rs("ID").Value = 1
        Else
            Rs("ID").Value = Rs("ID").Value + 1
        End If
        Rs.Update()
        TrovaIDContatore = Rs("ID").Value
        Rs.Close()
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Salva l'anagrafica dell'azienda del file importato e ne restituisce il codice: aggiorna
    ''' l'azienda CodiceAZ (trovata per partita IVA) o ne crea una nuova. Il contatore degli invii del
    ''' trasmittente viene creato se manca, mai riportato indietro.
    ''' </summary>
    Public Function SalvaAZIENDE(ByVal CodiceFiscale As String, ByVal IdFiscaleIVA_IdPaese As String, ByVal IdFiscaleIVA_IdCodice As String,
                            ByVal Denominazione As String, ByVal Nome As String, ByVal Cognome As String,
                            ByVal Sede_Indirizzo As String, ByVal Sede_NumeroCivico As String, ByVal Sede_CAP As String,
                            ByVal Sede_Comune As String, ByVal Sede_Provincia As String, ByVal Sede_Nazione As String,
                            ByVal StabileOrganizzazione_Indirizzo As String, ByVal StabileOrganizzazione_NumeroCivico As String, ByVal StabileOrganizzazione_CAP As String,
                            ByVal StabileOrganizzazione_Comune As String, ByVal StabileOrganizzazione_Provincia As String, ByVal StabileOrganizzazione_Nazione As String,
                            ByVal RappresentanteFiscale_IdPaese As String, ByVal RappresentanteFiscale_IdCodice As String, ByVal RappresentanteFiscale_Denominazione As String,
                            ByVal RappresentanteFiscale_Nome As String, ByVal RappresentanteFiscale_Cognome As String, ByVal ABACO As Boolean, ByVal GESTIONALE As Boolean,
                            ByVal PARCELLAZIONE As Boolean, ByVal CodiceAnaABACO_GEST_PARC As String, ByVal CFTrasmittente As String,
                            ByVal ProgressivoInvio As Long, ByVal CodiceAZ As String) As String

        ' An empty code means a new company, and it gets the first free number from
        ' CreaCodiceAzienda.
        If CodiceAZ = "" Then CodiceAZ = CreaCodiceAzienda()

        ' The company is looked up by CodiceAz, so a code that is not yet in AZIENDE creates a new
        ' row with that code.
        Dim RSAzi As ADODB.Recordset = ApriConValore("SELECT * FROM AZIENDE WHERE CodiceAz=?", CodiceAZ, ADODB.LockTypeEnum.adLockOptimistic)
        If RSAzi.EOF = True Then
            RSAzi.AddNew()
            RSAzi.Fields("CodiceAz").Value = CodiceAZ
            ' The ABACO, GESTIONALE and PARCELLAZIONE flags are written only when the row is
            ' created. An existing company keeps its own values.
            RSAzi.Fields("ABACO").Value = ABACO
            RSAzi.Fields("GESTIONALE").Value = GESTIONALE
            RSAzi.Fields("PARCELLAZIONE").Value = PARCELLAZIONE
        End If
        RSAzi.Fields("CodiceFiscale").Value = CodiceFiscale
        ' An empty country code is saved as "IT".
        RSAzi.Fields("IdFiscaleIVA_IdPaese").Value = IIf(Len(IdFiscaleIVA_IdPaese) = 0, "IT", IdFiscaleIVA_IdPaese)
        RSAzi.Fields("IdFiscaleIVA_IdCodice").Value = IdFiscaleIVA_IdCodice
        RSAzi.Fields("Denominazione").Value = Denominazione
        RSAzi.Fields("Nome").Value = Nome
        RSAzi.Fields("Cognome").Value = Cognome
        RSAzi.Fields("Sede_Indirizzo").Value = Sede_Indirizzo
        RSAzi.Fields("Sede_NumeroCivico").Value = Sede_NumeroCivico
        RSAzi.Fields("Sede_CAP").Value = Sede_CAP
        RSAzi.Fields("Sede_Comune").Value = Sede_Comune
        RSAzi.Fields("Sede_Provincia").Value = Sede_Provincia
        RSAzi.Fields("Sede_Nazione").Value = Sede_Nazione
        RSAzi.Fields("StabileOrganizzazione_Indirizzo").Value = StabileOrganizzazione_Indirizzo
        RSAzi.Fields("StabileOrganizzazione_NumeroCivico").Value = StabileOrganizzazione_NumeroCivico
        RSAzi.Fields("StabileOrganizzazione_CAP").Value = StabileOrganizzazione_CAP
        RSAzi.Fields("StabileOrganizzazione_Comune").Value = StabileOrganizzazione_Comune
        RSAzi.Fields("StabileOrganizzazione_Provincia").Value = StabileOrganizzazione_Provincia
        RSAzi.Fields("StabileOrganizzazione_Nazione").Value = StabileOrganizzazione_Nazione
        RSAzi.Fields("RappresentanteFiscale_IdPaese").Value = RappresentanteFiscale_IdPaese
        RSAzi.Fields("RappresentanteFiscale_IdCodice").Value = RappresentanteFiscale_IdCodice
        RSAzi.Fields("RappresentanteFiscale_Denominazione").Value = RappresentanteFiscale_Denominazione
        RSAzi.Fields("RappresentanteFiscale_Nome").Value = RappresentanteFiscale_Nome
        RSAzi.Fields("RappresentanteFiscale_Cognome").Value = RappresentanteFiscale_Cognome
        RSAzi.Fields("CFTRASMITTENTE").Value = CFTrasmittente
        RSAzi.Update()
        RSAzi.Close()

        ' RSAzi is reused for the transmitter's send counter. An existing row is left untouched,
        ' so ProgressivoInvio only sets the starting value of a new row.
        RSAzi = ApriConValore("SELECT * FROM PROGRESSIVOINVIO WHERE CODICEFISCALE=?", CFTrasmittente, ADODB.LockTypeEnum.adLockOptimistic)
        If RSAzi.EOF = True Then
            RSAzi.AddNew()
            RSAzi.Fields("CODICEFISCALE").Value = CFTrasmittente
            RSAzi.Fields("NRPROGRESSIVOINVIO").Value = ProgressivoInvio
            RSAzi.Update()
        End If
        RSAzi.Close()
        RSAzi = Nothing

        Return CodiceAZ
    End Function

    ''' <summary>
    ''' Primo codice libero a partire dal numero di aziende, non usato in AZIENDE né dai file creati
    ''' (FILECREATI), come fa il programma quando crea un'azienda.
    ''' </summary>
    Private Function CreaCodiceAzienda() As String
        Dim rst As New ADODB.Recordset
        Dim Numero As Long
        ' The search starts at the number of companies. For example, with codes "1" to "5" it
        ' starts at 5, finds it taken, and returns "6".
        rst.Open("SELECT COUNT(*) FROM AZIENDE", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Numero = rst.Fields(0).Value
        rst.Close()
        ' A number is skipped if it is used in either table, so a code still referenced by created
        ' files is not reused.
        Do While CodiceUsato("SELECT * FROM AZIENDE WHERE CodiceAz=?", Numero) OrElse CodiceUsato("SELECT * FROM FILECREATI WHERE CodiceAz=?", Numero)
            Numero = Numero + 1
        Loop
        Return CStr(Numero)
    End Function

    Private Function CodiceUsato(ByVal Sql As String, ByVal Numero As Long) As Boolean
        Dim rst As ADODB.Recordset = ApriConValore(Sql, CStr(Numero), ADODB.LockTypeEnum.adLockReadOnly)
        ' A number is in use when the query returns at least one row.
        CodiceUsato = Not rst.EOF
        rst.Close()
    End Function

    Private Function ApriConValore(ByVal Sql As String, ByVal Valore As String, ByVal Blocco As ADODB.LockTypeEnum) As ADODB.Recordset
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = Base
        Cmd.CommandText = Sql
        ' The value is bound as a Unicode text parameter. Its size is at least 1, because an empty
        ' value has length 0, and "" & Valore turns Nothing into "".
        Cmd.Parameters.Append(Cmd.CreateParameter("Valore", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Valore)), "" & Valore))
        ApriConValore = New ADODB.Recordset
        ' The keyset cursor lets SalvaAZIENDE update or add rows when the lock passed is
        ' optimistic. Read-only callers pass adLockReadOnly.
        ApriConValore.Open(Cmd, , ADODB.CursorTypeEnum.adOpenKeyset, Blocco)
    End Function

End Module
