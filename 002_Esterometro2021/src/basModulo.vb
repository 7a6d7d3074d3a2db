' Module-wide state and helpers shared by the program. It holds the connections to the local
' database and to optional external accounting databases, along with buffers for the current
' company and document, plus helpers for update checks, licence checks and company records. Base
' is not opened here, and every query against it needs an open connection. SalvaAZIENDE writes a
' company row and the transmitter's send counter, generating a code through CreaCodiceAzienda when
' CodiceAz is empty. ProgressivoInvioTrasmittente reads that counter so callers can pass it back
' unchanged. Most errors go through GestioneERRORE, where an "N" answer ends the program.
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports System.IO

Imports System.Environment



Partial Module basModulo

    ''' <summary>
    ''' The trailing backslash lets callers append a file name directly.
    ''' </summary>
    Public strAppPath As String = My.Application.Info.DirectoryPath & "\"

    Public LimiteMB As Integer = 7000

    Public AmbienteDITest As Boolean = False

    Public NomeFileXmlAnt As String
    'IDCOMUNICAZIONE PER SPEZZAMENTO (COMUNICAZIONI SUPERIORI A 7MB)
    Public IdComunicazioneSpezzatoLista As New Collection
    Public MessaggioSpezzamento As Boolean
    Public MessaggioSpezzamentoSINO As Boolean

    Public CartellaLocale As String
    Public NfileLOG As String
    ''' <summary>
    ''' Every query in this module except the external-database checks runs on this connection; it
    ''' is created when the module loads but opened elsewhere.
    ''' </summary>
    Public Base As New ADODB.Connection
    ''' <summary>
    ''' Opened by ApriDBAbaco, which also reads its State to decide its result.
    ''' </summary>
    Public BaseAbaco As New ADODB.Connection
    ''' <summary>
    ''' ApriDBFatturazione and ApriDBParcellazione assign a new Connection to these two on each
    ''' call, so one obtained before a call is not the one opened by it.
    ''' </summary>
    Public BaseFatturazione As New ADODB.Connection
    Public BaseParcellazione As New ADODB.Connection

    'ABACO
    Public ConnessioneFatturazione As String
    Public ConnessioneParcellazione As String
    ''' <summary>
    ''' Shared with SalvaAZIENDE, which fills it only when it is empty; a non-empty value is kept
    ''' and selects the AZIENDE row that gets updated.
    ''' </summary>
    Public CodiceAz As String
    Public AziendaAbaco As Boolean
    Public AziendaFatturazione As Boolean
    Public AziendaParcellazione As Boolean


    Public RisultatoRicerca As String
    Public RisultatoRicerca1 As String
    Public RisultatoRicerca2 As String
    Public RisultatoRicerca3 As String
    Public RisultatoRicerca4 As String
    Public RisultatoRicerca5 As String
    Public RisultatoRicerca6 As String
    Public RisultatoRicerca7 As String
    Public RisultatoRicerca8 As String
    Public RisultatoRicerca9 As String


    Public CartellaDtb As String
    Public ConnessioneVista As String
    Public PathAllegati As String

    Public Const AnnoModello As Long = 2021
    Public NFilefirmatoEsterno As String


    Public IDTESTATA As Long


    Public CF_IdFiscaleIVA_IdPaese As String
    Public CF_IdFiscaleIVA_IdCodice As String
    Public CF_CodiceFiscale As String
    Public CF_Denominazione As String
    Public CF_Nome As String
    Public CF_Cognome As String
    Public CF_Sede_Indirizzo As String
    Public CF_Sede_NumeroCivico As String
    Public CF_Sede_CAP As String
    Public CF_Sede_Comune As String
    Public CF_Sede_Provincia As String
    Public CF_Sede_Nazione As String
    Public CF_StabileOrganizzazione_Indirizzo As String
    Public CF_StabileOrganizzazione_NumeroCivico As String
    Public CF_StabileOrganizzazione_CAP As String
    Public CF_StabileOrganizzazione_Comune As String
    Public CF_StabileOrganizzazione_Provincia As String
    Public CF_StabileOrganizzazione_Nazione As String
    Public CF_RappresentanteFiscale_IdPaese As String
    Public CF_RappresentanteFiscale_IdCodice As String
    Public CF_RappresentanteFiscale_Denominazione As String
    Public CF_RappresentanteFiscale_Nome As String
    Public CF_RappresentanteFiscale_Cognome As String


    Public TipoDocumento As String
    Public Data As Date
    Public DataRegistrazione As Date
    Public Numero As String


    ''' <summary>
    ''' Visual Basic array bounds are inclusive: Dato has 37 slots (0 to 36) and each array below
    ''' declared with 10 has 11 slots (0 to 10).
    ''' </summary>
    Public Dato(36) As Object
    Public Imposta(10) As Decimal
    Public Aliquota(10) As Decimal
    Public ImponibileImporto(10) As Decimal
    Public Natura(10) As String
    Public Detraibile(10) As Decimal
    Public Deducibile(10) As Boolean
    Public EsigibilitaIVA(10) As String
    Public Rettifica_IdFile As String
    Public Rettifica_Posizione As Integer
    ''' <summary>
    ''' These two start as empty strings rather than Nothing.
    ''' </summary>
    Public Periodo As String = ""
    Public Elenco As String = ""

    Public ERRORI As Boolean

    ''' <summary>
    ''' Any stored priority other than "0", including the empty default when the setting is missing,
    ''' writes the update-tool path, program name and release string to the registry; unlike
    ''' ControlloAggiornamentoSito it launches nothing.
    ''' </summary>
    Public Sub LanciaLogDiAccesso()

        Dim PriorittaLU As String
        Dim PathLU As String
        Dim RelLU As String

        PriorittaLU = GetSetting("ElvaRo", "Esterometro2021", "Priorità", "")
        If PriorittaLU <> "0" Then
            ' The path read (or the default under Program Files) is written straight back, so the
            ' default becomes a stored setting on first run.
            PathLU = GetSetting("ElvaRo", "Costanti", "PathLiveUpdate", System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) & "\WelvaNor\ElvaRo\")
            SaveSetting("ElvaRo", "Costanti", "PathLiveUpdate", PathLU)
            SaveSetting("ElvaRo", "InfoProgramma", "NomeProgramma", "Esterometro2021")
            RelLU = My.Application.Info.Version.Major & Format(My.Application.Info.Version.Minor, "000") & Format(My.Application.Info.Version.Revision, "000")
            SaveSetting("ElvaRo", "InfoProgramma", "RelProgramma", RelLU)

        End If


    End Sub
    ''' <summary>
    ''' Opens a file or link through the shell; if that throws, it retries with the Windows Open
    ''' With dialog via rundll32. An exception from the retry reaches the caller after Finally has
    ''' run. Dispose only releases the Process object and does not close what was launched.
    ''' </summary>
    Public Sub ApriLink(ByVal ILink As String)
        Dim PossoApri As Boolean
        Dim PBrowser As Process
        Dim SF As String

        PBrowser = New System.Diagnostics.Process()
        SF = System.Environment.GetFolderPath(Environment.SpecialFolder.System)

        Try
            PBrowser.StartInfo.FileName = ILink
            PBrowser.StartInfo.Arguments = ""
            PBrowser.StartInfo.UseShellExecute = True
            PBrowser.Start()

        Catch ex As Exception

            PBrowser.StartInfo.FileName = "rundll32.exe"
            PBrowser.StartInfo.Arguments = "shell32.dll,OpenAs_RunDLL " & ILink
            PBrowser.Start()

        Finally
            PBrowser.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Decides whether to run the update tool. A manual call (Automatico False) always runs it. A
    ''' stored priority of "0" turns an automatic call into a manual one. Otherwise an automatic
    ''' call runs it at most once per calendar day, using the date kept in the _COSTANTI row with
    ''' code AGGIORNAMENTO.
    ''' </summary>
    Public Sub ControlloAggiornamentoSito(ByVal Automatico As Boolean)
        Dim BSW As String
        Dim PathLU As String
        Dim RelLU As String
        Dim CostDB As New ADODB.Recordset
        Dim Lancia As Boolean
        Dim PriorittaLU As String

        Lancia = False

        PriorittaLU = GetSetting("ElvaRo", "Esterometro2021", "Priorità", "")

        Try
            If PriorittaLU = "0" Then
                Automatico = False
            End If
            If Automatico = True Then


                ' On the first automatic run no row exists yet, so one is created stamped with
                ' today and the tool is launched.
                CostDB.Open("SELECT * FROM _COSTANTI WHERE CODICE='AGGIORNAMENTO'", Base, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If CostDB.EOF = True Then
                    CostDB.AddNew()
                    CostDB.Fields("Codice").Value = "AGGIORNAMENTO"
                    CostDB.Fields("descrizione").Value = CStr(CDate(FormatDateTime(Now(), DateFormat.ShortDate)))
                    CostDB.Update()
                    Lancia = True
                Else
                    ' A stored value that is not a date leaves Lancia False, and because the row
                    ' is only rewritten when launching, such a row keeps blocking automatic
                    ' launches.
                    If IsDate(CostDB.Fields("descrizione").Value) Then
                        ' Both sides are cut to the day by ShortDate formatting: a row dated
                        ' yesterday launches, while one dated today or later does not.
                        If CDate(FormatDateTime(Now(), DateFormat.ShortDate)) > CDate(FormatDateTime(CDate(CostDB.Fields("descrizione").Value), DateFormat.ShortDate)) Then
                            Lancia = True
                        End If
                    End If
                End If
                CostDB.Close()
            Else
                Lancia = True
            End If
            If Lancia = True Then
                PathLU = GetSetting("ElvaRo", "Costanti", "PathLiveUpdate", System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) & "\WelvaNor\ElvaRo\")
                SaveSetting("ElvaRo", "Costanti", "PathLiveUpdate", PathLU)
                SaveSetting("ElvaRo", "InfoProgramma", "NomeProgramma", "Esterometro2021")
                RelLU = My.Application.Info.Version.Major & Format(My.Application.Info.Version.Minor, "000") & Format(My.Application.Info.Version.Revision, "000")
                SaveSetting("ElvaRo", "InfoProgramma", "RelProgramma", RelLU)
                ' The executable is started only if it exists, but the date below is stamped
                ' either way.
                If System.IO.File.Exists(PathLU & "ElvaRo.exe") Then
                    ApriLink(PathLU & "ElvaRo.exe")
                End If
                ' Stamps today so later automatic calls on the same day skip the launch; on a
                ' manual call with no AGGIORNAMENTO row nothing is written, because EOF is True.
                CostDB.Open("SELECT * FROM _COSTANTI WHERE CODICE='AGGIORNAMENTO'", Base, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If CostDB.EOF = False Then
                    CostDB.Fields("Codice").Value = "AGGIORNAMENTO"
                    CostDB.Fields("descrizione").Value = CStr(CDate(FormatDateTime(Now(), DateFormat.ShortDate)))
                    CostDB.Update()
                End If
                CostDB.Close()
            End If
        Catch ex As Exception
            ' Any failure, including one from ApriLink's fallback, is shown as a message and the
            ' method returns normally.
            MsgBox(ex.Message, vbInformation, "Controllo:")
        End Try


    End Sub

    ''' <summary>
    ''' Converts a flag to the "X"/empty string form; DaXABoolean below is its inverse.
    ''' </summary>
    Public Function DaBooleanAX(ByVal Valore As Boolean) As String
        If Valore = True Then
            DaBooleanAX = "X"
        Else
            DaBooleanAX = ""
        End If
    End Function

    ''' <summary>
    ''' Only an exact "X" gives True; with the default binary comparison, "x", " X" or an empty
    ''' string all give False.
    ''' </summary>
    Public Function DaXABoolean(ByVal Valore As String) As Boolean
        If Valore = "X" Then
            DaXABoolean = True
        Else
            DaXABoolean = False
        End If
    End Function

    ''' <summary>
    ''' Loads and checks the licence and returns the RestuisciM15GG flag. When it is True, the
    ''' licence form is shown non-modally and topmost, so the caller gets the result at once and is
    ''' not blocked by the form.
    ''' </summary>
    Public Function VersioneDemo() As Boolean
        Dim objLicenza As New SKeyLicenzaEsterometro2021.Licenza
        Dim FTestVersioneDemo As frmLicenza

        objLicenza.RecuperaLicenza()
        objLicenza.ControlloLicenza()
        VersioneDemo = objLicenza.RestuisciM15GG()
        If (objLicenza.RestuisciM15GG) Then
            FTestVersioneDemo = New frmLicenza
            FTestVersioneDemo.TipoMessaggio(True, False)
            FTestVersioneDemo.Show()
            FTestVersioneDemo.TopMost = True
        Else
            'Continuo con il programma
        End If
        objLicenza = Nothing
    End Function

    ''' <summary>
    ''' Mirrors VersioneDemo with the condition reversed: the form is shown, with the other message
    ''' type, when the multi-company flag is False.
    ''' </summary>
    Public Function VersioneMultiaziendale() As Boolean
        Dim objLicenza As New SKeyLicenzaEsterometro2021.Licenza
        Dim FTestVersioneDemo As frmLicenza

        objLicenza.RecuperaLicenza()
        objLicenza.ControlloLicenza()
        VersioneMultiaziendale = objLicenza.RestuisciMultiAzienda
        If (Not objLicenza.RestuisciMultiAzienda) Then
            FTestVersioneDemo = New frmLicenza
            FTestVersioneDemo.TipoMessaggio(False, True)
            FTestVersioneDemo.Show()
            FTestVersioneDemo.TopMost = True
        Else
            'Continuo con il programma
        End If
        objLicenza = Nothing
    End Function




    ''' <summary>
    ''' Returns False without touching BaseAbaco when no program folder is registered for the
    ''' external package. Otherwise it builds a Jet file connection or a SQL Server connection from
    ''' the stored server type, which defaults to "ACCESS".
    ''' </summary>
    Public Function ApriDBAbaco() As Boolean
        '--- APRIAMO E PUNTIAMO AL DB ABACO X MONDO ABACO ---

        Dim ConnessioneAbaco As String

        Dim DataBaseABACO As String
        Dim TipoServer As String
        Dim NomeServerSQL As String
        Dim NomeDBSQL As String

        On Error GoTo errori
        ApriDBAbaco = False

        If GetSetting("AbaAziendale", "Costanti", "CartellaProgramma", "") <> "" Then
            'abbiamo trovato il collegamento a abaco

            TipoServer = GetSetting("AbaAziendale", "Costanti", "TipoServer", "ACCESS")            'ACCESS - SQL
            ConnessioneAbaco = ""
            NomeServerSQL = ""
            NomeDBSQL = ""
            DataBaseABACO = ""


            ' Any server type other than exactly "ACCESS" takes the SQL Server branch.
            If TipoServer = "ACCESS" Then

                DataBaseABACO = GetSetting("AbaAziendale", "Costanti", "PathDBAccess", "")
                NomeServerSQL = ""
                NomeDBSQL = ""
                ConnessioneAbaco = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataBaseABACO & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
            Else
                DataBaseABACO = ""
                ' Clearing the stored Access path means a later read of that setting finds no
                ' leftover file path once SQL Server is in use.
                SaveSetting("AbaAziendale", "Costanti", "PathDBAccess", "")
                NomeServerSQL = GetSetting("AbaAziendale", "Costanti", "NomeServerSQL", "")
                NomeDBSQL = GetSetting("AbaAziendale", "Costanti", "NomeDBSQL", "")
                ConnessioneAbaco = "Provider=sqloledb;Data Source=" & NomeServerSQL & ";Initial Catalog=" & NomeDBSQL & ";User Id=ABACOAZIENDALE;Password=DB_PASSWORD_PLACEHOLDER"
            End If

            BaseAbaco.ConnectionString = ConnessioneAbaco
            BaseAbaco.Open()

            ' The result is taken from the connection's actual state, not from whether Open
            ' returned.
            ApriDBAbaco = (BaseAbaco.State = ADODB.ObjectStateEnum.adStateOpen)

        End If

        Exit Function
