Imports System.Globalization
Imports System.IO

''' <summary>
''' Importa un file CSV (Excel: separatore ;, testo ANSI o UTF-8 con BOM) nell'elenco delle
''' fatture emesse o ricevute della comunicazione aperta. Una riga per riga IVA; le righe
''' consecutive con la stessa controparte, tipo, data e numero formano un documento (al massimo
''' 11 righe IVA). La prima riga, se inizia con IdPaese, è l'intestazione. Un file con una riga
''' non valida non si importa.
''' </summary>
Public Class frmImportaCSV

    ''' <summary>
    ''' Column order fixes the indexes used below: 0–2 identify the counterparty, 12–14 are type,
    ''' date and number, 15 is the registration date and 16–22 describe the VAT line. The number of
    ''' names, 23, is the field count every data row must have.
    ''' </summary>
    Private Const Colonne As String = "IdPaese;IdCodice;CodiceFiscale;Denominazione;Nome;Cognome;Indirizzo;NumeroCivico;CAP;Comune;Provincia;Nazione;TipoDocumento;Data;Numero;DataRegistrazione;Imponibile;Imposta;Aliquota;Natura;Detraibile;Deducibile;EsigibilitaIVA"
    ''' <summary>
    ''' "V" selects issued invoices. PrendiIDComunicazioneEdElenco may change it before the import
    ''' runs.
    ''' </summary>
    Private ElencoCSV As String = "V"

    ''' <summary>
    ''' Only Elenco is kept, and any value other than "V" is treated as received invoices.
    ''' </summary>
    Public Sub PrendiIDComunicazioneEdElenco(ByVal ID As Long, ByVal Elenco As String)
        ElencoCSV = Elenco
        lblElenco.Text = IIf(Elenco = "V", "Fatture emesse", "Fatture ricevute")
    End Sub

    Private Sub frmImportaCSV_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblFormato.Text = "Colonne (separatore ;):" & vbCrLf & Replace(Colonne, ";", "; ")
    End Sub

    Private Sub cmdSfoglia_Click(sender As Object, e As EventArgs) Handles cmdSfoglia.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "File CSV|*.csv;*.txt|Tutti i file|*.*"
        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then txtFile.Text = dlg.FileName
    End Sub

    Private Sub cmdAnnulla_Click(sender As Object, e As EventArgs) Handles cmdAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The import starts only after the whole file has been read and checked, so a single bad row
    ''' leaves the communication untouched.
    ''' </summary>
    Private Sub cmdImporta_Click(sender As Object, e As EventArgs) Handles cmdImporta.Click
        If Not File.Exists(txtFile.Text) Then
            MsgBox("Selezionare il file da importare", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If
        Dim Errore As String = ""
        Dim Righe As List(Of String()) = LeggiCSV(txtFile.Text, Errore)
        If Errore <> "" Then
            MsgBox(Errore & vbCrLf & "Il file non è stato importato.", MsgBoxStyle.Exclamation, "Controllo:")
            Exit Sub
        End If
        If Righe.Count = 0 Then
            MsgBox("Non è stato trovato nessun documento da importare", vbInformation, "Controllo:")
            Exit Sub
        End If
        ' The form stays disabled while Importa runs, so a second import cannot start. The log
        ' opens only after all documents have been added.
        Cursor.Current = Cursors.WaitCursor
        Me.Enabled = False
        Importa(Righe)
        Cursor.Current = Cursors.Default
        Me.Enabled = True
        ApriLog()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Legge e controlla tutte le righe: un numero di colonne diverso, una data o un importo non
    ''' leggibili, o più di 11 righe IVA per documento danno l'errore con il numero di riga.
    ''' </summary>
    Private Function LeggiCSV(ByVal NomeFile As String, ByRef Errore As String) As List(Of String())
        Dim Righe As New List(Of String())
        Dim NColonne As Integer = Split(Colonne, ";").Length
        ' Code page 1252 is the default, but with detection on a UTF-8 BOM overrides it. Quoted
        ' fields may contain ";", and spaces around fields are trimmed.
        Using Lettore As New FileIO.TextFieldParser(NomeFile, System.Text.Encoding.GetEncoding(1252), True)
            Lettore.SetDelimiters(";")
            Lettore.HasFieldsEnclosedInQuotes = True
            Lettore.TrimWhiteSpace = True
            Dim RigheDocumento As Integer = 0
            Dim ChiavePrec As String = ""
            Do Until Lettore.EndOfData
                ' It is read before ReadFields, so the error message names the row being read.
                Dim NrRiga As Long = Lettore.LineNumber
                Dim Campi() As String
                Try
                    Campi = Lettore.ReadFields()
                Catch ex As FileIO.MalformedLineException
                    Errore = "Riga " & NrRiga & " non valida: " & ex.Message
                    Return Righe
                End Try
                ' Rows whose fields are all empty are skipped without error.
                If Campi Is Nothing OrElse String.Join("", Campi) = "" Then Continue Do
                ' The header is recognised only before any data row has been accepted. It is
                ' tested before the column count, so its own number of fields does not matter.
                If Righe.Count = 0 AndAlso RigheDocumento = 0 AndAlso String.Compare(Campi(0), "IdPaese", True) = 0 Then Continue Do
                If Campi.Length <> NColonne Then
                    Errore = "Riga " & NrRiga & " non valida: attese " & NColonne & " colonne, trovate " & Campi.Length & "."
                    Return Righe
                End If
                ' LeggiData returns the default Date when parsing fails, so comparing with Nothing
                ' detects an unreadable date. The document date is required, while the
                ' registration date may be empty. Example: "5/3/2021" and "2021-03-05" are both
                ' accepted.
                If LeggiData(Campi(13)) = Nothing OrElse (Campi(15) <> "" AndAlso LeggiData(Campi(15)) = Nothing) Then
                    Errore = "Riga " & NrRiga & " non valida: data non riconosciuta (gg/mm/aaaa)."
                    Return Righe
                End If
                ' These are the taxable amount, tax, rate and deductible percentage. An empty cell
                ' is allowed and later reads as 0.
                For Each i As Integer In New Integer() {16, 17, 18, 20}
                    Dim Valore As Decimal
                    ' The Italian decimal comma becomes a point before parsing with the invariant
                    ' culture, so "1234,56" reads as 1234.56.
                    If Campi(i) <> "" AndAlso Not Decimal.TryParse(Replace(Campi(i), ",", "."), NumberStyles.Number, CultureInfo.InvariantCulture, Valore) Then
                        Errore = "Riga " & NrRiga & " non valida: importo '" & Campi(i) & "' non numerico."
                        Return Righe
                    End If
                Next
                ' Only consecutive rows are grouped. A key seen again after a different one starts
                ' a new count, and Importa then makes it a separate document.
                Dim Chiave As String = ChiaveDocumento(Campi)
                If Chiave = ChiavePrec Then RigheDocumento += 1 Else RigheDocumento = 1
                ChiavePrec = Chiave
                If RigheDocumento > 11 Then
                    Errore = "Riga " & NrRiga & " non valida: più di 11 righe IVA per il documento " & Campi(14) & "."
                    Return Righe
                End If
                Righe.Add(Campi)
            Loop
        End Using
        Return Righe
    End Function

    ''' <summary>
    ''' Fields are compared as written. The same date typed "05/03/2021" on one row and "5/3/2021"
    ''' on the next gives two different keys.
    ''' </summary>
    Private Function ChiaveDocumento(ByVal Campi() As String) As String
        Return Campi(0) & "|" & Campi(1) & "|" & Campi(2) & "|" & Campi(12) & "|" & Campi(13) & "|" & Campi(14)
    End Function

    ''' <summary>
    ''' On failure TryParseExact leaves Valore at the default Date, which the callers test for.
    ''' </summary>
    Private Function LeggiData(ByVal Testo As String) As Date
        Dim Valore As Date
        Date.TryParseExact(Testo, New String() {"dd/MM/yyyy", "d/M/yyyy", "yyyy-MM-dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None, Valore)
        Return Valore
    End Function

    ''' <summary>
    ''' This is called only on values LeggiCSV has already parsed, so Parse does not throw here.
    ''' </summary>
    Private Function LeggiImporto(ByVal Testo As String) As Decimal
        If Testo = "" Then Return 0
        Return Decimal.Parse(Replace(Testo, ",", "."), NumberStyles.Number, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Ogni documento passa per i controlli formali (log) e si aggiunge all'elenco della
    ''' comunicazione aperta con AggiungiRiga, come le altre importazioni.
    ''' </summary>
    Private Sub Importa(ByVal Righe As List(Of String()))
        ' The form must be opened with a frmModello as Owner, or the cast throws.
        Dim Modello As frmModello = CType(Me.Owner, frmModello)
        Dim Vendite As Boolean = (ElencoCSV = "V")
        Dim CreaLog As Boolean = True
        Dim r As Integer = 0
        Do While r < Righe.Count
            Dim c() As String = Righe(r)
            ' The shared document fields are cleared first, so nothing from the previous document
            ' carries over.
            Modello.SvuotaDati()
            CF_IdFiscaleIVA_IdPaese = UCase(c(0)) : CF_IdFiscaleIVA_IdCodice = c(1) : CF_CodiceFiscale = UCase(c(2))
            CF_Denominazione = c(3) : CF_Nome = c(4) : CF_Cognome = c(5)
            CF_Sede_Indirizzo = c(6) : CF_Sede_NumeroCivico = c(7) : CF_Sede_CAP = c(8)
            CF_Sede_Comune = c(9) : CF_Sede_Provincia = UCase(c(10)) : CF_Sede_Nazione = UCase(c(11))
            TipoDocumento = UCase(c(12))
            Data = LeggiData(c(13))
            Numero = c(14)
            ' An empty registration date takes the document date.
            DataRegistrazione = IIf(c(15) = "", Data, LeggiData(c(15)))

            Dim Chiave As String = ChiaveDocumento(c)
            Dim n As Integer = 0
            ' Consumes the run of rows that share the key, filling VAT lines n = 0, 1 and so on.
            ' Advancing r here is what moves the outer loop on to the next document.
            Do While r < Righe.Count AndAlso ChiaveDocumento(Righe(r)) = Chiave
                Dim cr() As String = Righe(r)
                ImponibileImporto(n) = LeggiImporto(cr(16))
                Imposta(n) = LeggiImporto(cr(17))
                Aliquota(n) = LeggiImporto(cr(18))
                Natura(n) = UCase(cr(19))
                Detraibile(n) = LeggiImporto(cr(20))
                ' SI, S, X, 1 or TRUE, in any case, means deductible. Anything else, including an
                ' empty cell, is False.
                Deducibile(n) = Array.IndexOf(New String() {"SI", "S", "X", "1", "TRUE"}, UCase(cr(21))) >= 0
                ' An empty VAT chargeability defaults to "I".
                EsigibilitaIVA(n) = IIf(cr(22) = "", "I", UCase(cr(22)))
                n += 1
                r += 1
            Loop

            Dim Dati As String = "Documento: " & TipoDocumento & " nr. " & Numero & " del " & Data
            ' CreaLog is True only for the first document.
            ERRORI = ErroriControlloFormaleTestata(lblPeriodo.Text, CreaLog, Vendite)
            CreaLog = False
            ' Line checks run even when the header check failed, so their messages still reach the
            ' log, but ERRORI keeps the header's result.
            If ERRORI = False Then
                ERRORI = ErroriControlloFormaleRighi(lblPeriodo.Text, Dati, Vendite)
            Else
                ErroriControlloFormaleRighi(lblPeriodo.Text, Dati, Vendite)
            End If
            ' The document is added whether or not the checks found errors.
            Modello.AggiungiRiga(False, Vendite, Not Vendite, True)
        Loop
    End Sub

End Class
