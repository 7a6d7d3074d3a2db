' Records, in one database transaction, the cancellation of a single purchase document as a new
' communication of the form's model. The method replaces the form's shared IDCOMUNICAZIONE with a
' new counter value and looks up the transmission file of the previous communication. It then
' writes a cover row built from the form's controls, followed by copies of the header and detail
' rows of the in-memory purchase tables that carry the given IDTESTATA. Both copy loops drive the
' status-bar progress panel and yield to the UI after each row. Any error lands in the shared
' handler, which rolls back only once the transaction has begun.
Imports Janus.Windows.UI.Dock
Imports Janus.Windows.GridEX
Imports ADODB
Imports ZallaFen.GestioneErrore

Partial Public Class frmModello


    ''' <summary>
    ''' IDTestata picks the document to cancel. Rows in dsAT and dsAC whose IDTESTATA equals it are
    ''' copied, and all other rows are passed over but still advance the progress bar.
    ''' </summary>
    Private Sub SalvaAnnullamentoAcquisti(ByVal IDTestata As Long)
        On Error GoTo errGestioneMenuGenerale

        ' The current communication id is kept so its transmission file can be found after
        ' IDCOMUNICAZIONE is replaced. Every row written below uses the new value, and the field
        ' keeps that value after the method returns, whether it succeeds or fails.
        Dim IDModello As Long = IDCOMUNICAZIONE
        Dim NomeFileRettifica As String = ""
        Dim InTransazione As Boolean = False

        IDCOMUNICAZIONE = TrovaIDContatore()


        Dim rstAppoggio0 As New ADODB.Recordset
        rstAppoggio0 = New ADODB.Recordset
        ' Only files with a non-empty IDINVIO count, and the first such row supplies the
        ' identifier. With no match, NomeFileRettifica stays empty and is stored empty in
        ' Rettifica_IdFile.
        rstAppoggio0.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & IDModello & " AND LEN(IDINVIO)>0", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rstAppoggio0.EOF Then
            NomeFileRettifica = rstAppoggio0.Fields("IDInvio").Value
        End If
        rstAppoggio0.Close()
        rstAppoggio0 = Nothing

        ' The transaction begins only after the lookup above, so InTransazione tells the handler
        ' whether there is anything to roll back. An error during the lookup leaves nothing to
        ' undo.
        Base.BeginTrans()
        InTransazione = True

        '***** FRONTESPIZIO *****
        Dim rstAppoggio As ADODB.Recordset
        rstAppoggio = New ADODB.Recordset
        ' The search uses the new communication id with TIPO 'DTE'. When nothing matches, a row is
        ' appended with its creation time and id; otherwise the matched row is overwritten. Either
        ' way TIPO is set to "DTR" before Update.
        rstAppoggio.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTE'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rstAppoggio.EOF Then
            rstAppoggio.AddNew()
            rstAppoggio.Fields("DataCreazione").Value = Now
            rstAppoggio.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
        End If
        rstAppoggio.Fields("CodiceAZ").Value = CodiceAz


        rstAppoggio.Fields("Dichiarante_CodiceFiscale").Value = txtDichiarante_CodiceFiscale.Text
        rstAppoggio.Fields("Dichiarante_Carica").Value = cmbDichiarante_Carica.SelectedValue

        rstAppoggio.Fields("CodiceFiscale").Value = txtCodiceFiscale.Text

        rstAppoggio.Fields("IdFiscaleIVA_IdPaese").Value = txtIdFiscaleIVA_IdPaese.Text
        rstAppoggio.Fields("IdFiscaleIVA_IdCodice").Value = txtIdFiscaleIVA_IdCodice.Text

        rstAppoggio.Fields("Denominazione").Value = txtDenominazione.Text
        rstAppoggio.Fields("Nome").Value = txtNome.Text
        rstAppoggio.Fields("Cognome").Value = txtCognome.Text


        rstAppoggio.Fields("Sede_Indirizzo").Value = txtSede_Indirizzo.Text
        rstAppoggio.Fields("Sede_NumeroCivico").Value = txtSede_NumeroCivico.Text
        rstAppoggio.Fields("Sede_CAP").Value = txtSede_CAP.Text
        rstAppoggio.Fields("Sede_Comune").Value = txtSede_Comune.Text
        rstAppoggio.Fields("Sede_Provincia").Value = txtSede_Provincia.Text
        rstAppoggio.Fields("Sede_Nazione").Value = txtSede_Nazione.Text

        rstAppoggio.Fields("StabileOrganizzazione_Indirizzo").Value = txtStabileOrganizzazione_Indirizzo.Text
        rstAppoggio.Fields("StabileOrganizzazione_NumeroCivico").Value = txtStabileOrganizzazione_NumeroCivico.Text
        rstAppoggio.Fields("StabileOrganizzazione_CAP").Value = txtStabileOrganizzazione_CAP.Text
        rstAppoggio.Fields("StabileOrganizzazione_Comune").Value = txtStabileOrganizzazione_Comune.Text
        rstAppoggio.Fields("StabileOrganizzazione_Provincia").Value = txtStabileOrganizzazione_Provincia.Text
        rstAppoggio.Fields("StabileOrganizzazione_Nazione").Value = txtStabileOrganizzazione_Nazione.Text

        rstAppoggio.Fields("RappresentanteFiscale_IdPaese").Value = txtRappresentanteFiscale_IdPaese.Text
        rstAppoggio.Fields("RappresentanteFiscale_IdCodice").Value = txtRappresentanteFiscale_IdCodice.Text
        rstAppoggio.Fields("RappresentanteFiscale_Denominazione").Value = txtRappresentanteFiscale_Denominazione.Text
        rstAppoggio.Fields("RappresentanteFiscale_Nome").Value = txtRappresentanteFiscale_Nome.Text
        rstAppoggio.Fields("RappresentanteFiscale_Cognome").Value = txtRappresentanteFiscale_Cognome.Text

        rstAppoggio.Fields("INTERMEDIARIO_CF").Value = txtINTERMEDIARIO_CF.Text

        ' The first option stores 1, and any other state, including neither option checked, stores
        ' 2.
        If optTIPO_IMPEGNO_1.Checked = True Then
            rstAppoggio.Fields("TIPO_IMPEGNO").Value = 1
        Else
            rstAppoggio.Fields("TIPO_IMPEGNO").Value = 2
        End If
        ' The text of the date box is assigned as it stands, with no parsing in this method.
        rstAppoggio.Fields("DATAIMPEGNO").Value = txtINTERMEDIARIO_DATAIMPEGNO.Text

        ' The cover is marked as not yet sent and flagged as a cancellation.
        rstAppoggio.Fields("INVIATO").Value = False
        rstAppoggio.Fields("TIPO").Value = "DTR"
        rstAppoggio.Fields("ANNULLAMENTO").Value = True

        rstAppoggio.Update()
        rstAppoggio.Close()
        rstAppoggio = Nothing

        '***** ACQUISTI_TESTATA *****
        stbModello.Panels("pgbTempo").Visible = True
        ' Rows.Count includes rows marked Deleted, and the bar advances once for every row in the
        ' loop, so it ends exactly at its maximum. For example, 5 rows with 2 deleted and 1
        ' matching give a maximum of 5, five steps and one insert.
        stbModello.Panels("pgbTempo").ProgressBarMaxValue = dsAT.Tables("ACQUISTI_TESTATA").Rows.Count()
        stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarMinValue

        Dim Rec As New ADODB.Recordset
        ' The whole table is opened only so that rows can be appended with AddNew. No existing row
        ' is read or changed here.
        Rec.Open("SELECT * FROM ACQUISTI_TESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        For Ciclo As Integer = 0 To dsAT.Tables("ACQUISTI_TESTATA").Rows.Count - 1
            Dim Riga As DataRow = dsAT.Tables("ACQUISTI_TESTATA").Rows(Ciclo)
            ' Deleted rows are skipped because reading the current values of a DataRow in the
            ' Deleted state throws.
            If Riga.RowState <> DataRowState.Deleted Then
                If IDTestata = Riga("IDTESTATA") Then
                    Rec.AddNew()
                    ' The copied header takes the new communication id, so the original row under
                    ' the previous communication stays untouched.
                    Rec.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
                    Rec.Fields("CodiceAZ").Value = CodiceAz

                    Rec.Fields("IDTESTATA").Value = Riga("IDTESTATA")
                    Rec.Fields("CF_IdFiscaleIVA_IdPaese").Value = Riga("CF_IdFiscaleIVA_IdPaese")
                    Rec.Fields("CF_IdFiscaleIVA_IdCodice").Value = Riga("CF_IdFiscaleIVA_IdCodice")
                    Rec.Fields("CF_CodiceFiscale").Value = Riga("CF_CodiceFiscale")
                    Rec.Fields("CF_Denominazione").Value = Riga("CF_Denominazione")
                    Rec.Fields("CF_Nome").Value = Riga("CF_Nome")
                    Rec.Fields("CF_Cognome").Value = Riga("CF_Cognome")
                    Rec.Fields("CF_Sede_Indirizzo").Value = Riga("CF_Sede_Indirizzo")
                    Rec.Fields("CF_Sede_NumeroCivico").Value = Riga("CF_Sede_NumeroCivico")
                    Rec.Fields("CF_Sede_CAP").Value = Riga("CF_Sede_CAP")
                    Rec.Fields("CF_Sede_Comune").Value = Riga("CF_Sede_Comune")
                    Rec.Fields("CF_Sede_Provincia").Value = Riga("CF_Sede_Provincia")
                    Rec.Fields("CF_Sede_Nazione").Value = Riga("CF_Sede_Nazione")
                    Rec.Fields("CF_StabileOrganizzazione_Indirizzo").Value = Riga("CF_StabileOrganizzazione_Indirizzo")
                    Rec.Fields("CF_StabileOrganizzazione_NumeroCivico").Value = Riga("CF_StabileOrganizzazione_NumeroCivico")
                    Rec.Fields("CF_StabileOrganizzazione_CAP").Value = Riga("CF_StabileOrganizzazione_CAP")
                    Rec.Fields("CF_StabileOrganizzazione_Comune").Value = Riga("CF_StabileOrganizzazione_Comune")
                    Rec.Fields("CF_StabileOrganizzazione_Provincia").Value = Riga("CF_StabileOrganizzazione_Provincia")
                    Rec.Fields("CF_StabileOrganizzazione_Nazione").Value = Riga("CF_StabileOrganizzazione_Nazione")
                    Rec.Fields("CF_RappresentanteFiscale_IdPaese").Value = Riga("CF_RappresentanteFiscale_IdPaese")
                    Rec.Fields("CF_RappresentanteFiscale_IdCodice").Value = Riga("CF_RappresentanteFiscale_IdCodice")
                    Rec.Fields("CF_RappresentanteFiscale_Denominazione").Value = Riga("CF_RappresentanteFiscale_Denominazione")
                    Rec.Fields("CF_RappresentanteFiscale_Nome").Value = Riga("CF_RappresentanteFiscale_Nome")
                    Rec.Fields("CF_RappresentanteFiscale_Cognome").Value = Riga("CF_RappresentanteFiscale_Cognome")

                    Rec.Fields("TipoDocumento").Value = Riga("TipoDocumento")
                    Rec.Fields("Data").Value = Riga("Data")
                    Rec.Fields("DataRegistrazione").Value = Riga("DataRegistrazione")
                    Rec.Fields("Numero").Value = Riga("Numero")

                    ' Every copied header points to the file found at the start instead of the
                    ' row's own value, while the position within that file comes from the row.
                    Rec.Fields("Rettifica_IdFile").Value = NomeFileRettifica
                    Rec.Fields("Rettifica_Posizione").Value = Riga("Rettifica_Posizione")

                    Rec.Update()
                End If
            End If
            stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1

            ' DoEvents lets the progress bar repaint and the form respond between rows.
            System.Windows.Forms.Application.DoEvents() 'processo i prossimi eventi nel thread UI
        Next Ciclo
        Rec.Close()

        '***** ACQUISTI_CORPO *****
        stbModello.Panels("pgbTempo").Visible = True
        stbModello.Panels("pgbTempo").ProgressBarMaxValue = dsAC.Tables("ACQUISTI_CORPO").Rows.Count()
        stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarMinValue

        Dim RecDettaglio As New ADODB.Recordset
        ' Details are appended the same way and matched on the same IDTESTATA. IDCORPO is kept
        ' from the source row so each detail stays tied to its copied header under the new
        ' communication id.
        RecDettaglio.Open("SELECT * FROM ACQUISTI_CORPO", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        For Ciclo As Integer = 0 To dsAC.Tables("ACQUISTI_CORPO").Rows.Count - 1
            Dim Riga As DataRow = dsAC.Tables("ACQUISTI_CORPO").Rows(Ciclo)
            If Riga.RowState <> DataRowState.Deleted Then
                If IDTestata = Riga("IDTESTATA") Then
                    RecDettaglio.AddNew()
                    RecDettaglio.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
                    RecDettaglio.Fields("IDTESTATA").Value = Riga("IDTESTATA")
                    RecDettaglio.Fields("IDCORPO").Value = Riga("IDCORPO")
                    RecDettaglio.Fields("CodiceAZ").Value = CodiceAz

                    RecDettaglio.Fields("ImponibileImporto").Value = Riga("ImponibileImporto")
                    RecDettaglio.Fields("Imposta").Value = Riga("Imposta")
                    RecDettaglio.Fields("Aliquota").Value = Riga("Aliquota")
                    RecDettaglio.Fields("Natura").Value = Riga("Natura")
                    RecDettaglio.Fields("Detraibile").Value = Riga("Detraibile")
                    RecDettaglio.Fields("Deducibile").Value = Riga("Deducibile")

                    RecDettaglio.Update()
                End If
            End If
            stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1

            System.Windows.Forms.Application.DoEvents() 'processo i prossimi eventi nel thread UI
        Next Ciclo
        RecDettaglio.Close()
        ' The commit happens only after both loops finish, so the cover, headers and details are
        ' stored together or not at all. InTransazione is cleared before leaving, so no rollback
        ' can follow a completed save.
        Base.CommitTrans()
        InTransazione = False
        Exit Sub

' Restores the cursor and re-enables the form, and undoes everything written since the cover was
' started. Unless GestioneERRORE returns "N", the save stops there with nothing stored.
' On "N", End terminates the whole application.
errGestioneMenuGenerale:
        Cursor.Current = Cursors.Default
        Me.Enabled = True
        If InTransazione Then Base.RollbackTrans()
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " Salva") <> "N" Then Exit Sub
        End
    End Sub
End Class
