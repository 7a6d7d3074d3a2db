' Lists the companies stored in the AZIENDE table in a grid and serves as the starting screen for
' opening, creating, deleting or importing a company. Opening or creating a company works through
' shared globals: CodiceAz and the three origin flags are set, either from the chosen row or
' cleared, before the model management form is shown and this form closes. CaricaListaAziende
' rebuilds the grid from the shared Base connection and is called again after each dialog or
' deletion that can change the table. The handlers that trap errors pass them to GestioneERRORE,
' whose answer decides between resuming at the next statement and ending the program.
Imports System.Windows.Forms
Imports System.IO
Imports System.Data.OleDb

Public Class frmInputAzienda

    ''' <summary>
    ''' Runs the update and signature checks, then fills the grid. Only when the table holds no
    ''' company does it offer imports from other applications. Each import is offered only if its
    ''' registry setting is non-empty. Each accepted import is followed by a reload, so the next
    ''' RowCount test and the grid see the new rows.
    ''' </summary>
    Private Sub frmInputAzienda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error GoTo Errore

        Call ControlloAggiornamentoSito(True)
        Call VerificaProgrammaFirma() 'QUI SENZA FIRMA SI SPEGNE!

        Call CaricaListaAziende()

        ' Only this flag is reset here; the other two are set only by the open and create
        ' handlers.
        AziendaAbaco = False

        If rptcLista.RowCount = 0 Then
            If GetSetting("AbaAziendale", "Costanti", "CartellaProgramma", "") <> "" Then
                If MsgBox("Vuoi importare le aziende di Abaco Enterprise?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Abaco Enterprise") = MsgBoxResult.Yes Then
                    frmImportAziendaAbaco.ShowDialog()
                    Call CaricaListaAziende()
                End If
            End If

            ' The three imports are independent, so on a first start the user can be asked up to
            ' three times in a row.
            If GetSetting("Fatturazione", "Costanti", "Connessione", "") <> "" Then
                If MsgBox("Vuoi importare le aziende di ZallaFen Gestionale?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Abaco Enterprise") = MsgBoxResult.Yes Then
                    frmImportAziendaFatturazione.ShowDialog()
                    Call CaricaListaAziende()
                End If
            End If

            If GetSetting("Parcellazione", "Costanti", "Connessione", "") <> "" Then
                If MsgBox("Vuoi importare le aziende di ZallaFen Parcellazione?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Abaco Enterprise") = MsgBoxResult.Yes Then
                    frmImportAziendaParcellazione.ShowDialog()
                    Call CaricaListaAziende()
                End If
            End If
        End If

        Exit Sub
