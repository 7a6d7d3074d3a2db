Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports Xunit
Imports Esterometro2021
Imports Esterometro2021.basModulo
Imports Esterometro2021.Tests.Ambiente

''' <summary>Invoices of a communication (frmFattura through frmModello), look-ups, frmStampa, foreign states.</summary>
Public Class FattureTests

    ' A company, selected as frmGestioneModello leaves it.
    Private Shared Function Avvia() As Ambiente
        ' Company AZ1 is inserted and CodiceAz is set to match, so the forms work on that company.
        ' The caller disposes the returned environment.
        Dim A As New Ambiente
        A.Sql("INSERT INTO AZIENDE (CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, Sede_Indirizzo, Sede_NumeroCivico, Sede_CAP, Sede_Comune, Sede_Provincia, Sede_Nazione) " &
              "VALUES ('AZ1','01234567897','IT','01234567897','Alfa Srl','Via Roma','1','00100','Roma','RM','IT')")
        CodiceAz = "AZ1"
        Return A
    End Function

    ' The company window's new communication (id 0) or a saved one (read-only once its file is made), in frmModello,
    ' on the tab of its list (issued "V", received "A").
    Private Shared Function Modello(ByVal Id As Long, Optional ByVal SolaLettura As Boolean = False, Optional ByVal Elenco As String = "V") As frmModello
        Dim m = F.frmModello
        ' Id 0 is a new communication. Elenco picks the issued list ("V") or the received list
        ' ("A").
        m.RichiamaModelloEsistente(Id, "I trimestre", Elenco, SolaLettura, False)
        m.Show()
        ' Tab 1 is the issued list and tab 2 the received list. DoEvents lets the window finish
        ' showing before the test acts on it.
        m.tabModello.SelectedIndex = If(Elenco = "V", 1, 2)
        Application.DoEvents()
        Return m
    End Function

    ' Clicks a command of the form's bars or context menus, as the user does.
    Private Shared Sub Comando(ByVal f As Control, ByVal Chiave As String)
        ' Only the first item whose UICommand tag has that key is clicked. When the same command
        ' is on a bar and in a context menu, the order in which Voci walks the controls decides
        ' which one.
        Voci(f).First(Function(v) TypeOf v.Tag Is Janus.Windows.UI.CommandBars.UICommand AndAlso v.Tag.Key = Chiave).PerformClick()
    End Sub
    ''' <summary>
    ''' Items are collected from the control if it is a ToolStrip and from its context menu,
    ''' descending into drop-downs, then from every child control recursively.
    ''' </summary>
    Private Shared Function Voci(ByVal c As Control) As IEnumerable(Of ToolStripItem)
        Dim l As New List(Of ToolStripItem)
        ' The lambda calls itself through Aggiungi. This works because the variable is assigned
        ' before the lambda first runs.
        Dim Aggiungi As Action(Of ToolStripItemCollection) = Sub(items)
                                                                  For Each v As ToolStripItem In items
                                                                      l.Add(v)
                                                                      If TypeOf v Is ToolStripDropDownItem Then Aggiungi(CType(v, ToolStripDropDownItem).DropDownItems)
                                                                  Next
                                                              End Sub
        If TypeOf c Is ToolStrip Then Aggiungi(CType(c, ToolStrip).Items)
        If c.ContextMenuStrip IsNot Nothing Then Aggiungi(c.ContextMenuStrip.Items)
        For Each figlio As Control In c.Controls
            l.AddRange(Voci(figlio))
        Next
        Return l
    End Function

    ' Types a VAT line in the grid row, as the user does in its cells.
    Private Shared Sub Rigo(ByVal f As frmFattura, ByVal i As Integer, ByVal Imponibile As String, ByVal Aliquota As String, ByVal Imposta As String, Optional ByVal Natura As String = "", Optional ByVal Esigibilita As String = "")
        Dim g As GridEX = f.rptcListaCormpo
        ' A row is added only when i equals the count, so lines must be typed in order. An i past
        ' the count adds one row and then fails on Rows(i).
        If i >= g.RowCount Then Comando(g, "cmdInserisci")
        Application.DoEvents()
        ' Values are typed as text, as in the cells. "2,2" uses the comma decimal and is stored as
        ' 2.2.
        g.Rows(i).Cells("ImponibileImporto").Value = Imponibile
        g.Rows(i).Cells("Aliquota").Value = Aliquota
        g.Rows(i).Cells("Imposta").Value = Imposta
        ' An empty nature or chargeability leaves that cell as it is.
        If Natura <> "" Then g.Rows(i).Cells("Natura").Value = Natura
        If Esigibilita <> "" Then g.Rows(i).Cells("EsigibilitaIVA").Value = Esigibilita
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The address fields are fixed values. The registration date is set equal to the document
    ''' date.
    ''' </summary>
    Private Shared Sub Testata(ByVal f As frmFattura, ByVal Paese As String, ByVal PIva As String, ByVal Nome As String, ByVal Numero As String, ByVal Data As Date)
        f.txtCF_IdFiscaleIVA_IdPaese.Text = Paese
        f.txtCF_IdFiscaleIVA_IdCodice.Text = PIva
        f.txtCF_Denominazione.Text = Nome
        f.txtCF_Sede_Indirizzo.Text = "Hauptstrasse"
        f.txtCF_Sede_NumeroCivico.Text = "5"
        f.txtCF_Sede_Comune.Text = "Berlin"
        f.txtCF_Sede_Nazione.Text = Paese
        f.txtNumero.Text = Numero
        f.dtpData.Value = Data
        f.dtpDataReg.Value = Data
    End Sub

    <Fact>
    Public Sub UnaFatturaEmessaConPiuRigheIvaVaNelleTabelle()
        Using A = Avvia()
            Dim m = Modello(0)
            ' The answer for frmFattura is registered before the command that opens it.
            QuandoAperto(Of frmFattura)(Sub(f)
                                            Testata(f, "DE", "123456789", "Beta GmbH", "7", #2/10/2021#)
                                            Rigo(f, 0, "1000", "22", "220")
                                            ' The nature and chargeability are chosen by their
                                            ' full descriptions, and only their codes are stored:
                                            ' "N2.1" and "I".
                                            Rigo(f, 1, "500", "0", "0", "N2.1 non soggette ad IVA ai sensi degli artt. da 7 a 7-septies del DPR 633/72", "I IVA ad esigibilità immediata")
                                            Rigo(f, 2, "300", "0", "0", "N1   escluse ex art.15")
                                            ' Rows 3 to 10 add eight more lines at 22%, so the
                                            ' invoice has 11 body rows, 8 of them with tax 2.2.
                                            For i = 3 To 10
                                                Rigo(f, i, "10", "22", "2,2")
                                            Next
                                            f.cmdOK.PerformClick()
                                        End Sub)
            Comando(m, "cmdInserisciFattura")
            Comando(m, "cmdSalva")
            ' The messages are joined so that any unexpected one appears in the failure text.
            Assert.Equal("", String.Join(vbLf, A.Messaggi))
            Assert.Equal("DE|123456789|Beta GmbH|7|2021-02-10 00:00:00", A.Sql("SELECT CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, Numero, Data FROM VENDITE_TESTATA"))
            Assert.Equal("1000|220|22.0||" & vbLf & "500|0|0.0|N2.1|I" & vbLf & "300|0|0.0|N1|", A.Sql("SELECT ImponibileImporto, Imposta, Aliquota, Natura, EsigibilitaIVA FROM VENDITE_CORPO WHERE IDCORPO < 3 ORDER BY IDCORPO"))
            ' Each true comparison Imposta = 2.2 adds 1 to the SUM, giving 8 of the 11 rows.
            Assert.Equal("11|8", A.Sql("SELECT COUNT(*), SUM(Imposta = 2.2) FROM VENDITE_CORPO"))
            ' A received invoice typed in a new communication of received invoices (the issued tab hidden).
            m.Dispose()
            m = Modello(0, Elenco:="A")
            QuandoAperto(Of frmFattura)(Sub(f)
                                            Testata(f, "FR", "12345678901", "Gamma Sarl", "9", #3/1/2021#)
                                            Rigo(f, 0, "200", "22", "44")
                                            f.cmdOK.PerformClick()
                                        End Sub)
            Comando(m, "cmdInserisciFattura")
            Comando(m, "cmdSalva")
            ' Each cover is counted by correlated subqueries. The issued cover has one issued
            ' header and no received row with tax 44; the received cover has the reverse. ORDER BY
            ' TIPO puts DTE first.
            Assert.Equal("DTE|1|0" & vbLf & "DTR|0|1", A.Sql("SELECT TIPO, (SELECT COUNT(*) FROM VENDITE_TESTATA V WHERE V.IDCOMUNICAZIONE = F.IDCOMUNICAZIONE), (SELECT COUNT(*) FROM ACQUISTI_CORPO C WHERE C.IDCOMUNICAZIONE = F.IDCOMUNICAZIONE AND C.Imposta = 44) FROM FRONTESPIZIO F ORDER BY TIPO"))
        End Using
    End Sub

    ' A saved communication (id 1, first quarter, issued) with two invoices; the counter is past it.
    Private Shared Sub Comunicazione(ByVal A As Ambiente)
        ' These are the 17 columns left empty, and Vuoti holds exactly 17 '' values to match.
        Dim Campi As String = "CF_CodiceFiscale, CF_Nome, CF_Cognome, CF_Sede_CAP, CF_Sede_Provincia, CF_StabileOrganizzazione_Indirizzo, CF_StabileOrganizzazione_NumeroCivico, CF_StabileOrganizzazione_CAP, CF_StabileOrganizzazione_Comune, CF_StabileOrganizzazione_Provincia, CF_StabileOrganizzazione_Nazione, CF_RappresentanteFiscale_IdPaese, CF_RappresentanteFiscale_IdCodice, CF_RappresentanteFiscale_Denominazione, CF_RappresentanteFiscale_Nome, CF_RappresentanteFiscale_Cognome, Rettifica_IdFile"
        Dim Vuoti As String = String.Join(",", Enumerable.Repeat("''", 17))
        ' The counter is set to 1, so the next communication created is number 2, as the
        ' correction test expects. The VENDITE_CORPO insert has no column list and relies on the
        ' table's column order. Header 1 gets two body rows and header 2 gets one.
        A.Sql("INSERT INTO CONTATOREFRONTESPIZIO VALUES (1);" &
              "INSERT INTO FRONTESPIZIO (IDCOMUNICAZIONE, CodiceAZ, TIPO, DataCreazione, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, INVIATO, errori, periodo, ANNULLAMENTO, RETTIFICA) VALUES (1,'AZ1','DTE','2021-04-01 00:00:00','01234567897','IT','01234567897','Alfa Srl',0,0,'I trimestre',0,0);" &
              "INSERT INTO VENDITE_TESTATA (IDCOMUNICAZIONE, CodiceAZ, IDTESTATA, CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Sede_Indirizzo, CF_Sede_NumeroCivico, CF_Sede_Comune, CF_Sede_Nazione, TipoDocumento, Data, Numero, Rettifica_Posizione, errori, " & Campi & ") VALUES " &
              "(1,'AZ1',1,'FR','AB123456789','Gamma SA','Rue 1','2','Paris','FR','TD01','2021-03-05 00:00:00','3',0,0," & Vuoti & ")," &
              "(1,'AZ1',2,'ES','A1234567B','Delta SL','Calle 2','4','Madrid','ES','TD01','2021-03-08 00:00:00','4',0,0," & Vuoti & ");" &
              "INSERT INTO VENDITE_CORPO VALUES (1,1,0,'AZ1',1000,220,22,'',0,0,'I'),(1,1,1,'AZ1',500,0,0,'N1',0,0,''),(1,2,0,'AZ1',200,44,22,'',0,0,'I');")
    End Sub

    <Fact>
    Public Sub UnaFatturaModificataTieneLeRigheELaNatura()
        Using A = Avvia()
            Comunicazione(A)
            Dim m = Modello(1)
            ' Row 0 selects the first invoice for cmdModificaFattura.
            m.rptcListaVendite.Row = 0
            QuandoAperto(Of frmFattura)(Sub(f)
                                            Assert.Equal(2, f.rptcListaCormpo.RowCount)
                                            f.txtNumero.Text = "3bis"
                                            ' Index 2 equals the two loaded rows, so Rigo adds a
                                            ' third line.
                                            Rigo(f, 2, "100", "22", "22")
                                            f.cmdOK.PerformClick()
                                        End Sub)
            Comando(m, "cmdModificaFattura")
            Comando(m, "cmdSalva")
            Assert.Equal("", String.Join(vbLf, A.Messaggi))
            Assert.Equal("3bis|Gamma SA", A.Sql("SELECT Numero, CF_Denominazione FROM VENDITE_TESTATA WHERE CF_IdFiscaleIVA_IdPaese='FR'"))
            ' The saved lines are 1000 with chargeability I, 500 with nature N1, and the new 100
            ' with both empty.
            Assert.Equal("1000||I" & vbLf & "500|N1|" & vbLf & "100||", A.Sql("SELECT C.ImponibileImporto, Natura, EsigibilitaIVA FROM VENDITE_CORPO C JOIN VENDITE_TESTATA T USING (IDCOMUNICAZIONE, IDTESTATA) WHERE T.Numero='3bis' ORDER BY IDCORPO"))
        End Using
    End Sub

    <Fact>
    Public Sub UnaFatturaEliminataLasciaLeAltre()
        Using A = Avvia()
            Comunicazione(A)
            Dim m = Modello(1)
            ' Row 1 is the second invoice, and Yes confirms its deletion.
            m.rptcListaVendite.Row = 1
            A.Risposte.Enqueue(DialogResult.Yes)
            Comando(m, "cmdEliminaFattura")
            Comando(m, "cmdSalva")
            Assert.Equal("3", A.Sql("SELECT Numero FROM VENDITE_TESTATA"))
            ' Invoice 3 is left with its two body rows, and the deleted invoice's single body row
            ' is gone.
            Assert.Equal("2", A.Sql("SELECT COUNT(*) FROM VENDITE_CORPO"))
        End Using
    End Sub

    ' Clicks the ... button of a box.
    Private Shared Sub Cerca(ByVal Casella As Control)
        ' The box's first child Button is clicked.
        CType(Casella.Controls.OfType(Of Button)().First(), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub SiCercanoUnoStatoEUnaControparteGiaUsata()
        Using A = Avvia()
            Comunicazione(A)
            Dim m = Modello(0)
            ' The values are read inside the handler, because the invoice window is closed before
            ' the assertion.
            Dim Letti As String = ""
            QuandoAperto(Of frmFattura)(Sub(f)
                                            QuandoAperto(Of frmRicerca)(Sub(r)
                                                                            ' Text that matches nothing must leave the search
                                                                            ' list empty.
                                                                            r.txtFiltro.Text = "zzz"
                                                                            Assert.Equal(0, r.rptcListaCerca.RowCount)
                                                                            r.txtFiltro.Text = "gam"
                                                                            r.cmdOk.PerformClick()
                                                                        End Sub)
                                            Cerca(f.txtCF_Denominazione)
                                            ' The second search fills the foreign state of the
                                            ' stable organization.
                                            QuandoAperto(Of frmRicerca)(Sub(r)
                                                                            r.txtFiltro.Text = "German"
                                                                            r.cmdOk.PerformClick()
                                                                        End Sub)
                                            ' UiTabPage1 is selected before its box's search
                                            ' button is clicked.
                                            f.UiTabFattura.TabPages("UiTabPage1").Selected = True
                                            Cerca(f.txtCF_StabileOrganizzazione_Nazione)
                                            Letti = String.Join("|", f.txtCF_IdFiscaleIVA_IdPaese.Text, f.txtCF_IdFiscaleIVA_IdCodice.Text, f.txtCF_Denominazione.Text, f.txtCF_Sede_Comune.Text, f.txtCF_Sede_Nazione.Text, f.txtCF_StabileOrganizzazione_Nazione.Text)
                                            f.Close()
                                        End Sub)
            Comando(m, "cmdInserisciFattura")
            ' The counterparty comes from the communication already saved, with its country, code,
            ' name, town and state. The stable organization gets DE.
            Assert.Equal("FR|AB123456789|Gamma SA|Paris|FR|DE", Letti)
        End Using
    End Sub

    <Fact>
    Public Sub LaFatturaRifiutaPartitaIvaErrataEDataFuoriTrimestre()
        Using A = Avvia()
            Dim m = Modello(0)
            Dim Esito As DialogResult
            QuandoAperto(Of frmFattura)(Sub(f)
                                            ' A five-digit VAT code is formally wrong.
                                            Testata(f, "DE", "12345", "Beta GmbH", "7", #2/10/2021#)
                                            Rigo(f, 0, "1000", "22", "220")
                                            ' No answers the "continue?" question, so OK stops
                                            ' there.
                                            A.Risposte.Enqueue(DialogResult.No)
                                            f.cmdOK.PerformClick()
                                            f.txtCF_IdFiscaleIVA_IdCodice.Text = "123456789"
                                            ' The VB date literal is month first, so this is 10
                                            ' May 2021, outside the first quarter.
                                            f.dtpData.Value = #5/10/2021#
                                            f.cmdOK.PerformClick()
                                            ' No keeps the window open on cancel, so the first
                                            ' cancel leaves DialogResult at None. The Yes that
                                            ' follows closes it.
                                            A.Risposte.Enqueue(DialogResult.No)
                                            f.cmdCancel.PerformClick()
                                            Esito = f.DialogResult
                                            A.Risposte.Enqueue(DialogResult.Yes)
                                            f.cmdCancel.PerformClick()
                                        End Sub)
            Comando(m, "cmdInserisciFattura")
            Assert.Equal({"Controllo: Partita IVA formalmente errato. Continuare?", "Controllo: Data documento non compresa nel periodo: I trimestre", "Annulla: Annullare le modifiche in corso?", "Annulla: Annullare le modifiche in corso?"}, A.Messaggi)
            Assert.Equal(DialogResult.None, Esito)
            ' The list stays empty, so nothing typed was added.
            Assert.Equal(0, m.rptcListaVendite.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub UnaRettificaCreaUnaNuovaComunicazione()
        Using A = Avvia()
            Comunicazione(A)
            Dim Esito As DialogResult
            ' The file row with IDINVIOSINGOLO 4711 marks communication 1 as sent. The invoice
            ' window shows that id.
            A.Sql("INSERT INTO FILECREATI (IDMODELLO, TIPO, NOMEFILEXML, IDINVIOSINGOLO) VALUES (1,'DTE','IT01234567897_DF_00001.xml','4711')")
            Dim m = Modello(1, True)
            m.rptcListaVendite.Row = 0
            QuandoAperto(Of frmFattura)(Sub(f)
                                            Assert.Equal("4711", f.txtIDInvio.Text)
                                            ' The first line goes from 1000 and 220 to 900 and
                                            ' 198.
                                            f.rptcListaCormpo.Rows(0).Cells("ImponibileImporto").Value = "900"
                                            f.rptcListaCormpo.Rows(0).Cells("Imposta").Value = "198"
                                            f.TabPageAnn.Selected = True
                                            ' With an empty send id the correction is refused with
                                            ' a message, and the window stays open.
                                            f.txtIDInvio.Text = ""
                                            f.cmdRettifica.PerformClick()
                                            Esito = f.DialogResult
                                            f.txtIDInvio.Text = "4711"
                                            f.cmdRettifica.PerformClick()
                                        End Sub)
            Comando(m, "cmdModificaFattura")
            Assert.Equal(DialogResult.None, Esito)
            Assert.Equal("Controllo:: Inserire l'id dell'invio" & vbLf & "Controllo:: Fattura rettificata, accedere al programma di creazione file xml per generare la comunicazione oppure procedere con una nuova rettifica.", String.Join(vbLf, A.Messaggi))
            ' The correction becomes a new cover numbered 2 (the counter was 1). It has RETTIFICA
            ' -1, is unsent, and copies the send id.
            Assert.Equal("DTE|-1|0|4711", A.Sql("SELECT TIPO, RETTIFICA, INVIATO, IDINVIOSINGOLO FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=2"))
            ' Only the corrected invoice is copied into the new communication.
            Assert.Equal("1|Gamma SA|3", A.Sql("SELECT IDTESTATA, CF_Denominazione, Numero FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=2"))
            ' The changed line is stored, and the untouched N1 line is copied unchanged.
            Assert.Equal("900|198|" & vbLf & "500|0|N1", A.Sql("SELECT ImponibileImporto, Imposta, Natura FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=2 ORDER BY IDCORPO"))
        End Using
    End Sub

    <Fact>
    Public Sub StampaConImportiFiltraStampaEdEsporta()
        Using A = Avvia()
            Comunicazione(A)
            Dim m = Modello(1, True)
            ' Printing is still available on a read-only communication.
            Comando(m, "cmdStampaElencoConDettaglio")
            Dim s = Application.OpenForms.OfType(Of frmStampa)().Single()
            Application.DoEvents()
            ' The list has one row per VAT line, 3 in all. Two of them belong to the matched
            ' invoice.
            Assert.Equal(3, s.rptcLista.RowCount)
            s.txtFiltro.Text = "gamma"
            Assert.Equal(2, s.rptcLista.RowCount)
            Dim File As String = IO.Path.Combine(A.Cartella, "elenco.xml")
            ' The answer for the file dialog is registered before the export opens it. It is
            ' matched by type name.
            QuandoAperto(Of Form)(Scegli(File), Function(Fm) Fm.GetType().Name = "DialogForm")
            s.cmdEsporta.PerformClick()
            Dim Esportato As String = IO.File.ReadAllText(File)
            Assert.Contains("Gamma SA", Esportato)
            Assert.DoesNotContain("Delta SL", Esportato)
            s.cmdStampa.PerformClick()
            Assert.Equal(1, Pagine(s))
            Dim Stampato As String = Stampa(Application.OpenForms.OfType(Of frmPrintPreview)().Single())
            Assert.Contains("Gamma SA", Stampato)
            ' Amounts are printed with a dot for thousands and a comma for decimals: 1000 shows as
            ' 1.000,00.
            Assert.Matches("Gamma SA .* 1\.000,00 +220,00", Stampato)
            Assert.DoesNotContain("Delta SL", Stampato)
            ' Only the export raised a message. Printing raised none.
            Assert.Equal("Controllo:: Esportazione terminata", String.Join(vbLf, A.Messaggi))
        End Using
    End Sub

    <Fact>
    Public Sub TabellaStatiEsteriAggiungeCambiaEliminaEStampa()
        Using A = Avvia()
            Dim m = Modello(0)
            Comando(m, "cmdStatiEsteri")
            Dim s = Application.OpenForms.OfType(Of frmTabellaStatiEsteri)().Single()
            Application.DoEvents()
            ' A new state is typed in and saved, then found by its short code XK.
            s.txtSIGLAESTESA.Text = "XKX"
            s.txtSTATO.Text = "Kosovo"
            s.txtSIGLA.Text = "XK"
            Comando(s, "cmdSalva")
            Assert.Equal("XKX|Kosovo", A.Sql("SELECT SIGLAESTESA, STATO FROM STATI_ESTERI WHERE SIGLA='XK'"))
            ' The user double-clicks the row, changes the name, saves.
            Dim Apri = Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(s.rptcListaTabella,
                           {New DataGridViewCellEventArgs(0, s.rptcListaTabella.GetRows().First(Function(r) r.Cells("SIGLA").Value = "XK").Position)})
            ' Apri calls DataGridView's protected OnCellDoubleClick through reflection, on the row
            ' of XK. That loads the row into the boxes.
            Apri()
            Assert.Equal("Kosovo", s.txtSTATO.Text)
            s.txtSTATO.Text = "Repubblica del Kosovo"
            Comando(s, "cmdSalva")
            Assert.Equal("Repubblica del Kosovo", A.Sql("SELECT STATO FROM STATI_ESTERI WHERE SIGLA='XK'"))
            Apri()
            A.Risposte.Enqueue(DialogResult.Yes)
            ' Yes confirms the deletion. The confirmation text starts with the window title.
            Comando(s, "cmdElimina")
            Assert.Equal("0", A.Sql("SELECT COUNT(*) FROM STATI_ESTERI WHERE SIGLA='XK'"))
            ' After the deletion the grid shows exactly as many rows as the table holds.
            Assert.Equal(CInt(A.Sql("SELECT COUNT(*) FROM STATI_ESTERI")), s.rptcListaTabella.RowCount)
            Comando(s, "cmdStampa")
            ' The full list needs more than one page.
            Assert.True(Pagine(s) > 1)
            Assert.Contains("Afghanistan", Stampa(Application.OpenForms.OfType(Of frmPrintPreview)().Single()))
            Assert.Equal({s.Text & ": Confermi eliminazione?"}, A.Messaggi)
        End Using
    End Sub

End Class
