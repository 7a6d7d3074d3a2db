' Sends a signed file to the test endpoint of the SDI exchange service through a WCF SOAP client,
' later fetches its outcome receipt, and records both steps in the ADO database through the shared
' connection Base. Both routines build the same channel: TLS 1.2 set for the whole process, a
' transport-secured basic HTTP binding with MTOM encoding, and a client certificate loaded from an
' embedded resource. InviaFileASdiTest transmits the file, logs the returned ID, reception time
' and error code, and writes them onto the matching FILECREATI rows. ScaricaEsitoSdiTest takes
' that transmission ID, asks for its outcome, saves any notification file and inserts or updates
' the RICEVUTE row. In both routines, exceptions go to GestioneERRORE and do not reach the caller.
Imports System.Net.Mail
Imports Chilkat
Imports System.ServiceModel
Imports System.Net
Imports System.ServiceModel.Description
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography.X509Certificates

Module basModuloTest

    '****************************************************************************
    '***** INVIO TELEMATICO FATTURE ELETTRONICHE - AMBIENTE DI TEST        ******
    '****************************************************************************

    Public Function InviaFileASdiTest(ByVal nProgressivoInvio As Long, ByVal nNomeFileFirmato As String, ByVal IDCodice As String) As Boolean
        'INVIO DEL FILE AL CLIENT IVA SERVIZI
        MsgBox("Ambiente di test")
        ' The result stays False on any exception or returned error code. True is set only when a
        ' response came back with no error text.
        InviaFileASdiTest = False
        Try
            Dim cIDTRasmissione As String = ""
            Dim cDataRicezione As DateTime = Now
            Dim cError As String = ""
            Dim Trasmissione As New sdiFattureTest.File_Type
            ' The whole signed file is read into memory and sent as the File payload. A missing
            ' path throws here, which lands in the outer Catch with the result still False.
            Dim ContenutoFile() As Byte = File.ReadAllBytes(nNomeFileFirmato)
            Dim cCertificato As New Cryptography.X509Certificates.X509Certificate2
            Dim cERRORE As String = ""


            Trasmissione.NomeFile = IO.Path.GetFileName(nNomeFileFirmato)
            Trasmissione.TipoFile = "DF"
            Trasmissione.File = ContenutoFile

            ' ServicePointManager settings are process-wide, so they also affect every later HTTP
            ' connection in the application, not only this call.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ServicePointManager.Expect100Continue = True
            Dim endpoint As New EndpointAddress(My.Settings.IndirizzoSdITest)


            Dim nbinding As New System.ServiceModel.BasicHttpBinding(BasicHttpSecurityMode.Transport)

            Dim rispostaFile As New sdiFattureTest.RispostaFile_Type
            Dim risp As New sdiFattureTest.RispostaEsito_Type
            Dim esitoFile As New sdiFattureTest.Esito_Type
            ' The server authenticates the caller by the client certificate at the transport
            ' level, so the binding needs both Transport mode and this credential type.
            nbinding.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.Certificate
            ' MTOM sends the byte array as a binary attachment rather than inline base64 text, and
            ' the endpoint has to expect the same encoding.
            nbinding.MessageEncoding = System.ServiceModel.WSMessageEncoding.Mtom

            ' Create the ChannelFactory.
            Dim channelFactory As New sdiFattureTest.SdITrasmissioneFileClient(nbinding, endpoint)
            channelFactory.Endpoint.EndpointBehaviors.Add(New BasicAuthenticationBehavior("", ""))

            ' Add a reference to System.Servicemodel
            ' The certificate chain is validated by the platform's default validation
            System.Net.ServicePointManager.ServerCertificateValidationCallback = Nothing


            ' Builds the client certificate from the embedded resource bytes and its password. It
            ' must be assigned before Open, because client credentials cannot be changed once the
            ' channel is open.
            cCertificato = New Cryptography.X509Certificates.X509Certificate2(My.Resources.sogei_authclient, "<CERT_PASSWORD>", Cryptography.X509Certificates.X509KeyStorageFlags.DefaultKeySet)

            channelFactory.ClientCredentials.ClientCertificate.Certificate = cCertificato
            'Open the ChannelFactory

            channelFactory.Open()

            ''SOGEI METTE - EE01 ERRORE PROVVISORIO DI SISTEMA, CONTROLLATE PIU' TARDI - EE02 ERRORE DEFINITIVO - UTENTE NON ACCREDITATO
            ''AL CLIENT VIEWER

            Try
                ' Close only runs after a successful call. If the call throws, the channel may be
                ' faulted, and Close would throw again, so Abort releases it and the original
                ' exception is rethrown to the outer handler.
                rispostaFile = channelFactory.Trasmetti(Trasmissione)
                channelFactory.Close()
            Catch
                channelFactory.Abort()
                Throw
            End Try

            ' A null response ends the function with False, so no log entry is written and no
            ' FILECREATI row is updated.
            If Not IsNothing(rispostaFile) Then
                If Not IsNothing(rispostaFile.IDFile) Then cIDTRasmissione = rispostaFile.IDFile
                If Not IsNothing(rispostaFile.Errore) Then cError = rispostaFile.Errore
                If Not IsNothing(rispostaFile.DataOraRicezione) Then cDataRicezione = rispostaFile.DataOraRicezione
            Else
                MsgBox("Invio non effettuato", vbInformation, "Controllo:")
                Exit Function
            End If

            ' Only an empty error string counts as success. Known codes are translated for the
            ' message box. For example, "EE01" shows the retry-later text, and any other code is
            ' shown as it stands.
            If Len(cError) > 0 Then
                Select Case cError
                    Case "EE01"
                        cERRORE = "Servizio non disponibile, riprovare più tardi"
                    Case "EE02"
                        cERRORE = "Utente non abilitato"
                    Case Else
                        cERRORE = cError
                End Select
                MsgBox("Invio fallito, errore: " & cERRORE, vbInformation, "Controllo:")
            Else
                InviaFileASdiTest = True
            End If

            'REGISTRA IN LOG GLI INVII 
            LogInvii(cIDTRasmissione, cDataRicezione, cError)


            'EFFETTUA GLI AGGIORNAMENTI
            '---------------------------------------------------------------
            Dim rs As New ADODB.Recordset
            ' Logging and this update run for both outcomes, so a failed send still records its
            ' error code on the rows.
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = Base
            cmd.CommandText = "SELECT * FROM FILECREATI WHERE IDCodice=? AND PROGRESSIVOINVIO=" & nProgressivoInvio & ""
            ' The ? placeholder is bound to IDCodice by position. A null IDCodice becomes an empty
            ' string, and the size is at least 1. For example, "ABC" gives size 3, and an empty
            ' value gives size 1.
            cmd.Parameters.Append(cmd.CreateParameter("IDCodice", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(IDCodice)), If(IDCodice, "")))
            rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' Every FILECREATI row that matches both keys receives the same ID, time and error. If
            ' no row matches, nothing is written and no error is raised.
            Do While rs.EOF = False
                rs.Fields("IDINVIO").Value = cIDTRasmissione
                rs.Fields("DATAORARICEZIONEINVIO").Value = cDataRicezione
                rs.Fields("ERROREINVIO").Value = cError
                rs.Update()
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            ' Only this HResult value shows the unavailable-server message and passes True to
            ' GestioneERRORE. Every other exception passes False.
            Select Case ex.HResult
                Case -2146233083
                    MsgBox("Il server SDI non è disponibile, riprovare più tardi")
                    GestioneERRORE(0, ex.Message, "InviaFileASditest", True)
                Case Else
                    GestioneERRORE(0, ex.Message, "InviaFileASditest", False)
            End Select
        End Try
    End Function

    ''' <summary>
    ''' IdInvio must be the file ID returned by the send step, because it is the key both for the
    ''' service query and for the RICEVUTE row. Messaggio only controls the final confirmation box.
    ''' </summary>
    Public Sub ScaricaEsitoSdiTest(ByVal IdInvio As String, ByVal nPROGRESSIVOINVIO As Long, ByVal Messaggio As Boolean)
        Try
            MsgBox("Ambiente di test")
            Dim cCertificato As New Cryptography.X509Certificates.X509Certificate2
            Dim endpoint As New EndpointAddress(My.Settings.IndirizzoSdITest)
            Dim nbinding As New System.ServiceModel.BasicHttpBinding(BasicHttpSecurityMode.Transport)
            Dim risp As New sdiFattureTest.RispostaEsito_Type
            Dim esitoFile As New sdiFattureTest.Esito_Type
            Dim Dettaglio() As sdiFattureTest.dettaglioArchiovio_Type
            Dim Elemento As sdiFattureTest.dettaglioArchiovio_Type
            Dim Notifica As sdiFattureTest.Notifica_Type
            Dim Esito As String = "", Errore As String = "", NomeFILERICEVUTA As String = ""

            ' Receipts are stored under the attachments path, and the folder is created on first
            ' use.
            Dim sDirectory As String = PathAllegati & "\FileRicevute"
            If Not Directory.Exists(sDirectory) Then
                Directory.CreateDirectory(sDirectory)
            End If

            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ServicePointManager.Expect100Continue = True

            nbinding.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.Certificate
            nbinding.MessageEncoding = System.ServiceModel.WSMessageEncoding.Mtom

            ' Create the ChannelFactory.
            Dim channelFactory As New sdiFattureTest.SdITrasmissioneFileClient(nbinding, endpoint)
            channelFactory.Endpoint.EndpointBehaviors.Add(New BasicAuthenticationBehavior("", ""))

            ' Add a reference to System.Servicemodel
            ' The certificate chain is validated by the platform's default validation
            ServicePointManager.ServerCertificateValidationCallback = Nothing

            cCertificato = New Cryptography.X509Certificates.X509Certificate2(My.Resources.sogei_authclient, "<CERT_PASSWORD>", Cryptography.X509Certificates.X509KeyStorageFlags.DefaultKeySet)
            channelFactory.ClientCredentials.ClientCertificate.Certificate = cCertificato

            channelFactory.Open()

            '***** SCARICA RICEVUTA 
            Try
            ' The outcome request identifies the transmission only by the file ID.
            esitoFile.IDFile = IdInvio
            risp = channelFactory.Esito(esitoFile)

            Dettaglio = risp.DettaglioArchivio
            If Not IsNothing(Dettaglio) Then

                For n = 0 To Dettaglio.Length - 1
                    Elemento = Dettaglio(n)
                Next

            End If


            Notifica = risp.Notifica
            Esito = risp.Esito
            Errore = risp.Errore

            ' A notification file is saved only when the outcome is not "SF01" and the response
            ' carries one. Otherwise NomeFILERICEVUTA stays empty, and the empty name is what gets
            ' stored.
            If Not risp.Esito = "SF01" Then
                If Not Notifica Is Nothing Then
                    NomeFILERICEVUTA = Notifica.NomeFile
                    ' The file name comes from the service. WriteAllBytes replaces any existing
                    ' receipt with the same name.
                    File.WriteAllBytes(sDirectory & "\" & Notifica.NomeFile, Notifica.File)
                End If
            End If

            ' Uses the same Close/Abort pairing as the send routine: Close on success, Abort and
            ' rethrow on failure.
            channelFactory.Close()
            Catch
                channelFactory.Abort()
                Throw
            End Try
            Dim rsr As New ADODB.Recordset

            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = Base
            ' The row key is the pair of progressivo and transmission ID. The ID is passed as a
            ' positional parameter, sized the same way as in the send routine.
            cmd.CommandText = "SELECT * FROM RICEVUTE WHERE PROGRESSIVOINVIO=" & nPROGRESSIVOINVIO & " AND IDINVIO=?"
            cmd.Parameters.Append(cmd.CreateParameter("IDINVIO", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(IdInvio)), If(IdInvio, "")))
            rsr.Open(cmd, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' Works as an upsert. A missing row is created with its key fields, and in both cases
            ' the outcome, error and file name overwrite what was there, so running the check
            ' again keeps one row with the latest result.
            If rsr.EOF = True Then
                rsr.AddNew()
                rsr.Fields("PROGRESSIVOINVIO").Value = nPROGRESSIVOINVIO
                rsr.Fields("IDINVIO").Value = IdInvio
            End If

            rsr.Fields("RICEVUTAESITO").Value = Esito
            rsr.Fields("RICEVUTAERRORE").Value = Errore
            rsr.Fields("NOMEFILERICEVUTA").Value = NomeFILERICEVUTA
            rsr.Update()
            rsr.Close()

            rsr = Nothing

            If Messaggio = True Then
                MsgBox("Verifica effettuata", vbInformation, "Controllo:")
            End If

            ' The shared connection is closed and reopened after the update, so code that uses
            ' Base next starts from a newly opened connection.
            Base.Close()
            Base.Open()


        Catch ex As Exception
            ' Errors are handled the same way as in the send routine, with this routine's name
            ' passed to GestioneERRORE.
            Select Case ex.HResult
                Case -2146233083
                    MsgBox("Il server SDI non è disponibile, riprovare più tardi")
                    GestioneERRORE(0, ex.Message, "ScaricaEsitoSditest", True)
                Case Else
                    GestioneERRORE(0, ex.Message, "ScaricaEsitoSditest", False)
            End Select
        End Try
    End Sub

End Module
