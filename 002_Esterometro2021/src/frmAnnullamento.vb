' Runs the cancellation workflow for the grid rows in three stages: create the XML file, sign it,
' then send it. The single cmdInvia button does whichever stage the AZIONE field names, and
' optXml, OptP7M and optInvia switch between stages. The grid cells carry state from one stage to
' the next. CreFileTelematico stores a bare XML file name in NOMEFILEDAFIRMARE and the new
' progressive number in PROGRESSIVOINVIONUOVO, then signing or import stores a .p7m name in
' NOMEFILEDAINVIARE, and InviaElenco reads it. Each stage updates FILECREATI, PROGRESSIVOINVIO or
' FRONTESPIZIO through Base and then closes and reopens that connection before moving on.
Imports System.IO

Imports Janus.Windows.GridEX
Imports System.ServiceModel.Channels

Public Class frmAnnullamento
    ''' <summary>
    ''' Chooses the branch in cmdInvia_Click. It starts at "CREA" and is changed only by optXml,
    ''' OptP7M and optInvia, so the stage order is create, then sign, then send.
    ''' </summary>
    Private AZIONE As String = "CREA"

    ''' <summary>
    ''' Adds one row per call, already checked and with both file-name cells empty, so the row waits
    ''' for the creation stage. The cursor and form state are reset after the Try block, so they are
    ''' restored even when adding the row fails.
    ''' </summary>
    Public Sub RichiamaModelli(ByVal NomeFileFirmato As String, ByVal ProgressivoInvio As Long, _
                               ByVal IDINVIO As String, ByVal DATAORARICEZIONE As Date, ByVal mCodiceAz As String, _
                               ByVal Dichiarante_CodiceFiscale As String, _
                               ByVal DataCreazione As String, _
                               ByVal Denominazione As String, ByVal IDCOMUNICAZIONE As String)
        Try
            Dim NewRow As Janus.Windows.GridEX.GridEXRow
            NewRow = rptcListaP7M.AddItem()
            NewRow.BeginEdit()
            NewRow.IsChecked = True
            ' Cell 0 is the check column. It is set together with IsChecked because FirmaElenco's
            ' multi-file branch tests Cells(0) while every other loop tests IsChecked.
            NewRow.Cells(0).Value = True
            NewRow.Cells("NOMEFILE").Value = NomeFileFirmato
            NewRow.Cells("PROGRESSIVOINVIO").Value = ProgressivoInvio
            NewRow.Cells("IDINVIO").Value = IDINVIO
            NewRow.Cells("DATAORARICEZIONE").Value = DATAORARICEZIONE
            ' With an empty name, a later step builds a path that names only the Filexml or
            ' Filefirmati folder. File.Exists is false for a folder, so such rows are skipped
            ' until a file name is stored.
            NewRow.Cells("NOMEFILEDAFIRMARE").Value = ""
            NewRow.Cells("NOMEFILEDAINVIARE").Value = ""
            NewRow.Cells("CodiceAz").Value = mCodiceAz
            NewRow.Cells("Dichiarante_CodiceFiscale").Value = Dichiarante_CodiceFiscale
            NewRow.Cells("DataCreazione").Value = DataCreazione
            NewRow.Cells("Denominazione").Value = Denominazione
            NewRow.Cells("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
            NewRow.EndEdit()
            ' After AddItem, RowCount is at least 1, so the current row moves back to the first
            ' row on each call.
            If rptcListaP7M.RowCount > 0 Then
                rptcListaP7M.Row = 0
            End If

        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "RichiamaModelli", False)
        End Try
        Cursor.Current = Cursors.Default
        Me.Enabled = True
    End Sub
    Private Sub frmAnnullamento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The test label is shown only when AmbienteDITest is set; the same flag picks the test
        ' send function in InviaElenco.
        lblTest.Visible = AmbienteDITest
        NFilefirmatoEsterno = ""
    End Sub
    ''' <summary>
    ''' Signs each checked row's XML file from PathAllegati\Filexml. In the demo version no branch
    ''' runs, but the method still reopens Base and switches to the send stage, as the other
    ''' branches do.
    ''' </summary>
    Private Sub FirmaElenco()
        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Dim NomeFileCertificato As String
            Dim NomeFileDaFirmare As String = ""
            Dim mRiga As Janus.Windows.GridEX.GridEXRow
            Dim ListaRighe As Janus.Windows.GridEX.GridEXRow()
            ListaRighe = rptcListaP7M.GetRows
            If VersioneDemo() Then
            ElseIf FirmaConEntratelMF() Then
                ' Collects every existing checked file and signs them all in one FirmaMultiFile
                ' call, which writes FILECREATI; the signed files found go to NOMEFILEDAINVIARE.
                Dim Errto As New Microsoft.VisualBasic.Collection
                Dim mIndice As Integer
                For mIndice = 0 To ListaRighe.Length - 1
                    mRiga = ListaRighe(mIndice)
                    ' Tests cell 0 rather than IsChecked, so the two must be kept in step as
                    ' RichiamaModelli does.
                    If mRiga.Cells(0).Value = True Then
                        NomeFileDaFirmare = PathAllegati & "\Filexml\" & mRiga.Cells("NOMEFILEDAFIRMARE").Value
                        If Len(NomeFileDaFirmare) > 0 Then
                            ' Rows whose XML was never created are filtered out here, since their
                            ' path names only the folder.
                            If System.IO.File.Exists(NomeFileDaFirmare) Then
                                Errto.Add(NomeFileDaFirmare)
                            End If
                        End If
                    End If
                Next mIndice
                ' Each returned path is matched back to rows by name. For example, a row holding
                ' ITX_DF_00003.xml takes a returned file named ITX_DF_00003.xml.p7m.
                For Each NomeFileCertificato In FirmaMultiFile(Errto, Me)
                    For Each mRiga In ListaRighe
                        ' A row whose signed file is not found keeps an empty NOMEFILEDAINVIARE,
                        ' so InviaElenco later skips it.
                        If System.IO.File.Exists(NomeFileCertificato) AndAlso mRiga.Cells("NOMEFILEDAFIRMARE").Value & ".p7m" = Path.GetFileName(NomeFileCertificato) Then mRiga.Cells("NOMEFILEDAINVIARE").Value = Path.GetFileName(NomeFileCertificato)
                    Next
                Next
            Else
                Dim mIndice As Integer
                For mIndice = 0 To ListaRighe.Length - 1
                    mRiga = ListaRighe(mIndice)
                    If mRiga.IsChecked Then
                        NomeFileDaFirmare = PathAllegati & "\Filexml\" & mRiga.Cells("NOMEFILEDAFIRMARE").Value
                        If Len(NomeFileDaFirmare) > 0 Then
                            If System.IO.File.Exists(NomeFileDaFirmare) Then
                                ' FirmaFile returns the signed file's path. An empty result, or a
                                ' path that does not exist, leaves the row and FILECREATI
                                ' unchanged.
                                NomeFileCertificato = FirmaFile(NomeFileDaFirmare, Me)
                                If Len(NomeFileCertificato) > 0 Then
                                    If System.IO.File.Exists(NomeFileCertificato) Then
                                        ' Links the signed name to the XML name in FILECREATI.
                                        ' Both names have single quotes doubled so they stay valid
                                        ' SQL string literals.
                                        Base.Execute("UPDATE FILECREATI SET NOMEFILEFIRMATO='" & Replace(Path.GetFileName(NomeFileCertificato), "'", "''") & "' WHERE NOMEFILEXML='" & Replace(Path.GetFileName(NomeFileDaFirmare), "'", "''") & "'")
                                        mRiga.BeginEdit()
                                        mRiga.Cells("NOMEFILEDAINVIARE").Value = Path.GetFileName(NomeFileCertificato)
                                        mRiga.EndEdit()
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next mIndice
            End If
            Base.Close()
            Base.Open()
            ' Moves to the send stage even if no row got a signed file; InviaElenco checks the
            ' files itself.
            optInvia()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "FirmaElenco", False)
        End Try
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sends each checked row's signed file and records the outcome in FRONTESPIZIO. Risultato
    ''' keeps only the last attempted row's result. For example, if row A succeeds and row B fails,
    ''' the error message shows and the form stays open; if A fails and B succeeds, the form closes.
    ''' If no file was attempted, Risultato stays False.
    ''' </summary>
    Private Sub InviaElenco()
        Dim Risultato As Boolean
        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Dim mRiga As Janus.Windows.GridEX.GridEXRow
            Dim ListaRighe As Janus.Windows.GridEX.GridEXRow()
            Dim NomeFileDaInviare As String
            ' The fiscal code shown in lblCF is passed with every file; CreFileTelematico keys the
            ' progressive counter on the same label.
            Dim codicefiscale As String = Me.lblCF.Text
            ListaRighe = rptcListaP7M.GetRows
            ' In the demo version, Exit Try skips the whole send and falls through to re-enabling
            ' the form.
            If VersioneDemo() Then Exit Try
            If ListaRighe.Length = 0 Then
                MsgBox("Nessun dato selezionato", MsgBoxStyle.Information, "Controllo:")
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Dim mIndice As Integer
            For mIndice = 0 To ListaRighe.Length - 1
                mRiga = ListaRighe(mIndice)
                If mRiga.IsChecked Then
                    ' Signed files are looked up in PathAllegati\Filefirmati, where
                    ' cmdImportFirmati_Click also copies imported files.
                    NomeFileDaInviare = PathAllegati & "\Filefirmati\" & mRiga.Cells("NOMEFILEDAINVIARE").Value
                    If Len(NomeFileDaInviare) > 0 Then
                        If System.IO.File.Exists(NomeFileDaInviare) Then
                            ' Both send functions get PROGRESSIVOINVIONUOVO, the number assigned
                            ' when this cancellation file was created, not the row's original
                            ' PROGRESSIVOINVIO.
                            If AmbienteDITest = False Then
                                Risultato = InviaFileASdi(mRiga.Cells("PROGRESSIVOINVIONUOVO").Value, NomeFileDaInviare, codicefiscale)
                            Else
                                Risultato = InviaFileASdiTest(mRiga.Cells("PROGRESSIVOINVIONUOVO").Value, NomeFileDaInviare, codicefiscale)
                            End If
                            If Risultato = False Then
                                ' INVIATO is 0 after a failed send and -1 (the Visual Basic value
                                ' of True) after a successful one.
                                Base.Execute("UPDATE FRONTESPIZIO SET INVIATO=0 WHERE IDCOMUNICAZIONE=" & CLng(mRiga.Cells("IDCOMUNICAZIONE").Value) & "")
                            Else

                                Base.Execute("UPDATE FRONTESPIZIO SET INVIATO=-1 WHERE IDCOMUNICAZIONE=" & CLng(mRiga.Cells("IDCOMUNICAZIONE").Value) & "")
                            End If
                        End If
                    End If
                End If
            Next mIndice
            Base.Close()
            Base.Open()
            If Risultato Then
                MsgBox("Invio terminato", MsgBoxStyle.Information, "Controllo:")
                Me.Close()
                Me.Dispose()
            Else
                MsgBox("Invio terminato con errori", MsgBoxStyle.Information, "Controllo:")
            End If
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "InviaElenco", False)
        End Try
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' One button serves every stage; what it does depends on AZIONE, which the stage switchers
    ''' set.
    ''' </summary>
    Private Sub cmdInvia_Click(sender As Object, e As EventArgs) Handles cmdInvia.Click
        Try
            Select Case AZIONE
                Case "CREA"
                    CreFileTelematico()
                Case "FIRMA"
                    FirmaElenco()
                Case "INVIA"
                    InviaElenco()
                Case "ANNULLA"
                    Me.Enabled = False
                    Dim mFrmWizard As New frmWizardAR
                    mFrmWizard.ShowDialog(Me)
                    Me.Enabled = True
            End Select
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "cmdInvia_Click", False)
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes over the grid. The first pass checks that every checked row has an
    ''' IDINVIO and stops before any counter is touched. The second pass advances the progressive
    ''' counter for each checked row, writes the XML file, records it in FILECREATI and stores the
    ''' file name in the row. The demo version skips both passes but still switches to the signing
    ''' stage.
    ''' </summary>
    Private Sub CreFileTelematico()
        Try
            Dim NomeFileDestinazione As String = ""
            Dim DesktopFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Dim mRiga As Janus.Windows.GridEX.GridEXRow
            Dim rs As New ADODB.Recordset
            ' Used only when the fiscal code has no counter row yet; otherwise it is replaced by
            ' the stored value plus one.
            Dim mProgressivoInvio As Long = 1
            Dim codicefiscale As String = lblCF.Text
            Dim NomeFileDestinazioneFinale As String = ""
            Dim XsdValido As Boolean = False
            Dim descr_errore As String = ""
            If VersioneDemo() Then
            Else
                DesktopFolder = PathAllegati

                Me.UseWaitCursor = True
                Me.Cursor = Cursors.WaitCursor
                lblAttesa.Visible = True
                Me.Enabled = False
                Dim indice As Integer
                For indice = 0 To rptcListaP7M.RowCount - 1
                    rptcListaP7M.Row = indice
                    ' Setting Row makes that row current, and SelectedItems(0) then returns it, so
                    ' mRiga follows indice.
                    mRiga = rptcListaP7M.SelectedItems(0).GetRow
                    If mRiga.IsChecked Then
                        ' This check runs over all rows before the second loop, so a missing id
                        ' aborts creation with no counter or file changed.
                        If Len(Trim(mRiga.Cells("IDINVIO").Value)) = 0 Then
                            MsgBox("Inserire l'id dell'invio per la riga " & indice.ToString, MsgBoxStyle.Information, "Controllo:")
                            Me.UseWaitCursor = False
                            Me.Cursor = Cursors.Default
                            lblAttesa.Visible = False
                            Me.Enabled = True
                            Exit Sub
                        End If
                    End If
                Next
                For indice = 0 To rptcListaP7M.RowCount - 1
                    rptcListaP7M.Row = indice
                    mRiga = rptcListaP7M.SelectedItems(0).GetRow
                    If mRiga.IsChecked Then
                        rs = New ADODB.Recordset
                        ' The keyset cursor and the optimistic lock let the counter row be added or updated in place.
                        rs.Open("SELECT * FROM PROGRESSIVOINVIO WHERE CODICEFISCALE='" & Replace(codicefiscale, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        ' For example, a stored counter of 4 gives 5, which is saved and used for
                        ' this row. A fiscal code with no row yet saves and uses 1. The counter is
                        ' saved before the overwrite question, so declining still uses up the
                        ' number.
                        If rs.EOF Then
                            rs.AddNew()
                            rs("CODICEFISCALE").Value = codicefiscale
                            rs("NRPROGRESSIVOINVIO").Value = mProgressivoInvio
                            rs.Update()
                        Else
                            mProgressivoInvio = rs("NRPROGRESSIVOINVIO").Value + 1
                            rs("NRPROGRESSIVOINVIO").Value = mProgressivoInvio
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing
                        ' For fiscal code ABC and counter 7, the file is
                        ' PathAllegati\Filexml\ITABC_DF_00007.xml. The format pads to five digits,
                        ' and longer numbers print in full.
                        NomeFileDestinazione = PathAllegati & "\Filexml\IT" & codicefiscale & "_DF_" & Format(mProgressivoInvio, "00000") & ".xml"
                        If System.IO.File.Exists(NomeFileDestinazione) Then
                            ' Answering No jumps to vaiAvanti, so the row keeps its earlier file
                            ' columns and no file is generated or recorded.
                            If MsgBox("File " & NomeFileDestinazione & " già esistente. Sovrascrivo?", vbYesNo + vbQuestion + vbDefaultButton2) = vbYes Then
                                System.IO.File.Delete(NomeFileDestinazione)
                            Else
                                GoTo vaiAvanti
                            End If
                        End If
                        ' The cancellation XML is built for the row's original IDINVIO with the
                        ' newly assigned progressive number, and SalvaFileCreatiDTB then records
                        ' both the new and the original progressive numbers.
                        ElaboraFileTelematico(-1, NomeFileDestinazione, "ANNULLAMENTO", False, mProgressivoInvio, mRiga.Cells("IDINVIO").Value, 0)
                        SalvaFileCreatiDTB(codicefiscale, mProgressivoInvio, NomeFileDestinazione, "NOMEFILEXML", -1, "ANNULLAMENTO", True, mRiga.Cells("codiceaz").Value, mRiga.Cells("dichiarante_codicefiscale").Value, mRiga.Cells("denominazione").Value, mRiga.Cells("datacreazione").Value, 0, 0, mRiga.Cells("PROGRESSIVOINVIO").Value, mRiga.Cells("IDINVIO").Value)

                        mRiga.BeginEdit()
                        ' Only the file name is kept. The signing and export steps rebuild the
                        ' path under PathAllegati\Filexml.
                        mRiga.Cells("NOMEFILEDAFIRMARE").Value = Path.GetFileName(NomeFileDestinazione)
                        ' InviaElenco sends with this number, so it must match the one in the file
                        ' name.
                        mRiga.Cells("PROGRESSIVOINVIONUOVO").Value = mProgressivoInvio
                        mRiga.EndEdit()
vaiAvanti:
                    End If
                Next indice
                MsgBox("Creazione terminata", MsgBoxStyle.Information, "Controllo:")
                ' After creation the IDINVIO column is locked, so the ids already written into the
                ' files cannot be edited in the grid.
                rptcListaP7M.RootTable.Columns("IDINVIO").EditType = Janus.Windows.GridEX.EditType.NoEdit
            End If
            Base.Close()
            Base.Open()
            Me.UseWaitCursor = False
            Me.Cursor = Cursors.Default
            lblAttesa.Visible = False
            Me.Enabled = True
            ' Switches to the signing stage; the Catch path below does not, so after an error the
            ' button still creates files.
            OptP7M()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "CREAFILETEMELATICO", False)
            Me.UseWaitCursor = False
            Me.Cursor = Cursors.Default
            lblAttesa.Visible = False
            Me.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Restores the creation stage, matching AZIONE's starting value. Export, import and the reset
    ''' command are disabled because no XML exists yet.
    ''' </summary>
    Private Sub optXml()
        AZIONE = "CREA"
        cmdInvia.Text = "Crea file di annullamento"
        cmdEsporta.Enabled = False
        cmdImportFirmati.Enabled = False
        ELIMINAF1.Enabled = Janus.Windows.UI.InheritableBoolean.False
        cmdInvia.ImageIndex = 0
    End Sub

    ''' <summary>
    ''' Copies the XML file of every grid row, whether checked or not, into a folder the user picks.
    ''' </summary>
    Private Sub cmdEsporta_Click(sender As Object, e As EventArgs) Handles cmdEsporta.Click
        ' If GestioneERRORE returns "N", the End below terminates the whole application, not just
        ' this handler.
        On Error GoTo errHandler
        Dim NomeFileTelematico As String = ""
        Dim DesktopFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Dim mRiga As Janus.Windows.GridEX.GridEXRow
        If VersioneDemo() Then Exit Sub
        If rptcListaP7M.RowCount = 0 Then
            MsgBox("Nessun dato selezionato", MsgBoxStyle.Information, "Controllo:")
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' The folder dialog opens on the desktop by default.
        FolderBrowserDialogFileTelematico.SelectedPath = DesktopFolder
        If FolderBrowserDialogFileTelematico.ShowDialog() = DialogResult.Cancel Then Exit Sub
        DesktopFolder = FolderBrowserDialogFileTelematico.SelectedPath
        Me.UseWaitCursor = True
        Me.Cursor = Cursors.WaitCursor
        lblAttesa.Visible = True
        Me.Enabled = False
        Dim indice As Integer

        For indice = 0 To rptcListaP7M.RowCount - 1
            rptcListaP7M.Row = indice
            mRiga = rptcListaP7M.SelectedItems(0).GetRow
            NomeFileTelematico = PathAllegati & "\Filexml\" & mRiga.Cells("NOMEFILEDAFIRMARE").Value
            If Len(NomeFileTelematico) > 0 Then
                If System.IO.File.Exists(NomeFileTelematico) Then
                    ' If the user keeps an existing copy, the existence test on the next copy line
                    ' skips that file instead of failing.
                    If System.IO.File.Exists(DesktopFolder & "\" & Path.GetFileName(NomeFileTelematico)) Then
                        If MsgBox("Il file " & DesktopFolder & "\" & Path.GetFileName(NomeFileTelematico) & " esiste già, vuoi sovrascriverlo?", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = vbYes Then
                            System.IO.File.Delete(DesktopFolder & "\" & Path.GetFileName(NomeFileTelematico))
                        End If
                    End If
                    If Not System.IO.File.Exists(DesktopFolder & "\" & Path.GetFileName(NomeFileTelematico)) Then FileCopy(NomeFileTelematico, DesktopFolder & "\" & Path.GetFileName(NomeFileTelematico))
                End If
            End If
        Next indice
        MsgBox("Creazione file terminata." & " Cartella destinazione file: " & DesktopFolder & "", MsgBoxStyle.Information, Me.Text)
        Me.UseWaitCursor = False
        Me.Cursor = Cursors.Default
        lblAttesa.Visible = False
        Me.Enabled = True
        Exit Sub
errHandler:
        ' Unless GestioneERRORE returns "N", Resume Next continues with the statement after the
        ' one that failed.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - cmdTelematico_Click", False) <> "N" Then
            Resume Next
        End If
        End
    End Sub

    ''' <summary>
    ''' Imports .p7m files signed outside the program. Each one is matched to a row by its name
    ''' without ".p7m", copied into Filefirmati over any earlier copy, recorded in FILECREATI, and
    ''' the row's NOMEFILEDAINVIARE is set. The last folder used is kept in the registry with
    ''' GetSetting/SaveSetting.
    ''' </summary>
    Private Sub cmdImportFirmati_Click(sender As Object, e As EventArgs) Handles cmdImportFirmati.Click
        Try
            Dim DirectoryDocPartenza As String = GetSetting("Esterometro2021", "Costanti", "UltimaPath", "")
            Dim dlg As OpenFileDialog
            Dim NomeFileDaFirmare As String = ""
            Dim NomeFileFirmato As String = ""
            Dim mRiga As Janus.Windows.GridEX.GridEXRow
            Dim ListaRighe As Janus.Windows.GridEX.GridEXRow()
            If VersioneDemo() Then Exit Sub
            dlg = New OpenFileDialog
            dlg.Multiselect = True
            dlg.Filter = "File p7m|*.p7m"
            If Len(DirectoryDocPartenza) > 0 Then
                dlg.InitialDirectory = DirectoryDocPartenza
            End If
            ListaRighe = rptcListaP7M.GetRows
            If ListaRighe.Length = 0 Then
                MsgBox("Nessun dato selezionato", MsgBoxStyle.Information, "Controllo:")
                Exit Sub
            End If
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim indice As Integer
                For indice = 0 To dlg.FileNames.Count - 1
                    NomeFileDaFirmare = System.IO.Path.GetFileName(dlg.FileNames(indice))
                    ' The binary compare removes ".p7m" case-sensitively. For example,
                    ' ITX_DF_00007.xml.p7m becomes ITX_DF_00007.xml, but a name ending in ".P7M"
                    ' keeps its suffix and matches no row.
                    NomeFileDaFirmare = Replace(NomeFileDaFirmare, ".p7m", "", 1, -1, CompareMethod.Binary)
                    NomeFileFirmato = System.IO.Path.GetFileName(dlg.FileNames(indice))
                    Dim mIndice As Integer
                    For mIndice = 0 To ListaRighe.Length - 1
                        mRiga = ListaRighe(mIndice)
                        ' Only the first row with that XML name is updated, because of Exit For.
                        ' Selected files that match no row are ignored without a message.
                        If mRiga.Cells("NOMEFILEDAFIRMARE").Value = NomeFileDaFirmare Then
                            If System.IO.File.Exists(PathAllegati & "\Filefirmati\" & NomeFileFirmato) Then Kill(PathAllegati & "\Filefirmati\" & NomeFileFirmato)
                            System.IO.File.Copy(dlg.FileNames(indice), PathAllegati & "\Filefirmati\" & NomeFileFirmato)
                            Base.Execute("UPDATE FILECREATI SET NOMEFILEFIRMATO='" & Replace(NomeFileFirmato, "'", "''") & "' WHERE NOMEFILEXML='" & Replace(mRiga.Cells("NOMEFILEDAFIRMARE").Value, "'", "''") & "'")
                            mRiga.BeginEdit()
                            mRiga.Cells("NOMEFILEDAINVIARE").Value = NomeFileFirmato
                            mRiga.EndEdit()
                            ' Any one matched file is enough to move the form to the send stage.
                            optInvia()
                            Exit For
                        End If
                    Next mIndice
                Next indice
                Base.Close()
                Base.Open()
                ' FileName is the first selected file, so its folder is the one remembered for the
                ' next import.
                SaveSetting("Esterometro2021", "Costanti", "UltimaPath", System.IO.Path.GetDirectoryName(dlg.FileName))
            End If
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "cmdImportFirmati_Click", False)
        End Try
    End Sub
    ''' <summary>
    ''' Signing stage. Export and import of signed files are possible only here, because both need
    ''' the XML file names set during creation.
    ''' </summary>
    Private Sub OptP7M()
        AZIONE = "FIRMA"
        cmdInvia.Text = "Firma file di annullamento"
        cmdEsporta.Enabled = True
        cmdImportFirmati.Enabled = True
        ELIMINAF1.Enabled = Janus.Windows.UI.InheritableBoolean.True
        cmdInvia.ImageIndex = 1
    End Sub
    ''' <summary>
    ''' Send stage. Export and import are disabled again, while the reset command stays available.
    ''' </summary>
    Private Sub optInvia()
        AZIONE = "INVIA"
        cmdInvia.Text = "Invia comunicazione di annullamento"
        cmdEsporta.Enabled = False
        cmdImportFirmati.Enabled = False
        ELIMINAF1.Enabled = Janus.Windows.UI.InheritableBoolean.True
        cmdInvia.ImageIndex = 2
    End Sub

    Private Sub uiCommandManagerStandard_CommandClick(sender As Object, e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles uiCommandManagerStandard.CommandClick
        Try
            Select Case e.Command.Key
                Case "Opzioni di firma"
                    ' The signing options form opens modally from the toolbar.
                    Dim mfrm As New frmOpzioni
                    mfrm.ShowDialog(Me)
            End Select
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "uiCommandManagerStandard_CommandClick", False)
        End Try
    End Sub

    Private Sub MDESTRO_CommandClick(sender As Object, e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles MDESTRO.CommandClick
        Try
            Select Case e.Command.Key
                Case "ELIMINAF"
                    ' Works only on the grid's current row, taken from GetRow.
                    Dim NewRow As Janus.Windows.GridEX.GridEXRow = rptcListaP7M.GetRow
                    Dim ListaRighe As Janus.Windows.GridEX.GridEXRow()
                    ListaRighe = rptcListaP7M.GetRows()
                    If ListaRighe.Length = 0 Then
                        MsgBox("Nessun dato selezionato", MsgBoxStyle.Information, "Controllo:")

                        Exit Sub
                    End If
                    If NewRow Is Nothing Then
                        Exit Sub
                    End If
                    If MsgBox("Riporto lo stato delle comunicazioni selezionate allo stato 'Comunicazioni da creare (XML)'?", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controllo:") = vbYes Then
                        ' FILECREATI is matched on IDMODELLO using the row's IDCOMUNICAZIONE.
                        ' FRONTESPIZIO is reset only where TIPO is ANNULLAMENTO, clearing both the
                        ' sent flag and the progressive number before RiapriComunicazioneDaID
                        ' reopens the communication.
                        Base.Execute("UPDATE FILECREATI SET ANNULLAMENTO=0 WHERE IDMODELLO=" & CLng(NewRow.Cells("IDCOMUNICAZIONE").Value) & "")
                        Base.Execute("UPDATE FRONTESPIZIO SET INVIATO=0, PROGRESSIVOINVIO=0 WHERE IDCOMUNICAZIONE=" & CLng(NewRow.Cells("IDCOMUNICAZIONE").Value) & "  AND TIPO='ANNULLAMENTO'")
                        RiapriComunicazioneDaID(NewRow.Cells("IDCOMUNICAZIONE").Value, "ANNULLAMENTO")
                        Base.Close()
                        Base.Open()
                    End If
            End Select
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "MDESTRO_CommandClick", False)
        End Try
    End Sub
End Class
