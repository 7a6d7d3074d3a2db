Imports System.IO
Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports Xunit
Imports Esterometro2021.Tests.Ambiente

''' <summary>
''' Imports: companies and invoices from the maker's other programs (stand-in databases built from
''' stubs/Databases), a CSV file, a communication from XML/ZIP (001), the conversion from Esterometro2020.
''' </summary>
Public Class ImportTests

    ' Settings (SaveSetting) of a test, put back as they were when it ends.
    Private Class Impostazioni
        Implements IDisposable
        ''' <summary>
        ''' One entry per Imposta call: application, key and the value the key had before, with
        ''' vbNullChar standing for a key that did not exist, since GetSetting hands back that
        ''' default when the key is missing.
        ''' </summary>
        Private ReadOnly Prima As New List(Of String())
        Public Sub Imposta(ByVal App As String, ByVal Chiave As String, ByVal Valore As String)
            ' The old value is recorded before anything is written. If a key is set twice, both
            ' earlier values are kept, and Dispose still ends on the value the key had before the
            ' test.
            Prima.Add({App, Chiave, GetSetting(App, "Costanti", Chiave, vbNullChar)})
            ' A Valore of Nothing removes the key instead of storing it, so a setting can be made
            ' absent for the test.
            If Valore Is Nothing Then Cancella(App, Chiave) Else SaveSetting(App, "Costanti", Chiave, Valore)
        End Sub
        ''' <summary>
        ''' Any exception from DeleteSetting is swallowed, for example when the key is not there, so
        ''' removing an absent key is harmless both in Imposta and in Dispose.
        ''' </summary>
        Private Shared Sub Cancella(ByVal App As String, ByVal Chiave As String)
            Try
                DeleteSetting(App, "Costanti", Chiave)
            Catch
            End Try
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            ' The changes are undone in reverse order. For example, if a key held "x", then was
            ' set to "y" and then to "z", the entries are {x} and {y}; y is written back first and
            ' x last, so the key ends as "x".
            For i As Integer = Prima.Count - 1 To 0 Step -1
                ' The vbNullChar marker means the key did not exist before the test, so it is
                ' deleted rather than saved back.
                If Prima(i)(2) = vbNullChar Then Cancella(Prima(i)(0), Prima(i)(1)) Else SaveSetting(Prima(i)(0), "Costanti", Prima(i)(1), Prima(i)(2))
            Next
        End Sub
    End Class

    ' An import window of companies: ticks those with these codes and confirms.
    Private Shared Function Spunta(ParamArray Codici() As String) As Action(Of Form)
        ' The returned action is handed to QuandoAperto and runs on the import window once it is
        ' open.
        Return Sub(Fm)
                   For Each R As GridEXRow In Ambiente.Controllo(Of GridEX)(Fm, "rptcListaAziende").GetRows()
                       ' Column 3 of each row holds the company code. Every row is set, ticked or
                       ' not, so an empty Codici leaves nothing ticked.
                       R.IsChecked = Codici.Contains(CStr(R.Cells(3).Value))
                   Next
                   ' Pressing cmdCreaNuova confirms the ticked rows and starts the import of those
                   ' companies.
                   Ambiente.Controllo(Of Button)(Fm, "cmdCreaNuova").PerformClick()
               End Sub
    End Function

    ' The stand-in databases of the other programs (stubs/Databases, schema and sample rows) in Cartella,
    ' and the settings by which the program finds them.
    Private Shared Sub Fonti(ByVal S As Impostazioni, ByVal Cartella As String, ParamArray Nomi() As String)
        For Each Nome As String In Nomi
            ' Abaco maps to Abaco.mdb and Gestionale to DatiNET.mdb. Any other name, here only
            ' Parcellazione, maps to DatiParcNET.mdb.
            Dim File As String = Path.Combine(Cartella, If(Nome = "Abaco", "Abaco.mdb", If(Nome = "Gestionale", "DatiNET.mdb", "DatiParcNET.mdb")))
            ' The schema script runs before the data script, because the sample rows need the
            ' tables to exist.
            For Each Parte As String In {".sql", ".dati.sql"}
                Ambiente.Sqlite(File, ".read '" & Path.Combine(Ambiente.Radice, "stubs", "Databases", Nome & Parte) & "'")
            Next
            If Nome = "Abaco" Then
                ' Abaco is found by its program folder and the full database path. TipoServer is
                ' removed, so no server type is left over from the machine's own settings.
                S.Imposta("AbaAziendale", "CartellaProgramma", Cartella)
                S.Imposta("AbaAziendale", "TipoServer", Nothing)
                S.Imposta("AbaAziendale", "PathDBAccess", File)
            Else
                ' Gestionale's settings live under the application name "Fatturazione", and
                ' Parcellazione's under its own name. Connessione gets the folder and RETE is
                ' removed.
                S.Imposta(If(Nome = "Gestionale", "Fatturazione", Nome), "Connessione", Cartella)
                S.Imposta(If(Nome = "Gestionale", "Fatturazione", Nome), "RETE", Nothing)
            End If
        Next
    End Sub

    ' The import windows are default instances: a new one for the next test.
    Private Shared Sub Chiudi()
        ' This runs after each import, so a window ticked in one pass or test is not reused by the
        ' next one.
        F.frmImportAziendaAbaco = Nothing
        F.frmImportAziendaFatturazione = Nothing
        F.frmImportAziendaParcellazione = Nothing
    End Sub

    ''' <summary>
    ''' Three sources, one company ticked in each. The three queued Yes answers go to the questions
    ''' the program asks while importing.
    ''' </summary>
    <Fact>
    Public Sub ElencoVuoto_AziendeSpuntateImportateDaAbacoGestionaleParcellazione()
        Using S As New Impostazioni, A As New Ambiente
            Fonti(S, A.Cartella, "Abaco", "Gestionale", "Parcellazione")
            ' The transmitter of Parcellazione's company already has a send counter: the import keeps it.
            A.Sql("INSERT INTO PROGRESSIVOINVIO (CODICEFISCALE, NRPROGRESSIVOINVIO) VALUES ('BNCMRA70C15F205T', 7)")
            For i As Integer = 1 To 3
                A.Risposte.Enqueue(DialogResult.Yes)
            Next
            ' The handlers are registered before frmInputAzienda.Show, because the import windows
            ' they act on are opened from it while the company list is empty.
            QuandoAperto(Of Esterometro2021.frmImportAziendaAbaco)(Spunta("000001"))
            QuandoAperto(Of Esterometro2021.frmImportAziendaFatturazione)(Spunta("1"))
            QuandoAperto(Of Esterometro2021.frmImportAziendaParcellazione)(Spunta("7"))
            F.frmInputAzienda.Show()
            Chiudi()
            ' Three messages are shown during the imports.
            Assert.Equal(3, A.Messaggi.Count)
            Assert.Equal(3, Ambiente.Controllo(Of GridEX)(F.frmInputAzienda, "rptcLista").RecordCount)
            Assert.Equal("000001|ROSSI IMPORT EXPORT SRL|01234567897|1|0|0" & vbLf & "1|NERI COMMERCIALE SRL|05554443332|0|1|0" & vbLf & "7|STUDIO BIANCHI MARIO|09876543217|0|0|1",
                         A.Sql("SELECT CodiceAz, Denominazione, IdFiscaleIVA_IdCodice, ABACO<>0, GESTIONALE<>0, PARCELLAZIONE<>0 FROM AZIENDE ORDER BY CodiceAz"))
            ' Transmitters that had no counter start at 0. The Parcellazione transmitter keeps the
            ' 7 inserted above and gains no second row.
            Assert.Equal("01234567897|0" & vbLf & "05554443332|0" & vbLf & "BNCMRA70C15F205T|7", A.Sql("SELECT CODICEFISCALE, NRPROGRESSIVOINVIO FROM PROGRESSIVOINVIO ORDER BY CODICEFISCALE"))
        End Using
    End Sub

    <Fact>
    Public Sub ImportGenerale_NessunaSpuntaNonImportaEUnErroreNonFermaLeAltre()
        Using S As New Impostazioni, A As New Ambiente
            Fonti(S, A.Cartella, "Abaco")
            ' The first pass ticks nothing. The second ticks two companies, with the first one
            ' made invalid just before.
            For Each Codici As String() In {New String() {}, New String() {"000001", "000002"}}
                ' In the second pass only, the first company's name is nulled in the Abaco
                ' database, so its import raises the one error.
                If Codici.Length > 0 Then Ambiente.Sqlite(Path.Combine(A.Cartella, "Abaco.mdb"), "UPDATE Anagrafiche SET RagioneSociale=NULL WHERE CodiceAna='000001'")
                QuandoAperto(Of Esterometro2021.frmImportAziendaAbaco)(Spunta(Codici))
                Using G As New Esterometro2021.frmImportGenerale
                    G.Show()
                    ' This is checked first, because PerformClick on a disabled button raises no
                    ' Click and the test would pass vacuously.
                    Assert.True(G.cmdImportaAbaco.Enabled)
                    G.cmdImportaAbaco.PerformClick()
                End Using
                Chiudi()
                ' With nothing ticked, the confirm imports no company and shows no message.
                If Codici.Length = 0 Then
                    Assert.Equal("0", A.Sql("SELECT COUNT(*) FROM AZIENDE"))
                    Assert.Empty(A.Messaggi)
                End If
            Next
            ' The first company's missing name is reported; the import goes on with the second.
            Assert.Equal("000001|" & vbLf & "000002|BIANCHI MARIO", A.Sql("SELECT CodiceAz, Denominazione FROM AZIENDE ORDER BY CodiceAz"))
            ' Assert.Single also proves that the error was the only message across both passes.
            Assert.StartsWith("Gestione errore:", Assert.Single(A.Messaggi))
        End Using
    End Sub

    ' The quarter's foreign documents of company Codice in the open communication (I quarter):
    ' numbers with their type, and the count of VAT lines. Abaco's sales document 2 is given 12 VAT
    ' lines: the first 11 fill one entry and the twelfth starts another.
    <Theory>
    <InlineData("Abaco", "000001", "V", "cmdImportDaAbacoVendite", "1 TD01|1/B TD01|2 TD01|2 TD01", 15)>
    <InlineData("Abaco", "000001", "A", "cmdImportDaAbacoAcqusiti", "DE-77 TD10|US-12 TD01", 2)>
    <InlineData("Gestionale", "1", "V", "cmdImportFatturazioneVendite", "1 TD01|2 TD01", 3)>
    <InlineData("Gestionale", "1", "A", "cmdImportFatturazioneAcquisti", "F-908 TD01", 1)>
    <InlineData("Parcellazione", "7", "V", "cmdImportParcellazioneVendite", "1 TD01|1/A TD06", 2)>
    <InlineData("Parcellazione", "7", "A", "cmdImportParcellazioneAcquisti", "R-55 TD01", 1)>
    Public Sub FattureDelTrimestreImportateNellaComunicazione(ByVal Origine As String, ByVal Codice As String, ByVal Elenco As String, ByVal Chiave As String, ByVal Documenti As String, ByVal Righe As Integer)
        Using S As New Impostazioni, A As New Ambiente
            Fonti(S, A.Cartella, Origine)
            ' The recursive n yields 2, 3, …, 12, so the sales row of document 2 is copied 11
            ' times with i in its sixth column. Together with the original row, that document has
            ' 12 VAT lines.
            If Chiave = "cmdImportDaAbacoVendite" Then Ambiente.Sqlite(Path.Combine(A.Cartella, "Abaco.mdb"), "WITH RECURSIVE n(i) AS (SELECT 2 UNION ALL SELECT i+1 FROM n WHERE i<12) INSERT INTO MovIVA SELECT CodiceAz, TipoRegistro, Anno, NRegistro, NTestata, i, DataOperazione, DataDoc, NDoc, TipoDocFE, SNC, IntraUE, BeniServizi, CodCF, Imponibile, Imposta, AliqIVA, CodiceIVA, SplitP, SOS FROM MovIVA, n WHERE TipoRegistro='VE' AND NTestata=2")
            ' The company row needs the code the source uses, so the imported documents are
            ' matched to the open company.
            A.Sql("INSERT INTO AZIENDE (CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, CFTRASMITTENTE) VALUES ('" & Codice & "','01234567897','IT','01234567897','Alfa Srl','01234567897')")
            ' The current company is set before the model form is used, since the import reads it.
            Esterometro2021.basModulo.CodiceAz = Codice
            Dim M = F.frmModello
            M.RichiamaModelloEsistente(0, "I trimestre", Elenco, False, False)
            M.Show()
            ' The command handler is called directly, with the command named by Chiave, as a
            ' toolbar click would call it.
            Invoca(M, "uiCommandManagerStandard_CommandClick", M.uiCommandManagerStandard, New Janus.Windows.UI.CommandBars.CommandEventArgs(M.uiCommandManagerStandard.Commands(Chiave)))
            Dim T As DataTable = If(Elenco = "V", M.dsVT.Tables("VENDITE_TESTATA"), M.dsAT.Tables("ACQUISTI_TESTATA"))
            ' The numbers are sorted so the import order does not matter. Document 2 appears twice
            ' in the Abaco sales case because its 12 lines took two entries.
            Assert.Equal(Documenti, String.Join("|", T.Rows.Cast(Of DataRow)().Select(Function(r) r("Numero") & " " & r("TipoDocumento")).OrderBy(Function(x) x)))
            ' In the Abaco sales case, 15 counts the lines of all entries, including the 12 lines
            ' of document 2 split 11 and 1.
            Assert.Equal(Righe, If(Elenco = "V", M.dsVC.Tables("VENDITE_CORPO"), M.dsAC.Tables("ACQUISTI_CORPO")).Rows.Count)
            ' The only message is the passed check, so the import reported no error.
            Assert.Equal({"Controllo:: Controllo superato"}, A.Messaggi)
        End Using
    End Sub

    <Fact>
    Public Sub Csv_DocumentiImportatiERigaErrataRifiutata()
        Using A As New Ambiente
            A.Sql("INSERT INTO AZIENDE (CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, CFTRASMITTENTE) VALUES ('1','01234567897','IT','01234567897','Alfa Srl','01234567897')")
            Esterometro2021.basModulo.CodiceAz = "1"
            Dim M = F.frmModello
            M.RichiamaModelloEsistente(0, "I trimestre", "V", False, False)
            M.Show()
            ' The header has 23 semicolon-separated columns, and each data row below fills the
            ' same positions.
            Dim Buono As String = Path.Combine(A.Cartella, "buono.csv"), Errato As String = Path.Combine(A.Cartella, "errato.csv")
            ' In the good file, the first two rows share number 7 and date, so they become one
            ' document with two VAT lines. The third row is document 8.
            Dim Testa As String = "IdPaese;IdCodice;CodiceFiscale;Denominazione;Nome;Cognome;Indirizzo;NumeroCivico;CAP;Comune;Provincia;Nazione;TipoDocumento;Data;Numero;DataRegistrazione;Imponibile;Imposta;Aliquota;Natura;Detraibile;Deducibile;EsigibilitaIVA" & vbCrLf
            ' As Excel saves it: ANSI text, decimal comma.
            File.WriteAllText(Buono, Testa &
                "FR;12345678901;;Société Dupont;;;Rue 1;3;75002;Paris;;FR;TD01;15/01/2021;7;;1000;0;0;N3.2;;;" & vbCrLf &
                "FR;12345678901;;Société Dupont;;;Rue 1;3;75002;Paris;;FR;TD01;15/01/2021;7;;100,50;22,11;22;;;;" & vbCrLf &
                "DE;123456789;;Muller GmbH;;;Hauptstrasse;8;10115;Berlin;;DE;TD01;10/02/2021;8;;500;110;22;;;;" & vbCrLf, Text.Encoding.GetEncoding(1252))
            ' The bad file has a single data row. It is row 2 of the file counting the header, as
            ' the message expects.
            File.WriteAllText(Errato, Testa & "DE;123456789;;Muller GmbH;;;Hauptstrasse;8;10115;Berlin;;DE;TD01;10/02/2021;9;;cinquecento;0;0;N3.2;;;" & vbCrLf)
            ' The bad file goes first, so the empty table after it shows that a rejected file adds
            ' nothing before the good one is read.
            For Each Csv As String In {Errato, Buono}
                QuandoAperto(Of Esterometro2021.frmImportaCSV)(Sub(C)
                                                                   C.txtFile.Text = Csv
                                                                   C.cmdImporta.PerformClick()
                                                                   ' After the error, the dialog is cancelled so it
                                                                   ' closes and the loop can go on.
                                                                   If Csv = Errato Then C.cmdAnnulla.PerformClick()
                                                               End Sub)
                Invoca(M, "uiCommandManagerStandard_CommandClick", M.uiCommandManagerStandard, New Janus.Windows.UI.CommandBars.CommandEventArgs(M.uiCommandManagerStandard.Commands("Importa da file CSV (Excel)")))
                If Csv = Errato Then
                    Assert.Equal("Controllo:: Riga 2 non valida: importo 'cinquecento' non numerico." & vbCrLf & "Il file non è stato importato.", Assert.Single(A.Messaggi))
                    Assert.Equal(0, M.dsVT.Tables("VENDITE_TESTATA").Rows.Count)
                End If
            Next
            ' The documents are ordered by number, so T(0) is document 7.
            Dim T = M.dsVT.Tables("VENDITE_TESTATA").Rows.Cast(Of DataRow)().OrderBy(Function(r) r("Numero")).ToList()
            Assert.Equal({"7 Société Dupont", "8 Muller GmbH"}, T.Select(Function(r) r("Numero") & " " & r("CF_Denominazione")))
            ' The lines of document 7 are taken in IDCORPO order and formatted with the invariant
            ' culture. So 100,50 from the file must come back as 100.50, and the second line has
            ' no Natura.
            Assert.Equal({"1000|0|N3.2", "100.50|22.11|"}, M.dsVC.Tables("VENDITE_CORPO").Select("IDTESTATA=" & T(0)("IDTESTATA"), "IDCORPO").Select(Function(r) String.Format(Globalization.CultureInfo.InvariantCulture, "{0}|{1}|{2}", r("ImponibileImporto"), r("Imposta"), r("Natura"))))
        End Using
    End Sub

    <Fact>
    Public Sub ComunicazioneDaXmlEDaZipCreatiDalProgramma()
        ' The original TEMP is kept, so it can be put back once both imports are done.
        Dim Temp As String = Environment.GetEnvironmentVariable("TEMP")
        Using S As New Impostazioni, A As New Ambiente
            ' The file dialog opens in the last folder used (on a missing one Mono's does not take the file).
            S.Imposta("Esterometro2021", "UltimaPath", A.Cartella)
            ' TEMP points at the test folder, so whatever the program extracts or writes there
            ' stays inside it.
            Environment.SetEnvironmentVariable("TEMP", A.Cartella)
            A.Sql("INSERT INTO AZIENDE (CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, Sede_Indirizzo, Sede_NumeroCivico, Sede_CAP, Sede_Comune, Sede_Provincia, Sede_Nazione, CFTRASMITTENTE) VALUES ('1','00743110157','IT','00743110157','Alfa Srl','Via Roma','1','20100','Milano','MI','IT','00743110157');" &
                  "INSERT INTO FRONTESPIZIO (IDCOMUNICAZIONE, CodiceAZ, TIPO, Dichiarante_CodiceFiscale, Dichiarante_Carica, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, Sede_Indirizzo, Sede_NumeroCivico, Sede_CAP, Sede_Comune, Sede_Provincia, Sede_Nazione, TIPO_IMPEGNO, INVIATO, errori, periodo, ANNULLAMENTO, RETTIFICA) VALUES (5,'1','DTE','RSSMRA80A01H501U','1','00743110157','IT','00743110157','Alfa Srl','Via Roma','1','20100','Milano','MI','IT',1,0,0,'I trimestre',0,0);" &
                  "INSERT INTO VENDITE_TESTATA (IDCOMUNICAZIONE, CodiceAZ, IDTESTATA, CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Sede_Indirizzo, CF_Sede_CAP, CF_Sede_Comune, CF_Sede_Nazione, TipoDocumento, Data, Numero, Rettifica_Posizione, errori) VALUES (5,'1',1,'DE','123456789','Beta GmbH','Hauptstrasse 1','10115','Berlin','DE','TD01','2021-02-01 00:00:00','7',0,0);" &
                  "INSERT INTO VENDITE_CORPO (IDCOMUNICAZIONE, IDTESTATA, IDCORPO, CodiceAZ, ImponibileImporto, Imposta, Aliquota, Natura, Detraibile, Deducibile, EsigibilitaIVA) VALUES (5,1,0,'1',100,22,22,'',0,0,'I'),(5,1,1,'1',50,0,0,'N3.2',0,0,'I');")
            ' Text left empty is saved by the program as "", not Null.
            For Each T As String In {"FRONTESPIZIO", "VENDITE_TESTATA"}
                A.Sql("UPDATE " & T & " SET " & String.Join(",", A.Sql("SELECT name FROM pragma_table_info('" & T & "') WHERE type LIKE 'TEXT%'").Split(vbLf).Select(Function(c) c & "=COALESCE(" & c & ",'')")))
            Next
            Esterometro2021.basModulo.CodiceAz = "1"
            Dim Xml As String = Path.Combine(A.Cartella, "IT00743110157_DF_00001.xml"), Zip As String = Path.Combine(A.Cartella, "Invio.zip")
            ' Writes communication 5 to Xml through the program's own export, so the import reads
            ' a file the program created.
            Esterometro2021.basModulo.ElaboraFileTelematico(5, Xml, "DTE", False, 1, "", 0)
            Dim Z As New Chilkat.Zip
            ' The zip calls are chained with AndAlso, so the first one to return False stops the
            ' chain and fails the assert.
            Assert.True(Z.UnlockComponent("") AndAlso Z.NewZip(Zip) AndAlso Z.AppendFiles(Xml, False) AndAlso Z.WriteZipAndClose())
            ' The tables are emptied, so each import below must rebuild the communication from the
            ' file alone.
            A.Sql("DELETE FROM FRONTESPIZIO; DELETE FROM VENDITE_TESTATA; DELETE FROM VENDITE_CORPO")
            For Each Scelto As String In {Xml, Zip}
                ' The program's file dialog is recognised by its form type name. Scegli picks the
                ' file of this pass.
                QuandoAperto(Of Form)(Scegli(Scelto), Function(Fm) Fm.GetType().Name = "DialogForm")
                Using G As New Esterometro2021.frmImportGenerale
                    G.Show()
                    ' txtImportCEE is the button of the import from XML or ZIP.
                    G.txtImportCEE.PerformClick()
                End Using
            Next
            Environment.SetEnvironmentVariable("TEMP", Temp)
            ' Two passes give two messages and two copies of the communication, one from the XML
            ' file and one from the ZIP.
            Assert.Equal({"Controllo:: Import terminato", "Controllo:: Import terminato"}, A.Messaggi)
            Assert.Equal("1|DTE|I trimestre" & vbLf & "1|DTE|I trimestre", A.Sql("SELECT CodiceAZ, TIPO, periodo FROM FRONTESPIZIO"))
            ' The count subquery matches by communication, so each copy must carry both VAT lines
            ' of invoice 7.
            Assert.Equal("7|Beta GmbH|2" & vbLf & "7|Beta GmbH|2", A.Sql("SELECT Numero, CF_Denominazione, (SELECT COUNT(*) FROM VENDITE_CORPO C WHERE C.IDCOMUNICAZIONE=T.IDCOMUNICAZIONE) FROM VENDITE_TESTATA T"))
        End Using
    End Sub

    <Fact>
    Public Sub PrimoAvvio_AziendeEContatoriCopiatiDaEsterometro2020()
        ' The "N" format gives 32 hex digits with no hyphens, so the folder name is unique for
        ' each run.
        Dim Cartella As String = Path.Combine(Path.GetTempPath(), "est2020" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Cartella)
        Dim Db2020 As String = Path.Combine(Cartella, "Dati2020.mdb")
        For Each Parte As String In {".sql", ".dati.sql"}
            ' The Esterometro2020 database is built like the other sources: schema script first,
            ' then data.
            Ambiente.Sqlite(Db2020, ".read '" & Path.Combine(Ambiente.Radice, "stubs", "Databases", "Esterometro2020" & Parte) & "'")
        Next
        Using S As New Impostazioni
            S.Imposta("Esterometro2020", "Connessione", Db2020)
            ' Removing Conversione2020 makes the new Ambiente below the first start, in which the
            ' conversion runs, as the assertions right after it show.
            S.Imposta("Esterometro2021", "Conversione2020", Nothing)
            Using A As New Ambiente
                ' Companies that are people have no Denominazione, so their surname is taken
                ' instead.
                Assert.Equal("000001|ROSSI IMPORT EXPORT SRL|01234567897" & vbLf & "2|Bianchi|BNCMRA70C15F205T", A.Sql("SELECT CodiceAz, COALESCE(Denominazione, Cognome), CFTRASMITTENTE FROM AZIENDE ORDER BY CodiceAz"))
                Assert.Equal("01234567897|12" & vbLf & "BNCMRA70C15F205T|3", A.Sql("SELECT CODICEFISCALE, NRPROGRESSIVOINVIO FROM PROGRESSIVOINVIO ORDER BY CODICEFISCALE"))
                ' After the conversion, the flag reads "Si".
                Assert.Equal("Si", GetSetting("Esterometro2021", "Costanti", "Conversione2020"))
            End Using
        End Using
        ' The recursive delete also removes the database built above.
        Directory.Delete(Cartella, True)
    End Sub
End Class
