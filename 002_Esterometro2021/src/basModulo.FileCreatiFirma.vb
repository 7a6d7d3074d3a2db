' Keeps the FILECREATI table in step with the files produced for each submission, reopens
' communications that were already sent, reads the outcome code from a receipt XML and signs a zip
' by launching an external signing program. Every routine works through the module-level ADODB
' connection Base, and paths are built under PathAllegati. RiapriComunicazioneDaID also filters by
' the module-level CodiceAz. SalvaFileCreatiDTB writes one file name per call into the column its
' caller names. FirmaFile blocks on a modal progress form until the signed .p7m appears or the
' user aborts, and returns that path or "".
Imports ADODB
Imports System.IO

Partial Module basModulo

    ''' <summary>
    ''' Inserts or updates the FILECREATI row keyed by IDCodice plus PROGRESSIVOINVIO. A new row
    ''' gets the full header with its file-name columns empty. An existing row keeps its header, and
    ''' IDMODELLO changes only when a positive value is passed, so 0 keeps the current link. The
    ''' annulment fields are written on every call. Errors are logged through GestioneERRORE and not
    ''' rethrown, so callers cannot tell whether the save failed.
    ''' </summary>
    Public Sub SalvaFileCreatiDTB(ByVal IDCodice As String, ByVal nProgressivoInvio As Long, ByVal nNomeFile As String, ByVal nNomeCampo As String, ByVal NIdModello As Long, ByVal Tipo As String, ByVal Annullamento As Boolean, ByVal mCodiceAz As String, ByVal mDichiarante_CodiceFiscale As String, ByVal mDenominazione As String, ByVal mDataCreazione As String, ByVal nProgressivoInviozip As Long, ByVal nProgressivoInviozipAnnullato As Long, ByVal nProgressivoInvioAnnullato As Long, ByVal IdInnvio As String)
        Dim Rs As Recordset
        Try
            Rs = New Recordset
            ' The keyset cursor with optimistic locking lets AddNew and Update write through this
            ' same recordset. Single quotes in IDCodice are doubled so the literal stays well
            ' formed.
            Rs.Open("SELECT * FROM FILECREATI WHERE IDCodice='" & Replace(IDCodice, "'", "''") & "' AND PROGRESSIVOINVIO=" & nProgressivoInvio & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

            If Rs.EOF Then
                Rs.AddNew()
                Rs.Fields("IDCodice").Value = IDCodice
                Rs.Fields("PROGRESSIVOINVIO").Value = nProgressivoInvio
                ' The name columns start as "" rather than null. Only the column named by
                ' nNomeCampo is filled further down, and the other two stay empty until later
                ' calls fill them.
                Rs.Fields("IDINVIO").Value = ""
                Rs.Fields("DATAORARICEZIONEINVIO").Value = Now
                Rs.Fields("ERROREINVIO").Value = ""
                Rs.Fields("NOMEFILEZIP").Value = ""
                Rs.Fields("NOMEFILEFIRMATO").Value = ""
                Rs.Fields("NOMEFILEXML").Value = ""
                Rs.Fields("IDMODELLO").Value = NIdModello
                Rs.Fields("TIPO").Value = Tipo
                Rs.Fields("CodiceAz").Value = mCodiceAz
                Rs.Fields("Dichiarante_CodiceFiscale").Value = mDichiarante_CodiceFiscale
                Rs.Fields("Denominazione").Value = mDenominazione
                Rs.Fields("DataCreazione").Value = mDataCreazione
                Rs.Fields("ProgressivoInviozip").Value = nProgressivoInviozip

            Else
                If NIdModello > 0 Then
                    Rs.Fields("IDMODELLO").Value = NIdModello
                End If
            End If
            Rs.Fields("Annullamento").Value = Annullamento
            Rs.Fields("ProgressivoInviozipAnnullato").Value = nProgressivoInviozipAnnullato
            Rs.Fields("ProgressivoInvioAnnullato").Value = nProgressivoInvioAnnullato
            ' IDINVIO is overwritten only by a non-empty value, so calling again with "" keeps an
            ' id saved earlier.
            If Len(IdInnvio) > 0 Then
                Rs.Fields("IDINVIO").Value = IdInnvio
            End If

            ' Only the file part of the path is stored, e.g. "C:\x\Filezip\a.zip" is saved as
            ' "a.zip". If nNomeCampo names no column, this throws before Update, so nothing is
            ' saved and the error is only logged.
            Rs.Fields(nNomeCampo).Value = Path.GetFileName(nNomeFile)
            Rs.Update()
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "SalvaFileCreatiDTB", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reopens communications: it collects the IDMODELLO values to reopen, then detaches their
    ''' FILECREATI rows and clears the sent flag and progressive in FRONTESPIZIO. An empty Tipo
    ''' means no TIPO filter is applied.
    ''' </summary>
    Public Sub RiapriComunicazioneDaID(ByVal IDModello As Long, ByVal Tipo As String)
        Dim swsql As String
        Dim rs As Recordset
        Dim NProgressivoInvioZip As Long

        Try
            swsql = ""
            If Len(Tipo) > 0 Then
                ' swsql is appended to every query below, including the FRONTESPIZIO update, so
                ' that table is also filtered on TIPO when Tipo is given.
                swsql = " AND TIPO='" & Replace(Tipo, "'", "''") & "' "
            End If
            rs = New Recordset
            rs = New Recordset
            Dim raccolta As Collection
            raccolta = New Collection

            ' Only the first matching row supplies the zip progressive. If none matches, or its
            ' progressive is null, NProgressivoInvioZip stays 0 and only IDModello is reopened.
            rs.Open("SELECT * FROM FILECREATI WHERE  IDMODELLO=" & IDModello & swsql, Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                If Not IsDBNull(rs.Fields("PRogressivoInvioZip").Value) Then
                    NProgressivoInvioZip = rs.Fields("PRogressivoInvioZip").Value
                End If
            End If
            rs.Close()
            rs = Nothing
            ' With no zip progressive, only the given model is reopened. Otherwise every model
            ' that shares the progressive is reopened, with group by returning each idmodello
            ' once. For example, if models 5 and 7 both carry progressive 12, passing 5 resets
            ' both.
            If NProgressivoInvioZip = 0 Then
                raccolta.Add(IDModello)
            Else
                rs = New Recordset
                rs.Open("SELECT idmodello FROM FILECREATI WHERE  PRogressivoInvioZip=" & NProgressivoInvioZip & swsql & " group by idmodello", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                While Not rs.EOF
                    If Not IsDBNull(rs.Fields("idmodello").Value) Then
                        raccolta.Add(rs.Fields("idmodello").Value)
                    End If
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
            End If
            Dim i As Integer
            ' Collection indexes start at 1, so the loop runs from 1 to Count.
            For i = 1 To raccolta.Count
                ' Setting IDMODELLO to -1 unlinks the file rows from the model without deleting
                ' them. Both updates are limited to the current CodiceAz.
                Base.Execute("UPDATE FILECREATI SET IDMODELLO=-1" & " WHERE IDMODELLO=" & raccolta.Item(i) & " AND CODICEAZ='" & Replace(CodiceAz, "'", "''") & "' " & swsql)
                Base.Execute("UPDATE FRONTESPIZIO SET INVIATO=0, PROGRESSIVOINVIO=0 WHERE IDCOMUNICAZIONE=" & raccolta.Item(i) & "  AND CODICEAZ='" & Replace(CodiceAz, "'", "''") & "' " & swsql)
            Next
            ' Closing and reopening Base after the updates means the next query anywhere in the
            ' program runs on a freshly opened connection.
            Base.Close()
            Base.Open()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "RiapriComunicazione", False)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same reopening, driven by the stored XML file name. Each matching FILECREATI
    ''' row resets FRONTESPIZIO for its own IDMODELLO and CODICEAZ, and is then detached through the
    ''' updatable cursor.
    ''' </summary>
    Public Sub RiapriComunicazioneDaxml(ByVal NomeFilexml As String)
        Dim SwSQL As String
        Dim rs As Recordset

        Try
            rs = New Recordset
            rs.Open("SELECT * FROM FILECREATI WHERE  NomeFilexml='" & Replace(NomeFilexml, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            While Not rs.EOF
                ' Appending "" turns a null CODICEAZ into an empty string before Replace doubles
                ' the quotes.
                SwSQL = "UPDATE FRONTESPIZIO SET INVIATO=0, PROGRESSIVOINVIO=0 WHERE IDCOMUNICAZIONE=" & rs.Fields("IDMODELLO").Value & "  AND CODICEAZ='" & Replace(rs.Fields("CODICEAZ").Value & "", "'", "''") & "'"
                Base.Execute(SwSQL)
                ' The order matters: FRONTESPIZIO is reset using the row's IDMODELLO before that
                ' value is replaced by -1.
                rs.Fields("IDMODELLO").Value = -1
                rs.Update()
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
            Base.Close()
            Base.Open()

        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "RiapriComunicazioneDazip", False)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the receipt XML and reads the trimmed text of the first child of each Esito element.
    ''' Only the last element's value is kept. That value is mapped to one of three labels, e.g.
    ''' &lt;Esito&gt;ES02&lt;/Esito&gt; gives "ES02 File validato con segnalazione". Any other code,
    ''' a file with no Esito element, or a load error returns "".
    ''' </summary>
    Public Function RestituisciEsito(ByVal NomeFile As String) As String
        Dim Esito As String

        RestituisciEsito = ""
        Try
            Dim d As System.Xml.XmlDocument
            d = New System.Xml.XmlDocument
            Dim swEsito As String
            swEsito = ""
            d.Load(NomeFile)

            Dim DatiMittente As Xml.XmlNodeList = d.GetElementsByTagName("Esito")
            Dim x As Integer
            ' An Esito element with no child makes Item(0) Nothing, which throws. The catch logs
            ' the error, so the function returns "".
            For x = 0 To DatiMittente.Count - 1

                Esito = DatiMittente(x).ChildNodes.Item(0).InnerText.Trim
                swEsito = DatiMittente(x).ChildNodes.Item(0).InnerText.Trim
            Next
            Select Case swEsito

                Case "ES01"
                    RestituisciEsito = "ES01 File validato"
                Case "ES02"
                    RestituisciEsito = "ES02 File validato con segnalazione"
                Case "ES03"
                    RestituisciEsito = "ES03 File scartato"

            End Select
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "ControlloEffettivoInvio", False)
        End Try

    End Function

    ''' <summary>
    ''' Copies the zip into the Filefirmati folder and launches exactly one configured signing
    ''' program without waiting for it. It then shows frmProgresso modally until the signed file
    ''' exists or the user aborts. It returns the .p7m path, or "" on a missing setup, a missing
    ''' input, an abort or an unsigned result.
    ''' </summary>
    Public Function FirmaFile(ByVal NOMEFILZIP As String, ByVal FormP As Object) As String
        Dim sPathDike As String = ""
        Dim sPathAruba As String = ""
        Dim sPathCerta As String = ""
        Dim sPathAltro As String = ""
        Dim sPathFileProtector As String = ""
        Dim FileZip As String
        Dim PathFileFirmati As String
        Dim NomeFileFirmato As String
        Dim i As Short
        Dim DIKE5 As Boolean

        FirmaFile = ""
        Try
            DIKE5 = False

            Dim ComandoDike6 As String
            'nuova funzionalita
            ComandoDike6 = GetSetting("Esterometro2021", "Costanti", "ComandoDike6", "")
            If Len(ComandoDike6) = 0 Then
                ComandoDike6 = "SH_F"
            End If
            FileZip = PathAllegati & "\" & "Filezip"

            PathFileFirmati = PathAllegati & "\" & "Filefirmati"
            If Not Directory.Exists(PathFileFirmati) Then
                Directory.CreateDirectory(PathFileFirmati)
            End If

            VerificaProgrammaFirma()

            Dim Db As Recordset
            Db = New Recordset
            ' Only the first OPZIONI row is read, and null columns leave their path as "".
            Db.Open("SELECT * FROM OPZIONI", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not Db.EOF Then
                If Not IsDBNull(Db.Fields("Dike").Value) Then
                    sPathDike = Db.Fields("Dike").Value
                End If
                If Not IsDBNull(Db.Fields("aruba").Value) Then
                    sPathAruba = Db.Fields("aruba").Value
                End If

                If Not IsDBNull(Db.Fields("altro").Value) Then
                    sPathAltro = Db.Fields("altro").Value
                End If
                If Not IsDBNull(Db.Fields("firmacerta").Value) Then
                    sPathCerta = Db.Fields("firmacerta").Value
                End If
                If Not IsDBNull(Db.Fields("FILEPROTECTOR").Value) Then
                    sPathFileProtector = Db.Fields("FILEPROTECTOR").Value
                End If


            End If
            Db.Close()
            Db = Nothing
            ' With no program configured, the user is told so and the options form opens
            ' modelessly. The function then returns "".
            If Len(sPathDike) = 0 And Len(sPathAruba) = 0 And Len(sPathAltro) = 0 And Len(sPathCerta) = 0 And Len(sPathFileProtector) = 0 Then
                MsgBox("Nessun programma di firma trovato", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo:")
                Dim Frm As New frmOpzioni
                Frm.Show()
                Exit Function
            End If


            ' Every configured path must exist, so one bad path stops the signing even when
            ' another program is valid. For example, a valid sPathDike plus a missing sPathAruba
            ' file exits here.
            If Len(sPathDike) > 0 Then
                If Not File.Exists(sPathDike) Then
                    MsgBox("Nessun programma di firma trovato", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo:")
                    Dim Frm As New frmOpzioni
                    Frm.Show()
                    Exit Function
                End If
                ' DIKE5 selects the newer command syntax below. It is set when the upper-cased
                ' path contains "DIKE 6", or when the FozeDicke6 setting equals "SI".
                i = InStr(1, UCase(sPathDike), "DIKE 6")

                If i > 0 Then
                    DIKE5 = True
                End If
                If GetSetting("Esterometro2021", "Costanti", "FozeDicke6") = "SI" Then
                    DIKE5 = True
                End If

            End If


            If Len(sPathAruba) > 0 Then
                If Not File.Exists(sPathAruba) Then
                    MsgBox("Nessun programma di firma trovato", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo")
                    Dim Frm As New frmOpzioni
                    Frm.Show()
                    Exit Function
                End If
            End If

            If Len(sPathCerta) > 0 Then
                If Not File.Exists(sPathCerta) Then
                    MsgBox("Nessun programma di firma trovato", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo")
                    Dim Frm As New frmOpzioni
                    Frm.Show()
                    Exit Function
                End If
            End If
            If Len(sPathAltro) > 0 Then
                If Not File.Exists(sPathAltro) Then
                    MsgBox("Nessun programma di firma trovato", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo")
                    Dim Frm As New frmOpzioni
                    Frm.Show()
                    Exit Function
                End If
            End If
            If Len(sPathFileProtector) > 0 Then
                If Not File.Exists(sPathFileProtector) Then
                    MsgBox("Nessun programma di firma trovato", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo")
                    Dim Frm As New frmOpzioni
                    Frm.Show()
                    Exit Function
                End If
            End If

            ' A path under "Program Files" is wrapped in quotes, unless it already contains one,
            ' so Shell reads it as a single token despite the space. The sPathDike test looks for
            ' the text with a trailing space.
            i = InStr(1, sPathDike, "Program Files ")
            If i > 0 Then
                i = InStr(1, sPathDike, Chr(34))
                If i = 0 Then
                    sPathDike = Chr(34) & sPathDike & Chr(34)
                End If
            End If

            i = InStr(1, sPathAruba, "Program Files")
            If i > 0 Then
                i = InStr(1, sPathAruba, Chr(34))
                If i = 0 Then
                    sPathAruba = Chr(34) & sPathAruba & Chr(34)
                End If
            End If

            i = InStr(1, sPathCerta, "Program Files")

            If i > 0 Then
                i = InStr(1, sPathCerta, Chr(34))
                If i = 0 Then
                    sPathCerta = Chr(34) & sPathCerta & Chr(34)
                End If
            End If

            i = InStr(1, sPathAltro, "Program Files")
            If i > 0 Then
                i = InStr(1, sPathAltro, Chr(34))
                If i = 0 Then
                    sPathAltro = Chr(34) & sPathAltro & Chr(34)
                End If
            End If

            i = InStr(1, sPathFileProtector, "Program Files")
            If i > 0 Then
                i = InStr(1, sPathFileProtector, Chr(34))
                If i = 0 Then
                    sPathFileProtector = Chr(34) & sPathFileProtector & Chr(34)
                End If
            End If


            If Not File.Exists(NOMEFILZIP) Then
                MsgBox("Attenzione, il file " & NOMEFILZIP & " non è stato trovato", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo")
                Exit Function
            End If
            ' The signed output is expected beside the copy with ".p7m" appended. For example,
            ' Filezip\a.zip yields Filefirmati\a.zip.p7m. This is the name handed to the progress
            ' form and checked at the end.
            NomeFileFirmato = PathFileFirmati & "\" & Path.GetFileName(NOMEFILZIP) & ".p7m"


            ' File.Copy without overwrite throws if the target exists, so any earlier copy is
            ' deleted first.
            If File.Exists(PathFileFirmati & "\" & Path.GetFileName(NOMEFILZIP)) Then Kill(PathFileFirmati & "\" & Path.GetFileName(NOMEFILZIP))
            File.Copy(NOMEFILZIP, PathFileFirmati & "\" & Path.GetFileName(NOMEFILZIP))

            ' From here on, NOMEFILZIP points at the copy, so the signing program reads from and
            ' writes next to Filefirmati.
            NOMEFILZIP = PathFileFirmati & "\" & Path.GetFileName(NOMEFILZIP) 'Modificato per togliere l'aggiunta di cartelle dell'utente in firmati

            ' Only one program runs; the ElseIf chain gives priority to sPathDike, then Aruba,
            ' FileProtector, Certa and Altro.
            If Len(sPathDike) > 0 Then
                If DIKE5 = False Then
                    ' The older syntax passes the input file, the output folder and a log file
                    ' under PathAllegati, each quoted.
                    Shell(sPathDike & " " & Chr(34) & NOMEFILZIP & Chr(34) & " " & Chr(34) & PathFileFirmati & Chr(34) & " " & Chr(34) & PathAllegati & "\logdike.txt" & Chr(34), AppWinStyle.MinimizedFocus, False)
                Else

                    If DIKE5 = True Then
                        i = InStr(1, PathFileFirmati, " ")
                        If i > 0 Then
                            PathFileFirmati = Chr(34) & PathFileFirmati
                        End If


                    End If

                    ' Shell is called with Wait set to False and returns at once, so completion is
                    ' detected only by the progress form and the existence check.
                    Shell(sPathDike & "  -o " & ComandoDike6 & " -f " & Chr(34) & NOMEFILZIP & Chr(34), AppWinStyle.MinimizedFocus, False)
                End If
            ElseIf Len(sPathAruba) > 0 Then
                Try
                    Dim Stream33 As StreamWriter
                    Dim Stringa As String

                    ' CreateText overwrites the batch file on every call; the command it holds is
                    ' run directly (Mono cannot run a .bat), as in the branches below.
                    Stream33 = File.CreateText(PathAllegati & "\LAruba.bat")
                    Stringa = sPathAruba & " " & Chr(34) & NOMEFILZIP & Chr(34)
                    Stream33.WriteLine("@ECHO OFF")
                    Stream33.WriteLine(Stringa)
                    Stream33.Flush()
                    Stream33.Close()
                    If File.Exists(PathAllegati & "\LAruba.bat") Then

                        Shell(Stringa, AppWinStyle.MinimizedFocus, False)
                    End If
                Catch Errore33 As Exception
                    GestioneERRORE(0, Errore33.Message, "firmafilearuba3", False)
                End Try
            ElseIf Len(sPathFileProtector) > 0 Then
                Try
                    Dim Streamfileprotector As StreamWriter
                    Dim Stringa As String

                    Streamfileprotector = File.CreateText(PathAllegati & "\LFILEPROTECTOR.bat")
                    ' This program receives the -p7sign switch ahead of the quoted file.
                    Stringa = sPathFileProtector & " -p7sign " & Chr(34) & NOMEFILZIP & Chr(34)
                    Streamfileprotector.WriteLine("@ECHO OFF")
                    Streamfileprotector.WriteLine(Stringa)
                    Streamfileprotector.Flush()
                    Streamfileprotector.Close()
                    If File.Exists(PathAllegati & "\LFILEPROTECTOR.bat") Then

                        Shell(Stringa, AppWinStyle.MinimizedFocus, False)

                    End If
                Catch Errore33 As Exception
                    GestioneERRORE(0, Errore33.Message, "firmafileFILEPROTECTOR3", False)
                End Try
                '-------------------------------------------------------------------------------------
                '  Certa Firma
                '-------------------------------------------------------------------------------------

            ElseIf Len(sPathCerta) > 0 Then
                Try
                    Dim Stream33 As StreamWriter
                    Dim Stringa As String

                    Stream33 = File.CreateText(PathAllegati & "\LCerta.bat")
                    ' This program is given the output folder through a TargetDir argument after
                    ' the file.
                    Stringa = sPathCerta & " " & Chr(34) & NOMEFILZIP & Chr(34) & " 0 TargetDir=" & Chr(34) & PathFileFirmati & Chr(34)

                    Stream33.WriteLine("@ECHO OFF")
                    Stream33.WriteLine(Stringa)
                    Stream33.Flush()
                    Stream33.Close()
                    If File.Exists(PathAllegati & "\LCerta.bat") Then

                        Shell(Stringa, AppWinStyle.MinimizedFocus, False)
                    End If
                Catch Errore33 As Exception
                    GestioneERRORE(0, Errore33.Message, "firmacerta3", False)
                End Try

            ElseIf Len(sPathAltro) > 0 Then

                ' Deleting an old .p7m first ensures that the final existence check cannot accept
                ' a file left over from a previous run.
                If File.Exists(NomeFileFirmato) Then
                    Try
                        Kill(NomeFileFirmato)
                    Catch ex As Exception
                        GestioneERRORE(0, ex.Message, "firmafileAltro1", False)
                    End Try

                End If
                Try
                    Dim Stream33 As StreamWriter
                    Dim Stringa As String
                    Stream33 = File.CreateText(PathAllegati & "\LAltro.bat")
                    Stringa = sPathAltro & " " & Chr(34) & NOMEFILZIP & Chr(34)
                    Stream33.WriteLine("@ECHO OFF")
                    Stream33.WriteLine(Stringa)
                    Stream33.Flush()
                    Stream33.Close()
                    If File.Exists(PathAllegati & "\LAltro.bat") Then
                        Shell(Stringa, AppWinStyle.MinimizedFocus, False)
                    End If
                Catch Errore32 As Exception
                    GestioneERRORE(0, Errore32.Message, "firmafileAltro3", False)
                End Try
            End If

            ' Attende
            Dim Frmp As New frmProgresso
            Frmp.TopMost = False
            Frmp.PrendiNomeFile(NomeFileFirmato)
            Dim Ris As DialogResult
            ' ShowDialog blocks with FormP as owner. An Abort result returns "" without checking
            ' for the file.
            Ris = Frmp.ShowDialog(FormP)
            If Ris = DialogResult.Abort Then
                Exit Function
            End If
            ' The result is set before the check and cleared if the signed file never appeared.
            FirmaFile = NomeFileFirmato
            If Not File.Exists(NomeFileFirmato) Then
                MsgBox("Il file non è stato firmato, non è possibile procedere con l'invio", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo:")
                FirmaFile = ""
                Exit Function
            End If
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "FirmaFile", False)
        End Try
    End Function
End Module
