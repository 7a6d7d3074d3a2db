Imports System.IO

''' <summary>
''' Comunicazioni non ancora inviate delle aziende di un trasmittente (cmbCF): crea i file XML
''' (dopo i controlli dei limiti di 1000 controparti e di dimensione, che possono dividere una
''' comunicazione), li firma, li invia al SdI. Lo stato di ogni comunicazione viene da FILECREATI:
''' senza file XML "Da creare", senza file firmato "Da firmare", senza IDINVIO "Da inviare".
''' </summary>
Public Class frmInvioTelematico

    ''' <summary>
    ''' These three states are shown in the list and are what Selezionate filters on. Communications
    ''' already sent get no state because they are not listed.
    ''' </summary>
    Private Const DaCreare As String = "Da creare"
    Private Const DaFirmare As String = "Da firmare"
    Private Const DaInviare As String = "Da inviare"

    ''' <summary>
    ''' Holds the data of one list row. It is kept in the item's Tag and read back by the buttons.
    ''' </summary>
    Private Class Comunicazione
        Public ID As Long
        Public Tipo As String
        Public CodiceAz As String
        Public Dichiarante_CodiceFiscale As String
        Public Denominazione As String
        Public DataCreazione As String
        Public Rettifica As Boolean
        ''' <summary>
        ''' Holds PROGRESSIVOINVIO from FILECREATI, used as the transmission number when sending.
        ''' </summary>
        Public Progressivo As Long
        Public NomeXml As String
        Public NomeFirmato As String
        Public Stato As String
    End Class

    ''' <summary>
    ''' Fills the combo with each distinct non-empty transmitter code. When exactly one exists it is
    ''' selected, and through TextChanged that loads the list.
    ''' </summary>
    Private Sub frmInvioTelematico_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NFilefirmatoEsterno = ""
        Try
            Dim RS As New ADODB.Recordset
            RS.Open("SELECT CFTRASMITTENTE FROM AZIENDE GROUP BY CFTRASMITTENTE ORDER BY CFTRASMITTENTE", Base)
            While RS.EOF = False
                If Len(RS.Fields("CFTRASMITTENTE").Value & "") > 0 Then cmbCF.Items.Add(RS.Fields("CFTRASMITTENTE").Value)
                RS.MoveNext()
            End While
            RS.Close()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "frmInvioTelematico_Load", False)
        End Try
        If cmbCF.Text = "" And cmbCF.Items.Count = 1 Then cmbCF.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Se la schermata si è aperta da una comunicazione (non modale), alla chiusura torna
    ''' all'azienda.
    ''' </summary>
    Private Sub frmInvioTelematico_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Modal is False when the form was opened with Show, which is the case that returns to the
        ' company screen.
        If Not Me.Modal Then frmGestioneModello.Show()
    End Sub

    ''' <summary>
    ''' The list reloads on every change of text, including each typed character.
    ''' </summary>
    Private Sub cmbCF_TextChanged(sender As Object, e As EventArgs) Handles cmbCF.TextChanged
        RichiamaComunicazioni()
    End Sub

    ''' <summary>
    ''' Builds a command whose ? markers are bound in the order of Valori. Strings are sent as
    ''' Unicode text of up to 255 characters. Every other value goes through CDbl, so Long IDs
    ''' become doubles and True becomes -1.
    ''' </summary>
    Private Function NuovoComando(ByVal Sql As String, ByVal ParamArray Valori() As Object) As ADODB.Command
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = Base
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        Cmd.CommandText = Sql
        For Each Valore As Object In Valori
            If TypeOf Valore Is String Then
                Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Valore))
            Else
                Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , CDbl(Valore)))
            End If
        Next
        Return Cmd
    End Function

    ''' <summary>
    ''' Runs one FRONTESPIZIO query for all companies of the transmitter, then one FILECREATI query
    ''' per DTE or DTR communication; other types are skipped. Only the first FILECREATI record is
    ''' read, and every listed row starts checked.
    ''' </summary>
    Sub RichiamaComunicazioni()
        lvComunicazioni.Items.Clear()
        If Trim(cmbCF.Text) = "" Then Exit Sub
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim RS As New ADODB.Recordset
            ' The transmitter code is passed as a parameter, trimmed as in the empty check above.
            RS.Open(NuovoComando("SELECT FRONTESPIZIO.* FROM FRONTESPIZIO INNER JOIN AZIENDE ON FRONTESPIZIO.CodiceAz = AZIENDE.CodiceAz WHERE AZIENDE.CFTRASMITTENTE=? ORDER BY FRONTESPIZIO.IDCOMUNICAZIONE", Trim(cmbCF.Text)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            While RS.EOF = False
                Dim c As New Comunicazione
                c.Tipo = RS.Fields("TIPO").Value & ""
                If c.Tipo = "DTE" Or c.Tipo = "DTR" Then
                    c.ID = RS.Fields("IDCOMUNICAZIONE").Value
                    c.CodiceAz = RS.Fields("CodiceAz").Value & ""
                    c.Dichiarante_CodiceFiscale = RS.Fields("Dichiarante_CodiceFiscale").Value & ""
                    c.Denominazione = Trim(RS.Fields("Denominazione").Value & "")
                    If c.Denominazione = "" Then c.Denominazione = Trim(RS.Fields("Cognome").Value & " " & RS.Fields("Nome").Value)
                    c.DataCreazione = RS.Fields("DataCreazione").Value & ""
                    ' A NULL RETTIFICA counts as not a correction.
                    c.Rettifica = Not IsDBNull(RS.Fields("RETTIFICA").Value) AndAlso CBool(RS.Fields("RETTIFICA").Value)
                    c.NomeXml = "" : c.NomeFirmato = ""
                    Dim IdInvio As String = ""
                    Dim RF As New ADODB.Recordset
                    ' c.ID is sent as a double and c.Tipo as text, matching the two markers in
                    ' order.
                    RF.Open(NuovoComando("SELECT * FROM FILECREATI WHERE IDMODELLO=? AND TIPO=?", c.ID, c.Tipo), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                    If Not RF.EOF Then
                        c.NomeXml = RF.Fields("NOMEFILEXML").Value & ""
                        c.NomeFirmato = RF.Fields("NOMEFILEFIRMATO").Value & ""
                        IdInvio = RF.Fields("IDINVIO").Value & ""
                        If Not IsDBNull(RF.Fields("PROGRESSIVOINVIO").Value) Then c.Progressivo = RF.Fields("PROGRESSIVOINVIO").Value
                    End If
                    RF.Close()
                    ' Example: if the XML name is present and the signed name is empty, the state
                    ' is "Da firmare".
                    If c.NomeXml = "" Then
                        c.Stato = DaCreare
                    ElseIf c.NomeFirmato = "" Then
                        c.Stato = DaFirmare
                    Else
                        c.Stato = DaInviare
                    End If
                    ' Le comunicazioni inviate si seguono in "Esito invii".
                    If IdInvio = "" Then
                        ' The ID fills the first column, and the other columns follow in the order
                        ' of the array.
                        Dim itm As ListViewItem = lvComunicazioni.Items.Add(CStr(c.ID))
                        itm.SubItems.AddRange(New String() {c.Tipo, c.Denominazione, RS.Fields("periodo").Value & "", c.Stato, c.NomeXml, c.NomeFirmato})
                        itm.Tag = c
                        itm.Checked = True
                    End If
                End If
                RS.MoveNext()
            End While
            RS.Close()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "RichiamaComunicazioni", False)
        End Try
        ' This also runs after the Catch, so the cursor is reset after an error.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Keeps the list order. A row counts only if it is checked and its state is one of Stati.
    ''' </summary>
    Private Function Selezionate(ByVal ParamArray Stati() As String) As List(Of Comunicazione)
        Dim Lista As New List(Of Comunicazione)
        For Each itm As ListViewItem In lvComunicazioni.Items
            Dim c As Comunicazione = CType(itm.Tag, Comunicazione)
            If itm.Checked AndAlso Array.IndexOf(Stati, c.Stato) >= 0 Then Lista.Add(c)
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' DoEvents lets the disabled form and the wait label repaint before the long work starts.
    ''' </summary>
    Private Sub Attesa(ByVal Inizio As Boolean)
        Me.Enabled = Not Inizio
        Me.Cursor = IIf(Inizio, Cursors.WaitCursor, Cursors.Default)
        lblAttesa.Visible = Inizio
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The checks and the file creation are called with the global CodiceAz set to each
    ''' communication's company, and the original value is restored before leaving.
    ''' </summary>
    Private Sub cmdCrea_Click(sender As Object, e As EventArgs) Handles cmdCrea.Click
        If VersioneDemo() Then Exit Sub
        Dim Lista As List(Of Comunicazione) = Selezionate(DaCreare)
        If Lista.Count = 0 Then
            MsgBox("Nessuna comunicazione da creare selezionata", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If
        Dim CodiceAzCorrente As String = CodiceAz
        Dim CF As String = Trim(cmbCF.Text)
        Attesa(True)
        Try
            ' Limiti del file: oltre 1000 controparti (o 1000 documenti per controparte) o oltre
            ' la dimensione ammessa la comunicazione si divide in più comunicazioni; in quel caso
            ' l'elenco si ricarica e la creazione va ripetuta.
            MessaggioSpezzamento = True
            MessaggioSpezzamentoSINO = True
            ' The checks add entries to IdComunicazioneSpezzatoLista when they divide a
            ' communication, so a larger count afterwards means a split happened.
            Dim Divise As Integer = IdComunicazioneSpezzatoLista.Count
            Dim LimitiOK As Boolean = True
            For Each c As Comunicazione In Lista
                CodiceAz = c.CodiceAz
                If c.Tipo = "DTE" Then
                    If Not Controllo1000AnagraficheDTE(c.ID) Then LimitiOK = False
                Else
                    If Not Controllo1000AnagraficheDTR(c.ID) Then LimitiOK = False
                End If
            Next
            ' Or evaluates both sides. Nothing in the selection is created if any check fails or
            ' any split occurred.
            If Not LimitiOK Or IdComunicazioneSpezzatoLista.Count <> Divise Then
                CodiceAz = CodiceAzCorrente
                Attesa(False)
                RichiamaComunicazioni()
                MsgBox("Le comunicazioni oltre i limiti del file non sono state create. Se sono state divise, verificare l'elenco e ripetere la creazione.", MsgBoxStyle.Information, "Controllo:")
                Exit Sub
            End If

            Directory.CreateDirectory(PathAllegati & "\Filexml")
            For Each c As Comunicazione In Lista
                CodiceAz = c.CodiceAz
                ' Progressivo d'invio del trasmittente: il successivo a quello registrato.
                Dim Progressivo As Long = ProgressivoInvioTrasmittente(CF) + 1
                ' The number is stored before the file is built, so a failed creation still uses
                ' it up. Example: if 41 is registered, 42 is stored and the file becomes
                ' IT<CF>_DF_00042.xml.
                NuovoComando("DELETE FROM PROGRESSIVOINVIO WHERE CODICEFISCALE=?", CF).Execute()
                NuovoComando("INSERT INTO PROGRESSIVOINVIO (CODICEFISCALE, NRPROGRESSIVOINVIO) VALUES (?, ?)", CF, Progressivo).Execute()

                Dim NomeFile As String = PathAllegati & "\Filexml\IT" & CF & "_DF_" & Format(Progressivo, "00000") & ".xml"
                ' Removing an old file with the same name makes the check below reflect only this
                ' run.
                If File.Exists(NomeFile) Then File.Delete(NomeFile)
                ElaboraFileTelematico(c.ID, NomeFile, c.Tipo, c.Rettifica, Progressivo, "", 0)
                ' FILECREATI and FRONTESPIZIO are updated only when ElaboraFileTelematico left a
                ' file behind.
                If File.Exists(NomeFile) Then
                    SalvaFileCreatiDTB(CF, Progressivo, NomeFile, "NOMEFILEXML", c.ID, c.Tipo, False, c.CodiceAz, c.Dichiarante_CodiceFiscale, c.Denominazione, c.DataCreazione, Progressivo, 0, 0, "")
                    NuovoComando("UPDATE FRONTESPIZIO SET PROGRESSIVOINVIO=? WHERE IDCOMUNICAZIONE=? AND TIPO=?", Progressivo, c.ID, c.Tipo).Execute()
                End If
            Next
            Base.Close()
            Base.Open()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "CreaFileTelematico", False)
        End Try
        ' Reached both after success and after a caught error, so the company and the wait state
        ' are restored either way.
        CodiceAz = CodiceAzCorrente
        Attesa(False)
        RichiamaComunicazioni()
        MsgBox("Creazione terminata", MsgBoxStyle.Information, "Controllo:")
    End Sub

    Private Sub cmdFirma_Click(sender As Object, e As EventArgs) Handles cmdFirma.Click
        If VersioneDemo() Then Exit Sub
        Dim Lista As List(Of Comunicazione) = Selezionate(DaFirmare)
        If Lista.Count = 0 Then
            MsgBox("Nessuna comunicazione da firmare selezionata", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If
        Attesa(True)
        Try
            ' FirmaConEntratelMF chooses between one signing of all files together and signing
            ' each file separately.
            If FirmaConEntratelMF() Then
                ' FirmaMultiFile firma tutti i file insieme e registra i file firmati in FILECREATI.
                Dim Files As New Microsoft.VisualBasic.Collection
                For Each c As Comunicazione In Lista
                    Files.Add(PathAllegati & "\Filexml\" & c.NomeXml)
                Next
                FirmaMultiFile(Files, Me)
            Else
                For Each c As Comunicazione In Lista
                    ' Only the file name is stored, and only if the signed file exists. An empty
                    ' result leaves the row "Da firmare".
                    Dim NomeFileFirmato As String = FirmaFile(PathAllegati & "\Filexml\" & c.NomeXml, Me)
                    If Len(NomeFileFirmato) > 0 AndAlso File.Exists(NomeFileFirmato) Then
                        NuovoComando("UPDATE FILECREATI SET NOMEFILEFIRMATO=? WHERE NOMEFILEXML=?", Path.GetFileName(NomeFileFirmato), c.NomeXml).Execute()
                    End If
                Next
            End If
            Base.Close()
            Base.Open()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "FirmaElenco", False)
        End Try
        Attesa(False)
        RichiamaComunicazioni()
    End Sub

    Private Sub cmdInvia_Click(sender As Object, e As EventArgs) Handles cmdInvia.Click
        If VersioneDemo() Then Exit Sub
        Dim Lista As List(Of Comunicazione) = Selezionate(DaInviare)
        If Lista.Count = 0 Then
            MsgBox("Nessun file firmato da inviare selezionato", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If
        Dim CF As String = Trim(cmbCF.Text)
        Dim Risultato As Boolean = True
        Attesa(True)
        Try
            For Each c As Comunicazione In Lista
                ' The path is rebuilt from the name stored in FILECREATI. A missing file counts as
                ' a failed send.
                Dim NomeFileDaInviare As String = PathAllegati & "\Filefirmati\" & c.NomeFirmato
                Dim Inviato As Boolean = False
                If File.Exists(NomeFileDaInviare) Then
                    ' AmbienteDITest selects the test channel instead of the production one.
                    If AmbienteDITest = False Then
                        Inviato = InviaFileASdi(c.Progressivo, NomeFileDaInviare, CF)
                    Else
                        Inviato = InviaFileASdiTest(c.Progressivo, NomeFileDaInviare, CF)
                    End If
                End If
                If Inviato Then
                    ' Through NuovoComando, True is passed as the double -1.
                    NuovoComando("UPDATE FRONTESPIZIO SET INVIATO=? WHERE IDCOMUNICAZIONE=? AND TIPO=?", True, c.ID, c.Tipo).Execute()
                Else
                    Risultato = False
                End If
            Next
            Base.Close()
            Base.Open()
        Catch ex As Exception
            ' An exception stops the loop, but the rows already updated keep INVIATO set.
            Risultato = False
            GestioneERRORE(0, ex.Message, "InviaElenco", False)
        End Try
        Attesa(False)
        RichiamaComunicazioni()
        ' The final message reports errors if any single communication failed.
        If Risultato Then
            MsgBox("Invio terminato", MsgBoxStyle.Information, "Controllo:")
        Else
            MsgBox("Invio terminato con errori", MsgBoxStyle.Information, "Controllo:")
        End If
    End Sub

    ''' <summary>
    ''' Copia i file XML selezionati in una cartella, per firmarli con un altro programma.
    ''' </summary>
    Private Sub cmdEsporta_Click(sender As Object, e As EventArgs) Handles cmdEsporta.Click
        ' Both states already have an XML file, so only these can be exported.
        Dim Lista As List(Of Comunicazione) = Selezionate(DaFirmare, DaInviare)
        If Lista.Count = 0 Then
            MsgBox("Nessun dato selezionato", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If
        Dim dlg As New FolderBrowserDialog
        dlg.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        If dlg.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Try
            For Each c As Comunicazione In Lista
                ' A file with the same name in the target folder is overwritten.
                File.Copy(PathAllegati & "\Filexml\" & c.NomeXml, dlg.SelectedPath & "\" & c.NomeXml, True)
            Next
            MsgBox("Esportazione terminata. Cartella destinazione file: " & dlg.SelectedPath, MsgBoxStyle.Information, Me.Text)
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "cmdEsporta_Click", False)
        End Try
    End Sub

    ''' <summary>
    ''' Importa i file .p7m firmati altrove: "nome.xml.p7m" va alla comunicazione del file
    ''' "nome.xml", nella cartella Filefirmati.
    ''' </summary>
    Private Sub cmdImportaFirmati_Click(sender As Object, e As EventArgs) Handles cmdImportaFirmati.Click
        Dim dlg As New OpenFileDialog
        dlg.Multiselect = True
        dlg.Filter = "File p7m|*.p7m"
        ' Opens in the folder saved by the last import of signed files.
        dlg.InitialDirectory = GetSetting("Esterometro2021", "Costanti", "UltimaPath", "")
        If dlg.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Try
            Directory.CreateDirectory(PathAllegati & "\Filefirmati")
            For Each NomeFile As String In dlg.FileNames
                Dim NomeFirmato As String = Path.GetFileName(NomeFile)
                ' GetFileNameWithoutExtension removes only ".p7m", so "nome.xml.p7m" gives
                ' "nome.xml".
                Dim NomeXml As String = Path.GetFileNameWithoutExtension(NomeFirmato)
                For Each itm As ListViewItem In lvComunicazioni.Items
                    ' The name is compared case-insensitively with every listed row, and a file
                    ' with no matching row is not copied. The UPDATE uses the row's own spelling
                    ' of the XML name.
                    If String.Compare(CType(itm.Tag, Comunicazione).NomeXml, NomeXml, True) = 0 Then
                        File.Copy(NomeFile, PathAllegati & "\Filefirmati\" & NomeFirmato, True)
                        NuovoComando("UPDATE FILECREATI SET NOMEFILEFIRMATO=? WHERE NOMEFILEXML=?", NomeFirmato, CType(itm.Tag, Comunicazione).NomeXml).Execute()
                    End If
                Next
            Next
            ' With several files selected, FileName is the first one, so its folder is the one
            ' remembered.
            SaveSetting("Esterometro2021", "Costanti", "UltimaPath", Path.GetDirectoryName(dlg.FileName))
            Base.Close()
            Base.Open()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "cmdImportaFirmati_Click", False)
        End Try
        RichiamaComunicazioni()
    End Sub

    ''' <summary>
    ''' Riporta le comunicazioni selezionate allo stato "Da creare" (RiapriComunicazioneDaID), così
    ''' che si possano modificare e ricreare.
    ''' </summary>
    Private Sub cmdRiapri_Click(sender As Object, e As EventArgs) Handles cmdRiapri.Click
        ' Only communications that already have an XML file can be reopened, and the question
        ' defaults to No.
        Dim Lista As List(Of Comunicazione) = Selezionate(DaFirmare, DaInviare)
        If Lista.Count = 0 Then
            MsgBox("Nessun dato selezionato", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If
        If MsgBox("Riporto lo stato delle comunicazioni selezionate allo stato 'Comunicazioni da creare (XML)'?", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controllo:") <> MsgBoxResult.Yes Then Exit Sub
        Dim CodiceAzCorrente As String = CodiceAz
        For Each c As Comunicazione In Lista
            ' As in cmdCrea, the global CodiceAz is set to each communication's company for the
            ' call and restored afterwards.
            CodiceAz = c.CodiceAz
            RiapriComunicazioneDaID(c.ID, c.Tipo)
        Next
        CodiceAz = CodiceAzCorrente
        RichiamaComunicazioni()
    End Sub

    Private Sub cmdOpzioni_Click(sender As Object, e As EventArgs) Handles cmdOpzioni.Click
        Dim frm As New frmOpzioni
        frm.ShowDialog(Me)
    End Sub

    Private Sub cmdChiudi_Click(sender As Object, e As EventArgs) Handles cmdChiudi.Click
        Me.Close()
    End Sub

End Class