Errore:
        ' Unless GestioneERRORE answers "N", execution resumes at the statement after the failing
        ' one. On "N", End terminates the whole application, not just this form.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - frmInputAzienda_Load", False) <> "N" Then
            Resume Next
        End If
        End
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. The form is disabled and the wait cursor shown while rows
    ''' are read, so the user cannot act on a half-filled list. The open, delete and telematic
    ''' buttons are enabled only when at least one company exists, because each of them acts on a
    ''' selected row. NULL text fields become empty strings, and the three origin flags pass through
    ''' DaBooleanAX before being stored.
    ''' </summary>
    Private Sub CaricaListaAziende()
        On Error GoTo Errore

        Dim Az As ADODB.Recordset
        Dim AC As ADODB.Recordset
        Dim NominativoCalc As String

        Az = New ADODB.Recordset
        AC = New ADODB.Recordset

        Cursor.Current = Cursors.WaitCursor
        Me.Enabled = False

        rptcLista.ClearItems()

        ' The recordset is forward-only and read-only. The grid keeps this order, by
        ' country code and then by tax code.
        Az.Open("SELECT * FROM AZIENDE ORDER BY IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Az.EOF = False Then
            cmdGestioneModello.Enabled = True
            cmdEliminaAzienda.Enabled = True
            cmdTelematico.Enabled = True
        Else
            cmdGestioneModello.Enabled = False
            cmdEliminaAzienda.Enabled = False
            cmdTelematico.Enabled = False
        End If
        Do While Az.EOF = False
            Dim newRow As Janus.Windows.GridEX.GridEXRow = rptcLista.AddItem()
            newRow.BeginEdit()

            If IsDBNull(Az.Fields("IdFiscaleIVA_IdPaese").Value) = False Then
                newRow.Cells("IdFiscaleIVA_IdPaese").Value = Az.Fields("IdFiscaleIVA_IdPaese").Value
            Else
                newRow.Cells("IdFiscaleIVA_IdPaese").Value = ""
            End If
            If IsDBNull(Az.Fields("IdFiscaleIVA_IdCodice").Value) = False Then
                newRow.Cells("IdFiscaleIVA_IdCodice").Value = Az.Fields("IdFiscaleIVA_IdCodice").Value
            Else
                newRow.Cells("IdFiscaleIVA_IdCodice").Value = ""
            End If

            ' The display name is Denominazione when it is non-empty. Otherwise it is Cognome and
            ' Nome joined by a space and trimmed: Cognome "X" with Nome "Y" gives "X Y", and an
            ' empty Cognome with Nome "Y" gives "Y" because Trim drops the leading space.
            NominativoCalc = ""

            If IsDBNull(Az.Fields("Denominazione").Value) = False Then
                If Az.Fields("Denominazione").Value <> "" Then
                    NominativoCalc = Az.Fields("Denominazione").Value
                Else
                    If IsDBNull(Az.Fields("Cognome").Value) = False Then
                        If Az.Fields("Cognome").Value <> "" Then
                            NominativoCalc = Az.Fields("Cognome").Value
                        End If
                    End If

                    If IsDBNull(Az.Fields("Nome").Value) = False Then
                        If Az.Fields("Nome").Value <> "" Then
                            NominativoCalc = Trim(NominativoCalc & " " & Az.Fields("Nome").Value)
                        End If
                    End If
                End If
            Else
                ' A NULL Denominazione falls back to the same surname-and-name rule as an empty
                ' one.
                If IsDBNull(Az.Fields("Cognome").Value) = False Then
                    If Az.Fields("Cognome").Value <> "" Then
                        NominativoCalc = Az.Fields("Cognome").Value
                    End If
                End If

                If IsDBNull(Az.Fields("Nome").Value) = False Then
                    If Az.Fields("Nome").Value <> "" Then
                        NominativoCalc = Trim(NominativoCalc & " " & Az.Fields("Nome").Value)
                    End If
                End If
            End If

            newRow.Cells("Denominazione").Value = NominativoCalc

            If IsDBNull(Az.Fields("CodiceAz").Value) = False Then
                newRow.Cells("CodiceAz").Value = Az.Fields("CodiceAz").Value
            Else
                newRow.Cells("CodiceAz").Value = ""
            End If
            ' The grid holds these flags in the form DaBooleanAX produces. The open handlers turn
            ' them back with DaXABoolean, so the two conversions must stay paired.
            If IsDBNull(Az.Fields("ABACO").Value) = False Then
                newRow.Cells("ABACO").Value = DaBooleanAX(Az.Fields("ABACO").Value)
            Else
                newRow.Cells("ABACO").Value = ""
            End If

            If IsDBNull(Az.Fields("GESTIONALE").Value) = False Then
                newRow.Cells("GESTIONALE").Value = DaBooleanAX(Az.Fields("GESTIONALE").Value)
            Else
                newRow.Cells("GESTIONALE").Value = ""
            End If

            If IsDBNull(Az.Fields("PARCELLAZIONE").Value) = False Then
                newRow.Cells("PARCELLAZIONE").Value = DaBooleanAX(Az.Fields("PARCELLAZIONE").Value)
            Else
                newRow.Cells("PARCELLAZIONE").Value = ""
            End If

            newRow.EndEdit()

            Az.MoveNext()
        Loop
        Az.Close()

        ' Makes the first row current after each reload, when there is one, so the buttons enabled
        ' above have a row to work on.
        If rptcLista.RowCount > 0 Then
            rptcLista.Row = 0
        End If

        Cursor.Current = Cursors.Default
        Me.Enabled = True

        Exit Sub
Errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - CaricaListaAziende", False) <> "N" Then
            Resume Next
        End If
        End
    End Sub

    ''' <summary>
    ''' Does the same as the open button. It publishes the row's code and origin flags through the
    ''' shared globals, shows the model form, and then closes and disposes this one.
    ''' </summary>
    Private Sub rptcLista_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcLista.RowDoubleClick
        CodiceAz = e.Row.Cells("CodiceAz").Value

        AziendaAbaco = DaXABoolean(e.Row.Cells("ABACO").Value)
        AziendaFatturazione = DaXABoolean(e.Row.Cells("GESTIONALE").Value)
        AziendaParcellazione = DaXABoolean(e.Row.Cells("PARCELLAZIONE").Value)

        frmGestioneModello.Show()

        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Refuses to create a company, without any message, when the table already holds one and
    ''' VersioneMultiaziendale returns False. With an empty table, creation is always allowed. The
    ''' model form is then shown with CodiceAz empty and all three origin flags False, whereas the
    ''' open path copies them from a row.
    ''' </summary>
    Private Sub cmdCreaNuova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreaNuova.Click

        On Error GoTo Errore

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset

        rs.Open("SELECT CodiceAz FROM AZIENDE", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False Then
            If VersioneMultiaziendale() = False Then
                rs.Close()
                Exit Sub
            End If
        End If
        rs.Close()

        CodiceAz = ""

        AziendaAbaco = False
        AziendaFatturazione = False
        AziendaParcellazione = False

        frmGestioneModello.Show()

        Me.Close()
        Me.Dispose()

        Exit Sub
Errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - cmdCreaNuova_Click", False) <> "N" Then
            Resume Next
        End If
        End
    End Sub

    ''' <summary>
    ''' Closes the shared connection and then ends the program. Any exception from closing or
    ''' disposing is swallowed so that End is still reached.
    ''' </summary>
    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            Base.Close()
            Base = Nothing

            Me.Close()
            Me.Dispose()

        Catch ex As Exception

        End Try

        End

    End Sub

    ''' <summary>
    ''' Works on the first selected row. The button is enabled only after a reload that found at
    ''' least one company.
    ''' </summary>
    Private Sub cmdGestioneModello_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGestioneModello.Click
        Dim gr As Janus.Windows.GridEX.GridEXRow = rptcLista.SelectedItems(0).GetRow

        CodiceAz = gr.Cells("CodiceAz").Value

        AziendaAbaco = DaXABoolean(gr.Cells("ABACO").Value)
        AziendaFatturazione = DaXABoolean(gr.Cells("GESTIONALE").Value)
        AziendaParcellazione = DaXABoolean(gr.Cells("PARCELLAZIONE").Value)

        frmGestioneModello.Show()

        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes a company after a confirmation whose default button is No. The company row and every
    ''' row with the same CodiceAz in the six related tables are removed by separate commands, one
    ''' per table, and the grid is then rebuilt. The RecordCount test skips everything when the grid
    ''' is empty.
    ''' </summary>
    Private Sub cmdEliminaAzienda_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminaAzienda.Click
        Dim Codice As String
        Dim Denominazione As String
        Dim gr As Janus.Windows.GridEX.GridEXRow

        On Error GoTo Errore

        If rptcLista.RecordCount > 0 Then
            Codice = ""
            Denominazione = ""

            gr = rptcLista.SelectedItems(0).GetRow
            Codice = gr.Cells("CodiceAz").Value
            Denominazione = gr.Cells("Denominazione").Value

            If MsgBox("Attenzione! Eliminando l'azienda " & Denominazione & " verranno eliminati anche tutti i suoi modelli. Confermi?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Eliminazione archivio azienda") = MsgBoxResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                ' The code is bound as a parameter instead of being concatenated into the SQL
                ' text, so quotes in a code cannot alter the statement.
                Call EseguiComandoAzienda("DELETE * FROM AZIENDE WHERE CodiceAz=?", Codice)
                Call EseguiComandoAzienda("DELETE * FROM ACQUISTI_CORPO WHERE CodiceAz=?", Codice)
                Call EseguiComandoAzienda("DELETE * FROM ACQUISTI_TESTATA WHERE CodiceAz=?", Codice)
                Call EseguiComandoAzienda("DELETE * FROM FRONTESPIZIO WHERE CodiceAz=?", Codice)

                Call EseguiComandoAzienda("DELETE * FROM VENDITE_CORPO WHERE CodiceAz=?", Codice)
                Call EseguiComandoAzienda("DELETE * FROM VENDITE_TESTATA WHERE CodiceAz=?", Codice)

                Call EseguiComandoAzienda("DELETE * FROM FILECREATI WHERE CodiceAz=?", Codice)
                Call CaricaListaAziende()
                Me.Cursor = Cursors.Default
            End If
        End If

        Exit Sub
Errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - cmdEliminaAzienda_Click", False) <> "N" Then
            Resume Next
        End If
        End
    End Sub

    ''' <summary>
    ''' Runs one SQL statement whose single positional ? placeholder is bound to Codice as a Unicode
    ''' string parameter of up to 255 characters. It has no error handler of its own, so a failure
    ''' propagates to the caller's On Error handler.
    ''' </summary>
    Private Sub EseguiComandoAzienda(ByVal Sql As String, ByVal Codice As String)
        Dim Cmd As New ADODB.Command

        Cmd.ActiveConnection = Base
        Cmd.CommandText = Sql
        Cmd.Parameters.Append(Cmd.CreateParameter("CodiceAz", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Codice))
        Cmd.Execute()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ApriLink("https://www.zallafen.it/prodotti/esterometro/manuale.aspx")
    End Sub

    ''' <summary>
    ''' Opened modally with this form as owner, so the list is blocked until the dialog closes. The
    ''' grid is not reloaded afterwards.
    ''' </summary>
    Private Sub cmdTelematico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTelematico.Click
        Dim frm As New frmInvioTelematico
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Hands backup to a helper executable in the startup folder, passing this program's identifier
    ''' and the BACKUP action. The connection is closed and cleared first, each step in its own Try
    ''' so that a failure does not stop the launch, and the program then ends. If the helper file is
    ''' missing, nothing happens after the confirmation.
    ''' </summary>
    Private Sub lblSalvataggio_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSalvataggio.LinkClicked
        Try
            If MsgBox("Attenzione, il programma verrà chiuso, vuoi continuare?", MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Controllo:") = MsgBoxResult.Yes Then
                If System.IO.File.Exists(Application.StartupPath & "\" & "GallaLor.exe") = True Then
                    Try
                        Base.Close()
                    Catch ex As Exception
                    End Try

                    Try
                        Base = Nothing
                    Catch ex As Exception
                    End Try

                    ' Shell starts the helper without waiting for it to finish, and End follows
                    ' right away.
                    Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "GallaLor.exe CDF2021 BACKUP", AppWinStyle.MinimizedFocus)

                    Try
                        Me.Dispose()
                        End
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, Me.Text & " - lblBackup_LinkClicked", False)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same sequence as the backup link, but passes the RIPRISTINO action to the
    ''' helper.
    ''' </summary>
    Private Sub lblRipristino_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRipristino.LinkClicked
        Try
            If MsgBox("Attenzione, il programma verrà chiuso, vuoi continuare?", MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Controllo:") = MsgBoxResult.Yes Then

                If System.IO.File.Exists(Application.StartupPath & "\" & "GallaLor.exe") = True Then
                    Try
                        Base.Close()
                    Catch ex As Exception
                    End Try

                    Try
                        Base = Nothing
                    Catch ex As Exception
                    End Try

                    Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "GallaLor.exe CDF2021 RIPRISTINO", AppWinStyle.MinimizedFocus)

                    Try
                        Me.Dispose()
                        End
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, Me.Text & " - cmbRipristino_Click", False)
        End Try
    End Sub

    ''' <summary>
    ''' Before opening the general import dialog, copies the current row's cell at index 3 into
    ''' CodiceAz. A failure reading it is ignored, and CodiceAz then keeps its previous value. The
    ''' grid is reloaded after the dialog closes so it matches the table's current contents.
    ''' </summary>
    Private Sub cmbImporta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporta.Click
        Dim Frm As frmImportGenerale
        Dim riga As Janus.Windows.GridEX.GridEXRow

        riga = rptcLista.GetRow()
        Try
            If IsNothing(riga) = False Then
                CodiceAz = riga.Cells(3).Value
            End If
        Catch ex As Exception
        End Try

        Frm = New frmImportGenerale

        Frm.ShowDialog(Me)

        Call CaricaListaAziende()
    End Sub

    ''' <summary>
    ''' Unlike the telematic dialog, this form is shown modeless with this form as owner, so the
    ''' list stays usable while it is open.
    ''' </summary>
    Private Sub cmdInvii_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInvii.Click
        Dim frm As New frmGestioneInvii
        frm.Show(Me)
    End Sub

    ''' <summary>
    ''' Opens the online FAQ page through ApriLink, in the same way as the help button opens the
    ''' manual.
    ''' </summary>
    Private Sub cmdFAQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFAQ.Click
        ApriLink("https://www.zallafen.it/prodotti/esterometro/faq.aspx")
    End Sub
End Class
