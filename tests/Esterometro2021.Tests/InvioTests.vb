Imports System.IO
Imports System.Security.Cryptography.Pkcs
Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports Xunit
Imports Esterometro2021.Tests.Ambiente

''' <summary>
''' XML file of a communication, signature, sending to SdI, outcome and cancellation (frmInvioTelematico,
''' frmGestioneInvii, frmAnnullamento) against the stand-ins stubs/Firma and stubs/SdI.
''' </summary>
Public Class InvioTests

    ''' <summary>
    ''' This code serves as the company's tax code, its VAT code and the transmitter, and it
    ''' prefixes the expected file names.
    ''' </summary>
    Private Const CF As String = "00743110157"
    ''' <summary>
    ''' The name the first XML file is expected to get. A cancellation sent later is expected as
    ''' _00002.
    ''' </summary>
    Private Const Xml1 As String = "IT00743110157_DF_00001.xml"

    ' A saved communication (id 5, two invoices issued to DE and FR) of company 1, transmitter CF; the
    ' invoices' other text columns empty, as the program saves them.
    Private Shared ReadOnly Vuote As String() = {"CF_CodiceFiscale", "CF_Nome", "CF_Cognome", "CF_Sede_NumeroCivico", "CF_Sede_CAP", "CF_Sede_Provincia", "CF_StabileOrganizzazione_Indirizzo", "CF_StabileOrganizzazione_NumeroCivico", "CF_StabileOrganizzazione_CAP", "CF_StabileOrganizzazione_Comune", "CF_StabileOrganizzazione_Provincia", "CF_StabileOrganizzazione_Nazione", "CF_RappresentanteFiscale_IdPaese", "CF_RappresentanteFiscale_IdCodice", "CF_RappresentanteFiscale_Denominazione", "CF_RappresentanteFiscale_Nome", "CF_RappresentanteFiscale_Cognome", "Rettifica_IdFile"}
    ''' <summary>
    ''' The invoice inserts list Vuote after the fixed columns. Enumerable.Repeat adds one ",''" per
    ''' entry, so each VALUES tuple has as many values as columns.
    ''' </summary>
    Private Shared ReadOnly Comunicazione As String =
        "INSERT INTO AZIENDE (CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, CFTRASMITTENTE) VALUES ('1','" & CF & "','IT','" & CF & "','Alfa Srl','" & CF & "');" &
        "INSERT INTO FRONTESPIZIO (IDCOMUNICAZIONE, CodiceAZ, TIPO, DataCreazione, Dichiarante_CodiceFiscale, Dichiarante_Carica, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, Sede_Indirizzo, Sede_NumeroCivico, Sede_CAP, Sede_Comune, Sede_Provincia, Sede_Nazione, INVIATO, errori, periodo, ANNULLAMENTO, RETTIFICA) " &
        "VALUES (5,'1','DTE','2021-04-10 10:00:00','RSSMRA80A01H501U','1','" & CF & "','IT','" & CF & "','Alfa Srl','Via Roma','1','20100','Milano','MI','IT',0,0,'I trimestre',0,0);" &
        "INSERT INTO VENDITE_TESTATA (IDCOMUNICAZIONE, CodiceAZ, IDTESTATA, CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Sede_Indirizzo, CF_Sede_Comune, CF_Sede_Nazione, TipoDocumento, Data, Numero, Rettifica_Posizione, errori, " & String.Join(", ", Vuote) & ") " &
        "VALUES (5,'1',1,'DE','123456789','Beta GmbH','Hauptstrasse 1','Berlin','DE','TD01','2021-02-01 00:00:00','7',0,0" & String.Concat(Enumerable.Repeat(",''", Vuote.Length)) & "),(5,'1',2,'FR','12345678901','Gamma Sarl','Rue 2','Paris','FR','TD01','2021-03-15 00:00:00','8',0,0" & String.Concat(Enumerable.Repeat(",''", Vuote.Length)) & ");" &
        "INSERT INTO VENDITE_CORPO (IDCOMUNICAZIONE, IDTESTATA, IDCORPO, CodiceAZ, ImponibileImporto, Imposta, Aliquota, Natura, Detraibile, Deducibile, EsigibilitaIVA) VALUES (5,1,0,'1',100,22,22,'',0,0,'I'),(5,2,0,'1',200,44,22,'',0,0,'I');"

    ' The stand-in signer in the signer options (OPZIONI): Dike (6, as a new database sets it) or the custom one.
    Private Shared Sub Firmatario(ByVal A As Ambiente, ByVal Campo As String)
        ' With Campo "DIKE", the column is assigned twice. SQLite keeps the rightmost assignment,
        ' so DIKE gets the script. With "ALTRO", DIKE is emptied and ALTRO gets the script.
        A.Sql("UPDATE OPZIONI SET DIKE='', " & Campo & "='" & Path.Combine(Ambiente.Radice, "stubs", "Firma", "firma.sh") & "'")
    End Sub

    ' The SdI stand-in on a free port, with the program's IndirizzoSdI setting pointed at it; stopped on Dispose.
    Private Class ServizioSdI
        Implements IDisposable
        ''' <summary>
        ''' The folder where the SdI service stores what it receives, one file per sending, named
        ''' with the sending id.
        ''' </summary>
        Public ReadOnly Cartella As String
        Private ReadOnly Processo As Process

        Public Sub New(ByVal A As Ambiente)
            Cartella = Path.Combine(A.Cartella, "SdI")
            ' Port 0 lets the system choose a free port. The listener is stopped at once so the
            ' service can bind that port.
            Dim Ascolto As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            Ascolto.Start()
            Dim Porta As Integer = CType(Ascolto.LocalEndpoint, Net.IPEndPoint).Port
            Ascolto.Stop()
            Dim Stubs As String = Path.Combine(Ambiente.Radice, "stubs", "SdI")
            ' Arguments: port, storage folder and certificate. Standard output is redirected so it
            ' can be read below.
            Processo = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" ""{3}""", Path.Combine(Stubs, "bin", "Debug", "SdI.exe"), Porta, Cartella, Path.Combine(Stubs, "sdi.pfx"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Blocks until the service writes its first line, so the constructor returns only once
            ' it has started.
            Processo.StandardOutput.ReadLine()
            ' My.Settings is reached by reflection from the program's assembly. IndirizzoSdI is
            ' set late-bound on the Default instance.
            Dim Impostazioni As Object = Type.GetType("Esterometro2021.My.MySettings, Esterometro2021").GetProperty("Default").GetValue(Nothing)
            Impostazioni("IndirizzoSdI") = "https://127.0.0.1:" & Porta & "/dati-fattura"
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The process is killed and waited for before Dispose, so the port and the folder are
            ' released when the test ends.
            Processo.Kill()
            Processo.WaitForExit()
            Processo.Dispose()
        End Sub
    End Class

    ' frmInvioTelematico on the transmitter's communications; the given buttons pressed in order.
    Private Shared Sub Telematico(ParamArray Pulsanti() As String)
        ' A fresh window for each call, disposed at the end, so no selection carries over.
        Using T As New Esterometro2021.frmInvioTelematico
            T.Show()
            ' Setting the transmitter is what fills the list that the buttons then act on.
            T.cmbCF.Text = CF
            For Each P In Pulsanti
                ' Each handler is found by name plus "_Click" and called with the window as
                ' sender. The order matters, as signing needs the created file and sending needs
                ' the signed one.
                Invoca(T, P & "_Click", T, EventArgs.Empty)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CreaFirmaEInviaIlFileAlSdI()
        Using A As New Ambiente, S As New ServizioSdI(A)
            A.Sql(Comunicazione)
            Firmatario(A, "DIKE")
            Telematico("cmdCrea", "cmdFirma", "cmdInvia")
            Dim Doc = XDocument.Load(Path.Combine(A.Cartella, "Allegati", "Filexml", Xml1))
            Assert.Equal("DatiFattura", Doc.Root.Name.LocalName)
            Assert.Equal(2, Doc.Descendants().Count(Function(x) x.Name.LocalName = "CessionarioCommittenteDTE"))
            ' The transmitter's send counter is 1 after its first file.
            Assert.Equal("1", A.Sql("SELECT NRPROGRESSIVOINVIO FROM PROGRESSIVOINVIO WHERE CODICEFISCALE='" & CF & "'"))
            Dim Cms As New SignedCms()
            Cms.Decode(File.ReadAllBytes(Path.Combine(A.Cartella, "Allegati", "Filefirmati", Xml1 & ".p7m")))
            ' With True, only the signature is verified, not the certificate chain.
            Cms.CheckSignature(True)
            Assert.Equal(File.ReadAllBytes(Path.Combine(A.Cartella, "Allegati", "Filexml", Xml1)), Cms.ContentInfo.Content)
            ' The service stored exactly the signed bytes, under the sending id 1 as a prefix.
            Assert.Equal(Cms.Encode(), File.ReadAllBytes(Path.Combine(S.Cartella, "1_" & Xml1 & ".p7m")))
            Assert.Equal({"Controllo:: Creazione terminata", "Controllo:: Invio terminato"}, A.Messaggi.Where(Function(m) m.Contains("terminat")))
            Assert.Equal(CF & "|1|" & Xml1 & "|5|DTE|" & Xml1 & ".p7m|1|", A.Sql("SELECT IDCodice, PROGRESSIVOINVIO, NOMEFILEXML, IDMODELLO, TIPO, NOMEFILEFIRMATO, IDINVIO, ERROREINVIO FROM FILECREATI"))
            ' INVIATO holds -1, the value of True.
            Assert.Equal("-1", A.Sql("SELECT INVIATO FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=5"))
        End Using
    End Sub

    ' Esito invii: the outcome fetched for the row and stored, the receipt shown, the list printed.
    <Fact>
    Public Sub EsitoRicevutaEStampaDegliInvii()
        Using A As New Ambiente, S As New ServizioSdI(A)
            A.Sql(Comunicazione)
            Firmatario(A, "DIKE")
            Telematico("cmdCrea", "cmdFirma", "cmdInvia")
            ' The receipt is written to TEMP, so TEMP points at the test folder.
            Environment.SetEnvironmentVariable("TEMP", A.Cartella)
            Using G As New Esterometro2021.frmGestioneInvii
                G.Show()
                ' Simulates a click on the link of the given column in the current row.
                Dim Clic = Sub(Colonna As String) Invoca(G, "rptcListaModelli_LinkClicked", G.rptcListaModelli, New ColumnActionEventArgs(G.rptcListaModelli.RootTable.Columns(Colonna)))
                Clic("Verifica")
                Assert.Equal("Controllo:: Verifica effettuata", A.Messaggi.Last())
                Dim Ricevuta As String = "IT00743110157_DF_00001_ES_1.xml"
                ' The outcome fetched for sending 1 is stored with the receipt's file name.
                Assert.Equal("1|1|SF02||" & Ricevuta, A.Sql("SELECT * FROM RICEVUTE"))
                Dim Riga = G.rptcListaModelli.GetRow()
                Assert.Equal("ES01 File validato", Riga.Cells("RICEVUTA").Value)
                Assert.Equal("Elaborato", Riga.Cells("RICEVUTAESITO").Value)
                Assert.Equal("Annulla invio", Riga.Cells("INVIAANNULLAMENTO").Value)
                ' The stylesheet is taken from the program's folder: here the test host's, for the time of the click.
                ' The receipt is saved in TEMP with the stylesheet beside it and shown in frmAnteprima (whose
                ' WebBrowser stays blank under Mono: no engine); the page is what the stylesheet makes of it.
                Dim Stile As String = Path.Combine(Application.StartupPath, "DatiFatturaMessaggi_v2.0.xsl")
                File.Copy(Path.Combine(Ambiente.Radice, "002_Esterometro2021", "src", "DatiFatturaMessaggi_v2.0.xsl"), Stile, True)
                Try
                    Clic("RICEVUTA")
                Finally
                    ' The stylesheet is removed even if the click throws, so the host folder is
                    ' left as it was.
                    File.Delete(Stile)
                End Try
                ' Exactly one preview must be open.
                Dim Anteprima = Application.OpenForms.OfType(Of Esterometro2021.frmAnteprima)().Single()
                Dim Html As New Xml.Xsl.XslCompiledTransform
                ' The stylesheet saved beside the receipt in TEMP is applied to it, giving the
                ' page the preview would render.
                Html.Load(Path.Combine(A.Cartella, "DatiFatturaMessaggi_v2.0.xsl"))
                Using Testo As New StringWriter
                    Html.Transform(Path.Combine(A.Cartella, Ricevuta), Nothing, Testo)
                    Assert.Contains("<b>ES01</b>", Testo.ToString())
                End Using
                ' The preview is closed before printing, so only the print preview is left to
                ' find.
                Anteprima.Dispose()
                Invoca(G, "cmdStampa_Click", G, EventArgs.Empty)
                ' Stampa returns the text of the report in the print preview.
                Dim Stampato As String = Stampa(Application.OpenForms.OfType(Of Esterometro2021.frmPrintPreview)().Single())
                Assert.Contains("Alfa Srl", Stampato)
                Assert.Contains("Elaborato", Stampato)
            End Using
        End Using
    End Sub

    ' A sent file cancelled from "Esito invii": "Annulla invio" opens frmAnnullamento (its one button: create,
    ' sign with the custom signer, send); when it ends, the list is reloaded with the cancellation.
    <Fact>
    Public Sub AnnullamentoDiUnFileInviato()
        Using A As New Ambiente, S As New ServizioSdI(A)
            A.Sql(Comunicazione)
            Firmatario(A, "DIKE")
            Telematico("cmdCrea", "cmdFirma", "cmdInvia")
            ' After the first send is signed through DIKE, the cancellation's signing goes through
            ' the ALTRO column, with DIKE empty.
            Firmatario(A, "ALTRO")
            Using G As New Esterometro2021.frmGestioneInvii
                G.Show()
                Dim Clic = Sub(Colonna As String) Invoca(G, "rptcListaModelli_LinkClicked", G.rptcListaModelli, New ColumnActionEventArgs(G.rptcListaModelli.RootTable.Columns(Colonna)))
                Clic("Verifica")
                QuandoAperto(Of Esterometro2021.frmAnnullamento)(Sub(N)
                                                                     For i As Integer = 1 To 3
                                                                         Invoca(N, "cmdInvia_Click", N, EventArgs.Empty)
                                                                     Next
                                                                 End Sub)
                ' Still open 20 s after the clicks, the dialog is closed and the test fails (QuandoAperto).
                Clic("INVIAANNULLAMENTO")
                Dim Xml2 As String = "IT00743110157_DF_00002.xml"
                Dim Doc = XDocument.Load(Path.Combine(A.Cartella, "Allegati", "Filexml", Xml2))
                ' The cancellation file names the cancelled sending by IdFile 1.
                Assert.Equal("1", Doc.Descendants().Single(Function(x) x.Name.LocalName = "IdFile").Value)
                ' The service stored the cancellation under sending id 2.
                Assert.True(File.Exists(Path.Combine(S.Cartella, "2_" & Xml2 & ".p7m")))
                Assert.Equal(CF & "|2|" & Xml2 & "|" & Xml2 & ".p7m|2|-1|0", A.Sql("SELECT IDCodice, PROGRESSIVOINVIO, NOMEFILEXML, NOMEFILEFIRMATO, IDINVIO, Annullamento, ProgressivoInvioAnnullato FROM FILECREATI WHERE TIPO='ANNULLAMENTO'"))
                ' The last two messages belong to the cancellation's creation and send.
                Assert.Equal({"Controllo:: Creazione terminata", "Controllo:: Invio terminato"}, A.Messaggi.Skip(A.Messaggi.Count - 2))
                ' After reloading, the list shows both the original sending and the cancellation.
                Assert.Equal({"1", "2"}, G.rptcListaModelli.GetRows().Select(Function(r) CStr(r.Cells("IdInvio").Value)))
            End Using
        End Using
    End Sub

    ' A communication of 1001 counterparts (999 more invoices, one VAT line each): "Crea file XML" splits it when
    ' answered Yes, and the next "Crea file XML" makes a file for each part, none with more than 1000 counterparts.
    <Fact>
    Public Sub ComunicazioneOltreMilleControparti()
        Using A As New Ambiente
            ' The CONTATOREFRONTESPIZIO row starts at 5, the communication already present. The
            ' part split off is expected to get id 6.
            A.Sql(Comunicazione & "INSERT INTO CONTATOREFRONTESPIZIO (ID) VALUES (5);" &
                  "WITH RECURSIVE n(i) AS (SELECT 3 UNION ALL SELECT i+1 FROM n WHERE i<1001) INSERT INTO VENDITE_TESTATA (IDCOMUNICAZIONE, CodiceAZ, IDTESTATA, CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Sede_Indirizzo, CF_Sede_Comune, CF_Sede_Nazione, TipoDocumento, Data, Numero, Rettifica_Posizione, errori, " & String.Join(", ", Vuote) & ") " &
                  "SELECT 5,'1',i,'ES','B'||(10000000+i),'Cliente '||i,'Calle 1','Madrid','ES','TD01','2021-03-01 00:00:00',i,0,0" & String.Concat(Enumerable.Repeat(",''", Vuote.Length)) & " FROM n;" &
                  "INSERT INTO VENDITE_CORPO (IDCOMUNICAZIONE, IDTESTATA, IDCORPO, CodiceAZ, ImponibileImporto, Imposta, Aliquota, Natura, Detraibile, Deducibile, EsigibilitaIVA) SELECT 5,IDTESTATA,0,'1',100,22,22,'',0,0,'I' FROM VENDITE_TESTATA WHERE IDTESTATA>2;")
            A.Risposte.Enqueue(DialogResult.Yes)
            ' The first cmdCrea asks whether to split, and the queued Yes answers it. The second
            ' cmdCrea creates one file for each communication.
            Telematico("cmdCrea", "cmdCrea")
            Assert.Contains("1000 cessionari", A.Messaggi(0))
            Assert.Equal({"Controllo:: Le comunicazioni oltre i limiti del file non sono state create. Se sono state divise, verificare l'elenco e ripetere la creazione.", "Controllo:: Creazione terminata"}, A.Messaggi.Skip(1))
            ' Communication 5 keeps 1000 invoices with their 1000 lines, and 6 gets the last one.
            Assert.Equal("5|1000|1000" & vbLf & "6|1|1", A.Sql("SELECT IDCOMUNICAZIONE, (SELECT COUNT(*) FROM VENDITE_TESTATA T WHERE T.IDCOMUNICAZIONE=F.IDCOMUNICAZIONE), (SELECT COUNT(*) FROM VENDITE_CORPO C JOIN VENDITE_TESTATA T ON C.IDCOMUNICAZIONE=T.IDCOMUNICAZIONE AND C.IDTESTATA=T.IDTESTATA WHERE C.IDCOMUNICAZIONE=F.IDCOMUNICAZIONE) FROM FRONTESPIZIO F ORDER BY 1"))
            ' Taken in IDMODELLO order, so the counts follow communications 5 and 6.
            Dim Controparti = A.Sql("SELECT NOMEFILEXML FROM FILECREATI ORDER BY IDMODELLO").Split(ControlChars.Lf).Select(Function(f) XDocument.Load(Path.Combine(A.Cartella, "Allegati", "Filexml", f)).Descendants().Count(Function(x) x.Name.LocalName = "CessionarioCommittenteDTE"))
            Assert.Equal({1000, 1}, Controparti)
        End Using
    End Sub

    ' The outcome codes of a receipt as the list of sendings shows them.
    <Fact>
    Public Sub CodiciDellEsito()
        ' GetTempFileName creates an empty file, which is overwritten for each case.
        Dim Ricevuta As String = Path.GetTempFileName()
        Try
            ' Each case pairs an Esito code with the text expected in the list. SF03 must give an
            ' empty string.
            For Each Caso In {({"ES01", "ES01 File validato"}), ({"ES02", "ES02 File validato con segnalazione"}), ({"ES03", "ES03 File scartato"}), ({"SF03", ""})}
                File.WriteAllText(Ricevuta, "<RicevutaDatiFattura><IdFile>1</IdFile><Esito>" & Caso(0) & "</Esito></RicevutaDatiFattura>")
                Assert.Equal(Caso(1), Esterometro2021.basModulo.RestituisciEsito(Ricevuta))
            Next
        Finally
            File.Delete(Ricevuta)
        End Try
    End Sub

    ' A cancellation sent with no signed file, and an outcome asked for an id the service doesn't know.
    <Fact>
    Public Sub InvioSenzaFileFirmatoEdEsitoDiUnIdSconosciuto()
        Using A As New Ambiente, S As New ServizioSdI(A)
            Using N As New Esterometro2021.frmAnnullamento
                N.Show()
                N.lblCF.Text = CF
                ' Loads a cancellation for a file that was never created or signed, so there is
                ' nothing to send.
                N.RichiamaModelli(Xml1 & ".p7m", 1, "1", Now, "1", "RSSMRA80A01H501U", "10/04/2021", "Alfa Srl", "5")
                ' InviaElenco is called directly by name, without the button.
                Invoca(N, "InviaElenco")
            End Using
            ' Nothing reached the service.
            Assert.Empty(Directory.GetFiles(S.Cartella))
            ' Asks for the outcome of id 99, which the service never received.
            Esterometro2021.basModulo.ScaricaEsitoSdi("99", 1, True)
            Assert.Equal({"Controllo:: Invio terminato con errori", "Controllo:: Verifica effettuata"}, A.Messaggi)
            ' The SF03 answer is still stored, together with the service's error text.
            Assert.Equal("1|99|SF03|IDFile 99 sconosciuto|", A.Sql("SELECT * FROM RICEVUTE"))
        End Using
    End Sub

End Class