errori:
        ' Resume Next carries on after a failed Open; ApriDBAbaco then stays False because the
        ' connection is not open. "N" from GestioneERRORE ends the program.
        If GestioneERRORE(Err.Number, Err.Description, "ApriDBAbaco", False) <> "N" Then
            Resume Next
        Else
            End
        End If
    End Function

    ''' <summary>
    ''' Returns False when the connection cannot be opened or when the NATURA query on CODICIIVA
    ''' fails. Either failure is reported through GestioneERRORE.
    ''' </summary>
    Public Function ApriDBFatturazione() As Boolean

        ' Starts as True and is set to False by either catch, so the function reports success only
        ' when the connection opens and the NATURA probe query runs.
        ApriDBFatturazione = True

        Try

            Dim DbRSFAT As New ADODB.Recordset
            Dim DataBaseFATTURAZIONE As String
            Dim TipoServer As String
            Dim NomeServerSQL As String
            Dim NomeDBSQL As String
            Dim RepartoFatt As String

            RepartoFatt = ""

            TipoServer = ""
            NomeServerSQL = ""
            NomeDBSQL = ""
            DataBaseFATTURAZIONE = GetSetting("Fatturazione", "Costanti", "Connessione", "")
            RepartoFatt = GetSetting("Fatturazione", "Costanti", "RETE", "")
            ' A non-empty network folder overrides the local one: local "C:\Dati" with network
            ' "D:\Shared" yields a data source of "D:\Shared\DatiNET.mdb".
            If Len(RepartoFatt) > 0 Then DataBaseFATTURAZIONE = RepartoFatt

            ConnessioneFatturazione = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataBaseFATTURAZIONE & "\DatiNET.mdb" & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
            BaseFatturazione = New ADODB.Connection
            BaseFatturazione.ConnectionString = ConnessioneFatturazione
            BaseFatturazione.Open()

            Try
                DbRSFAT = New ADODB.Recordset
                ' The probe checks that CODICIIVA has a NATURA column. If it fails, the connection
                ' stays open but the function returns False, and the error is reported with a
                ' different final flag than a connection failure.
                DbRSFAT.Open("SELECT TOP 1 NATURA FROM CODICIIVA", BaseFatturazione, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                DbRSFAT.Close()
                DbRSFAT = Nothing
            Catch ex As Exception
                ApriDBFatturazione = False
                GestioneERRORE(0, ex.Message, "ApriDBFatturazione", True)
            End Try


        Catch ex As Exception
            ApriDBFatturazione = False
            GestioneERRORE(0, ex.Message, "ApriDBFatturazione", False)
        End Try

    End Function
    ''' <summary>
    ''' Works like ApriDBFatturazione but uses the Parcellazione settings and the DatiParcNET.mdb
    ''' file, leaving the result in BaseParcellazione.
    ''' </summary>
    Public Function ApriDBParcellazione() As Boolean
        Dim DbRSFAT As New ADODB.Recordset
        Dim DataBaseParcellazione As String
        Dim TipoServer As String
        Dim NomeServerSQL As String
        Dim NomeDBSQL As String
        Dim RepartoFatt As String

        ApriDBParcellazione = True

        Try

            RepartoFatt = ""

            TipoServer = ""
            NomeServerSQL = ""
            NomeDBSQL = ""
            DataBaseParcellazione = GetSetting("Parcellazione", "Costanti", "Connessione", "")
            RepartoFatt = GetSetting("Parcellazione", "Costanti", "RETE", "")
            If Len(RepartoFatt) > 0 Then DataBaseParcellazione = RepartoFatt

            ConnessioneParcellazione = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataBaseParcellazione & "\DatiParcNET.mdb" & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
            BaseParcellazione = New ADODB.Connection
            BaseParcellazione.ConnectionString = ConnessioneParcellazione
            BaseParcellazione.Open()

            Try
                DbRSFAT = New ADODB.Recordset

                ' As in ApriDBFatturazione, a missing NATURA column leaves the connection open and
                ' returns False.
                DbRSFAT.Open("SELECT TOP 1 NATURA FROM CODICIIVA", BaseParcellazione, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                DbRSFAT.Close()
                DbRSFAT = Nothing

            Catch ex As Exception
                ApriDBParcellazione = False
                GestioneERRORE(0, ex.Message, "ApriDBParcellazione", True)
            End Try


        Catch ex As Exception
            ApriDBParcellazione = False
            GestioneERRORE(0, ex.Message, "ApriDBParcellazione", False)
        End Try

    End Function


    ''' <summary>
    ''' Uses On Error Resume Next, so the result is False whenever the probe query raises an error
    ''' for any reason, including BaseAbaco not being open, and True otherwise.
    ''' </summary>
    Public Function VerificaEsistenzaCampoNaturaInCodiciIVAAbaco() As Boolean
        Dim DbRSAbaco As New ADODB.Recordset
        Dim sSQL As String
        Dim ContatoreCampiTabella As Integer
        'VERIFICA ESISTENZA CAMPO NATURA
        On Error Resume Next
        VerificaEsistenzaCampoNaturaInCodiciIVAAbaco = True
        sSQL = "SELECT TOP 1 Natura FROM CodiciIVA"
        DbRSAbaco.Open(sSQL, BaseAbaco, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Err.Number Then
            'Non trovato
            VerificaEsistenzaCampoNaturaInCodiciIVAAbaco = False
        Else
            'TROVATO ESCO SENZA FARE NIENTE
            DbRSAbaco.Close()
            VerificaEsistenzaCampoNaturaInCodiciIVAAbaco = True
        End If
    End Function
    ''' <summary>
    ''' Inserts or updates the AZIENDE row keyed by CodiceAz, then inserts or updates the
    ''' PROGRESSIVOINVIO row keyed by the transmitter's tax code. The existing code is kept when
    ''' CodiceAz is set. When it is empty, the code comes from the external package code if any of
    ''' the three source flags is set; otherwise a new code is generated.
    ''' </summary>
    Public Sub SalvaAZIENDE(ByVal CodiceFiscale As String, ByVal IdFiscaleIVA_IdPaese As String, ByVal IdFiscaleIVA_IdCodice As String,
                            ByVal Denominazione As String, ByVal Nome As String, ByVal Cognome As String,
                            ByVal Sede_Indirizzo As String, ByVal Sede_NumeroCivico As String, ByVal Sede_CAP As String,
                            ByVal Sede_Comune As String, ByVal Sede_Provincia As String, ByVal Sede_Nazione As String,
                            ByVal StabileOrganizzazione_Indirizzo As String, ByVal StabileOrganizzazione_NumeroCivico As String, ByVal StabileOrganizzazione_CAP As String,
                            ByVal StabileOrganizzazione_Comune As String, ByVal StabileOrganizzazione_Provincia As String, ByVal StabileOrganizzazione_Nazione As String,
                            ByVal RappresentanteFiscale_IdPaese As String, ByVal RappresentanteFiscale_IdCodice As String, ByVal RappresentanteFiscale_Denominazione As String,
                            ByVal RappresentanteFiscale_Nome As String, ByVal RappresentanteFiscale_Cognome As String, ByVal ABACO As Boolean, ByVal GESTIONALE As Boolean,
                            ByVal PARCELLAZIONE As Boolean, ByVal CodiceAnaABACO_GEST_PARC As String, ByVal CFTrasmittente As String,
                            ByVal ProgressivoInvio As Long)

        Dim RSAzi As New ADODB.Recordset

        On Error GoTo errori

        If CodiceAz = "" Then
            If ABACO = True Then
                CodiceAz = CodiceAnaABACO_GEST_PARC
            ElseIf GESTIONALE = True Then
                CodiceAz = CodiceAnaABACO_GEST_PARC
            ElseIf PARCELLAZIONE = True Then
                CodiceAz = CodiceAnaABACO_GEST_PARC
            Else
                CodiceAz = CreaCodiceAzienda()
            End If
        End If

        ' Doubling single quotes keeps the SQL literal intact: a code O'X becomes 'O''X'.
        RSAzi.Open("SELECT * FROM AZIENDE WHERE CodiceAz= '" & Replace(CodiceAz, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If RSAzi.EOF = True Then
            RSAzi.AddNew()
        End If

        RSAzi.Fields("CodiceAz").Value = CodiceAz
        RSAzi.Fields("CodiceFiscale").Value = CodiceFiscale
        RSAzi.Fields("IdFiscaleIVA_IdPaese").Value = IdFiscaleIVA_IdPaese
        ' An empty country code is stored as "IT".
        If Len(RSAzi.Fields("IdFiscaleIVA_IdPaese").Value) = 0 Then RSAzi.Fields("IdFiscaleIVA_IdPaese").Value = "IT"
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

        RSAzi.Fields("ABACO").Value = ABACO
        RSAzi.Fields("GESTIONALE").Value = GESTIONALE
        RSAzi.Fields("PARCELLAZIONE").Value = PARCELLAZIONE

        RSAzi.Fields("CFTRASMITTENTE").Value = CFTrasmittente

        RSAzi.Update()
        RSAzi.Close()

        RSAzi = New ADODB.Recordset
        ' The keyset cursor lets the row be added and then updated in place; a new row gets only
        ' the tax code before the counter is set.
        RSAzi.Open("SELECT * FROM PROGRESSIVOINVIO WHERE CODICEFISCALE='" & Replace(CFTrasmittente, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If RSAzi.EOF = True Then
            RSAzi.AddNew()
            RSAzi.Fields("CODICEFISCALE").Value = CFTrasmittente
        End If

        ' The counter is always overwritten with the value passed in, including 0, which is why
        ' callers reread it with ProgressivoInvioTrasmittente first.
        RSAzi.Fields("NRPROGRESSIVOINVIO").Value = ProgressivoInvio


        RSAzi.Update()
        RSAzi.Close()
        RSAzi = Nothing


        Exit Sub

errori:

        ' Resume Next continues from the statement after the one that failed, so one failed field
        ' does not stop the rest of the save; an "N" answer ends the program.
        If GestioneERRORE(Err.Number, Err.Description, "SalvaAZIENDE", False) <> "N" Then
            Resume Next
        Else
            End
        End If

    End Sub

    ''' <summary>
    ''' Contatore degli invii del trasmittente CF (0 se non ne ha ancora uno): le importazioni delle
    ''' aziende lo ripassano a SalvaAZIENDE, che altrimenti lo riporterebbe a 0.
    ''' </summary>
    Public Function ProgressivoInvioTrasmittente(ByVal CF As String) As Long
        ' Uses a command parameter rather than building the SQL string. A missing row leaves the
        ' default return of 0, and a Null field becomes "" and then 0 through Val.
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = Base
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        Cmd.CommandText = "SELECT NRPROGRESSIVOINVIO FROM PROGRESSIVOINVIO WHERE CODICEFISCALE=?"
        ' The size is at least 1 so an empty tax code still forms a valid parameter, and CF & ""
        ' turns Nothing into an empty string.
        Cmd.Parameters.Append(Cmd.CreateParameter("CF", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(CF)), CF & ""))
        Dim Rs As New ADODB.Recordset
        Rs.Open(Cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not Rs.EOF Then ProgressivoInvioTrasmittente = Val(Rs.Fields(0).Value & "")
        Rs.Close()
    End Function

    ''' <summary>
    ''' Generates a company code that is free in both AZIENDE and FILECREATI. The first candidate is
    ''' the current AZIENDE row count. Each clash moves to the count plus a step that grows by one
    ''' per clash, and the step carries over into the second loop.
    ''' </summary>
    Public Function CreaCodiceAzienda() As String

        Dim rst As New ADODB.Recordset
        Dim sSQL As String
        Dim conta As Integer
        Dim NumeroMassimo As String

        On Error GoTo errori

        conta = 1

        sSQL = "SELECT COUNT(*) FROM AZIENDE"
        rst.Open(sSQL, Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' With Option Strict Off the count is converted to a string implicitly; an empty table
        ' gives "0".
        NumeroMassimo = rst.Fields(0).Value

        rst.Close()

        Do
            rst.Open("SELECT * FROM AZIENDE WHERE CodiceAz='" & NumeroMassimo & "'", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rst.EOF = True Then
                rst.Close()
                Exit Do
            Else
                rst.Close()
                rst.Open("SELECT COUNT(*) FROM AZIENDE", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                ' Example: with three companies coded "1", "2" and "3", candidate "3" exists, so
                ' the next one is 3 + 1 = "4" and the step becomes 2.
                NumeroMassimo = rst.Fields(0).Value + conta
                conta = conta + 1
                rst.Close()
            End If
        Loop

        Do
            rst.Open("SELECT CodiceAz FROM FILECREATI WHERE CodiceAz='" & NumeroMassimo & "' UNION ALL SELECT CodiceAz FROM AZIENDE WHERE CodiceAz='" & NumeroMassimo & "'", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rst.EOF = True Then
                rst.Close()
                Exit Do
            Else
                rst.Close()
                rst.Open("SELECT COUNT(*) FROM AZIENDE", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                ' Continuing the example, if FILECREATI already uses "4", the next candidate is 3
                ' + 2 = "5".
                NumeroMassimo = rst.Fields(0).Value + conta
                conta = conta + 1
                rst.Close()
            End If
        Loop

        CreaCodiceAzienda = NumeroMassimo

        Exit Function

errori:

        ' As in SalvaAZIENDE, Resume Next continues after the failed statement, while "N" ends the
        ' program.
        If GestioneERRORE(Err.Number, Err.Description, "CreaCodiceAzienda", False) <> "N" Then
            Resume Next
        Else
            End
        End If

    End Function

End Module
