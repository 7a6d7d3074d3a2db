' Runs the commands of the form that edits one communication, with a sales tab (index 1,
' rptcListaVendite) and a purchases tab (index 2, rptcListaAcquisti). Each command key leads to
' saving, closing, deleting, importing, editing or printing invoices, or cancelling sent
' documents. The commands share state with frmModello_FormClosing: they set ControllaUscita and
' InviaFile before calling Close, and the closing handler reads them to decide whether to ask
' about saving and which form opens next. Cancelling sends takes the checked rows, processes each
' IDTESTATA, then moves to the telematic sending form and closes this form and its owner.
Imports ADODB

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form


#Region " UiCommandManager1_CommandClick "
    ''' <summary>
    ''' Any error in a branch jumps to errHandler at the end of this routine. Branches that close
    ''' the form turn on Resume Next only around the Close call.
    ''' </summary>
    Private Sub uiCommandManagerStandard_CommandClick(sender As Object, e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles uiCommandManagerStandard.CommandClick
        On Error GoTo errHandler
        Select Case e.Command.Key
            Case "cmdCambiaModello"
                ' ControllaUscita = True makes frmModello_FormClosing ask whether to save before
                ' the form goes away.
                ControllaUscita = True
                ' Errors raised while closing, including those from the FormClosing handler's own
                ' Dispose, are ignored here instead of reaching errHandler.
                On Error Resume Next
                Me.Close()
                On Error GoTo 0

            Case "cmdInviaFile"
                ' With InviaFile set, frmModello_FormClosing opens frmInvioTelematico instead of
                ' frmGestioneModello once the save question is answered.
                InviaFile = True
                ControllaUscita = True
                On Error Resume Next
                Me.Close()
                On Error GoTo 0

            Case "cmdSalva"
                'Controllo i dati e li salvo
                If ControllaDati(0) = True Then
                    Salva()
                    Me.tabModello.TabIndex = 0
                Else
                    Exit Sub
                End If

            Case "cmdElimina"
                ' IDCOMUNICAZIONE is compared with Nothing, so a zero or empty id means the
                ' communication was never saved and has no rows in the database.
                If IDCOMUNICAZIONE <> Nothing Then 'La comunicazione è salvata
                    If MsgBox("Confermi eliminazione dichiarazione corrente?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
                        ' Removes every row of the communication from the header, sales and
                        ' purchases tables, matched by IDCOMUNICAZIONE.
                        Base.Execute("DELETE * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
                        Base.Execute("DELETE * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
                        Base.Execute("DELETE * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
                        Base.Execute("DELETE * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
                        Base.Execute("DELETE * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)

                        ' With ControllaUscita off, FormClosing shows no prompt, so this branch
                        ' opens frmGestioneModello itself before closing.
                        ControllaUscita = False 'Non lancia nessuna finestra perche gestita manualmente
                        frmGestioneModello.Show()
                        Me.Close()
                        Me.Dispose()
                    End If
                Else
                    ' An unsaved communication has nothing stored, so confirming only discards the
                    ' form and returns to the management window.
                    If MsgBox("Confermi eliminazione dichiarazione corrente?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
                        frmGestioneModello.Show()
                        Me.ControllaUscita = False
                        On Error Resume Next
                        Me.Close()
                        Me.Dispose()
                        ' Clears any error left by Close or Dispose so it cannot be seen after
                        ' Resume Next is switched off.
                        Err.Number = 0
                        On Error GoTo 0
                    End If
                End If

            Case "cmdEliminaElencoA"
                If MsgBox("Confermi l'eliminazione dell'intero elenco delle fatture ricevute?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
                    ' The two flags pick the list: (False, True) for purchases here and (True,
                    ' False) for sales below.
                    EliminaElenco(rptcListaAcquisti, False, True)
                End If

            Case "cmdEliminaElencoV"
                If MsgBox("Confermi l'eliminazione dell'intero elenco delle fatture emesse?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
                    EliminaElenco(rptcListaVendite, True, False)
                End If

            Case "cmdAbout"
                Dim fr As New frmAbout
                fr.ShowDialog()

            Case "cmdStatiEsteri"
                Dim fr As New frmTabellaStatiEsteri
                fr.Show()

            Case "cmdStampaModello"
                Dim PathScudo As String

                ' ControllaDati(False) passes the same zero value as ControllaDati(0). The data is
                ' saved first, and the rest runs only when saving produced an id and the program
                ' is not a demo.
                If ControllaDati(False) = True Then
                    Salva()

                    If IDCOMUNICAZIONE <> Nothing Then 'La comunicazione è salvata
                        If Not VersioneDemo() Then

                            Me.Enabled = False
                            Cursor.Current = Cursors.WaitCursor
                            Cursor.Current = Cursors.WaitCursor
                            ' The pages folder sits beside the database file. For a CartellaDtb of
                            ' X\arc.mdb it becomes X\Modelli\Pagine.
                            PathScudo = System.IO.Path.GetDirectoryName(CartellaDtb) & "\Modelli\Pagine"

                            Cursor.Current = Cursors.WaitCursor
                            Cursor.Current = Cursors.Default
                            Me.Enabled = True
                        End If
                    End If
                End If

            Case "cmdImportDaAbacoVendite"
                ' The flag pair (sales, purchases) follows the same pattern used by Rigo,
                ' RiempiDati and EliminaRiga.
                ImportaDaAbacoEnterprise(1, 0)

            Case "cmdImportDaAbacoAcqusiti"
                ImportaDaAbacoEnterprise(0, 1)

            Case "cmdImportFatturazioneVendite"
                ImportDaFatturazioneVendite()

            Case "cmdImportFatturazioneAcquisti"
                ImportDaFatturazioneAcquisti()

            Case "cmdImportParcellazioneVendite"
                ImportDaParcellazioneVendite()

            Case "cmdImportParcellazioneAcquisti"
                ImportDaParcellazioneAcquisti()

            Case "cmdInserisciFattura"
                ' Origine starts as DTE and becomes DTR when the purchases tab is selected.
                Dim Origine As String = "DTE"
                If Me.tabModello.SelectedIndex = 2 Then
                    Origine = "DTR"
                End If
                Dim NewFat As New frmFattura

                If Me.tabModello.SelectedIndex = 1 Then
                    ' The limit check only warns. For example, with LimiteMB 1000 and 1001
                    ' invoices the message appears, but the new invoice window still opens.
                    If Me.rptcListaVendite.RecordCount > LimiteMB Then
                        MsgBox("Attenzione la comunicazione contiene un numero di fatture superiore al limite impostato (" & LimiteMB & "). E' necessario creare una nuova comunicazione.", MsgBoxStyle.Exclamation, "Controllo limite record")
                    End If
                    ' The first argument 0 opens frmFattura for a new invoice; cmdModificaFattura
                    ' passes 1 to edit. The next two flags select sales (1, 0) or purchases (0,
                    ' 1).
                    NewFat.Rigo(0, 1, 0, IDCOMUNICAZIONE, Me.lblPeriodo.Text, Rettifica)
                    NewFat.ShowDialog()
                Else
                    If Me.tabModello.SelectedIndex = 2 Then
                        If Me.rptcListaAcquisti.RecordCount > LimiteMB Then
                            MsgBox("Attenzione la comunicazione contiene un numero di fatture superiore al limite impostato (" & LimiteMB & "). E' necessario creare una nuova comunicazione.", MsgBoxStyle.Exclamation, "Controllo limite record")
                        End If
                        NewFat.Rigo(0, 0, 1, IDCOMUNICAZIONE, Me.lblPeriodo.Text, Rettifica)
                        NewFat.ShowDialog()
                    End If
                End If

            Case "cmdModificaFattura"
                If Me.tabModello.SelectedIndex = 1 Then
                    ' Nothing equals zero here, so an empty grid ends the command with nothing to
                    ' edit.
                    If Me.rptcListaVendite.RowCount = Nothing Then
                        Exit Sub
                    End If
                    ' When no row is selected, SelectedItems(0) raises an error that Resume Next
                    ' skips. rsSel then stays Nothing and the next check exits.
                    On Error Resume Next
                    Dim rsSel As Janus.Windows.GridEX.GridEXRow = rptcListaVendite.SelectedItems(0).GetRow
                    If rsSel Is Nothing Then
                        Exit Sub
                    End If
                    On Error GoTo 0
                    ' Loads the selected sales row's data before frmFattura opens in edit mode.
                    RiempiDati(1, 0)

                    Dim EditFat As New frmFattura
                    EditFat.Rigo(1, 1, 0, IDCOMUNICAZIONE, Me.lblPeriodo.Text, Rettifica)
                    EditFat.ShowDialog()
                Else
                    If Me.tabModello.SelectedIndex = 2 Then
                        If Me.rptcListaAcquisti.RowCount = Nothing Then
                            Exit Sub
                        End If
                        On Error Resume Next
                        Dim rsSel As Janus.Windows.GridEX.GridEXRow = rptcListaAcquisti.SelectedItems(0).GetRow
                        If rsSel Is Nothing Then
                            Exit Sub
                        End If
                        On Error GoTo 0
                        RiempiDati(0, 1)
                        Dim EditFat As New frmFattura
                        EditFat.Rigo(1, 0, 1, IDCOMUNICAZIONE, Me.lblPeriodo.Text, Rettifica)
                        EditFat.ShowDialog()
                    End If
                End If

            Case "cmdEliminaFattura"
                'Cancellazione del singolo rigo se è stato scelto Eliminazione manuale
                If Me.tabModello.TabPages.Item("UiTabVendite").Selected = True Then
                    If Me.rptcListaVendite.RowCount = Nothing Then
                        Exit Sub
                    End If
                    If MsgBox("Confermi la cancellazione del rigo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Eliminazione percipienti") = MsgBoxResult.Yes Then
                        EliminaRiga(1, 0)
                    End If
                End If

                If Me.tabModello.TabPages.Item("UiTabAcquisti").Selected = True Then
                    If Me.rptcListaAcquisti.RowCount = Nothing Then
                        Exit Sub
                    End If
                    If MsgBox("Confermi la cancellazione del rigo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Eliminazione percipienti") = MsgBoxResult.Yes Then
                        EliminaRiga(0, 1)
                    End If
                End If

            Case "cmdStampaElenco"
                Dim DocName As String
                Dim prnPre As frmPrintPreview
                'Controllo il tipo di modello 1=Vendite, 2=Acquisti
                If Me.tabModello.SelectedIndex = 1 Then
                    If Me.rptcListaVendite.RowCount = Nothing Then
                        Exit Sub
                    End If
                    ' Trim removes the joining space when only one part is filled. For example,
                    ' Denominazione "Alfa Srl" with empty surname and name gives "Alfa Srl -
                    ' Fatture emesse".
                    DocName = Trim(txtDenominazione.Text & txtCognome.Text & Chr(32) & txtNome.Text) & " - Fatture emesse"

                    ' The grid on screen becomes the print source. The footer shows today's short
                    ' date, pages are landscape, and the preview opens modeless.
                    Me.printDocument.GridEX = Me.rptcListaVendite

                    Me.printDocument.DocumentName = DocName
                    Me.printDocument.PageHeaderCenter = DocName
                    Me.printDocument.PageFooterCenter = FormatDateTime(Now(), DateFormat.ShortDate)
                    Me.printDocument.DefaultPageSettings.Landscape = True

                    prnPre = New frmPrintPreview
                    prnPre.Show(Me.printDocument, Me, Me.Text)
                Else
                    If Me.tabModello.SelectedIndex = 2 Then
                        If Me.rptcListaAcquisti.RowCount = Nothing Then
                            Exit Sub
                        End If
                        DocName = Trim(txtDenominazione.Text & txtCognome.Text & Chr(32) & txtNome.Text) & " - Fatture ricevute"

                        Me.printDocument.GridEX = Me.rptcListaAcquisti

                        Me.printDocument.DocumentName = DocName
                        Me.printDocument.PageHeaderCenter = DocName
                        Me.printDocument.PageFooterCenter = FormatDateTime(Now(), DateFormat.ShortDate)
                        Me.printDocument.DefaultPageSettings.Landscape = True

                        prnPre = New frmPrintPreview
                        prnPre.Show(Me.printDocument, Me, Me.Text)
                    End If
                End If

            Case "cmdStampaElencoConDettaglio"
                Dim fr As frmStampa 'Stampa elenco ma con IVA e Imponibile
                'Controllo il tipo di modello 1=Vendite, 2=Acquisti
                If SolaLettura = True Then
                    If IDCOMUNICAZIONE = Nothing Then
                        Exit Sub
                    Else
                        If Me.tabModello.SelectedIndex = 1 Then
                            If Me.rptcListaVendite.RowCount = Nothing Then
                                Exit Sub
                            End If
                            fr = New frmStampa
                            ' AvviaStampa receives the id, the taxpayer name and "V" for sales;
                            ' the purchases branch passes "A".
                            fr.AvviaStampa(IDCOMUNICAZIONE, Trim(txtDenominazione.Text & txtCognome.Text & Chr(32) & txtNome.Text), "V")
                            fr.Show()
                        Else
                            If Me.tabModello.SelectedIndex = 2 Then
                                If Me.rptcListaAcquisti.RowCount = Nothing Then
                                    Exit Sub
                                End If
                                fr = New frmStampa
                                fr.AvviaStampa(IDCOMUNICAZIONE, Trim(txtDenominazione.Text & txtCognome.Text & Chr(32) & txtNome.Text), "A")
                                fr.Show()
                            End If
                        End If
                    End If
                Else
                    ' Answering No abandons the print without saving anything.
                    If MsgBox("Per stampare l'elenco delle fatture con il dettaglio degli importi è necessario salvare la comunicazione. Vuoi salvare adesso?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Stampa elenco con dettaglio importi") = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    If ControllaDati(False) = True Then
                        Salva()
                        If IDCOMUNICAZIONE = Nothing Then
                            Exit Sub
                        Else
                            If Me.tabModello.SelectedIndex = 1 Then
                                If Me.rptcListaVendite.RowCount = Nothing Then
                                    Exit Sub
                                End If
                                fr = New frmStampa
                                fr.AvviaStampa(IDCOMUNICAZIONE, Trim(txtDenominazione.Text & txtCognome.Text & Chr(32) & txtNome.Text), "V")
                                fr.Show()
                            Else
                                If Me.tabModello.SelectedIndex = 2 Then
                                    If Me.rptcListaAcquisti.RowCount = Nothing Then
                                        Exit Sub
                                    End If
                                    fr = New frmStampa
                                    fr.AvviaStampa(IDCOMUNICAZIONE, Trim(txtDenominazione.Text & txtCognome.Text & Chr(32) & txtNome.Text), "A")
                                    fr.Show()
                                End If
                            End If
                        End If
                    Else
                        Exit Sub
                    End If
                End If

            ' Cancelling sent documents is handled separately for the sales list and the purchases
            ' list.
            Case "ANNULLAV"
                AnnullalInvioVendite()

            Case "ANNULLAA"
                AnnullalInvioAcquisti()

            Case "Importa da file CSV (Excel)"
                Dim fr As New frmImportaCSV

                ' The CSV import form receives the current communication id, Elenco and the period
                ' label, and runs modally over this form.
                fr.PrendiIDComunicazioneEdElenco(IDCOMUNICAZIONE, Elenco)
                fr.lblPeriodo.Text = Me.lblPeriodo.Text

                fr.ShowDialog(Me)

        End Select
        ' Leaves before the errHandler label so normal flow never enters the error code.
        Exit Sub

errHandler:
        ' Any answer other than "N" from GestioneERRORE resumes after the failing statement. "N"
        ' falls through to End, which stops the whole application.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - " & "uiCommandManagerStandard_CommandClick " & e.Command.Key, False) <> "N" Then Resume Next
        End
    End Sub
#End Region
    ''' <summary>
    ''' Asks for confirmation, then calls SalvaAnnullamentoVendite for the IDTESTATA of each checked
    ''' sales row. A No answer or an empty selection exits inside the Try, which skips the UI reset
    ''' and the move to the telematic form. An exception instead falls through to both.
    ''' </summary>
    Private Sub AnnullalInvioVendite()
        Try
            Dim rsSel As ADODB.Recordset
            Dim rigaSel As Janus.Windows.GridEX.GridEXRow
            Dim gerarchiaSel() As Janus.Windows.GridEX.GridEXRow
            Dim i As Integer

            If MsgBox("Confermi l'annullamento dei documenti selezionati?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, "Controllo:") = MsgBoxResult.No Then
                'Annullamento non confermato
                Exit Sub
            End If

            'apro la cursore
            rsSel = New ADODB.Recordset
            ' GetCheckedRows returns the rows whose check box is ticked, not the highlighted ones.
            gerarchiaSel = rptcListaVendite.GetCheckedRows()

            If gerarchiaSel.Length = 0 Then
                MsgBox("Nessun documento selezionato", MsgBoxStyle.Information, "Controllo:")
                Exit Sub
            Else
                ' visualizzo il messaggio d'attesa
                stbModello.Panels("pgbTempo").Visible = True
                Cursor.Current = Cursors.WaitCursor

                ' The form stays disabled during the loop. If one row throws, the loop stops there
                ' and later rows are not processed, but the code after End Try still re-enables
                ' the form.
                Me.Enabled = False
                'Per ogni riga selezionata
                For i = 0 To gerarchiaSel.Length - 1
                    rigaSel = gerarchiaSel(i)
                    SalvaAnnullamentoVendite(rigaSel.Cells("IDTESTATA").Value)
                Next
            End If

        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "AnnulalInviovendite", False)
        End Try
        stbModello.Panels("pgbTempo").Visible = False
        Cursor.Current = Cursors.Default
        Me.Enabled = True
        ApriFormTelematicoDaAnnullamento()
    End Sub

    ''' <summary>
    ''' Same flow as AnnullalInvioVendite for the checked purchase rows, using
    ''' SalvaAnnullamentoAcquisti.
    ''' </summary>
    Private Sub AnnullalInvioAcquisti()
        Try
            Dim rsSel As ADODB.Recordset
            Dim rigaSel As Janus.Windows.GridEX.GridEXRow
            Dim gerarchiaSel() As Janus.Windows.GridEX.GridEXRow
            Dim i As Integer

            If MsgBox("Confermi l'annullamento dei documenti selezionati?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, "Controllo:") = MsgBoxResult.No Then
                'Annullamento non confermato
                Exit Sub
            End If

            'apro la cursore
            rsSel = New ADODB.Recordset
            gerarchiaSel = rptcListaAcquisti.GetCheckedRows()

            If gerarchiaSel.Length = 0 Then
                MsgBox("Nessun documento selezionato", MsgBoxStyle.Information, "Controllo:")
                Exit Sub
            Else
                ' visualizzo il messaggio d'attesa
                stbModello.Panels("pgbTempo").Visible = True
                Cursor.Current = Cursors.WaitCursor

                Me.Enabled = False
                'Per ogni riga selezionata
                For i = 0 To gerarchiaSel.Length - 1
                    rigaSel = gerarchiaSel(i)

                    SalvaAnnullamentoAcquisti(rigaSel.Cells("IDTESTATA").Value)
                Next
            End If

        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "AnnullalInvioAcquisti", False)
        End Try
        stbModello.Panels("pgbTempo").Visible = False
        Cursor.Current = Cursors.Default
        Me.Enabled = True
        ApriFormTelematicoDaAnnullamento()
    End Sub
    ''' <summary>
    ''' Owner is read before this form is closed and disposed, so the owner form can still be closed
    ''' afterwards. The telematic form is shown first, and its cmbCF is filled with the company's
    ''' CFTRASMITTENTE.
    ''' </summary>
    Private Sub ApriFormTelematicoDaAnnullamento()
        Try
            Dim FaRefresh As Form = Me.Owner
            'Vado all'invio telematico
            Dim fr As frmInvioTelematico
            Dim rsCF As ADODB.Recordset
            fr = New frmInvioTelematico
            fr.Show()
            rsCF = New ADODB.Recordset
            ' Doubling single quotes keeps a CodiceAz containing an apostrophe inside a single SQL
            ' literal.
            rsCF.Open("SELECT CFTRASMITTENTE FROM AZIENDE WHERE CODICEAZ='" & Replace(CodiceAz, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            ' When no AZIENDE row matches CodiceAz, cmbCF keeps whatever text the new form set.
            If rsCF.EOF = False Then
                fr.cmbCF.Text = rsCF.Fields(0).Value
            End If
            rsCF.Close()
            rsCF = Nothing
            ' Errors while closing this form or its owner are swallowed, so the TopMost toggle
            ' below still runs.
            Try
                ' ControllaUscita off stops FormClosing from asking to save again or opening
                ' another window.
                ControllaUscita = False
                Me.Close()
                Me.Dispose()
                If Not FaRefresh Is Nothing Then
                    FaRefresh.Close()
                    FaRefresh.Dispose()
                End If
            Catch ex As Exception

            End Try
            ' Setting TopMost on and then off brings the new window to the front without keeping
            ' it pinned above others.
            fr.TopMost = True
            fr.TopMost = False
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "AnnulalInviovendite", False)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when a command set ControllaUscita. Yes validates and saves, and failed validation
    ''' cancels the close so the user stays on the form. Cancel also keeps the form open. No closes
    ''' without saving. Read-only mode skips the question. InviaFile chooses between the telematic
    ''' form and frmGestioneModello.
    ''' </summary>
    Private Sub frmModello_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If ControllaUscita = True Then
            If SolaLettura = False Then
                'Modifica del 30/10/2013
                Select Case MsgBox("Salvo le modifiche?", vbQuestion + vbYesNoCancel, Me.Text)
                    Case MsgBoxResult.Yes
                        'Controllo la consistenza dei campi
                        If ControllaDati(0) = True Then
                            Salva()
                            If InviaFile = True Then
                                Dim fr As frmInvioTelematico
                                fr = New frmInvioTelematico
                                fr.Show()
                            Else
                                frmGestioneModello.Show()
                            End If
                            On Error Resume Next
                            ' The form disposes itself while still inside its own closing event,
                            ' so any error from that call is ignored.
                            Me.Dispose()
                            On Error GoTo 0
                        Else
                            e.Cancel = True
                            Exit Sub
                        End If
                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                        Exit Sub
                    Case Else 'Non salvo le modifiche e torno alla pagina di inserimento dei dati preliminari
                        If InviaFile = True Then
                            Dim fr As frmInvioTelematico
                            fr = New frmInvioTelematico
                            fr.Show()
                        Else
                            frmGestioneModello.Show()
                        End If
                        On Error Resume Next
                        Me.Dispose()
                        On Error GoTo 0
                End Select
            Else 'Solo lettura
                frmGestioneModello.Show()
                On Error Resume Next
                Me.Dispose()
                On Error GoTo 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking opens the selected sales invoice for editing, like cmdModificaFattura on tab
    ''' 1. The RowCount check keeps an empty grid from opening the editor.
    ''' </summary>
    Private Sub rptcListaVendite_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcListaVendite.RowDoubleClick
        If rptcListaVendite.RowCount <> 0 Then
            RiempiDati(1, 0)
            Dim EditFat As New frmFattura
            EditFat.Rigo(1, 1, 0, IDCOMUNICAZIONE, Me.lblPeriodo.Text, Rettifica)
            EditFat.ShowDialog()
        End If
    End Sub
End Class
