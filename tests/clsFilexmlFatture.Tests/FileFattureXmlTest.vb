Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The jobs of clsFIleFattureXml on a database made from the shipped schema, with a company
' ("1", VAT 01234567890) whose communication 1 holds three issued invoices (two to DE, one to FR)
' and two received ones (from ES).
Public Class FileFattureXmlTest
    Implements IDisposable

    ''' <summary>
    ''' Holds the database, the exported files and, through TEMP, the DLL's temporary files; Dispose
    ''' removes it.
    ''' </summary>
    Private ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "xmlfatt_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly ConnStr As String
    ''' <summary>
    ''' One connection, open for the life of the test instance, shared by Riga, Valori and Conta.
    ''' </summary>
    Private ReadOnly Cn As New ADODB.Connection
    ''' <summary>
    ''' One DLL object per test; every job re-initialises it with InizializzaDLL.
    ''' </summary>
    Private ReadOnly Dll As New clsFilexmlFatture.clsFIleFattureXml

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Cartella, "Allegati"))
        Dim Db As String = Path.Combine(Cartella, "Dati2021.mdb")
        Dim Radice As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs from the base directory to the folder that holds 002_Esterometro2021 and its
        ' schema script.
        Do Until Directory.Exists(Path.Combine(Radice, "002_Esterometro2021"))
            Radice = Path.GetDirectoryName(Radice.TrimEnd("/"c))
        Loop
        ' The schema script goes to sqlite3 on standard input; closing the input ends the session,
        ' so WaitForExit returns once the database is built.
        Using Sqlite As Process = Process.Start(New ProcessStartInfo("sqlite3", """" & Db & """") With {.UseShellExecute = False, .RedirectStandardInput = True})
            Sqlite.StandardInput.Write(File.ReadAllText(Path.Combine(Radice, "002_Esterometro2021", "src", "Dati2021.sql")))
            Sqlite.StandardInput.Close()
            Sqlite.WaitForExit()
        End Using
        ' The same string goes to the DLL in each InizializzaDLL call, so the tests and the DLL
        ' use the same database.
        ConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Db & ";Persist Security Info=False;"
        Cn.ConnectionString = ConnStr
        Cn.Open()
        ' Changes TEMP for this process only, so temporary files land in the folder Dispose
        ' deletes.
        Environment.SetEnvironmentVariable("TEMP", Cartella)

        ' Riga takes alternate field names and values.
        Riga("AZIENDE", "CodiceAz", "1", "CodiceFiscale", "01234567890", "IdFiscaleIVA_IdPaese", "IT", "IdFiscaleIVA_IdCodice", "01234567890", "Denominazione", "Alfa Srl", "CFTRASMITTENTE", "01234567890")
        Riga("CONTATOREFRONTESPIZIO", "ID", 1)
        ' Sede_Provincia is stored in lower case, and the DTE test expects it upper-cased in the
        ' file.
        Riga("FRONTESPIZIO", "IDCOMUNICAZIONE", 1, "CodiceAZ", "1", "TIPO", "DTE", "IDINVIOSINGOLO", "4711", "PERIODO", "I trimestre",
             "Dichiarante_CodiceFiscale", "RSSMRA80A01H501U", "Dichiarante_Carica", "1", "IdFiscaleIVA_IdPaese", "IT", "IdFiscaleIVA_IdCodice", "01234567890",
             "CodiceFiscale", "01234567890", "Denominazione", "Alfa Srl", "Sede_Indirizzo", "Via Roma", "Sede_NumeroCivico", "1", "Sede_CAP", "20100",
             "Sede_Comune", "Milano", "Sede_Provincia", "mi", "Sede_Nazione", "IT")
        ' Invoice 1 gets body row 0 from Fattura and row 1 from Corpo, so the file has two
        ' summaries for it.
        Fattura("VENDITE", 1, "DE", "DE111111111", "Beta GmbH", "TD01", #1/15/2021#, "1", 1000D, 220D, 22D, "")
        Corpo("VENDITE", 1, 1, 500D, 0D, 0D, "N2.1")
        Fattura("VENDITE", 2, "FR", "FR22222222222", "Gamma Sarl", "TD01", #2/10/2021#, "2", 300D, 66D, 22D, "")
        ' A second invoice to the same DE customer, so that customer groups two invoice bodies.
        Fattura("VENDITE", 3, "DE", "DE111111111", "Beta GmbH", "TD04", #3/5/2021#, "3", 100D, 22D, 22D, "")
        ' The purchases, both from one ES supplier; Fattura gives each a registration date five
        ' days after its invoice date.
        Fattura("ACQUISTI", 1, "ES", "ESX1234567X", "Delta SL", "TD01", #1/20/2021#, "A-7", 200D, 44D, 22D, "")
        Fattura("ACQUISTI", 2, "ES", "ESX1234567X", "Delta SL", "TD01", #2/20/2021#, "A-9", 50D, 0D, 0D, "N3.2")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cn.Close()
        ' Any error deleting the folder is ignored, so cleanup never fails a test.
        Try
            Directory.Delete(Cartella, True)
        Catch
        End Try
    End Sub

    <Fact>
    Public Sub FileDTE_HaLeFattureEmesseDellaComunicazione()
        Dim Doc As XmlDocument = Crea("DTE", "IT01234567890_DF_00001.xml", False)
        Assert.Equal("RSSMRA80A01H501U", Testo(Doc, "/*/DatiFatturaHeader/Dichiarante/CodiceFiscale"))
        Assert.Equal("Alfa Srl", Testo(Doc, "/*/DTE/CedentePrestatoreDTE/AltriDatiIdentificativi/Denominazione"))
        Assert.Equal("MI", Testo(Doc, "/*/DTE/CedentePrestatoreDTE/AltriDatiIdentificativi/Sede/Provincia"))
        ' columns left Null in FRONTESPIZIO give no element
        Assert.Null(Doc.SelectSingleNode("/*/DTE/CedentePrestatoreDTE/AltriDatiIdentificativi/StabileOrganizzazione"))
        Dim Clienti As XmlNodeList = Doc.SelectNodes("/*/DTE/CessionarioCommittenteDTE")
        ' Three invoices but two customers: the two DE invoices are grouped under one.
        Assert.Equal(2, Clienti.Count)
        Assert.Equal("DE111111111", Clienti(0).SelectSingleNode("IdentificativiFiscali/IdFiscaleIVA/IdCodice").InnerText)
        Assert.Equal(2, Clienti(0).SelectNodes("DatiFatturaBodyDTE").Count)
        Dim Prima As XmlNode = Clienti(0).SelectSingleNode("DatiFatturaBodyDTE[DatiGenerali/Numero='1']")
        Assert.Equal("2021-01-15", Prima.SelectSingleNode("DatiGenerali/Data").InnerText)
        ' One ImponibileImporto per body row, with two decimals: 1000 from row 0 and 500 from row
        ' 1.
        Assert.Equal({"1000.00", "500.00"}, Prima.SelectNodes("DatiRiepilogo/ImponibileImporto").Cast(Of XmlNode).Select(Function(n) n.InnerText))
        Assert.Equal("220.00", Prima.SelectSingleNode("DatiRiepilogo/DatiIVA/Imposta").InnerText)
        Assert.Equal("N2.1", Prima.SelectSingleNode("DatiRiepilogo/Natura").InnerText)
        Assert.Equal("Gamma Sarl", Clienti(1).SelectSingleNode("AltriDatiIdentificativi/Denominazione").InnerText)
        ' a cover with no declarant still gives DTE and the company
        Cn.Execute("UPDATE FRONTESPIZIO SET Dichiarante_CodiceFiscale=NULL")
        Doc = Crea("DTE", "IT01234567890_DF_00005.xml", False)
        Assert.Null(Doc.SelectSingleNode("/*/DatiFatturaHeader/Dichiarante"))
        Assert.Equal("Alfa Srl", Testo(Doc, "/*/DTE/CedentePrestatoreDTE/AltriDatiIdentificativi/Denominazione"))
    End Sub

    <Fact>
    Public Sub FileDTR_HaLeFattureRicevuteDellaComunicazione()
        Dim Doc As XmlDocument = Crea("DTR", "IT01234567890_DF_00002.xml", False)
        Assert.Equal("01234567890", Testo(Doc, "/*/DTR/CessionarioCommittenteDTR/IdentificativiFiscali/IdFiscaleIVA/IdCodice"))
        Dim Fornitori As XmlNodeList = Doc.SelectNodes("/*/DTR/CedentePrestatoreDTR")
        ' Both purchases come from the same supplier, so there is one supplier element holding two
        ' bodies.
        Assert.Equal(1, Fornitori.Count)
        Assert.Equal("Delta SL", Fornitori(0).SelectSingleNode("AltriDatiIdentificativi/Denominazione").InnerText)
        Assert.Equal({"A-7", "A-9"}, Fornitori(0).SelectNodes("DatiFatturaBodyDTR/DatiGenerali/Numero").Cast(Of XmlNode).Select(Function(n) n.InnerText))
        ' Five days after the invoice date, as Fattura stored it.
        Assert.Equal("2021-01-25", Testo(Doc, "//DatiFatturaBodyDTR[DatiGenerali/Numero='A-7']/DatiGenerali/DataRegistrazione"))
        Assert.Equal("N3.2", Testo(Doc, "//DatiFatturaBodyDTR[DatiGenerali/Numero='A-9']/DatiRiepilogo/Natura"))
        Cn.Execute("UPDATE FRONTESPIZIO SET Dichiarante_CodiceFiscale=NULL")
        Doc = Crea("DTR", "IT01234567890_DF_00006.xml", False)
        Assert.Equal("01234567890", Testo(Doc, "/*/DTR/CessionarioCommittenteDTR/IdentificativiFiscali/IdFiscaleIVA/IdCodice"))
    End Sub

    <Fact>
    Public Sub FileAnnullamento_IndicaFileEPosizione()
        Dll.InizializzaDLL(ConnStr, "1", Path.Combine(Cartella, "Dati2021.mdb"), Path.Combine(Cartella, "Allegati"), Cartella, "2021")
        Dim Nome As String = Path.Combine(Cartella, "IT01234567890_DF_00003.xml")
        ' The number given to CreaFile is written out as ProgressivoInvio.
        Dll.CreaFile(3, False, Nome)
        Dll.CreaFileAnnullamento(3, 1, "123456789", 2)
        Dim Doc As New XmlDocument
        Doc.Load(Nome)
        Assert.Equal("3", Testo(Doc, "/*/DatiFatturaHeader/ProgressivoInvio"))
        Assert.Equal("1", Testo(Doc, "/*/DatiFatturaHeader/Dichiarante/Carica"))
        Assert.Equal("123456789", Testo(Doc, "/*/ANN/IdFile"))
        Assert.Equal("2", Testo(Doc, "/*/ANN/Posizione"))
    End Sub

    <Fact>
    Public Sub ImportXml_CreaAziendaEComunicazioneDalFile()
        Crea("DTE", "IT01234567890_DF_00001.xml", False)
        ' With the company gone, the import has to create it from the file.
        Cn.Execute("DELETE FROM AZIENDE")
        Dim Messaggi As List(Of String) = Importa(Path.Combine(Cartella, "IT01234567890_DF_00001.xml"))
        ' Exactly one message box, the closing one.
        Assert.Equal({"Import terminato"}, Messaggi)
        Dim Azienda As String() = Valori("SELECT * FROM AZIENDE", "Denominazione", "CFTRASMITTENTE", "CodiceAz")
        ' a new company takes the first free code from the count of companies, as in the program
        Assert.Equal({"Alfa Srl", "01234567890", "0"}, Azienda)
        ' The imported communication gets IDCOMUNICAZIONE 2, because the seed row already holds 1.
        Assert.Equal({"DTE", "I trimestre", "1", Azienda(2)}, Valori("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=2", "TIPO", "PERIODO", "Dichiarante_Carica", "CodiceAZ"))
        Dim Testata As String() = Valori("SELECT * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=2 AND Numero='3'", "CF_Denominazione", "TipoDocumento", "CF_IdFiscaleIVA_IdCodice", "Data")
        Assert.Equal({"Beta GmbH", "TD04", "DE111111111"}, Testata.Take(3))
        Assert.Equal(#3/5/2021#, CDate(Testata(3)))
        ' Four body rows: two for invoice 1 and one each for invoices 2 and 3.
        Assert.Equal(4, Conta("VENDITE_CORPO WHERE IDCOMUNICAZIONE=2"))
        Assert.Equal(1, Conta("VENDITE_CORPO WHERE IDCOMUNICAZIONE=2 AND Natura='N2.1'"))
    End Sub

    <Fact>
    Public Sub ImportZip_ImportaEntrambiIFileNellAziendaEsistente()
        Crea("DTE", "IT01234567890_DF_00001.xml", False)
        Crea("DTR", "IT01234567890_DF_00002.xml", False)
        Dim Zip As String = Path.Combine(Cartella, "Invio.zip")
        Using Archivio As ZipArchive = ZipFile.Open(Zip, ZipArchiveMode.Create)
            For Each Nome As String In {"IT01234567890_DF_00001.xml", "IT01234567890_DF_00002.xml"}
                ' Each file is stored at the archive's root under its own name.
                Archivio.CreateEntryFromFile(Path.Combine(Cartella, Nome), Nome)
            Next
        End Using
        Assert.Equal({"Import terminato"}, Importa(Zip))
        ' The company already exists, so no second one is added.
        Assert.Equal(1, Conta("AZIENDE"))
        ' The DTE file becomes a new communication of company 1, next to the seed communication 1.
        Assert.Equal(1, Conta("FRONTESPIZIO WHERE TIPO='DTE' AND CodiceAZ='1' AND IDCOMUNICAZIONE>1"))
        Dim Id As String = Valori("SELECT * FROM FRONTESPIZIO WHERE TIPO='DTR'", "IDCOMUNICAZIONE")(0)
        Assert.Equal(2, Conta("ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & Id))
        Dim Acquisto As String() = Valori("SELECT * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & Id & " AND Numero='A-7'", "CF_Denominazione", "DataRegistrazione")
        Assert.Equal("Delta SL", Acquisto(0))
        Assert.Equal(#1/25/2021#, CDate(Acquisto(1)))
    End Sub

    ' Rules the DTE file rests on: rows ordered and grouped by the Jet text sum IdCodice+CodiceFiscale;
    ' the position written on each row before MoveNext is saved and read back by the correction.
    <Fact>
    Public Sub Rettifica_PosizioniSalvateAlMoveNextERiprese()
        Crea("DTE", "IT01234567890_DF_00001.xml", False)
        ' Fattura stores 0 on every header, so any other value was written by the export.
        Dim Posizione = Function(Id As Integer) Valori("SELECT * FROM VENDITE_TESTATA WHERE IDTESTATA=" & Id, "Rettifica_Posizione")(0)
        ' FR (IDTESTATA 2) sorts after the two DE invoices, which take 1 and 2
        Assert.Equal("3", Posizione(2))
        ' The order between the two DE invoices is not fixed, so the values are sorted before
        ' comparing.
        Assert.Equal({"1", "2"}, {Posizione(1), Posizione(3)}.OrderBy(Function(p) p))
        ' Exporting again with Rettifica True builds a correction of communication 1.
        Dim Doc As XmlDocument = Crea("DTE", "IT01234567890_DF_00004.xml", True)
        ' The file id comes from the cover's IDINVIOSINGOLO.
        Assert.Equal("4711", Testo(Doc, "/*/DTE/Rettifica/IdFile"))
        ' Valori takes the first row the query returns; its saved position must be the one the
        ' correction writes.
        Assert.Equal(Valori("SELECT * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=1", "Rettifica_Posizione")(0), Testo(Doc, "/*/DTE/Rettifica/Posizione"))
    End Sub

    Private Function Crea(Tipo As String, Nome As String, Rettifica As Boolean) As XmlDocument
        ' An empty name means any file dialog is given no file. The job must show no message box
        ' at all.
        Using Dialoghi As New RispostaDialoghi("")
            Dll.InizializzaDLL(ConnStr, "1", Path.Combine(Cartella, "Dati2021.mdb"), Path.Combine(Cartella, "Allegati"), Cartella, "2021")
            Nome = Path.Combine(Cartella, Nome)
            ' CreaFile comes before each export here, naming the file the next call writes.
            Dll.CreaFile(1, False, Nome)
            If Tipo = "DTE" Then Dll.CreaFileFattureXMLDTE(1, 1, False, Rettifica) Else Dll.CreaFileFattureXMLDTR(1, 1, False, Rettifica)
            Assert.Empty(Dialoghi.Messaggi)
        End Using
        Dim Doc As New XmlDocument
        Doc.Load(Nome)
        Return Doc
    End Function

    Private Function Importa(Nome As String) As List(Of String)
        ' the folder the file dialog opens in (a folder left by an earlier test would be gone)
        SaveSetting("Esterometro2021", "Costanti", "UltimaPath", Cartella)
        Using Dialoghi As New RispostaDialoghi(Nome)
            Dll.InizializzaDLL(ConnStr, "1", Path.Combine(Cartella, "Dati2021.mdb"), Path.Combine(Cartella, "Allegati"), Cartella, "2021")
            Dll.ImportazioneDichiarazione()
            Return Dialoghi.Messaggi
        End Using
    End Function

    Private Sub Riga(Tabella As String, ParamArray Campi() As Object)
        Dim Rs As New ADODB.Recordset
        ' WHERE 1=0 opens an empty updatable recordset, used only to add the one new row.
        Rs.Open("SELECT * FROM " & Tabella & " WHERE 1=0", Cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Rs.AddNew()
        ' Names sit at even indexes and their values right after them, so an odd count makes
        ' Campi(i + 1) throw.
        For i As Integer = 0 To Campi.Length - 1 Step 2
            Rs.Fields(Campi(i)).Value = Campi(i + 1)
        Next
        Rs.Update()
        Rs.Close()
    End Sub

    Private Sub Fattura(Lista As String, Id As Integer, Paese As String, Codice As String, Nome As String, Tipo As String, Data As Date, Numero As String,
                        Imponibile As Decimal, Imposta As Decimal, Aliquota As Decimal, Natura As String)
        ' Fields common to both header tables; every invoice belongs to communication 1 of company
        ' 1.
        Dim Campi As New List(Of Object) From {"IDCOMUNICAZIONE", 1, "CodiceAZ", "1", "IDTESTATA", Id, "CF_IdFiscaleIVA_IdPaese", Paese, "CF_IdFiscaleIVA_IdCodice", Codice,
             "CF_CodiceFiscale", "", "CF_Denominazione", Nome, "CF_Sede_Indirizzo", "Hauptstrasse 5", "CF_Sede_Comune", "Berlin", "CF_Sede_Nazione", Paese,
             "TipoDocumento", Tipo, "Data", Data, "Numero", Numero, "Rettifica_Posizione", 0}
        ' Only purchases have a registration date.
        If Lista = "ACQUISTI" Then Campi.AddRange({"DataRegistrazione", Data.AddDays(5)})
        Riga(Lista & "_TESTATA", Campi.ToArray())
        ' Body row 0 carries the invoice's own totals; further rows come from separate Corpo
        ' calls.
        Corpo(Lista, Id, 0, Imponibile, Imposta, Aliquota, Natura)
    End Sub

    Private Sub Corpo(Lista As String, Id As Integer, Riga_ As Integer, Imponibile As Decimal, Imposta As Decimal, Aliquota As Decimal, Natura As String)
        ' Fixed values fill the body columns the tests don't vary.
        Riga(Lista & "_CORPO", "IDCOMUNICAZIONE", 1, "CodiceAZ", "1", "IDTESTATA", Id, "IDCORPO", Riga_, "ImponibileImporto", Imponibile, "Imposta", Imposta,
             "Aliquota", Aliquota, "Natura", Natura, "Detraibile", 0D, "Deducibile", False, "EsigibilitaIVA", "I")
    End Sub

    ' The named fields of the first row, as text; the recordset is closed at once.
    Private Function Valori(Sql As String, ParamArray Campi() As String) As String()
        Dim Rs As New ADODB.Recordset
        Rs.Open(Sql, Cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        ' An empty result fails with the SQL as the message.
        Assert.False(Rs.EOF, Sql)
        ' CStr throws on a Null field, so only non-Null fields can be read this way.
        Valori = Campi.Select(Function(c) CStr(Rs.Fields(c).Value)).ToArray()
        Rs.Close()
    End Function

    Private Function Conta(Da As String) As Integer
        Dim Rs As New ADODB.Recordset
        Rs.Open("SELECT COUNT(*) FROM " & Da, Cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' Da is a table name, optionally followed by a WHERE clause, as in "AZIENDE WHERE ...".
        Conta = Rs.Fields(0).Value
        Rs.Close()
    End Function

    Private Shared Function Testo(Doc As XmlDocument, XPath As String) As String
        Dim Nodo As XmlNode = Doc.SelectSingleNode(XPath)
        ' Nothing when the path matches nothing, so an Assert.Equal against text fails instead of
        ' throwing.
        Return If(Nodo Is Nothing, Nothing, Nodo.InnerText)
    End Function

End Class

' Answers the modal dialogs the code opens on this thread (the file dialog gets the file, message
' boxes are closed with Yes/OK and their text kept), so no test waits on a dialog. The click is posted,
' not made inside the tick, so a message the dialog itself shows is answered too; a dialog that
' refuses the file is then cancelled.
Friend Class RispostaDialoghi
    Implements IDisposable

    ''' <summary>
    ''' Ticks run on the thread that made the timer, and only while messages are pumped, as inside a
    ''' modal dialog's loop.
    ''' </summary>
    Private WithEvents Orologio As New Timer With {.Interval = 100}
    Private ReadOnly File As String
    ''' <summary>
    ''' The file dialog already given the name. Finding it again on a later tick means it refused
    ''' the file, so it is cancelled.
    ''' </summary>
    Private Scelto As Form
    Public ReadOnly Messaggi As New List(Of String)

    Public Sub New(File As String)
        Me.File = File
        Orologio.Start()
    End Sub

    Private Sub Orologio_Tick(sender As Object, e As EventArgs) Handles Orologio.Tick
        ' A copy, because the forms closed in the loop change OpenForms.
        For Each Finestra As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Finestra.GetType().Name = "MessageBoxForm" Then
                Messaggi.Add(Campo(Finestra, "msgbox_text"))
                ' Setting DialogResult ends the modal box, so a Yes/No question takes Yes.
                Finestra.DialogResult = DialogResult.Yes
            ElseIf Finestra.GetType().Name = "DialogForm" AndAlso Finestra Is Scelto Then
                Finestra.DialogResult = DialogResult.Cancel
            ElseIf Finestra.GetType().Name = "DialogForm" Then
                Scelto = Finestra
                ' The form's private owner field holds the file dialog object, whose private
                ' fields reach the name box and the button.
                Dim Dialogo As Object = Campo(Finestra, "owner")
                CType(Campo(Dialogo, "fileNameComboBox"), ComboBox).Text = File
                Finestra.BeginInvoke(New MethodInvoker(AddressOf CType(Campo(Dialogo, "openSaveButton"), Button).PerformClick))
            End If
        Next
    End Sub

    Private Shared Function Campo(Oggetto As Object, Nome As String) As Object
        Dim Tipo As Type = Oggetto.GetType()
        ' GetField with NonPublic does not return private fields declared in base types, so the
        ' loop climbs the hierarchy until a type declares the field.
        Do Until Tipo.GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            Tipo = Tipo.BaseType
        Loop
        Return Tipo.GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Oggetto)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopped before disposal, so no tick runs once the Using block is left.
        Orologio.Stop()
        Orologio.Dispose()
    End Sub

End Class
