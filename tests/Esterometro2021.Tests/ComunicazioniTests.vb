Imports System.Reflection
Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports Xunit
Imports Esterometro2021.Tests.Ambiente

''' <summary>Communications of a company (frmGestioneModello) and the communication window frmModello.</summary>
Public Class ComunicazioniTests

    ''' <summary>
    ''' Company code '1' matches the CodiceAz that ApriAzienda sets and the CodiceAZ of every row
    ''' Comunicazione writes. The company's tax code and VAT number are the same value, and the
    ''' communication covers reuse both.
    ''' </summary>
    Private Const Azienda As String = "INSERT INTO AZIENDE (CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, Sede_Indirizzo, Sede_NumeroCivico, Sede_CAP, Sede_Comune, Sede_Provincia, Sede_Nazione, CFTRASMITTENTE) VALUES ('1','00743110157','IT','00743110157','Alfa Srl','Via Roma','1','20100','Milano','MI','IT','00743110157');"

    ' A saved communication (id 5) of company 1 with two issued (or received) invoices of two and one VAT lines.
    Private Shared Function Comunicazione(ByVal Tipo As String, Optional ByVal Id As Integer = 5, Optional ByVal Rettifica As Integer = 0) As String
        ' Type "DTE" writes into the VENDITE tables. Any other type, as "DTR" in the tests, writes
        ' into the ACQUISTI tables.
        Dim T As String = If(Tipo = "DTE", "VENDITE", "ACQUISTI")
        ' One script holds a cover row and its invoices. The cover is unsent, in the first
        ' quarter, and Rettifica sets its RETTIFICA column. Header 1 gets body rows IDCORPO 0 (100
        ' taxable, 22 tax at 22%) and 1 (50 with nature N3.2). Header 2 gets one row (200 and 44).
        ' The tests therefore expect 2 list rows and 3 body rows.
        Return "INSERT INTO FRONTESPIZIO (IDCOMUNICAZIONE, CodiceAZ, TIPO, DataCreazione, Dichiarante_CodiceFiscale, Dichiarante_Carica, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, TIPO_IMPEGNO, INVIATO, errori, periodo, ANNULLAMENTO, RETTIFICA) VALUES (" & Id & ",'1','" & Tipo & "','2021-04-10 10:00:00','RSSMRA80A01H501U','01','00743110157','IT','00743110157','Alfa Srl',1,0,0,'I trimestre',0," & Rettifica & ");" &
            Testata(T, Id, 1, "DE", "123456789", "Beta GmbH", "Berlin", "2021-02-01", "7") & Testata(T, Id, 2, "FR", "12345678901", "Gamma Sarl", "Paris", "2021-03-15", "8") &
            "INSERT INTO " & T & "_CORPO (IDCOMUNICAZIONE, IDTESTATA, IDCORPO, CodiceAZ, ImponibileImporto, Imposta, Aliquota, Natura, Detraibile, Deducibile, EsigibilitaIVA) VALUES " &
            "(" & Id & ",1,0,'1',100,22,22,'',0,0,'I'),(" & Id & ",1,1,'1',50,0,0,'N3.2',0,0,'I'),(" & Id & ",2,0,'1',200,44,22,'',0,0,'I');"
    End Function

    ' An invoice header as the program saves it (text columns empty, not Null).
    Private Shared Function Testata(ByVal T As String, ByVal Id As Integer, ByVal IdTestata As Integer, ByVal Paese As String, ByVal Codice As String, ByVal Denominazione As String, ByVal Comune As String, ByVal Data As String, ByVal Numero As String) As String
        ' These columns are written as '' so they read back empty and not Null. The VALUES part
        ' repeats ",''" once per name, so the columns and the values stay the same length.
        Dim Vuote As String() = {"CF_CodiceFiscale", "CF_Nome", "CF_Cognome", "CF_Sede_Indirizzo", "CF_Sede_NumeroCivico", "CF_Sede_CAP", "CF_Sede_Provincia", "CF_StabileOrganizzazione_Indirizzo", "CF_StabileOrganizzazione_NumeroCivico", "CF_StabileOrganizzazione_CAP", "CF_StabileOrganizzazione_Comune", "CF_StabileOrganizzazione_Provincia", "CF_StabileOrganizzazione_Nazione", "CF_RappresentanteFiscale_IdPaese", "CF_RappresentanteFiscale_IdCodice", "CF_RappresentanteFiscale_Denominazione", "CF_RappresentanteFiscale_Nome", "CF_RappresentanteFiscale_Cognome", "Rettifica_IdFile"}
        ' Received headers also get DataRegistrazione, equal to the document date. The same
        ' condition adds it to both the column list and the values. Dates get " 00:00:00" appended
        ' so they match the stored form asserted elsewhere, e.g. "2021-02-01 00:00:00".
        Return "INSERT INTO " & T & "_TESTATA (IDCOMUNICAZIONE, CodiceAZ, IDTESTATA, CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Sede_Comune, CF_Sede_Nazione, TipoDocumento, Data, Numero, Rettifica_Posizione, errori" & If(T = "ACQUISTI", ", DataRegistrazione", "") & ", " & String.Join(", ", Vuote) & ") VALUES (" &
            Id & ",'1'," & IdTestata & ",'" & Paese & "','" & Codice & "','" & Denominazione & "','" & Comune & "','" & Paese & "','TD01','" & Data & " 00:00:00','" & Numero & "',0,0" & If(T = "ACQUISTI", ",'" & Data & " 00:00:00'", "") & String.Concat(Enumerable.Repeat(",''", Vuote.Length)) & ");"
    End Function

    ' A click on a command of frmModello's bars (the handler of its UICommandManager).
    Private Shared Sub Comando(ByVal M As Esterometro2021.frmModello, ByVal Chiave As String)
        ' The command is looked up by key in the manager's Commands collection and passed in
        ' CommandEventArgs, so the handler sees the same object a real click would give. A key
        ' that is not in the collection fails at the lookup.
        Invoca(M, "uiCommandManagerStandard_CommandClick", M.uiCommandManagerStandard, New Janus.Windows.UI.CommandBars.CommandEventArgs(M.uiCommandManagerStandard.Commands(Chiave)))
    End Sub

    ' The company window as frmInputAzienda opens it, with its communications list filled.
    Private Shared Function ApriAzienda() As Esterometro2021.frmGestioneModello
        ' The company code is set before the window is shown, so the list it fills belongs to
        ' company '1'.
        Esterometro2021.basModulo.CodiceAz = "1"
        Dim G = F.frmGestioneModello
        G.Show()
        Ambiente.Attendi(Function() G.Visible)
        ' Once the window is visible, the Activated handler is called directly. This is the step
        ' that fills the communications list.
        Invoca(G, "frmGestioneModello_Activated", G, EventArgs.Empty)
        Return G
    End Function

    ' Double click on the communications list's row with that id: frmModello opens.
    Private Shared Function ApriComunicazione(ByVal G As Esterometro2021.frmGestioneModello, ByVal Id As Integer) As Esterometro2021.frmModello
        ' First throws when no row has that ID, so a missing communication fails here and not
        ' later. The cell value is converted with CInt before the comparison.
        Dim Riga = G.rptcListaComunicazione.GetRows().First(Function(r) CInt(r.Cells("ID").Value) = Id)
        ' The chosen row is wrapped in RowActionEventArgs, the argument type the double-click
        ' handler receives.
        Invoca(G, "rptcListaComunicazione_RowDoubleClick", G.rptcListaComunicazione, New RowActionEventArgs(Riga))
        Dim M = F.frmModello
        Ambiente.Attendi(Function() M.Visible)
        Return M
    End Function

    <Fact>
    Public Sub NuovaComunicazionePerUnTrimestre()
        Using A As New Ambiente
            A.Sql(Azienda)
            Dim G = ApriAzienda()
            ' frmPeriodo (modal) answered as a user: second quarter, received invoices, OK.
            QuandoAperto(Of Esterometro2021.frmPeriodo)(Sub(P)
                                                            ' Index 1 is the second period in the combo,
                                                            ' asserted below as "II trimestre".
                                                            P.cmbPeriodo.SelectedIndex = 1
                                                            P.optRicevute.Checked = True
                                                            P.cmdOk.PerformClick()
                                                        End Sub)
            ' The answer for frmPeriodo is registered before the click, because the modal dialog
            ' opens inside this call.
            Invoca(G, "cmdNuovo_Click", G.cmdNuovo, EventArgs.Empty)
            Dim M = F.frmModello
            Ambiente.Attendi(Function() M.Visible)
            Assert.Equal("II trimestre", M.lblPeriodo.Text)
            Assert.Equal("Fatture ricevute", M.lblElenco.Text)
            ' A communication of received invoices hides the issued-invoices tab.
            Assert.False(M.tabModello.TabPages("UiTabVendite").TabVisible)
            Assert.Equal("Alfa Srl", M.txtDenominazione.Text)
            Assert.Equal(0, M.rptcListaAcquisti.RecordCount)
            ' An invoice as frmFattura hands it back, then the communication is saved and listed.
            Invoca(M, "SvuotaDati")
            Esterometro2021.basModulo.CF_IdFiscaleIVA_IdPaese = "DE"
            Esterometro2021.basModulo.CF_IdFiscaleIVA_IdCodice = "123456789"
            Esterometro2021.basModulo.CF_Denominazione = "Beta GmbH"
            Esterometro2021.basModulo.TipoDocumento = "TD01"
            Esterometro2021.basModulo.Data = #5/3/2021#
            Esterometro2021.basModulo.ImponibileImporto(0) = 100
            ' The received list going from 0 to 1 records shows that the row was added to that
            ' list and not to the issued one.
            M.AggiungiRiga(False, False, True)
            Assert.Equal(1, M.rptcListaAcquisti.RecordCount)
            Comando(M, "cmdSalva")
            ' The result comes back with its columns joined by "|". It shows a received cover for
            ' the second quarter with one header and one body row, from the single taxable amount
            ' set above.
            Assert.Equal("DTR|II trimestre|1|1", A.Sql("SELECT TIPO, periodo, (SELECT COUNT(*) FROM ACQUISTI_TESTATA), (SELECT COUNT(*) FROM ACQUISTI_CORPO) FROM FRONTESPIZIO"))
            A.Risposte.Enqueue(DialogResult.No)
            Comando(M, "cmdCambiaModello")
            G = ApriAzienda()
            ' The reopened list reads the saved cover back: period II trimestre and a RICEVUTE
            ' count of 1.
            Assert.Equal("II trimestre|1", G.rptcListaComunicazione.GetRow(0).Cells("PERIODO").Text & "|" & G.rptcListaComunicazione.GetRow(0).Cells("RICEVUTE").Text)
            Assert.Equal({"Esterometro 2021: Salvo le modifiche?"}, A.Messaggi)
        End Using
    End Sub

    <Fact>
    Public Sub SalvataERiapertaHaGliStessiDati()
        Using A As New Ambiente
            A.Sql(Azienda & Comunicazione("DTE"))
            Dim M = ApriComunicazione(ApriAzienda(), 5)
            ' The fixture gives 2 invoice headers in the list and 3 VAT body rows in the dataset.
            Assert.Equal(2, M.rptcListaVendite.RecordCount)
            Assert.Equal(3, M.dsVC.Tables("VENDITE_CORPO").Rows.Count)
            ' This snapshot is taken before any save. Comparing it after the save proves the save
            ' rewrites exactly the same header and body rows.
            Dim Prima As String = A.Sql("SELECT IDTESTATA, CF_Denominazione, Data, Numero FROM VENDITE_TESTATA ORDER BY IDTESTATA; SELECT IDTESTATA, IDCORPO, ImponibileImporto, Natura FROM VENDITE_CORPO ORDER BY IDTESTATA, IDCORPO")
            ' A cover with neither tax code nor VAT number, only the country, is not saved.
            M.txtCodiceFiscale.Text = ""
            ' With both boxes emptied only the country remains, and the save is refused.
            M.txtIdFiscaleIVA_IdCodice.Text = ""
            Comando(M, "cmdSalva")
            ' Assert.Single requires exactly one message and returns it for the prefix check.
            Assert.StartsWith("Controllo:: Nel frontespizio non è stato indicato il codice fiscale e la partita iva", Assert.Single(A.Messaggi))
            ' The list is cleared so that the final check sees only the messages from here on.
            A.Messaggi.Clear()
            M.txtCodiceFiscale.Text = "00743110157"
            M.txtIdFiscaleIVA_IdCodice.Text = "00743110157"
            ' The intermediary tax code is set so the check below can prove it was stored.
            M.txtINTERMEDIARIO_CF.Text = "RSSMRA80A01H501U"
            Comando(M, "cmdSalva")
            Assert.Equal(Prima, A.Sql("SELECT IDTESTATA, CF_Denominazione, Data, Numero FROM VENDITE_TESTATA ORDER BY IDTESTATA; SELECT IDTESTATA, IDCORPO, ImponibileImporto, Natura FROM VENDITE_CORPO ORDER BY IDTESTATA, IDCORPO"))
            ' COUNT(*) of 1 shows the save updated the existing cover and did not add a second
            ' one.
            Assert.Equal("1|RSSMRA80A01H501U|I trimestre", A.Sql("SELECT COUNT(*), MAX(INTERMEDIARIO_CF), MAX(periodo) FROM FRONTESPIZIO"))
            ' Closed (no further save) and reopened from the list.
            A.Risposte.Enqueue(DialogResult.No)
            Comando(M, "cmdCambiaModello")
            Dim G = ApriAzienda()
            ' The second opening reads everything back from the database, not from the window that
            ' was just closed.
            M = ApriComunicazione(G, 5)
            Assert.Equal(2, M.rptcListaVendite.RecordCount)
            Assert.Equal(3, M.dsVC.Tables("VENDITE_CORPO").Rows.Count)
            Assert.Equal("RSSMRA80A01H501U", M.txtINTERMEDIARIO_CF.Text)
            Assert.Equal("Beta GmbH", M.rptcListaVendite.GetRow(0).Cells("CF_Denominazione").Text)
            Assert.Equal({"Esterometro 2021: Salvo le modifiche?"}, A.Messaggi)
        End Using
    End Sub

    <Fact>
    Public Sub EliminaLaComunicazione()
        Using A As New Ambiente
            A.Sql(Azienda & Comunicazione("DTE"))
            Dim M = ApriComunicazione(ApriAzienda(), 5)
            ' Yes confirms the deletion. The window is then expected to be disposed.
            A.Risposte.Enqueue(DialogResult.Yes)
            Comando(M, "cmdElimina")
            Assert.True(M.IsDisposed)
            ' The three counts are concatenated in SQL into one value. All three tables end up
            ' empty for communication 5.
            Assert.Equal("0|0|0", A.Sql("SELECT (SELECT COUNT(*) FROM FRONTESPIZIO) || '|' || (SELECT COUNT(*) FROM VENDITE_TESTATA) || '|' || (SELECT COUNT(*) FROM VENDITE_CORPO)"))
            Dim G = ApriAzienda()
            Assert.Equal(0, G.rptcListaComunicazione.RowCount)
            Assert.Equal({"Esterometro 2021: Confermi eliminazione dichiarazione corrente?"}, A.Messaggi)
        End Using
    End Sub

    <Fact>
    Public Sub EliminaLElencoDelleFattureRicevute()
        Using A As New Ambiente
            ' A "DTR" fixture puts the invoices in the ACQUISTI tables, which is the received
            ' list.
            A.Sql(Azienda & Comunicazione("DTR"))
            Dim M = ApriComunicazione(ApriAzienda(), 5)
            Assert.Equal("Fatture ricevute", M.lblElenco.Text)
            Assert.Equal(2, M.rptcListaAcquisti.RowCount)
            A.Risposte.Enqueue(DialogResult.Yes)
            Comando(M, "cmdEliminaElencoA")
            Assert.Equal(0, M.rptcListaAcquisti.RowCount)
            ' DataTable.Select() with no filter skips deleted rows. Zero rows here means the
            ' dataset rows were deleted even though nothing is saved in this test.
            Assert.Equal(0, M.dsAT.Tables("ACQUISTI_TESTATA").Select().Length)
            Assert.Equal(0, M.dsAC.Tables("ACQUISTI_CORPO").Select().Length)
            Assert.Equal({"Esterometro 2021: Confermi l'eliminazione dell'intero elenco delle fatture ricevute?"}, A.Messaggi)
        End Using
    End Sub

    <Fact>
    Public Sub IFiltriRestringonoOgniElenco()
        Using A As New Ambiente
            ' Two headers with no body rows are added to the received tables of the same
            ' communication, so both lists start with two rows.
            A.Sql(Azienda & Comunicazione("DTE") & Testata("ACQUISTI", 5, 1, "DE", "123456789", "Beta GmbH", "Berlin", "2021-02-01", "7") & Testata("ACQUISTI", 5, 2, "FR", "12345678901", "Gamma Sarl", "Paris", "2021-03-15", "8"))
            Dim M = ApriComunicazione(ApriAzienda(), 5)
            ' The text box is cast to Control so both tuples have one type for the array. Each
            ' tuple holds a grid, its filter box and its filter-row check box.
            For Each L In {Tuple.Create(M.rptcListaVendite, CType(M.txtFiltroVendite, Control), M.chkAttivaFiltroVendite), Tuple.Create(M.rptcListaAcquisti, CType(M.txtFiltroAcquisti, Control), M.chkAttivaFiltroAcquisti)}
                Assert.Equal(2, L.Item1.RowCount)
                ' Lowercase text still matches only the second header's name, so the filter
                ' ignores case.
                L.Item2.Text = "gamma"
                Assert.Equal(1, L.Item1.RowCount)
                Assert.Equal("Gamma Sarl", L.Item1.GetRow(0).Cells("CF_Denominazione").Text)
                ' Emptying the box brings back the whole list.
                L.Item2.Text = ""
                Assert.Equal(2, L.Item1.RowCount)
                ' The check box switches the grid's FilterMode between Automatic and None.
                L.Item3.Checked = True
                Assert.Equal(FilterMode.Automatic, L.Item1.FilterMode)
                L.Item3.Checked = False
                Assert.Equal(FilterMode.None, L.Item1.FilterMode)
            Next
            ' The filter row of the list shown (received invoices): a word in the Denominazione box, then the row turned off shows the whole list again.
            M.tabModello.SelectedIndex = 2
            M.chkAttivaFiltroAcquisti.Checked = True
            Application.DoEvents()
            ' The filter-row editor is the child TextBox whose Tag is the GridEXColumn with key
            ' CF_Denominazione.
            M.rptcListaAcquisti.Controls.OfType(Of TextBox)().First(Function(t) CType(t.Tag, GridEXColumn).Key = "CF_Denominazione").Text = "beta"
            Assert.Equal("Beta GmbH", M.rptcListaAcquisti.GetRows().Single().Cells("CF_Denominazione").Text)
            M.chkAttivaFiltroAcquisti.Checked = False
            Application.DoEvents()
            ' Turning the filter row off must leave the window open and show both rows again.
            Assert.False(M.IsDisposed)
            Assert.Equal(2, M.rptcListaAcquisti.RowCount)
            Assert.Empty(A.Messaggi)
        End Using
    End Sub

    <Fact>
    Public Sub StampaLElencoInAnteprima()
        Using A As New Ambiente
            A.Sql(Azienda & Comunicazione("DTE"))
            Dim M = ApriComunicazione(ApriAzienda(), 5)
            ' Index 1 is the issued-invoices tab. The print document is expected to take this
            ' tab's grid.
            M.tabModello.SelectedIndex = 1
            Comando(M, "cmdStampaElenco")
            Dim P = Application.OpenForms.OfType(Of Esterometro2021.frmPrintPreview)().Single()
            Assert.Contains(M.Text, P.Text)
            ' printDocument is a non-public instance property, so it is read through reflection.
            Dim Doc = CType(M.GetType().GetProperty("printDocument", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(M), GridEXPrintDocument)
            Assert.Same(M.rptcListaVendite, Doc.GridEX)
            ' The document name is the company name, " - ", then the list's label.
            Assert.Equal("Alfa Srl - Fatture emesse", Doc.DocumentName)
            Assert.Equal(1, Pagine(M))
            Dim Stampato As String = Stampa(P)
            Assert.Contains("Beta GmbH", Stampato)
            Assert.Contains("Gamma Sarl", Stampato)
            ' The pattern matches the second invoice's line. Its date 2021-03-15 is printed as
            ' 15/03/2021 and its number 8 is followed by a space or the end of the text.
            Assert.Matches("Gamma Sarl .* 15/03/2021 +8(\s|$)", Stampato)
            Assert.Empty(A.Messaggi)
        End Using
    End Sub

    <Fact>
    Public Sub RettificaDiUnaComunicazioneInviata()
        Using A As New Ambiente
            ' Communication 5 sent (its XML file made), 6 the correction of one of its invoices (as frmFattura makes it).
            A.Sql(Azienda & Comunicazione("DTE") & Comunicazione("DTE", 6, 1) & "INSERT INTO FILECREATI (IDMODELLO, CodiceAz, TIPO, NOMEFILEXML, IDINVIO, Annullamento) VALUES (5,'1','DTE','IT00743110157_DF_00001.xml','1234',0);")
            Dim G = ApriAzienda()
            ' Each row becomes "ID|file|mark" and the list is sorted, so grid order doesn't
            ' matter. Cover 5 shows its file name, and cover 6 shows only the mark "X".
            Assert.Equal({"5|IT00743110157_DF_00001.xml|", "6||X"}, G.rptcListaComunicazione.GetRows().Select(Function(r) r.Cells("ID").Text & "|" & r.Cells("XMLEmesse").Text & "|" & r.Cells("RETTIFICA").Text).OrderBy(Function(t) t))
            ' A sent communication opens read-only: invoices can be opened (for a correction), nothing saved.
            A.Risposte.Enqueue(DialogResult.Yes)
            Dim M = ApriComunicazione(G, 5)
            M.tabModello.SelectedIndex = 1
            ' Read-only means Salva is off while Modifica stays on, so an invoice can still be
            ' opened to correct it.
            Assert.False(M.uiCommandManagerStandard.Commands("cmdSalva").IsEnabled)
            Assert.True(M.uiCommandManagerStandard.Commands("cmdModificaFattura").IsEnabled)
            ' No answer is queued here. The final check of one message shows that leaving a
            ' read-only communication asks nothing.
            Comando(M, "cmdCambiaModello")
            ' The correction opens to be changed and saved, with no invoice added or deleted.
            G = ApriAzienda()
            M = ApriComunicazione(G, 6)
            M.tabModello.SelectedIndex = 1
            Assert.True(M.uiCommandManagerStandard.Commands("cmdSalva").IsEnabled)
            Assert.True(M.uiCommandManagerStandard.Commands("cmdModificaFattura").IsEnabled)
            ' A correction can be edited and saved, but invoices can't be inserted or deleted.
            Assert.False(M.uiCommandManagerStandard.Commands("cmdInserisciFattura").IsEnabled)
            Assert.False(M.uiCommandManagerStandard.Commands("cmdEliminaFattura").IsEnabled)
            Assert.Single(A.Messaggi)
            Assert.Contains("sola lettura", A.Messaggi(0))
        End Using
    End Sub
End Class
