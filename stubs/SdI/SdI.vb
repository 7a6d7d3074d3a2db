' Stand-in for the SdI "dati-fattura" web service (SdITrasmissioneFile: Trasmetti, Esito): it keeps the files it receives and answers from them.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Text.RegularExpressions

Module SdI
    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    Private Cartella As String
    Private Certificato As X509Certificate2

    ' Uso: SdI.exe [porta] [cartella] [certificato.pfx [password]]
    ' Default porta 8744, cartella "Ricevuti" accanto al programma. Con un certificato (sdi.pfx, password "sdi") ascolta
    ' in https e chiede quello del client (senza: utente non abilitato); senza certificato ascolta in http.
    Sub Main(ByVal args() As String)
        Dim Porta As Integer = If(args.Length > 0, CInt(args(0)), 8744)
        Cartella = Path.GetFullPath(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Ricevuti")))
        Directory.CreateDirectory(Cartella)
        If args.Length > 2 Then Certificato = New X509Certificate2(args(2), If(args.Length > 3, args(3), "sdi"))
        Dim Ascolto As New TcpListener(IPAddress.Loopback, Porta)
        Ascolto.Start()
        Console.WriteLine("Servizio SdI su " & If(Certificato Is Nothing, "http", "https") & "://127.0.0.1:" & Porta & "/dati-fattura, file in " & Cartella)
        Do
            Servi(Ascolto.AcceptTcpClient())
        Loop
    End Sub

    Private Sub Servi(ByVal Client As TcpClient)
        Try
            Using Client
                Client.ReceiveTimeout = 30000
                Dim Flusso As Stream = Client.GetStream()
                Dim Abilitato As Boolean = True
                If Certificato IsNot Nothing Then
                    ' The validation callback accepts any client certificate, and Abilitato then
                    ' only records whether one was presented, so every certificate counts as an
                    ' enabled user here; the real SdI only enables senders whose certificates it
                    ' has registered.
                    Dim Ssl As New SslStream(Flusso, False, Function(s, c, ch, e) True)
                    Ssl.AuthenticateAsServer(Certificato, True, System.Security.Authentication.SslProtocols.Tls12, False)
                    Abilitato = Ssl.RemoteCertificate IsNot Nothing
                    Flusso = Ssl
                End If
                LeggiRiga(Flusso)
                Dim Intestazioni As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Do
                    Dim Riga = LeggiRiga(Flusso)
                    If Riga = "" Then Exit Do
                    Intestazioni(Riga.Substring(0, Riga.IndexOf(":"c)).Trim()) = Riga.Substring(Riga.IndexOf(":"c) + 1).Trim()
                Loop
                If Intestazioni.ContainsKey("Expect") Then Scrivi(Flusso, Latin1.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf))
                Dim Corpo = LeggiCorpo(Flusso, Intestazioni)
                Dim TipoRisposta As String = Nothing
                Dim Risposta = Elabora(Intestazioni, Corpo, Abilitato, TipoRisposta)
                Scrivi(Flusso, Latin1.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: " & TipoRisposta & vbCrLf & "Content-Length: " & Risposta.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf))
                Scrivi(Flusso, Risposta)
                Flusso.Flush()
            End Using
        Catch ex As Exception
            Console.WriteLine(Now & " richiesta non servita: " & ex.Message)
        End Try
    End Sub

    ' Decodes the SOAP message (plain or MTOM/XOP), runs the operation and builds the reply in the same encoding.
    Private Function Elabora(ByVal Intestazioni As Dictionary(Of String, String), ByVal Corpo() As Byte, ByVal Abilitato As Boolean, ByRef TipoRisposta As String) As Byte()
        Dim TipoContenuto As String = ""
        If Not Intestazioni.TryGetValue("Content-Type", TipoContenuto) Then TipoContenuto = ""
        Dim Allegati As New Dictionary(Of String, Byte())
        Dim Xml = Radice(TipoContenuto, Corpo, Allegati)
        Dim Busta = XDocument.Parse(Xml).Root
        Dim Operazione = Busta.Elements().First(Function(x) x.Name.LocalName = "Body").Elements().First()
        Dim Azione As String = ""
        If Not Intestazioni.TryGetValue("SOAPAction", Azione) Then Azione = Parametro(TipoContenuto, "action")
        Dim Risultato As XElement
        If Azione.Trim(""""c).EndsWith("Esito") OrElse (Azione = "" AndAlso Campo(Operazione, "NomeFile") Is Nothing) Then
            Risultato = Esito(CStr(Campo(Operazione, "IDFile")), Abilitato)
        Else
            Dim Contenuto As Byte() = Nothing
            Dim ElFile = Campo(Operazione, "File")
            If ElFile IsNot Nothing Then
                Dim Inclusione = ElFile.Elements().FirstOrDefault(Function(x) x.Name.LocalName = "Include")
                If Inclusione IsNot Nothing Then
                    Allegati.TryGetValue(Uri.UnescapeDataString(CStr(Inclusione.Attribute("href")).Substring(4)), Contenuto)
                ElseIf ElFile.Value.Trim() <> "" Then
                    Contenuto = Convert.FromBase64String(ElFile.Value)
                End If
            End If
            Risultato = Trasmetti(CStr(Campo(Operazione, "NomeFile")), CStr(Campo(Operazione, "TipoFile")), Contenuto, Abilitato)
        End If
        ' The reply's wrapper takes the namespace of the request's (Mono's client writes and reads it unqualified).
        Risultato.Name = Operazione.Name.Namespace + Risultato.Name.LocalName
        Dim Testo = "<?xml version=""1.0"" encoding=""utf-8""?>" & New XElement(Busta.Name, New XAttribute(XNamespace.Xmlns + "s", Busta.Name.NamespaceName),
                                                                              New XElement(Busta.Name.Namespace + "Body", Risultato)).ToString(SaveOptions.DisableFormatting)
        Dim TipoSoap = If(Busta.Name.NamespaceName.Contains("soap-envelope"), "application/soap+xml", "text/xml")
        If Not TipoContenuto.StartsWith("multipart/related", StringComparison.OrdinalIgnoreCase) Then
            TipoRisposta = TipoSoap & "; charset=utf-8"
            Return Encoding.UTF8.GetBytes(Testo)
        End If
        Dim Confine = "uuid:" & Guid.NewGuid().ToString()
        TipoRisposta = "multipart/related; type=""application/xop+xml""; boundary=""" & Confine & """; start=""<radice@sdi>""; start-info=""" & TipoSoap & """"
        Return Encoding.UTF8.GetBytes("--" & Confine & vbCrLf & "Content-ID: <radice@sdi>" & vbCrLf & "Content-Transfer-Encoding: 8bit" & vbCrLf &
                                      "Content-Type: application/xop+xml;charset=utf-8;type=""" & TipoSoap & """" & vbCrLf & vbCrLf & Testo & vbCrLf & "--" & Confine & "--" & vbCrLf)
    End Function

    ' Trasmetti: a new IdFile for an accepted file, which is kept with a line in the index; an error code otherwise.
    Private Function Trasmetti(ByVal NomeFile As String, ByVal TipoFile As String, ByVal Contenuto() As Byte, ByVal Abilitato As Boolean) As XElement
        Dim Errore As String = ""
        Dim IdFile As String = ""
        Dim Ora = Now
        If Not Abilitato Then
            Errore = "EI03"
        ElseIf Contenuto Is Nothing OrElse Contenuto.Length = 0 OrElse String.IsNullOrEmpty(NomeFile) Then
            Errore = "EI01"
        ElseIf TipoFile <> "DF" Then
            Errore = "EI04"
        Else
            Dim Indice = Path.Combine(Cartella, "indice.txt")
            IdFile = CStr(If(File.Exists(Indice), File.ReadAllLines(Indice).Length, 0) + 1)
            NomeFile = Path.GetFileName(NomeFile)
            File.WriteAllBytes(Path.Combine(Cartella, IdFile & "_" & NomeFile), Contenuto)
            File.AppendAllText(Indice, IdFile & vbTab & NomeFile & vbTab & Ora.ToString("s") & vbCrLf)
        End If
        Console.WriteLine(Now & " Trasmetti " & NomeFile & " (" & If(Contenuto Is Nothing, 0, Contenuto.Length) & " byte): " & If(Errore = "", "IdFile " & IdFile, Errore))
        Dim Risposta As New XElement("rispostaFile")
        If IdFile <> "" Then Risposta.Add(New XElement("IDFile", IdFile))
        Risposta.Add(New XElement("DataOraRicezione", Ora.ToString("s")))
        If Errore <> "" Then Risposta.Add(New XElement("Errore", Errore))
        Return Risposta
    End Function

    ' Esito: for a known IdFile the file is checked (CMS signature, XML "DatiFattura" content, name IT<id>_DF_<prog>.xml.p7m)
    ' and the receipt with ES01 (validato), ES02 (name not conforming) or ES03 (scartato) is sent as Notifica; an
    ' unknown IdFile gives SF03 with an error.
    Private Function Esito(ByVal IdFile As String, ByVal Abilitato As Boolean) As XElement
        Dim Risposta As New XElement("rispostaEsito")
        Dim Indice = Path.Combine(Cartella, "indice.txt")
        Dim Voce As String() = Nothing
        If File.Exists(Indice) Then Voce = File.ReadAllLines(Indice).Select(Function(r) r.Split(ControlChars.Tab)).FirstOrDefault(Function(v) v(0) = IdFile)
        If Not Abilitato Then
            Risposta.Add(New XElement("Esito", "SF03"), New XElement("Errore", "EE02"))
        ElseIf Voce Is Nothing Then
            Risposta.Add(New XElement("Esito", "SF03"), New XElement("Errore", "IDFile " & IdFile & " sconosciuto"))
        Else
            Dim CodiceEsito = "ES01", Descrizione = "File validato"
            Dim Fase = "il file non è una busta CMS firmata (p7m)"
            Try
                Dim Cms As New SignedCms()
                Cms.Decode(File.ReadAllBytes(Path.Combine(Cartella, IdFile & "_" & Voce(1))))
                Fase = "la firma non è valida"
                Cms.CheckSignature(True)
                Fase = "il contenuto firmato non è XML"
                Dim Dati = XDocument.Load(New MemoryStream(Cms.ContentInfo.Content))
                Fase = "il contenuto firmato non è un file DatiFattura"
                ' Apart from the CMS signature, only the root element's name is checked, so a
                ' DatiFattura with any content gets ES01 here; the real SdI also checks the file
                ' against its schema and rules and discards files that fail them.
                If Dati.Root.Name.LocalName <> "DatiFattura" Then Throw New InvalidDataException(Dati.Root.Name.LocalName)
                Descrizione &= ", firmato da " & Cms.SignerInfos(0).Certificate.GetNameInfo(X509NameType.SimpleName, False)
                If Not Regex.IsMatch(Voce(1), "^IT[A-Z0-9]{11,16}_DF_[A-Za-z0-9]{5}\.xml\.p7m$", RegexOptions.IgnoreCase) Then
                    CodiceEsito = "ES02"
                    Descrizione &= "; segnalazione: nome file non conforme (IT<codice fiscale>_DF_<progressivo>.xml.p7m)"
                End If
            Catch ex As Exception
                CodiceEsito = "ES03"
                Descrizione = "File scartato: " & Fase
            End Try
            Dim Ricevuta As New XElement("RicevutaDatiFattura", New XElement("IdFile", IdFile), New XElement("NomeFile", Voce(1)),
                                         New XElement("DataOraRicezione", Voce(2)), New XElement("DataOraElaborazione", Now.ToString("s")),
                                         New XElement("Esito", CodiceEsito), New XElement("Descrizione", Descrizione))
            Dim NomeRicevuta = Regex.Replace(Voce(1), "(\.xml)?(\.p7m)?$", "", RegexOptions.IgnoreCase) & "_ES_" & IdFile & ".xml"
            Risposta.Add(New XElement("Esito", "SF02"),
                         New XElement("Notifica", New XElement("NomeFile", NomeRicevuta),
                                      New XElement("File", Convert.ToBase64String(Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & Ricevuta.ToString())))),
                         New XElement("DettaglioArchivio", New XElement("NomeFile", Voce(1)), New XElement("IDFile", IdFile)))
        End If
        Console.WriteLine(Now & " Esito " & IdFile & ": " & String.Join(" ", Risposta.Elements().Where(Function(x) Not x.HasElements).Select(Function(x) x.Value)))
        Return Risposta
    End Function

    ' The SOAP part of the body: the body itself, or the root part of a multipart/related (XOP) message, whose
    ' other parts go into Allegati by Content-ID. Mono's client puts the MIME headers in the body, not in HTTP.
    Private Function Radice(ByVal TipoContenuto As String, ByVal Corpo() As Byte, ByVal Allegati As Dictionary(Of String, Byte())) As String
        If Not TipoContenuto.StartsWith("multipart/related", StringComparison.OrdinalIgnoreCase) Then Return Encoding.UTF8.GetString(Corpo)
        Dim Testo = Latin1.GetString(Corpo)
        If Parametro(TipoContenuto, "boundary") = "" Then
            Dim FineIntestazioni = Testo.IndexOf(vbCrLf & vbCrLf)
            TipoContenuto = Regex.Match(Testo.Substring(0, FineIntestazioni), "(?im)^Content-Type:(.*)$").Groups(1).Value
            Testo = Testo.Substring(FineIntestazioni + 4)
        End If
        Dim Inizio = Parametro(TipoContenuto, "start").Trim("<"c, ">"c)
        Dim Xml As String = Nothing
        For Each Parte In Testo.Split({"--" & Parametro(TipoContenuto, "boundary")}, StringSplitOptions.None).Skip(1)
            If Parte.StartsWith("--") Then Exit For
            Dim Fine = Parte.IndexOf(vbCrLf & vbCrLf)
            Dim Id = Regex.Match(Parte.Substring(0, Fine), "(?im)^Content-ID:\s*<?([^>\r]*)").Groups(1).Value
            Dim Dati = Latin1.GetBytes(Parte.Substring(Fine + 4, Parte.Length - Fine - 6))
            If Xml Is Nothing AndAlso (Inizio = "" OrElse Id = Inizio) Then Xml = Encoding.UTF8.GetString(Dati) Else Allegati(Id) = Dati
        Next
        Return Xml
    End Function

    Private Function Parametro(ByVal Intestazione As String, ByVal Nome As String) As String
        Dim Trovato = Regex.Match(Intestazione, "(?i)(?:^|;)\s*" & Nome & "\s*=\s*(?:""([^""]*)""|([^;\s]*))")
        Return Trovato.Groups(1).Value & Trovato.Groups(2).Value
    End Function

    Private Function Campo(ByVal Elemento As XElement, ByVal Nome As String) As XElement
        Return Elemento.Descendants().FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, Nome, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function LeggiRiga(ByVal Flusso As Stream) As String
        Dim Riga As New StringBuilder
        Do
            Dim b = Flusso.ReadByte()
            If b < 0 Then Throw New EndOfStreamException()
            If b = 10 Then Return Riga.ToString().TrimEnd(ControlChars.Cr)
            Riga.Append(ChrW(b))
        Loop
    End Function

    Private Function LeggiCorpo(ByVal Flusso As Stream, ByVal Intestazioni As Dictionary(Of String, String)) As Byte()
        Dim Corpo As New MemoryStream
        If Intestazioni.ContainsKey("Transfer-Encoding") Then
            Do
                Dim Lunghezza = Convert.ToInt32(LeggiRiga(Flusso).Split(";"c)(0).Trim(), 16)
                If Lunghezza = 0 Then Exit Do
                Leggi(Flusso, Corpo, Lunghezza)
                LeggiRiga(Flusso)
            Loop
            Do While LeggiRiga(Flusso) <> ""
            Loop
        ElseIf Intestazioni.ContainsKey("Content-Length") Then
            Leggi(Flusso, Corpo, CInt(Intestazioni("Content-Length")))
        End If
        Return Corpo.ToArray()
    End Function

    Private Sub Leggi(ByVal Flusso As Stream, ByVal Destinazione As MemoryStream, ByVal Quanti As Integer)
        Dim Buffer(65535) As Byte
        Do While Quanti > 0
            Dim Letti = Flusso.Read(Buffer, 0, Math.Min(Quanti, Buffer.Length))
            If Letti <= 0 Then Throw New EndOfStreamException()
            Destinazione.Write(Buffer, 0, Letti)
            Quanti -= Letti
        Loop
    End Sub

    Private Sub Scrivi(ByVal Flusso As Stream, ByVal Dati() As Byte)
        Flusso.Write(Dati, 0, Dati.Length)
    End Sub
End Module
