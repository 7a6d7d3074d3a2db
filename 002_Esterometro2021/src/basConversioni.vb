' Brings the application's database schema and data up to date at startup. Conversioni reads the
' stored version from _RELEASE, runs the import from the previous year's database, then runs the
' 010003 step, in that order, and finally writes the running program's version back into _RELEASE.
' All work goes through the shared connection Base, which several routines close and reopen after
' schema changes so later statements see the new structure. The import is gated by a per-user
' registry flag. The table-creation step runs only when STATI_ESTERI does not yet exist. The other
' routines are helpers: probes for tables, columns and column sizes, and a routine that rebuilds a
' primary key.
Imports System.IO

Module basConversioni
    ''' <summary>
    ''' Text of the current conversion phase. CreaChiave's error message includes it so a blocked
    ''' run can be reported with its phase.
    ''' </summary>
    Dim Fase As String = ""
    ''' <summary>
    ''' Running program's version as a 9-character string: three zero-padded digits each for Major,
    ''' Minor and Revision. Version 1.0.3 gives "001000003".
    ''' </summary>
    Private VersioneCheConverte As String
    ''' <summary>
    ''' Version read from the database in the same 9-character form. It stays "001000000" when
    ''' _RELEASE has no row or any of its three parts is null or not numeric.
    ''' </summary>
    Private VersioneDatabase As String
    ''' <summary>
    ''' Entry point of the conversions. It returns True once both steps have run. An error goes to
    ''' errori, which either resumes or ends the whole application, so the caller gets True or the
    ''' process stops.
    ''' </summary>
    Public Function Conversioni() As Boolean
        On Error GoTo errori
        Dim Rs_RELEASE As New ADODB.Recordset
        ' Padding each part to three digits makes the strings compare correctly as text. For
        ' example, 1.2.10 becomes "001002010", which sorts after "001002009".
        VersioneCheConverte = My.Application.Info.Version.Major.ToString("000") & My.Application.Info.Version.Minor.ToString("000") & My.Application.Info.Version.Revision.ToString("000")
        VersioneDatabase = "001000000"
        ' Only the first row of _RELEASE is read. The table is expected to hold a single version
        ' row.
        Rs_RELEASE.Open("SELECT * FROM _RELEASE", Base, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Each check guards the CInt below. CInt on DBNull or on non-numeric text would raise an
        ' error and jump to the handler, so any missing or bad part leaves the default "001000000"
        ' in place.
        If Not Rs_RELEASE.EOF Then
            If Not IsDBNull(Rs_RELEASE("Major").Value) Then
                If IsNumeric(Rs_RELEASE("Major").Value) Then
                    If Not IsDBNull(Rs_RELEASE("Minor").Value) Then
                        If IsNumeric(Rs_RELEASE("Minor").Value) Then
                            If Not IsDBNull(Rs_RELEASE("Revision").Value) Then
                                If IsNumeric(Rs_RELEASE("Revision").Value) Then
                                    ' The stored values are zero-padded text such as "002". CInt
                                    ' turns "002" into 2, and ToString("000") restores "002", so
                                    ' the result matches the format of VersioneCheConverte.
                                    VersioneDatabase = CInt(Rs_RELEASE("Major").Value).ToString("000") & CInt(Rs_RELEASE("Minor").Value).ToString("000") & CInt(Rs_RELEASE("Revision").Value).ToString("000")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The recordset is closed here so the same object can be reopened after the conversions.
        ' This releases the optimistic lock it holds on _RELEASE.
        Rs_RELEASE.Close()

        ' Step order matters. The import must fill AZIENDE and PROGRESSIVOINVIO before
        ' Conversioni010003 renumbers PROGRESSIVOINVIO rows, or imported rows with 0 would escape
        ' the update until the next start.
        Call ConvertiDaEsterometro2020()


        ' Neither step has its own handler. An error inside them comes back to errori here, and
        ' Resume Next continues with the statement after the Call, so the rest of that step is
        ' skipped.
        Call Conversioni010003()


        Conversioni = True


        ' Because the handler resumes at the next statement, this stamping point is also reached
        ' after an error the handler lets through.
        If Conversioni = True Then
            Rs_RELEASE.Open("SELECT * FROM _RELEASE", Base, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' On an empty table a new row is created; otherwise the first row is overwritten.
            ' Either way _RELEASE ends up with the running version.
            If Rs_RELEASE.EOF Then
                Rs_RELEASE.AddNew()
            End If
            ' Written as three-digit text ("001") in the same form the read-back above expects.
            Rs_RELEASE("Major").Value = My.Application.Info.Version.Major.ToString("000")
            Rs_RELEASE("Minor").Value = My.Application.Info.Version.Minor.ToString("000")
            Rs_RELEASE("Revision").Value = My.Application.Info.Version.Revision.ToString("000")
            Rs_RELEASE.Update()
            Rs_RELEASE.Close()
        End If

        Exit Function
errori:
        ' GestioneERRORE decides the outcome. Any reply other than "N" resumes at the statement
        ' after the one that failed. "N" falls through to End, which terminates the application.
        If GestioneERRORE(Err.Number, Err.Description, "Conversioni", False) <> "N" Then
            Resume Next
        End If
        End
    End Function

    ''' <summary>
    ''' One-time import of companies and send counters from the previous program's database. It
    ''' copies only into an empty AZIENDE table, then sets the registry flag so later starts skip
    ''' this routine.
    ''' </summary>
    Private Sub ConvertiDaEsterometro2020()
        Dim rs1 As New ADODB.Recordset
        Dim Connessione As String

        ' GetSetting returns "No" when the key was never written, so a first run on a machine or
        ' user always enters this block.
        If GetSetting("Esterometro2021", "Costanti", "Conversione2020", "No") = "No" Then
            Dim rs_AZIENDE As New ADODB.Recordset
            rs_AZIENDE.Open("SELECT * FROM AZIENDE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' The import is done only while the current AZIENDE table has no rows. This keeps
            ' existing companies from being duplicated by a second copy.
            If rs_AZIENDE.EOF Then
                ' The old database path comes from the previous program's own registry settings.
                ' An empty value or a missing file skips the copy, but the flag is still set
                ' below.
                Connessione = GetSetting("Esterometro2020", "Costanti", "Connessione", "")
                If Trim(Connessione) <> "" Then
                    If File.Exists(Connessione) Then
                        Dim stringACon As String
                        ' Jet 4.0 OLE DB connection to the old .mdb file. "Share Deny None" lets
                        ' other processes keep the file open during the read.
                        stringACon = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Connessione & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                        Dim Base2020 As New ADODB.Connection
                        Base2020.ConnectionString = stringACon
                        ' Server-side cursors suit the keyset cursors opened on this connection
                        ' below.
                        Base2020.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                        Base2020.Open()
                        Dim rs_AZIENDE2020 As New ADODB.Recordset
                        Try
                        ' The source is opened read-only. The target rs_AZIENDE was opened as an
                        ' optimistic keyset, so each AddNew/Update pair below writes one row at
                        ' once.
                        rs_AZIENDE2020.Open("SELECT * FROM AZIENDE", Base2020, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                        Do Until rs_AZIENDE2020.EOF
                            ' Copies field by field, so every named column must exist in both
                            ' tables. A missing column raises an error; the Finally block closes
                            ' the open objects and the error goes back to Conversioni.
                            rs_AZIENDE.AddNew()
                            rs_AZIENDE("CodiceAz").Value = rs_AZIENDE2020("CodiceAz").Value
                            rs_AZIENDE("CodiceFiscale").Value = rs_AZIENDE2020("CodiceFiscale").Value
                            rs_AZIENDE("IdFiscaleIVA_IdPaese").Value = rs_AZIENDE2020("IdFiscaleIVA_IdPaese").Value
                            rs_AZIENDE("IdFiscaleIVA_IdCodice").Value = rs_AZIENDE2020("IdFiscaleIVA_IdCodice").Value
                            rs_AZIENDE("Denominazione").Value = rs_AZIENDE2020("Denominazione").Value
                            rs_AZIENDE("Nome").Value = rs_AZIENDE2020("Nome").Value
                            rs_AZIENDE("Cognome").Value = rs_AZIENDE2020("Cognome").Value
                            rs_AZIENDE("Sede_Indirizzo").Value = rs_AZIENDE2020("Sede_Indirizzo").Value
                            rs_AZIENDE("Sede_NumeroCivico").Value = rs_AZIENDE2020("Sede_NumeroCivico").Value
                            rs_AZIENDE("Sede_CAP").Value = rs_AZIENDE2020("Sede_CAP").Value
                            rs_AZIENDE("Sede_Comune").Value = rs_AZIENDE2020("Sede_Comune").Value
                            rs_AZIENDE("Sede_Provincia").Value = rs_AZIENDE2020("Sede_Provincia").Value
                            rs_AZIENDE("Sede_Nazione").Value = rs_AZIENDE2020("Sede_Nazione").Value
                            rs_AZIENDE("StabileOrganizzazione_Indirizzo").Value = rs_AZIENDE2020("StabileOrganizzazione_Indirizzo").Value
                            rs_AZIENDE("StabileOrganizzazione_NumeroCivico").Value = rs_AZIENDE2020("StabileOrganizzazione_NumeroCivico").Value
                            rs_AZIENDE("StabileOrganizzazione_CAP").Value = rs_AZIENDE2020("StabileOrganizzazione_CAP").Value
                            rs_AZIENDE("StabileOrganizzazione_Comune").Value = rs_AZIENDE2020("StabileOrganizzazione_Comune").Value
                            rs_AZIENDE("StabileOrganizzazione_Provincia").Value = rs_AZIENDE2020("StabileOrganizzazione_Provincia").Value
                            rs_AZIENDE("StabileOrganizzazione_Nazione").Value = rs_AZIENDE2020("StabileOrganizzazione_Nazione").Value
                            rs_AZIENDE("RappresentanteFiscale_IdPaese").Value = rs_AZIENDE2020("RappresentanteFiscale_IdPaese").Value
                            rs_AZIENDE("RappresentanteFiscale_IdCodice").Value = rs_AZIENDE2020("RappresentanteFiscale_IdCodice").Value
                            rs_AZIENDE("RappresentanteFiscale_Denominazione").Value = rs_AZIENDE2020("RappresentanteFiscale_Denominazione").Value
                            rs_AZIENDE("RappresentanteFiscale_Nome").Value = rs_AZIENDE2020("RappresentanteFiscale_Nome").Value
                            rs_AZIENDE("RappresentanteFiscale_Cognome").Value = rs_AZIENDE2020("RappresentanteFiscale_Cognome").Value
                            rs_AZIENDE("ABACO").Value = rs_AZIENDE2020("ABACO").Value
                            rs_AZIENDE("GESTIONALE").Value = rs_AZIENDE2020("GESTIONALE").Value
                            rs_AZIENDE("PARCELLAZIONE").Value = rs_AZIENDE2020("PARCELLAZIONE").Value
                            rs_AZIENDE("CFTRASMITTENTE").Value = rs_AZIENDE2020("CFTRASMITTENTE").Value
                            ' Update commits this row before MoveNext advances the source. If a
                            ' later row fails, the rows already written stay in AZIENDE.
                            rs_AZIENDE.Update()
                            rs_AZIENDE2020.MoveNext()
                        Loop
                        rs_AZIENDE2020.Close()
                        rs_AZIENDE2020 = Nothing

                        ' The same variable is reused for the second table. It was closed and
                        ' cleared above, so Finally will not try to close the AZIENDE recordset
                        ' again.
                        rs_AZIENDE2020 = New ADODB.Recordset
                        rs_AZIENDE2020.Open("SELECT * FROM PROGRESSIVOINVIO", Base2020, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                        rs1 = New ADODB.Recordset
                        rs1.Open("SELECT * FROM PROGRESSIVOINVIO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        Do Until rs_AZIENDE2020.EOF
                            rs1.AddNew()
                            ' Each counter row is copied with its number and tax code unchanged.
                            ' Rows with 0 are renumbered later by Conversioni010003.
                            rs1("NRPROGRESSIVOINVIO").Value = rs_AZIENDE2020("NRPROGRESSIVOINVIO").Value
                            rs1("CODICEFISCALE").Value = rs_AZIENDE2020("CODICEFISCALE").Value
                            rs1.Update()
                            rs_AZIENDE2020.MoveNext()
                        Loop
                        ' Objects are closed and set to Nothing explicitly on the normal path. The
                        ' state checks in Finally then find nothing left open.
                        rs1.Close()
                        rs1 = Nothing
                        rs_AZIENDE2020.Close()
                        rs_AZIENDE2020 = Nothing
                        Base2020.Close()
                        Finally
                            ' Finally runs on both success and error. The Nothing and State checks
                            ' stop it from closing an object that is already closed, which ADO
                            ' would reject with an error.
                            If rs1 IsNot Nothing AndAlso rs1.State <> ADODB.ObjectStateEnum.adStateClosed Then rs1.Close()
                            If rs_AZIENDE2020 IsNot Nothing AndAlso rs_AZIENDE2020.State <> ADODB.ObjectStateEnum.adStateClosed Then rs_AZIENDE2020.Close()
                            ' Base2020 is opened before the Try, so this close only covers
                            ' failures that happen after the connection is up.
                            If Base2020.State <> ADODB.ObjectStateEnum.adStateClosed Then Base2020.Close()
                        End Try
                    End If
                End If
            End If
            ' rs_AZIENDE is opened whether or not a copy happens, so it is closed on every path
            ' that reaches here.
            rs_AZIENDE.Close()
            ' The flag is set even when no copy took place (AZIENDE not empty, no path, or file
            ' missing), so the check runs once. If an error left this routine early, the flag
            ' stays "No". Rows already written still make AZIENDE non-empty, so a later start
            ' skips the copy.
            SaveSetting("Esterometro2021", "Costanti", "Conversione2020", "Si")
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the table has a column named NOME whose defined size equals
    ''' Dimensione. A missing column or a different size gives False. For a TEXT(3) column, 3 gives
    ''' True and 100 gives False.
    ''' </summary>
    Private Function VerificaDimensioneCampo(Tabella As String, NOME As String, Dimensione As Integer) As Boolean
        Dim EsisteComePrevisto As Boolean = False
        Dim ff As ADODB.Field
        Dim rs As New ADODB.Recordset
        ' The bracketed table name is the recordset source, so the whole table is opened. Only the
        ' Fields metadata is read, so a forward-only read-only cursor is enough.
        rs.Open("[" & Tabella & "]", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        For Each ff In rs.Fields
            ' Names are compared case-insensitively. The loop stops at the first match, whatever
            ' its size.
            If UCase(ff.Name) = UCase(NOME) Then
                If ff.DefinedSize = Dimensione Then
                    EsisteComePrevisto = True
                    Exit For
                Else
                    EsisteComePrevisto = False
                    Exit For
                End If
            End If
        Next
        rs.Close()
        rs = Nothing
        Return EsisteComePrevisto
    End Function
    ''' <summary>
    ''' Reports whether a table can be queried. It starts at True and switches to False on any
    ''' exception from the probe query, not only when the table is missing.
    ''' </summary>
    Public Function VerificaEsistenzaTabella(NOME As String) As Boolean
        Dim rs As New ADODB.Recordset
        VerificaEsistenzaTabella = True
        Try
            ' TOP 1 keeps the probe cheap. The name is not bracketed, so a name containing spaces
            ' makes the query fail and the result False.
            rs.Open("Select TOP 1 * FROM " & NOME & "", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            rs.Close()
        Catch ex As Exception
            VerificaEsistenzaTabella = False
        End Try
        rs = Nothing
    End Function

    ''' <summary>
    ''' Checks that every listed column exists in the table by selecting all of them in one query.
    ''' If any one is missing, the result is False.
    ''' </summary>
    Public Function VerifiEsistenzaCampo(Tabella As String, ParamArray Campo() As Object) As Boolean
        ' With Resume Next, a failed Open does not stop the function. The error is left in Err and
        ' read below.
        On Error Resume Next

        Dim rs As New ADODB.Recordset
        Dim strSQL As String
        Dim i As Integer
        Dim STRING_CAMPO As String = ""

        ' Base is closed and reopened after the command timeout is set to 120 seconds, and this
        ' applies to every later command on the shared connection.
        Base.Close()
        Base.CommandTimeout = 120
        Base.Open()

        ' Builds a comma-separated column list. For ("AZIENDE", "Nome", "Cognome") the query
        ' becomes "SELECT TOP 1 Nome, Cognome FROM [AZIENDE]". With no columns the loop does not
        ' run, the list is empty, the query is invalid, and the result is False.
        For i = LBound(Campo) To UBound(Campo)
            If i = LBound(Campo) Then
                STRING_CAMPO = Campo(i)
            Else
                STRING_CAMPO = STRING_CAMPO & ", " & Campo(i)
            End If
        Next

        strSQL = "SELECT TOP 1 " & STRING_CAMPO & " FROM [" & Tabella & "]"

        rs.Open(strSQL, Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' Err holds the most recent error, so a failure in reopening Base above also gives False.
        ' On False the recordset was never opened, so it is not closed.
        If Err.Number <> 0 Then
            VerifiEsistenzaCampo = False
            Exit Function
        Else
            rs.Close()
            VerifiEsistenzaCampo = True
        End If
    End Function

    ''' <summary>
    ''' Replaces the table's primary key with one over the given comma-separated columns. The old
    ''' key is dropped by its constraint name PrimaryKey, then re-added under the same name.
    ''' </summary>
    Private Sub CreaChiave(Tabella As String, CampiChiaveDivisiDaVirgola As String)
        Dim StringaSql As String

        ' Dropping fails when no constraint named PrimaryKey exists. The handler resumes at the
        ' next line for the listed error numbers, so the add still runs on a table that had no
        ' key.
        StringaSql = "ALTER TABLE " & Tabella & " DROP CONSTRAINT PrimaryKey"
        On Error GoTo ErroreChiave
        Base.Execute(StringaSql)
        ' On Error GoTo 0 turns the handler off so errors from the reconnect are not absorbed. The
        ' reconnect makes the changed schema visible to later statements on Base.
        On Error GoTo 0
        Base.Close()
        Base.Open()

        ' The column list goes into the statement as given, for example "CODICEAZ, ANNO" gives
        ' PRIMARY KEY (CODICEAZ, ANNO). Existing duplicate values in those columns make this fail.
        StringaSql = "ALTER TABLE " & Tabella & " ADD CONSTRAINT PrimaryKey PRIMARY KEY (" & CampiChiaveDivisiDaVirgola & ")"
        On Error GoTo ErroreChiave
        Base.Execute(StringaSql)
        On Error GoTo 0
        Base.Close()
        Base.Open()
        Exit Sub
ErroreChiave:
        ' These three error numbers resume at the next statement with no message, so expected
        ' failures of the drop or add pass silently.
        If Err.Number = -2147217900 Or Err.Number = -2147217873 Then Resume Next
        If Err.Number = -2147467259 Then Resume Next
        ' Any other error shows a critical message that includes Fase and the error text, then
        ' also resumes. CreaChiave therefore never raises an error to its caller.
        MsgBox("Blocco nella " & Fase & " " & Err.Description & ". Contattare l'assistenza e comunicare la fase di blocco", vbCritical, "Errore Conversioni")
        Resume Next
    End Sub

    ''' <summary>
    ''' Schema and data step for 1.0.3. It renumbers zero counters on every call and creates and
    ''' fills the foreign-countries lookup table only when that table is absent.
    ''' </summary>
    Private Sub Conversioni010003()
        ' Runs on every start without a version check. A row with NRPROGRESSIVOINVIO = 0 becomes
        ' 99, and all other values stay unchanged, so repeating the update has no further effect.
        Base.Execute("UPDATE PROGRESSIVOINVIO SET NRPROGRESSIVOINVIO=99 WHERE NRPROGRESSIVOINVIO=0")

        ' The table's existence is the only guard for creating and filling it. Once it exists, the
        ' inserts below never run again, even if an earlier fill stopped partway.
        If Not VerificaEsistenzaTabella("STATI_ESTERI") Then
            ' Columns: a three-letter code, the country name in Italian, and a two-letter code,
            ' with widths 3, 100 and 2.
            Base.Execute("CREATE TABLE STATI_ESTERI (SIGLAESTESA TEXT(3), STATO TEXT(100), SIGLA TEXT(2))")
            ' Reconnecting after CREATE TABLE makes the new table visible to the inserts that
            ' follow on the same connection.
            Base.Close()
            Base.Open()
            ' Each row is a separate Execute with single-quoted literals. A failing insert goes to
            ' Conversioni's handler, which resumes after the call, so the remaining inserts are
            ' skipped.
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('AFG','Afghanistan','AF')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ALB','Albania','AL')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('DZA','Algeria','DZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('And','Andorra','AD')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('AGO','Angola','AO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('AIA','Anguilla','AI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ATA','Antartide','AQ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ATG','Antigua e Barbuda','AG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ANT','Antille Olandesi','AN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SAU','Arabia Saudita','SA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ARG','Argentina','AR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ARM','Armenia','AM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ABW','Aruba','AW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('AUS','Australia','AU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('AUT','Austria','AT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('AZE','Azerbaijan','AZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BHS','Bahamas','BS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BHR','Bahrain','BH')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BGD','Bangladesh','BD')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BRB','Barbados','BB')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BEL','Belgio','BE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BLZ','Belize','BZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BEN','Benin','BJ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BMU','Bermuda','BM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BLR','Bielorussia','BY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BTN','Bhutan','BT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BOL','Bolivia','BO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BIH','Bosnia Erzegovina','BA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BWA','Botswana','BW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BRA','Brasile','BR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BRN','Brunei Darussalam','BN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BGR','Bulgaria','BG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BFA','Burkina Faso','BF')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BDI','Burundi','BI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('KHM','Cambogia','KH')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CMR','Camerun','CM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CAN','Canada','CA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CPV','Capo Verde','CV')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TCD','Ciad','TD')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CHL','Cile','CL')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CHN','Cina','CN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CYP','Cipro','CY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('VAT','Citta del Vaticano','VA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('COL','Colombia','CO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('COM','Comore','KM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PRK','Corea del Nord','KP')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('KOR','Corea del Sud','KR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CRI','Costa Rica','CR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('HRV','Croazia','HR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CUB','Cuba','CU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('DNK','Danimarca','DK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('DMA','Dominica','DM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ECU','Ecuador','EC')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('EGY','Egitto','EG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('IRL','Eire','IE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SLV','El Salvador','SV')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ARE','Emirati Arabi Uniti','AE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ERI','Eritrea','ER')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('EST','Estonia','EE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ETH','Etiopia','ET')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('RUS','Federazione Russa','RU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('FJI','Fiji','FJ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PHL','Filippine','PH')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('FIN','Finlandia','FI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('FRA','Francia','FR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GAB','Gabon','GA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GMB','Gambia','GM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GEO','Georgia','GE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('DEU','Germania','DE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GHA','Ghana','GH')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('JAM','Giamaica','JM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('JPN','Giappone','JP')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GIB','Gibilterra','GI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('DJI','Gibuti','DJ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('JOR','Giordania','JO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GRC','Grecia','GR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GRD','Grenada','GD')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GRL','Groenlandia','GL')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GLP','Guadalupa','GP')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GUM','Guam','GU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GTM','Guatemala','GT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GIN','Guinea','GN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GNB','Guinea-Bissau','GW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GNQ','Guinea Equatoriale','GQ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GUY','Guyana','GY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GUF','Guyana Francese','GF')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('HTI','Haiti','HT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('HND','Honduras','HN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('HKG','Hong Kong','HK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('IND','India','In')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('IDN','Indonesia','ID')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('IRN','Iran','IR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('IRQ','Iraq','IQ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('BVT','Isola di Bouvet','BV')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CXR','Isola di Natale','CX')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('HMD','Isola Heard e Isole McDonald','HM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CYM','Isole Cayman','KY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CCK','Isole Cocos','CC')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('COK','Isole Cook','CK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('FLK','Isole Falkland','FK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('FRO','Isole Faroe','FO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MHL','Isole Marshall','MH')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MNP','Isole Marianne Settentrionali','MP')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NFK','Isola Norfolk','NF')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SLB','Isole Solomon','SB')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TCA','Isole Turks e Caicos','TC')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('VIR','Isole Vergini Americane','VI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('VGB','Isole Vergini Britanniche','VG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ISR','Israele','IL')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ISL','Islanda','IS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ITA','Italia','IT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('KAZ','Kazakhistan','KZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('KEN','Kenya','KE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('KGZ','Kirghizistan','KG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('KIR','Kiribati','KI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('KWT','Kuwait','KW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LAO','Laos','LA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LVA','Lettonia','LV')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LSO','Lesotho','LS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LBN','Libano','LB')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LBR','Liberia','LR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LBY','Libia','LY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LIE','Liechtenstein','LI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LTU','Lituania','LT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LUX','Lussemburgo','LU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MAC','Macao','MO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MKD','Macedonia','MK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MDG','Madagascar','MG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MWI','Malawi','MW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MDV','Maldive','MV')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MYS','Malesia','MY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MLI','Mali','ML')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MLT','Malta','MT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MAR','Marocco','MA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MTQ','Martinica','MQ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MRT','Mauritania','MR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MUS','Maurizius','MU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MYT','Mayotte','YT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MEX','Messico','MX')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MDA','Moldavia','MD')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MCO','Monaco','MC')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MNG','Mongolia','MN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MSR','Montserrat','MS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MOZ','Mozambico','MZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MMR','Myanmar','MM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NAM','Namibia','NA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NRU','Nauru','NR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NPL','Nepal','NP')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NIC','Nicaragua','NI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NER','Niger','NE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NGA','Nigeria','NG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NIU','Niue','NU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NOR','Norvegia','NO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NCL','Nuova Caledonia','NC')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NZL','Nuova Zelanda','NZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('OMN','Oman','OM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('NLD','Paesi Bassi','NL')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PAK','Pakistan','PK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PLW','Palau','PW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PAN','Panama','PA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PNG','Papua Nuova Guinea','PG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PRY','Paraguay','PY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PER','Peru','PE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PCN','Pitcairn','PN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PYF','Polinesia Francese','PF')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('POL','Polonia','PL')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PRT','Portogallo','PT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PRI','Porto Rico','PR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('QAT','Qatar','QA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GBR','Regno Unito','GB')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CZE','Repubblica Ceca','CZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CAF','Repubblica Centroafricana','CF')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('COG','Repubblica del Congo','CG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('COD','Repubblica Democratica del Congo','CD')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('DOM','Repubblica Dominicana','DO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('REU','Reunion','RE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ROU','Romania','RO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('RWA','Ruanda','RW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ESH','Sahara Occidentale','EH')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('KNA','Saint Kitts e Nevis','KN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SPM','Saint Pierre e Miquelon','PM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('VCT','Saint Vincent e Grenadine','VC')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('WSM','Samoa','WS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ASM','Samoa Americane','AS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SMR','San Marino','SM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LCA','Santa Lucia','LC')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('STP','Sao Tome e Principe','ST')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SEN','Senegal','SN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('XXK','Kosovo','XK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SYC','Seychelles','SC')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SLE','Sierra Leone','SL')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SGP','Singapore','SG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SYR','Siria','SY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SVK','Slovacchia','SK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SVN','Slovenia','SI')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SOM','Somalia','SO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ESP','Spagna','ES')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('LKA','Sri Lanka','LK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('FSM','Stati Federati della Micronesia','FM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ZAF','Sud Africa','ZA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SGS','Sud Georgia e Isole Sandwich','GS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SDN','Sudan','SD')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SUR','Suriname','SR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SJM','Svalbard e Jan Mayen','SJ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SWE','Svezia','SE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('CHE','Svizzera','CH')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SWZ','Swaziland','SZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TJK','Tagikistan','TJ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('THA','Tailandia','TH')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TWN','Taiwan','TW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TZA','Tanzania','TZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ATF','Territori Francesi del Sud','TF')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('PSE','Territori Palestinesi Occupati','PS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TLS','Timor Est','TL')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TGO','Togo','TG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TKL','Tokelau','TK')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TON','Tonga','TO')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TTO','Trinidad e Tobago','TT')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TUN','Tunisia','TN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TUR','Turchia','TR')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TKM','Turkmenistan','TM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TUV','Tuvalu','TV')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('UKR','Ucraina','UA')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('UGA','Uganda','UG')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('HUN','Ungheria','HU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('URY','Uruguay','UY')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('UZB','Uzbekistan','UZ')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('VUT','Vanuatu','VU')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('VEN','Venezuela','VE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('VNM','Vietnam','VN')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('WLF','Wallis e Futuna','WF')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('YEM','Yemen','YE')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ZMB','Zambia','ZM')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('ZWE','Zimbabwe','ZW')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('SRB','Serbia','RS')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('MNE','Montenegro','ME')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('TLS','Timor Est','TP')")
            Base.Execute("INSERT INTO STATI_ESTERI (SIGLAESTESA,STATO,SIGLA) VALUES ('GGY','Guernsey','GG')")

            ' The last five names contain apostrophes, which would end the single-quoted SQL
            ' literals above. Setting the values through a recordset avoids quoting them.
            Dim rs_statiEsteri As New ADODB.Recordset
            rs_statiEsteri.Open("SELECT * FROM STATI_ESTERI", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' Each AddNew/Update pair writes one row immediately on the optimistic keyset cursor.
            rs_statiEsteri.AddNew()
            rs_statiEsteri("SIGLAESTESA").Value = "CIV"
            rs_statiEsteri("STATO").Value = "Costa d'Avorio"
            rs_statiEsteri("SIGLA").Value = "CI"
            rs_statiEsteri.Update()

            rs_statiEsteri.AddNew()
            rs_statiEsteri("SIGLAESTESA").Value = "UMI"
            rs_statiEsteri("STATO").Value = "Isole Minori degli Stati Uniti d'America"
            rs_statiEsteri("SIGLA").Value = "UM"
            rs_statiEsteri.Update()

            rs_statiEsteri.AddNew()
            rs_statiEsteri("SIGLAESTESA").Value = "SHN"
            rs_statiEsteri("STATO").Value = "Sant'Elena"
            rs_statiEsteri("SIGLA").Value = "SH"
            rs_statiEsteri.Update()

            rs_statiEsteri.AddNew()
            rs_statiEsteri("SIGLAESTESA").Value = "USA"
            rs_statiEsteri("STATO").Value = "Stati Uniti d'America"
            rs_statiEsteri("SIGLA").Value = "US"
            rs_statiEsteri.Update()

            rs_statiEsteri.AddNew()
            rs_statiEsteri("SIGLAESTESA").Value = "IOT"
            rs_statiEsteri("STATO").Value = "Territori Britannici dell'Oceano Indiano"
            rs_statiEsteri("SIGLA").Value = "IO"
            rs_statiEsteri.Update()
            ' Closing releases the cursor on the new table before the conversions continue with
            ' the _RELEASE update.
            rs_statiEsteri.Close()


        End If
    End Sub

End Module
