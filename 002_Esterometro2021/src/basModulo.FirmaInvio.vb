' Signs, transmits and tracks electronic data files, keeping state in the shared ADODB connection
' Base and the folder PathAllegati. FirmaMultiFile copies XML files into the staging folders of an
' external multi-file signing tool and runs its batch script with a typed password. It then copies
' each signed .p7m into PathAllegati and records its name in FILECREATI. InviaFileASdi sends one
' signed file through a WCF client that uses a client certificate over TLS 1.2, logs the reply
' with LogInvii and stamps the matching FILECREATI rows. ScaricaEsitoSdi later asks for the
' outcome using the returned file ID and stores it in RICEVUTE. The remaining methods prepare the
' OPZIONI row, check that the signing tool is configured and build the XML files.
Imports System.IO
Imports System.Net

Partial Module basModulo

    ''' <summary>
    ''' Returns the expected signed path for each input, in input order, whether or not signing
    ''' actually produced it, so callers must check that each file exists. If the tool is missing or
    ''' the password dialog is cancelled, the returned collection is empty.
    ''' </summary>
    Public Function FirmaMultiFile(NOMEFILZIPCOLL As Collection, FormP As Object) As Collection
        ' Counts the expected .p7m outputs that were actually found after the script ran.
        Dim NumeroFileFirmati As Short
        Dim NomeFileFirmatoFIRMA As Collection = New Collection
        Dim strDirFilesa As String
        Dim PASSW As String = ""
        Try
            ' An exception raised by this check is only logged, and execution then goes on to the
            ' password prompt.
            If System.IO.File.Exists(My.Settings.CartellaEntratelMF & "\prog\ConfiguratoreMultifile.exe") = False Then
                MsgBox("Nessun programma di firma trovato", MsgBoxStyle.Information, "Controllo:")
                ' The options form is shown modeless so the user can set the tool folder, and the
                ' method returns at once with an empty collection.
                Dim Opz As frmOpzioni

                Opz = New frmOpzioni
                Opz.Show()
                Return NomeFileFirmatoFIRMA
            End If

        Catch ex As Exception
            basGestioneErrore.GestioneERRORE(0, ex.Message, "FirmaMultiFile", False)
        End Try

        Dim form As frmPasswordMF
        form = New frmPasswordMF
        ' Everything that touches the file system runs only after OK; Cancel falls through to
        ' return the empty collection.
        If form.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The password is upper-cased, so mixed-case input reaches the script in upper case.
            PASSW = UCase(form.txtPassword.Text)
            Try
                form.Dispose()
            Catch ex As Exception

            End Try

            Dim FILEFIRMATOMF As String
            Dim PIDCONFIG As Integer
            strDirFilesa = PathAllegati & "\Filefirmati"
            ' Both staging folders are emptied first, so leftovers from an earlier run are neither
            ' signed again nor counted as output. Directory.Delete below is non-recursive and
            ' would throw on a folder that still holds files.
            For Each FILEFIRMATOMF In System.IO.Directory.GetFiles(My.Settings.CartellaEntratelMF & "\Entratel_MF_cartelle\file_da_firmare")
                Kill(FILEFIRMATOMF)
            Next
            For Each FILEFIRMATOMF In System.IO.Directory.GetFiles(My.Settings.CartellaEntratelMF & "\Entratel_MF_cartelle\file_firmati")
                Kill(FILEFIRMATOMF)
            Next
            Directory.Delete(My.Settings.CartellaEntratelMF & "\Entratel_MF_cartelle\file_da_firmare")
            Directory.CreateDirectory(My.Settings.CartellaEntratelMF & "\Entratel_MF_cartelle\file_da_firmare")
            Directory.Delete(My.Settings.CartellaEntratelMF & "\Entratel_MF_cartelle\file_firmati")
            Directory.CreateDirectory(My.Settings.CartellaEntratelMF & "\Entratel_MF_cartelle\file_firmati")
            ' With no input collection nothing is staged, the collection stays empty, and the
            ' signed-count check later passes trivially.
            If NOMEFILZIPCOLL Is Nothing = False Then
                For II As Integer = 1 To NOMEFILZIPCOLL.Count
                    ' File.Copy does not overwrite, so two inputs with the same file name make the
                    ' second copy throw. There is no Try here, so that exception reaches the
                    ' caller.
                    System.IO.File.Copy(NOMEFILZIPCOLL.Item(II), My.Settings.CartellaEntratelMF & "\Entratel_MF_cartelle\file_da_firmare\" & System.IO.Path.GetFileName(NOMEFILZIPCOLL.Item(II)))
                    ' Builds the expected output name, for example C:\x\A_1.xml becomes
                    ' file_firmati\A_1.xml.p7m. Replace is case-sensitive by default, so a name
                    ' ending in upper-case .XML is left without the .p7m suffix.
                    NomeFileFirmatoFIRMA.Add(My.Settings.CartellaEntratelMF & "\Entratel_MF_cartelle\file_firmati\" & Replace(System.IO.Path.GetFileName(NOMEFILZIPCOLL.Item(II)), ".xml", ".xml.p7m"))
                Next
            End If

            If System.IO.File.Exists(My.Settings.CartellaEntratelMF & "\prog\runFirma.bat") = True Then

                Dim processCurrent As Process
                ' The password goes to the batch file as its command-line argument, and
                ' WaitForExit blocks the calling UI thread until the script ends.
                processCurrent = Process.Start(My.Settings.CartellaEntratelMF & "\prog\runFirma.bat", PASSW)
                PIDCONFIG = processCurrent.Id
                processCurrent.WaitForExit()
                Dim processExitCode As Integer = -1
                If processCurrent.HasExited = True Then
                    processExitCode = processCurrent.ExitCode
                End If
                System.Threading.Thread.Sleep(1000)
                ' Both collections are filled in the same loop, so index II pairs each expected
                ' .p7m with its source XML file used in the UPDATE below.
                For II As Integer = 1 To NomeFileFirmatoFIRMA.Count

                    If System.IO.File.Exists(NomeFileFirmatoFIRMA.Item(II)) = True Then
                        NumeroFileFirmati = NumeroFileFirmati + 1

                        ' An older copy in Filefirmati is deleted first because File.Copy will not
                        ' overwrite it.
                        If System.IO.File.Exists(strDirFilesa & "\" & System.IO.Path.GetFileName(NomeFileFirmatoFIRMA.Item(II))) = True Then Kill(strDirFilesa & "\" & System.IO.Path.GetFileName(NomeFileFirmatoFIRMA.Item(II)))
                        System.IO.File.Copy(NomeFileFirmatoFIRMA.Item(II), strDirFilesa & "\" & System.IO.Path.GetFileName(NomeFileFirmatoFIRMA.Item(II)))
                        ' Rows are matched by the bare source file name in NOMEFILEXML, and single
                        ' quotes are doubled to keep each SQL literal intact.
                        Base.Execute("UPDATE FILECREATI SET NOMEFILEFIRMATO='" & Replace(System.IO.Path.GetFileName(NomeFileFirmatoFIRMA.Item(II)), "'", "''") & "' WHERE NOMEFILEXML='" & Replace(System.IO.Path.GetFileName(NOMEFILZIPCOLL.Item(II)), "'", "''") & "'")
                    End If

                Next

                ' A mismatch means at least one expected .p7m was not produced; the collection
                ' still lists every expected path.
                If NumeroFileFirmati <> NomeFileFirmatoFIRMA.Count Then MsgBox("Attenzione, alcuni file non sono stati firmati", MsgBoxStyle.Information, "Controllo:")

                ' The shared connection is closed and reopened after the updates; later callers
                ' keep using the same Base object.
                Base.Close()
                Base.Open()
            Else

                MsgBox(My.Settings.CartellaEntratelMF & "\prog\runFirma.bat non trovato", MsgBoxStyle.Information, "Controllo:")
            End If

        End If

        Return NomeFileFirmatoFIRMA
    End Function
    ''' <summary>
    ''' Returns True only when the first OPZIONI row has a non-null, non-empty ENTRATELMF and the
    ''' tool's executable exists. Any exception, such as a missing table or column, silently yields
    ''' False.
    ''' </summary>
    Public Function FirmaConEntratelMF() As Boolean
        Dim ok As Boolean = False
        Try
            Dim rs As ADODB.Recordset = New ADODB.Recordset

            rs = New ADODB.Recordset
            rs.Open("SELECT * FROM OPZIONI", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

            If rs.EOF = False Then
                If IsDBNull(rs.Fields("ENTRATELMF").Value) = False Then
                    If Len(rs.Fields("ENTRATELMF").Value) > 0 Then
                        If System.IO.File.Exists(My.Settings.CartellaEntratelMF & "\prog\ConfiguratoreMultifile.exe") = True Then
                            ok = True
                        End If
                    End If
                End If
            End If
            rs.Close()

            rs = Nothing

        Catch ex As Exception

        End Try

        FirmaConEntratelMF = ok
    End Function
    ''' <summary>
    ''' Returns True only when the service answered with no error string. The reply is logged in
    ''' every case, and the ID, reception time and error are written to every FILECREATI row for
    ''' this IDCodice and progressive number. If an exception occurs, it returns False and no row is
    ''' updated.
    ''' </summary>
    Public Function InviaFileASdi(nProgressivoInvio As Long, nNomeFileFirmato As String, IDCodice As String) As Boolean
        Dim OK As Boolean = False
        Try
            Dim IDInvio As String = ""
            ' Defaults to the local current time, which is kept when the reply carries no
            ' reception time.
            Dim DataOraRicezioneInvio As Date = Now
            Dim ERRORI As String = ""
            Dim file As sdiFatture.File_Type
            Dim ContenutoFile() As Byte
            Dim eAdd As System.ServiceModel.EndpointAddress
            Dim myBinding As System.ServiceModel.BasicHttpBinding
            Dim cliente As sdiFatture.SdITrasmissioneFileClient
            Dim RispostaFile_Type As sdiFatture.RispostaFile_Type
            Dim RispostaEsito_Type As sdiFatture.RispostaEsito_Type
            Dim Esito_Type As sdiFatture.Esito_Type
            file = New sdiFatture.File_Type()
            ContenutoFile = System.IO.File.ReadAllBytes(nNomeFileFirmato)
            Dim certificato As New System.Security.Cryptography.X509Certificates.X509Certificate2()
            Dim LinkErrore As String = ""

            file.NomeFile = System.IO.Path.GetFileName(nNomeFileFirmato)
            file.TipoFile = "DF"
            file.File = ContenutoFile

            ' These ServicePointManager settings are process-wide and also apply to every later
            ' HTTP connection in the program.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ServicePointManager.Expect100Continue = True

            eAdd = New System.ServiceModel.EndpointAddress(My.Settings.IndirizzoSdI)
            ' Transport security with a client-certificate credential and MTOM encoding; the
            ' binding must match what the service expects, or the call fails.
            myBinding = New ServiceModel.BasicHttpBinding(ServiceModel.BasicHttpSecurityMode.Transport)
            RispostaFile_Type = New sdiFatture.RispostaFile_Type()
            RispostaEsito_Type = New sdiFatture.RispostaEsito_Type()
            Esito_Type = New sdiFatture.Esito_Type()
            myBinding.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.Certificate

            myBinding.MessageEncoding = ServiceModel.WSMessageEncoding.Mtom


            cliente = New sdiFatture.SdITrasmissioneFileClient(myBinding, eAdd)
            cliente.Endpoint.EndpointBehaviors.Add(New BasicAuthenticationBehavior("", ""))
            ' The server certificate is accepted only when SSL validation reports no errors. The
            ' callback is global and replaces any callback set earlier.
            ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(Function(sende As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, erroriSsl As System.Net.Security.SslPolicyErrors) erroriSsl = System.Net.Security.SslPolicyErrors.None)
            ' Loads the client certificate from an embedded resource into the default key set and
            ' attaches it to this client.
            certificato = New System.Security.Cryptography.X509Certificates.X509Certificate2(My.Resources.sogei_authclient, "<CERTIFICATE_PASSWORD>", System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.DefaultKeySet)
            cliente.ClientCredentials.ClientCertificate.Certificate = certificato
            cliente.Open()

            ' Trasmetti is the only network call. The client is closed before the reply is
            ' examined, so an exception here skips both the log and the database update.
            RispostaFile_Type = cliente.Trasmetti(file)
            cliente.Close()
            If IsNothing(RispostaFile_Type) = False Then
                If IsNothing(RispostaFile_Type.IDFile) = False Then IDInvio = RispostaFile_Type.IDFile
                If IsNothing(RispostaFile_Type.Errore) = False Then ERRORI = RispostaFile_Type.Errore
                If IsNothing(RispostaFile_Type.DataOraRicezione) = False Then DataOraRicezioneInvio = RispostaFile_Type.DataOraRicezione
            Else

                MsgBox("Invio non effettuato", MsgBoxStyle.Information, "Controllo:")
                ERRORI = "Invio non effettuato"

            End If
            ' The error code picks the message: EE01 shows service unavailable, EE02 shows user
            ' not enabled, and any other text, including the local Invio non effettuato, is shown
            ' as it is.
            If Len(ERRORI) > 0 Then
                If ERRORI = "EE01" Then
                    LinkErrore = "Servizio non disponibile, riprovare più tardi"
                ElseIf ERRORI = "EE02" Then
                    LinkErrore = "Utente non abilitato"
                Else
                    LinkErrore = ERRORI
                End If
                MsgBox("Invio fallito, errore: " & LinkErrore, MsgBoxStyle.Information, "Controllo:")
            Else
                OK = True
            End If
            ' Logs failures as well as successes. The Date is passed to a String parameter, so it
            ' is converted using the current culture.
            LogInvii(IDInvio, DataOraRicezioneInvio, ERRORI)

            Dim rs As ADODB.Recordset

            rs = New ADODB.Recordset
            ' Every row matching both keys is updated, possibly several; when none match, nothing
            ' is stored but the result is still returned.
            rs.Open("SELECT * FROM FILECREATI WHERE IDCodice='" & Replace(IDCodice, "'", "''") & "' AND PROGRESSIVOINVIO=" & nProgressivoInvio & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False
                rs.Fields("IDINVIO").Value = IDInvio
                rs.Fields("DATAORARICEZIONEINVIO").Value = DataOraRicezioneInvio
                rs.Fields("ERROREINVIO").Value = ERRORI
                rs.Update()

                rs.MoveNext()
            Loop
            rs.Close()

            rs = Nothing
            rs = Nothing

        Catch ex As Exception
            ' One specific HResult gets a server-unavailable message and is logged with True;
            ' every other exception is logged with False.
            Select Case ex.HResult
                Case -2146233083
                    MsgBox("Il server SDI non è disponibile, riprovare più tardi")

                    basGestioneErrore.GestioneERRORE(0, ex.Message, "InviaFileASdi", True)
                Case Else

                    basGestioneErrore.GestioneERRORE(0, ex.Message, "InviaFileASdi", False)
            End Select

        End Try

        Return OK
    End Function
    ''' <summary>
    ''' Appends one line to Loginvii2021.txt, creating the file if needed. The fields are joined
    ''' without separators, so ID A1 with error EE02 gives IDInvio A1Data &lt;time&gt;Errori EE02.
    ''' </summary>
    Public Sub LogInvii(IdInvio As String, DataOraRicezioneInvio As String, ErroreInvio As String)
        Dim W1 As System.IO.StreamWriter
        Dim RIGA As String
        W1 = System.IO.File.AppendText(PathAllegati & "\Loginvii2021.txt")
        RIGA = "IDInvio " & IdInvio & "Data " & DataOraRicezioneInvio & "Errori " & ErroreInvio
        W1.WriteLine(RIGA)
        W1.Flush()
        W1.Close()
    End Sub
    ''' <summary>
    ''' Asks the service for the outcome of IdInvio, saves any notification file into FileRicevute,
    ''' then inserts or updates the single RICEVUTE row for this progressive number and ID.
    ''' Messaggio only controls the final confirmation box.
    ''' </summary>
    Public Sub ScaricaEsitoSdi(IdInvio As String, nPROGRESSIVOINVIO As Long, Messaggio As Boolean)
        Dim rs As ADODB.Recordset
        Try
            Dim esitoType As sdiFatture.Esito_Type
            Dim eAdd As System.ServiceModel.EndpointAddress
            Dim myBinding As System.ServiceModel.BasicHttpBinding
            Dim cliente As sdiFatture.SdITrasmissioneFileClient
            Dim certificato As New System.Security.Cryptography.X509Certificates.X509Certificate2()
            Dim RispostaEsito_Type As sdiFatture.RispostaEsito_Type
            Dim dettaglioArchivio() As sdiFatture.dettaglioArchiovio_Type
            Dim dettaglioArchivio_Type As sdiFatture.dettaglioArchiovio_Type
            Dim Notifica As sdiFatture.Notifica_Type
            Dim ESITOINVIO As String = ""
            Dim ERRORREINVIO As String = ""
            Dim NOMEFILERICEVUTA As String = ""
            Dim strDirFilesa As String

            eAdd = New System.ServiceModel.EndpointAddress(My.Settings.IndirizzoSdI)
            myBinding = New ServiceModel.BasicHttpBinding(ServiceModel.BasicHttpSecurityMode.Transport)
            RispostaEsito_Type = New sdiFatture.RispostaEsito_Type
            esitoType = New sdiFatture.Esito_Type

            strDirFilesa = PathAllegati & "\FileRicevute"
            ' FileRicevute is created on demand so that WriteAllBytes below has an existing
            ' folder.
            If System.IO.Directory.Exists(strDirFilesa) = False Then
                Directory.CreateDirectory(strDirFilesa)
            End If


            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ServicePointManager.Expect100Continue = True

            myBinding.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.Certificate

            myBinding.MessageEncoding = ServiceModel.WSMessageEncoding.Mtom
            ' Both limits are raised to Int32.MaxValue so that large replies with attached
            ' notifications are accepted. With buffered transfer, WCF requires MaxBufferSize to
            ' equal MaxReceivedMessageSize.
            myBinding.MaxReceivedMessageSize = 2147483647
            myBinding.MaxBufferSize = 2147483647
            cliente = New sdiFatture.SdITrasmissioneFileClient(myBinding, eAdd)
            cliente.Endpoint.EndpointBehaviors.Add(New BasicAuthenticationBehavior("", ""))
            ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(Function(sende As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, erroriSsl As System.Net.Security.SslPolicyErrors) erroriSsl = System.Net.Security.SslPolicyErrors.None)
            certificato = New System.Security.Cryptography.X509Certificates.X509Certificate2(My.Resources.sogei_authclient, "<CERTIFICATE_PASSWORD>", System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.DefaultKeySet)
            cliente.ClientCredentials.ClientCertificate.Certificate = certificato

            cliente.Open()

            esitoType.IDFile = IdInvio
            RispostaEsito_Type = cliente.Esito(esitoType)
            dettaglioArchivio = RispostaEsito_Type.DettaglioArchivio
            Notifica = RispostaEsito_Type.Notifica
            ESITOINVIO = RispostaEsito_Type.Esito
            ERRORREINVIO = RispostaEsito_Type.Errore
            If IsNothing(dettaglioArchivio) = False Then
                For II As Integer = 0 To dettaglioArchivio.Length - 1
                    dettaglioArchivio_Type = dettaglioArchivio(II)


                Next
            End If
            ' The notification is written for every outcome except SF01. A Nothing outcome
            ' compares as an empty string, which differs from SF01, so it also saves.
            If RispostaEsito_Type.Esito <> "SF01" Then

                If IsNothing(Notifica) = False Then
                    NOMEFILERICEVUTA = Notifica.NomeFile

                    ' WriteAllBytes overwrites any receipt already saved under the same name.
                    File.WriteAllBytes(strDirFilesa & "\" & Notifica.NomeFile, Notifica.File)
                End If

            End If
            cliente.Close()

            rs = New ADODB.Recordset
            rs.Open("SELECT * FROM RICEVUTE WHERE  PROGRESSIVOINVIO=" & nPROGRESSIVOINVIO & " AND IDINVIO='" & Replace(IdInvio, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' Acts as an upsert: a missing row is created with its keys. An existing row is
            ' overwritten with the latest outcome, so a later check without a notification resets
            ' NOMEFILERICEVUTA to empty.
            If rs.EOF = True Then
                rs.AddNew()
                rs.Fields("PROGRESSIVOINVIO").Value = nPROGRESSIVOINVIO
                rs.Fields("IDINVIO").Value = IdInvio
            End If
            rs.Fields("RICEVUTAESITO").Value = ESITOINVIO
            rs.Fields("RICEVUTAERRORE").Value = ERRORREINVIO
            rs.Fields("NOMEFILERICEVUTA").Value = NOMEFILERICEVUTA
            rs.Update()
            rs.Close()
            rs = Nothing

            If Messaggio = True Then
                MsgBox("Verifica effettuata", MsgBoxStyle.Information, "Controllo:")
            End If
            ' Closes and reopens the shared connection after the write, as FirmaMultiFile does.
            Base.Close()
            Base.Open()

        Catch ex As Exception
            Select Case ex.HResult
                Case -2146233083
                    MsgBox("Il server SDI non è disponibile, riprovare più tardi")

                    basGestioneErrore.GestioneERRORE(0, ex.Message, "ScaricaEsitoSdi", True)
                Case Else

                    basGestioneErrore.GestioneERRORE(0, ex.Message, "ScaricaEsitoSdi", False)
            End Select


        End Try
    End Sub
    ''' <summary>
    ''' Makes sure OPZIONI holds a usable row. When the table is empty, it creates the row with
    ''' default flags and the paths of any signing programs found at fixed install locations.
    ''' Otherwise it turns null path fields into empty strings. There is no Try, so database errors
    ''' reach the caller.
    ''' </summary>
    Public Sub VerificaProgrammaFirma()
        Dim RS As ADODB.Recordset = New ADODB.Recordset

        RS = New ADODB.Recordset
        RS.Open("SELECT * FROM OPZIONI", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If RS.EOF = True Then
            RS.AddNew()

            RS.Fields("DIKE").Value = ""
            RS.Fields("nopin").Value = False
            RS.Fields("marca").Value = True
            If System.IO.File.Exists("C:\Program Files (x86)\Infocert\Dike GoSign\dike.exe") = True Then RS.Fields("DIKE").Value = "C:\Program Files (x86)\Infocert\Dike GoSign\dike.exe"
            ' SaveSetting writes SI into the current user's Visual Basic settings area in the
            ' registry. This happens only when the OPZIONI row is first created.
            SaveSetting("Esterometro2021", "Costanti", "FozeDicke6", "SI")
            RS.Fields("ARUBA").Value = ""
            If System.IO.File.Exists("C:\Program Files\ArubaSign\users\apps\ArubaSign.exe") = True Then RS.Fields("ARUBA").Value = "C:\Program Files\ArubaSign\users\apps\ArubaSign.exe"
            ' The 64-bit executable is checked second, so it wins when both files exist.
            If System.IO.File.Exists("C:\Program Files\ArubaSign\users\apps\ArubaSign64.exe") = True Then RS.Fields("ARUBA").Value = "C:\Program Files\ArubaSign\users\apps\ArubaSign64.exe"

            RS.Fields("ALTRO").Value = ""
            RS.Fields("firmacerta").Value = ""
            If System.IO.File.Exists("C:\Program Files (x86)\FirmaCerta\fcsign.exe") = True Then RS.Fields("firmacerta").Value = "C:\Program Files (x86)\FirmaCerta\fcsign.exe"

            RS.Fields("FILEPROTECTOR").Value = ""
            If System.IO.File.Exists("C:\Program Files\Actalis\FP5\FileProtector.exe") = True Then RS.Fields("FILEPROTECTOR").Value = "C:\Program Files\Actalis\FP5\FileProtector.exe"



            RS.Update()
        Else
            ' Later code can then read these path fields as strings without testing for DBNull.
            If IsDBNull(RS.Fields("DIKE").Value) = True Then RS.Fields("DIKE").Value = ""
            If IsDBNull(RS.Fields("ARUBA").Value) = True Then RS.Fields("ARUBA").Value = ""
            If IsDBNull(RS.Fields("ALTRO").Value) = True Then RS.Fields("ALTRO").Value = ""
            If IsDBNull(RS.Fields("FILEPROTECTOR").Value) = True Then RS.Fields("FILEPROTECTOR").Value = ""
            If IsDBNull(RS.Fields("firmacerta").Value) = True Then RS.Fields("firmacerta").Value = ""
            If IsDBNull(RS.Fields("FILEPROTECTOR").Value) = True Then RS.Fields("FILEPROTECTOR").Value = ""

            RS.Update()

        End If
        RS.Close()
        RS = Nothing
    End Sub
    ''' <summary>
    ''' Builds the telematic XML through clsFIleFattureXml. Each branch first calls CreaFile and
    ''' then the type-specific builder; both long labels and short codes are accepted. An unknown
    ''' TIPOInvio matches no case, so only the initialization runs. Errors are logged, not rethrown.
    ''' </summary>
    Public Sub ElaboraFileTelematico(IDCOMUNICAZIONE As Long, NomeFile As String, TIPOInvio As String, Rettifica As Boolean, ProgressivoInvio As Long, IDInvio As String, Posizione As Long)
        Try
            Dim CreaFile As clsFilexmlFatture.clsFIleFattureXml
            CreaFile = New clsFilexmlFatture.clsFIleFattureXml
            ' The builder receives the module's connection, company code, database folder,
            ' attachments folder, startup path and year before any creation call.
            CreaFile.InizializzaDLL(ConnessioneVista, CodiceAz, CartellaDtb, PathAllegati, Application.StartupPath, AnnoModello)

            Select Case TIPOInvio
                Case "Dati fatture emesse", "DTE"
                    CreaFile.CreaFile(ProgressivoInvio, False, NomeFile)
                    CreaFile.CreaFileFattureXMLDTE(ProgressivoInvio, IDCOMUNICAZIONE, True, Rettifica)
                Case "Dati fatture ricevute", "DTR"
                    CreaFile.CreaFile(ProgressivoInvio, False, NomeFile)
                    CreaFile.CreaFileFattureXMLDTR(ProgressivoInvio, IDCOMUNICAZIONE, True, Rettifica)
                ' Cancellation requests go to CreaFileAnnullamento, which additionally receives
                ' the earlier IDInvio and the Posizione.
                Case "ANNULLAMENTO", "Annullamento dati fatture ricevute", "Annullamento dati fatture emesse"
                    CreaFile.CreaFile(ProgressivoInvio, False, NomeFile)
                    CreaFile.CreaFileAnnullamento(ProgressivoInvio, IDCOMUNICAZIONE, IDInvio, Posizione)
            End Select
            CreaFile = Nothing

        Catch ex As Exception

            basGestioneErrore.GestioneERRORE(0, ex.Message, "ElaboraFileTelematico", False)
        End Try
    End Sub


End Module
