Imports System.Windows.Forms
Imports Xunit
Imports Esterometro2021.basCheckCFPIVA
Imports Esterometro2021.Tests.Ambiente

''' <summary>The company list (frmInputAzienda) and the company data (frmGestioneModello).</summary>
Public Class AziendeTests

    Private Shared Function Azienda(ByVal Codice As String, ByVal Piva As String, ByVal Denominazione As String, ByVal Cognome As String, ByVal Abaco As Integer) As String
        ' Denominazione and Cognome arrive as SQL literals, quoted or NULL. The VAT number also
        ' fills CodiceFiscale and CFTRASMITTENTE.
        Return "INSERT INTO AZIENDE (CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, Nome, Cognome, ABACO, GESTIONALE, PARCELLAZIONE, CFTRASMITTENTE) VALUES ('" &
            Codice & "','" & Piva & "','IT','" & Piva & "'," & Denominazione & ",'Mario'," & Cognome & "," & Abaco & ",0,0,'" & Piva & "');"
    End Function

    Private Shared Function Elenco() As Esterometro2021.frmInputAzienda
        Dim L = F.frmInputAzienda
        ' Shown modeless through the default instance, so the test goes on while it waits for
        ' Visible.
        L.Show()
        Ambiente.Attendi(Function() L.Visible)
        Return L
    End Function

    <Fact>
    Public Sub LElencoMostraLeAziendeDellArchivio()
        Using A As New Ambiente
            ' 00743110157 sorts before 12345678903, so code 2 comes first. ABACO -1 shows "X" and
            ' 0 shows empty.
            A.Sql(Azienda("1", "12345678903", "'Beta Srl'", "NULL", -1) & Azienda("2", "00743110157", "NULL", "'Rossi'", 0))
            Assert.Equal("2021", A.Sql("SELECT ANNO FROM _COSTANTI"))
            Dim L = Elenco()
            Dim Righe = L.rptcLista.GetRows()
            ' By country and VAT number; a person's name when there is no Denominazione; sources as "X".
            Assert.Equal({"2", "1"}, Righe.Select(Function(r) CStr(r.Cells("CodiceAz").Value)))
            Assert.Equal({"Rossi Mario", "Beta Srl"}, Righe.Select(Function(r) CStr(r.Cells("Denominazione").Value)))
            Assert.Equal({"", "X"}, Righe.Select(Function(r) CStr(r.Cells("ABACO").Value)))
            Assert.True(L.cmdEliminaAzienda.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub UnaNuovaAziendaSiInserisceESiSalva()
        Using A As New Ambiente
            Elenco().cmdCreaNuova.PerformClick()
            ' Cleared so that only boxes shown by the save are checked.
            A.Messaggi.Clear()
            Dim G = F.frmGestioneModello
            Ambiente.Attendi(Function() G.Visible)
            G.txtIdFiscaleIVA_IdCodice.Text = "12345678903"
            G.txtCodiceFiscale.Text = "RSSMRA80A01H501U"
            G.txtDenominazione.Text = "Nuova Srl"
            G.txtSede_Comune.Text = "Roma"
            ' "Nuova comunicazione" saves the company first; the period is then cancelled.
            QuandoAperto(Of Esterometro2021.frmPeriodo)(Sub(P) P.DialogResult = DialogResult.Cancel)
            G.cmdNuovo.PerformClick()
            Assert.Empty(A.Messaggi)
            ' First company gets code 0, and the tax code fills both CodiceFiscale and
            ' CFTRASMITTENTE.
            Assert.Equal("0|RSSMRA80A01H501U|IT|12345678903|Nuova Srl|Roma|RSSMRA80A01H501U", A.Sql("SELECT CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, Sede_Comune, CFTRASMITTENTE FROM AZIENDE"))
            ' Back to the list: the new company is there.
            G.cmdCambioAzienda.PerformClick()
            Dim L = F.frmInputAzienda
            Ambiente.Attendi(Function() L.Visible)
            Assert.Equal("Nuova Srl", L.rptcLista.GetRow(0).Cells("Denominazione").Value)
            ' Codes 0 and 3, with 2 still held by created files: the next code is 4, not the taken 3.
            A.Sql(Azienda("3", "00743110157", "'Terza Srl'", "NULL", 0) & "INSERT INTO FILECREATI (CodiceAz) VALUES ('2');")
            Assert.Equal("4", Esterometro2021.basModulo.CreaCodiceAzienda())
        End Using
    End Sub

    <Fact>
    Public Sub UnaPartitaIVAErrataNonSiSalva()
        Using A As New Ambiente
            A.Sql(Azienda("1", "12345678903", "'Beta Srl'", "NULL", 0))
            Elenco().cmdGestioneModello.PerformClick()
            Dim G = F.frmGestioneModello
            Ambiente.Attendi(Function() G.Visible)
            ' The save button is on the transmission data tab.
            G.UiTab1.SelectedTab = G.UiTBT
            Assert.True(G.cmdSalva.Visible)
            G.txtIdFiscaleIVA_IdCodice.Text = "12345678901"
            G.txtDenominazione.Text = "Beta Spa"
            ' Queued answer goes to the first message box shown, here the wrong-VAT box.
            A.Risposte.Enqueue(DialogResult.No)
            G.cmdSalva.PerformClick()
            Assert.Equal({"Controllo: Partita iva errata."}, A.Messaggi)
            ' Neither field is saved, not even the valid Denominazione.
            Assert.Equal("12345678903|Beta Srl", A.Sql("SELECT IdFiscaleIVA_IdCodice, Denominazione FROM AZIENDE"))
            ' The form went back to the first tab; with a right number the change is saved.
            Assert.Same(G.UiTabPage1, G.UiTab1.SelectedTab)
            ' Under the Italian check rule, odd digits 0+2+4+6+8=20 and even digits doubled and
            ' reduced give 2+6+1+5+9=23. 43 gives check (10-3) mod 10 = 7.
            G.txtIdFiscaleIVA_IdCodice.Text = "01234567897"
            G.UiTab1.SelectedTab = G.UiTBT
            G.cmdSalva.PerformClick()
            Assert.Equal("01234567897|Beta Spa", A.Sql("SELECT IdFiscaleIVA_IdCodice, Denominazione FROM AZIENDE"))
        End Using
    End Sub

    <Fact>
    Public Sub LAziendaSiEliminaConISuoiDati()
        Using A As New Ambiente
            A.Sql(Azienda("1", "12345678903", "'Beta Srl'", "NULL", 0) & Azienda("2", "00743110157", "'Alfa Srl'", "NULL", 0))
            For Each T In {"FRONTESPIZIO", "VENDITE_TESTATA", "VENDITE_CORPO", "ACQUISTI_TESTATA", "ACQUISTI_CORPO"}
                ' One row per company in each table, so the deletion must keep exactly code 2's
                ' rows.
                A.Sql("INSERT INTO " & T & " (IDCOMUNICAZIONE, CodiceAZ) VALUES (1,'1'),(2,'2');")
            Next
            A.Sql("INSERT INTO FILECREATI (IDCodice, CodiceAz) VALUES ('12345678903','1'),('00743110157','2');")
            Dim L = Elenco()
            ' Row 1 is the second row in VAT order, Beta Srl with code 1.
            L.rptcLista.Row = 1
            A.Risposte.Enqueue(DialogResult.Yes)
            L.cmdEliminaAzienda.PerformClick()
            ' Only the confirmation box, answered Yes.
            Assert.Single(A.Messaggi)
            Assert.Equal("2", A.Sql("SELECT CodiceAz FROM AZIENDE"))
            For Each T In {"FRONTESPIZIO", "VENDITE_TESTATA", "VENDITE_CORPO", "ACQUISTI_TESTATA", "ACQUISTI_CORPO", "FILECREATI"}
                ' group_concat yields "2" only if no code 1 row is left in the table.
                Assert.Equal("2", A.Sql("SELECT group_concat(CodiceAz) FROM " & T))
            Next
            ' List is refreshed after the deletion.
            Assert.Equal("Alfa Srl", L.rptcLista.GetRows().Single().Cells("Denominazione").Value)
        End Using
    End Sub

    <Fact>
    Public Sub RegoleDiCodiceFiscaleEPartitaIVA()
        ' Italian VAT number: 11 digits with the check digit; an empty country is IT; empty passes.
        Assert.True(CheckPartitaIVA("00743110157", "IT"))
        ' Empty country is treated as IT. For 12345678903, odd digits give 25 and even digits
        ' doubled and reduced give 22, so 47 gives check 3.
        Assert.True(CheckPartitaIVA("12345678903", ""))
        Assert.True(CheckPartitaIVA("", "IT"))
        ' Same digits as the valid number but with check 1 instead of 3.
        Assert.False(CheckPartitaIVA("12345678901", "IT"))
        ' Ten digits are one short.
        Assert.False(CheckPartitaIVA("1234567890", "IT"))
        Assert.False(CheckPartitaIVA("1234567890A", "IT"))
        ' Other countries: their own format, no Italian check digit.
        Assert.True(CheckPartitaIVA("123456789", "DE"))
        Assert.False(CheckPartitaIVA("12345678", "DE"))
        Assert.True(CheckPartitaIVA("U12345678", "AT"))
        Assert.True(CheckPartitaIVA("ABC1", "US"))
        Assert.False(CheckPartitaIVA("ABC-1", "US"))
        ' Tax code: 16 characters with the check character, omocodia letters, lower case; or 11 digits.
        Assert.True(CheckCodFiscale("RSSMRA80A01H501U"))
        Assert.True(CheckCodFiscale("rssmra80a01h501u"))
        ' Omocodia replaces the last digit with M and moves the check character to match.
        Assert.True(CheckCodFiscale("RSSMRA80A01H50MM"))
        Assert.True(CheckCodFiscale("00743110157"))
        Assert.False(CheckCodFiscale("RSSMRA80A01H501A"))
        ' Omocodia letter is right, but the check character no longer fits.
        Assert.False(CheckCodFiscale("RSSMRA80A01H50MU"))
        Assert.False(CheckCodFiscale("RSSMRA80A01H501"))
        ' Letter O sits where a digit or an omocodia letter is expected.
        Assert.False(CheckCodFiscale("RSSMRA80A01H5O1U"))
        ' Eleven digits whose check digit is wrong.
        Assert.False(CheckCodFiscale("00743110158"))
    End Sub
End Class
