' Saves the whole communication held in the form to the database over an ADODB connection, inside
' one transaction. The four stored detail tables are first emptied for the current
' IDCOMUNICAZIONE, then refilled from the in-memory datasets dsVT, dsVC, dsAT and dsAC. Rows
' marked Deleted are skipped, and each saved row gets the assigned ID written back. A FRONTESPIZIO
' header of TIPO 'DTE' is written when any sales header row remains, and one of TIPO 'DTR' when
' any purchase header row remains; otherwise that header is removed. Header fields come from the
' form's controls, and any row flagged in errori marks both headers and shows the error panel.
Imports ADODB
Imports System.Windows.Forms.DialogResult
Imports Janus.Windows.GridEX
Imports Janus.Windows.CalendarCombo
Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------
    ' PROCEDURA  : Salva
    ' DESCRIZIONE: * salvo la singola riga o documento su FRONTESPIZIO e sui proseguimenti
    '--------------------------------------------------------------------------------
    Private Sub Salva()

        ' From here on any runtime error jumps to errHandler, whether it happens in the deletes,
        ' the header writes or inside one of the row loops.
        On Error GoTo errHandler


        ' These become True once at least one row of the matching header table is not marked
        ' Deleted, and they decide whether the DTE and DTR headers are written or removed.
        Dim ErroriVENDITE_TESTATA As Boolean = False
        Dim ErroriACQUISTI_TESTATA As Boolean = False

        ' Each row loop creates, opens, updates and closes a fresh recordset for every dataset
        ' row, so no recordset stays open from one row to the next.
        Dim rsFS As Recordset
        Dim rsVT As Recordset
        Dim rsVC As Recordset
        Dim rsAT As Recordset
        Dim rsAC As Recordset
        Dim TransazioneAperta As Boolean = False

        ' The wait cursor and the disabled form keep the user from editing while the save runs;
        ' both are restored before the commit and again in errHandler.
        Cursor.Current = Cursors.WaitCursor
        Enabled = False

        ' The error indicator is hidden at the start and shown again at the end only if some saved
        ' row carries errori.
        stbModello.Panels("lblPresenzaDiErrori").Visible = False


        ' Base is closed and reopened right before BeginTrans, so the transaction begins on a
        ' newly opened connection.
        Base.Close()
        Base.Open()

        ' Deletes and rewrites run in one transaction, so stopping on an error leaves the stored
        ' data as it was.
        Base.BeginTrans()
        ' This tells errHandler whether a rollback is needed; it goes back to False right after
        ' CommitTrans.
        TransazioneAperta = True

        'cancello le righe sui rispettivi proseguimenti
        If IDCOMUNICAZIONE <> 0 Then
            ' An ID of 0 means nothing has been stored yet, so the deletes are skipped. Otherwise
            ' every stored sales and purchase row of this communication is removed here and
            ' rewritten below from the datasets. The DELETE * form is Jet/Access SQL syntax.
            Base.Execute("DELETE * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
        End If

        If IDCOMUNICAZIONE <> 0 Then
            Base.Execute("DELETE * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
        End If

        If IDCOMUNICAZIONE <> 0 Then
            Base.Execute("DELETE * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
        End If

        If IDCOMUNICAZIONE <> 0 Then
            Base.Execute("DELETE * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
        End If


        'verifico se c'è almeno 1 elemento diverso da cancella su vendite e acquisti testata
        For i As Integer = 0 To dsVT.Tables("VENDITE_TESTATA").Rows.Count - 1
            Dim riga As DataRow = dsVT.Tables("VENDITE_TESTATA").Rows(i)

            ' Only the row state is read, because reading the values of a Deleted DataRow throws.
            ' Example: states Deleted, Deleted, Added set the flag at the third row and stop. An
            ' empty table, or one holding only Deleted rows, leaves the flag False, and that
            ' removes the DTE header further down.
            If riga.RowState <> DataRowState.Deleted Then
                ErroriVENDITE_TESTATA = True
                Exit For
            End If
        Next

        For ii As Integer = 0 To dsAT.Tables("ACQUISTI_TESTATA").Rows.Count - 1
            Dim riga As DataRow = dsAT.Tables("ACQUISTI_TESTATA").Rows(ii)

            ' The same test on the purchase headers decides whether the DTR header is kept or
            ' removed.
            If riga.RowState <> DataRowState.Deleted Then
                ErroriACQUISTI_TESTATA = True
                Exit For
            End If
        Next

        'Calcolo l'ID come ultimo contatore +1
        If IDCOMUNICAZIONE = 0 Then
            ' The new ID is assigned only after the deletes, which were skipped for 0, and before
            ' any row is written. Every header and detail row saved below carries this same value.
            IDCOMUNICAZIONE = TrovaIDContatore()
        End If


        '--------------------E_VAT_FRONTESPIZIO TIPO DTE----------------------
        If ErroriVENDITE_TESTATA Then
            'controllo che esiste il riferimento su FRONTESPIZIO
            rsFS = New Recordset
            ' The DTE header is looked up by ID and TIPO. The first match is updated in place;
            ' otherwise a new record is added. With optimistic locking the record is locked only
            ' while Update runs.
            rsFS.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTE'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If rsFS.EOF Then
                'non esiste, lo aggiungo
                rsFS.AddNew()
                ' DataCreazione and IDCOMUNICAZIONE are set only on a new header, so saving again
                ' keeps the original creation time.
                rsFS.Fields("DataCreazione").Value = Now
                rsFS.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
            End If

            ' Header fields are copied from the form's text boxes with surrounding spaces trimmed.
            ' The DTR block below repeats this list, so a new field has to be added to both.
            rsFS.Fields("CodiceAZ").Value = basModulo.CodiceAz
            rsFS.Fields("Dichiarante_CodiceFiscale").Value = Trim(txtDichiarante_CodiceFiscale.Text)
            ' The combo's SelectedValue is stored as it is, without trimming.
            rsFS.Fields("Dichiarante_Carica").Value = cmbDichiarante_Carica.SelectedValue
            rsFS.Fields("CodiceFiscale").Value = Trim(txtCodiceFiscale.Text)
            rsFS.Fields("IdFiscaleIVA_IdPaese").Value = Trim(txtIdFiscaleIVA_IdPaese.Text)
            rsFS.Fields("IdFiscaleIVA_IdCodice").Value = Trim(txtIdFiscaleIVA_IdCodice.Text)
            rsFS.Fields("Denominazione").Value = Trim(txtDenominazione.Text)
            rsFS.Fields("Nome").Value = Trim(txtNome.Text)
            rsFS.Fields("Cognome").Value = Trim(txtCognome.Text)
            rsFS.Fields("Sede_Indirizzo").Value = Trim(txtSede_Indirizzo.Text)
            rsFS.Fields("Sede_NumeroCivico").Value = Trim(txtSede_NumeroCivico.Text)
            rsFS.Fields("Sede_CAP").Value = Trim(txtSede_CAP.Text)
            rsFS.Fields("Sede_Comune").Value = Trim(txtSede_Comune.Text)
            rsFS.Fields("Sede_Provincia").Value = Trim(txtSede_Provincia.Text)
            rsFS.Fields("Sede_Nazione").Value = Trim(txtSede_Nazione.Text)
            rsFS.Fields("StabileOrganizzazione_Indirizzo").Value = Trim(txtStabileOrganizzazione_Indirizzo.Text)
            rsFS.Fields("StabileOrganizzazione_NumeroCivico").Value = Trim(txtStabileOrganizzazione_NumeroCivico.Text)
            rsFS.Fields("StabileOrganizzazione_CAP").Value = Trim(txtStabileOrganizzazione_CAP.Text)
            rsFS.Fields("StabileOrganizzazione_Comune").Value = Trim(txtStabileOrganizzazione_Comune.Text)
            rsFS.Fields("StabileOrganizzazione_Provincia").Value = Trim(txtStabileOrganizzazione_Provincia.Text)
            rsFS.Fields("StabileOrganizzazione_Nazione").Value = Trim(txtStabileOrganizzazione_Nazione.Text)
            rsFS.Fields("RappresentanteFiscale_IdPaese").Value = Trim(txtRappresentanteFiscale_IdPaese.Text)
            rsFS.Fields("RappresentanteFiscale_IdCodice").Value = Trim(txtRappresentanteFiscale_IdCodice.Text)
            rsFS.Fields("RappresentanteFiscale_Denominazione").Value = Trim(txtRappresentanteFiscale_Denominazione.Text)
            rsFS.Fields("RappresentanteFiscale_Nome").Value = Trim(txtRappresentanteFiscale_Nome.Text)
            rsFS.Fields("RappresentanteFiscale_Cognome").Value = Trim(txtRappresentanteFiscale_Cognome.Text)
            rsFS.Fields("INTERMEDIARIO_CF").Value = Trim(txtINTERMEDIARIO_CF.Text)
            ' Any state other than optTIPO_IMPEGNO_1 being checked, including no option checked at
            ' all, stores 2.
            If optTIPO_IMPEGNO_1.Checked Then
                rsFS.Fields("TIPO_IMPEGNO").Value = 1
            Else
                rsFS.Fields("TIPO_IMPEGNO").Value = 2
            End If
            ' The commitment date is stored as the raw, untrimmed control text, so the provider
            ' converts the string to the field's type.
            rsFS.Fields("DATAIMPEGNO").Value = txtINTERMEDIARIO_DATAIMPEGNO.Text

            ' Every save marks the header as not sent and clears errori; errori is set again at
            ' the end if any row has errors.
            rsFS.Fields("INVIATO").Value = False
            rsFS.Fields("TIPO").Value = "DTE"
            rsFS.Fields("errori").Value = 0

            ' periodo is taken from the text shown in lblPeriodo.
            rsFS.Fields("periodo").Value = lblPeriodo.Text

            rsFS.Update()
            rsFS.Close()
        Else
            rsFS = New Recordset
            rsFS.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTE'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' With no remaining sales header rows the DTE header is deleted. If none was stored,
            ' nothing happens.
            If Not rsFS.EOF Then
                'esiste, lo cancello
                rsFS.Delete()
            End If

            rsFS.Close()
        End If
        '--------------------------------------------

        '--------------------E_VAT_FVE_TESTATA----------------------
        stbModello.Panels("pgbTempo").Visible = True
        ' The maximum counts every row, Deleted ones included, because the increment at the bottom
        ' of the loop also runs for skipped rows. The bar therefore ends exactly at its maximum.
        stbModello.Panels("pgbTempo").ProgressBarMaxValue = dsVT.Tables("VENDITE_TESTATA").Rows.Count
        stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarMinValue

        For i As Integer = 0 To dsVT.Tables("VENDITE_TESTATA").Rows.Count - 1
            Dim riga As DataRow = dsVT.Tables("VENDITE_TESTATA").Rows(i)

            ' Deleted rows are skipped. Their stored copies were already removed by the delete
            ' above, so leaving them out is what drops them from the database.
            If riga.RowState <> DataRowState.Deleted Then
                'controllo che esiste il riferimento su VENDITE_TESTATA
                rsVT = New Recordset
                ' IDTESTATA is concatenated without quotes, so the SQL treats it as a number. When
                ' the delete above has run, this lookup finds only a record written earlier in
                ' this same loop, meaning a repeated IDTESTATA in the dataset, which is then
                ' overwritten. Otherwise a new record is added.
                rsVT.Open("SELECT * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & riga("IDTESTATA") & "" _
                          , Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                If rsVT.EOF Then
                    rsVT.AddNew()
                End If

                rsVT.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
                rsVT.Fields("CodiceAZ").Value = basModulo.CodiceAz
                ' The CF_ text columns are trimmed, while document type, date, number, the
                ' Rettifica fields and errori are passed through unchanged.
                rsVT.Fields("IDTESTATA").Value = riga("IDTESTATA")
                rsVT.Fields("CF_IdFiscaleIVA_IdPaese").Value = Trim(riga("CF_IdFiscaleIVA_IdPaese"))
                rsVT.Fields("CF_IdFiscaleIVA_IdCodice").Value = Trim(riga("CF_IdFiscaleIVA_IdCodice"))
                rsVT.Fields("CF_CodiceFiscale").Value = Trim(riga("CF_CodiceFiscale"))
                rsVT.Fields("CF_Denominazione").Value = Trim(riga("CF_Denominazione"))
                rsVT.Fields("CF_Nome").Value = Trim(riga("CF_Nome"))
                rsVT.Fields("CF_Cognome").Value = Trim(riga("CF_Cognome"))
                rsVT.Fields("CF_Sede_Indirizzo").Value = Trim(riga("CF_Sede_Indirizzo"))
                rsVT.Fields("CF_Sede_NumeroCivico").Value = Trim(riga("CF_Sede_NumeroCivico"))
                rsVT.Fields("CF_Sede_CAP").Value = Trim(riga("CF_Sede_CAP"))
                rsVT.Fields("CF_Sede_Comune").Value = Trim(riga("CF_Sede_Comune"))
                rsVT.Fields("CF_Sede_Provincia").Value = Trim(riga("CF_Sede_Provincia"))
                rsVT.Fields("CF_Sede_Nazione").Value = Trim(riga("CF_Sede_Nazione"))
                rsVT.Fields("CF_StabileOrganizzazione_Indirizzo").Value = Trim(riga("CF_StabileOrganizzazione_Indirizzo"))
                rsVT.Fields("CF_StabileOrganizzazione_NumeroCivico").Value = Trim(riga("CF_StabileOrganizzazione_NumeroCivico"))
                rsVT.Fields("CF_StabileOrganizzazione_CAP").Value = Trim(riga("CF_StabileOrganizzazione_CAP"))
                rsVT.Fields("CF_StabileOrganizzazione_Comune").Value = Trim(riga("CF_StabileOrganizzazione_Comune"))
                rsVT.Fields("CF_StabileOrganizzazione_Provincia").Value = Trim(riga("CF_StabileOrganizzazione_Provincia"))
                rsVT.Fields("CF_StabileOrganizzazione_Nazione").Value = Trim(riga("CF_StabileOrganizzazione_Nazione"))
                rsVT.Fields("CF_RappresentanteFiscale_IdPaese").Value = Trim(riga("CF_RappresentanteFiscale_IdPaese"))
                rsVT.Fields("CF_RappresentanteFiscale_IdCodice").Value = Trim(riga("CF_RappresentanteFiscale_IdCodice"))
                rsVT.Fields("CF_RappresentanteFiscale_Denominazione").Value = Trim(riga("CF_RappresentanteFiscale_Denominazione"))
                rsVT.Fields("CF_RappresentanteFiscale_Nome").Value = Trim(riga("CF_RappresentanteFiscale_Nome"))
                rsVT.Fields("CF_RappresentanteFiscale_Cognome").Value = Trim(riga("CF_RappresentanteFiscale_Cognome"))
                rsVT.Fields("TipoDocumento").Value = riga("TipoDocumento")
                rsVT.Fields("Data").Value = riga("Data")
                rsVT.Fields("Numero").Value = riga("Numero")
                rsVT.Fields("Rettifica_IdFile").Value = riga("Rettifica_IdFile")
                rsVT.Fields("Rettifica_Posizione").Value = riga("Rettifica_Posizione")
                rsVT.Fields("errori").Value = riga("errori")

                ' ErroriFRONTESPIZIO is a form-level flag. Salva sets it but never clears it, so a
                ' True value held before the call stays True. It is read after all four loops to
                ' mark both headers.
                If riga("errori") = True Then ErroriFRONTESPIZIO = True

                rsVT.Update()
                rsVT.Close()


                ' The ID is written back into the dataset row so the in-memory data matches what
                ' was stored, which matters when the ID was newly assigned above. Editing an
                ' Unchanged row turns its RowState into Modified.
                riga.BeginEdit()
                riga("IDCOMUNICAZIONE") = IDCOMUNICAZIONE
                riga.EndEdit()
            End If

            ' This runs for every row, Deleted or not, matching the maximum set before the loop.
            stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1
        Next
        '--------------------------------------------

        '--------------------E_VAT_FVE_CORPO----------------------
        stbModello.Panels("pgbTempo").Visible = True
        stbModello.Panels("pgbTempo").ProgressBarMaxValue = dsVC.Tables("VENDITE_CORPO").Rows.Count
        stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarMinValue

        For i As Integer = 0 To dsVC.Tables("VENDITE_CORPO").Rows.Count - 1
            Dim riga As DataRow = dsVC.Tables("VENDITE_CORPO").Rows(i)

            If riga.RowState <> DataRowState.Deleted Then
                'controllo che esiste il riferimento su VENDITE_CORPO
                rsVC = New Recordset
                ' Detail rows are keyed by ID, IDTESTATA and IDCORPO together. The same
                ' insert-or-overwrite rule as for the header rows applies, so a repeated key pair
                ' in the dataset leaves only the last row stored.
                rsVC.Open("SELECT * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & riga("IDTESTATA") & " AND IDCORPO=" & riga("IDCORPO") & "" _
                          , Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                If rsVC.EOF Then
                    rsVC.AddNew()
                End If

                rsVC.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
                rsVC.Fields("IDTESTATA").Value = riga("IDTESTATA")
                rsVC.Fields("IDCORPO").Value = riga("IDCORPO")
                ' CodiceAZ comes from the current basModulo.CodiceAz value, not from the dataset
                ' row, so every stored row of this save gets the same code.
                rsVC.Fields("CodiceAZ").Value = basModulo.CodiceAz

                ' Amount, tax and rate are passed through with no rounding or conversion here.
                rsVC.Fields("ImponibileImporto").Value = riga("ImponibileImporto")
                rsVC.Fields("Imposta").Value = riga("Imposta")
                rsVC.Fields("Aliquota").Value = riga("Aliquota")
                If IsDBNull(riga("Natura")) = False Then
                    ' Natura keeps at most its first four characters, which are then trimmed. For
                    ' example, " AB XYZ" becomes " AB " and then "AB". A DBNull value is stored as
                    ' an empty string rather than Null.
                    rsVC.Fields("Natura").Value = Trim(Mid(riga("Natura"), 1, 4))
                Else
                    rsVC.Fields("Natura").Value = ""
                End If
                rsVC.Fields("Detraibile").Value = riga("Detraibile")
                rsVC.Fields("Deducibile").Value = riga("Deducibile")

                ' DataRow column lookup ignores case by default, so "EsigibilitaIVA" and
                ' "esigibilitaiva" reach the same column. Only the first character is stored, and
                ' DBNull becomes an empty string.
                If IsDBNull(riga("EsigibilitaIVA")) = False Then
                    rsVC.Fields("esigibilitaiva").Value = Mid(riga("esigibilitaiva"), 1, 1)
                Else
                    rsVC.Fields("esigibilitaiva").Value = ""
                End If

                rsVC.Update()
                rsVC.Close()

                riga.BeginEdit()
                riga("IDCOMUNICAZIONE") = IDCOMUNICAZIONE
                riga.EndEdit()
            End If
            stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1
        Next
        '--------------------------------------------


        '--------------------E_VAT_FRONTESPIZIO TIPO DTR----------------------
        If ErroriACQUISTI_TESTATA Then
            'controllo che esiste il riferimento su FRONTESPIZIO
            rsFS = New Recordset
            ' This mirrors the DTE block for the purchase side with TIPO 'DTR', so both headers
            ' carry the same declarant and intermediary data from the form.
            rsFS.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTR'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If rsFS.EOF Then
                'non esiste, lo aggiungo
                rsFS.AddNew()
                rsFS.Fields("DataCreazione").Value = Now
                rsFS.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
            End If

            rsFS.Fields("CodiceAZ").Value = basModulo.CodiceAz
            rsFS.Fields("Dichiarante_CodiceFiscale").Value = Trim(txtDichiarante_CodiceFiscale.Text)
            rsFS.Fields("Dichiarante_Carica").Value = cmbDichiarante_Carica.SelectedValue
            rsFS.Fields("CodiceFiscale").Value = Trim(txtCodiceFiscale.Text)
            rsFS.Fields("IdFiscaleIVA_IdPaese").Value = Trim(txtIdFiscaleIVA_IdPaese.Text)
            rsFS.Fields("IdFiscaleIVA_IdCodice").Value = Trim(txtIdFiscaleIVA_IdCodice.Text)
            rsFS.Fields("Denominazione").Value = Trim(txtDenominazione.Text)
            rsFS.Fields("Nome").Value = Trim(txtNome.Text)
            rsFS.Fields("Cognome").Value = Trim(txtCognome.Text)
            rsFS.Fields("Sede_Indirizzo").Value = Trim(txtSede_Indirizzo.Text)
            rsFS.Fields("Sede_NumeroCivico").Value = Trim(txtSede_NumeroCivico.Text)
            rsFS.Fields("Sede_CAP").Value = Trim(txtSede_CAP.Text)
            rsFS.Fields("Sede_Comune").Value = Trim(txtSede_Comune.Text)
            rsFS.Fields("Sede_Provincia").Value = Trim(txtSede_Provincia.Text)
            rsFS.Fields("Sede_Nazione").Value = Trim(txtSede_Nazione.Text)
            rsFS.Fields("StabileOrganizzazione_Indirizzo").Value = Trim(txtStabileOrganizzazione_Indirizzo.Text)
            rsFS.Fields("StabileOrganizzazione_NumeroCivico").Value = Trim(txtStabileOrganizzazione_NumeroCivico.Text)
            rsFS.Fields("StabileOrganizzazione_CAP").Value = Trim(txtStabileOrganizzazione_CAP.Text)
            rsFS.Fields("StabileOrganizzazione_Comune").Value = Trim(txtStabileOrganizzazione_Comune.Text)
            rsFS.Fields("StabileOrganizzazione_Provincia").Value = Trim(txtStabileOrganizzazione_Provincia.Text)
            rsFS.Fields("StabileOrganizzazione_Nazione").Value = Trim(txtStabileOrganizzazione_Nazione.Text)
            rsFS.Fields("RappresentanteFiscale_IdPaese").Value = Trim(txtRappresentanteFiscale_IdPaese.Text)
            rsFS.Fields("RappresentanteFiscale_IdCodice").Value = Trim(txtRappresentanteFiscale_IdCodice.Text)
            rsFS.Fields("RappresentanteFiscale_Denominazione").Value = Trim(txtRappresentanteFiscale_Denominazione.Text)
            rsFS.Fields("RappresentanteFiscale_Nome").Value = Trim(txtRappresentanteFiscale_Nome.Text)
            rsFS.Fields("RappresentanteFiscale_Cognome").Value = Trim(txtRappresentanteFiscale_Cognome.Text)
            rsFS.Fields("INTERMEDIARIO_CF").Value = Trim(txtINTERMEDIARIO_CF.Text)
            If optTIPO_IMPEGNO_1.Checked Then
                rsFS.Fields("TIPO_IMPEGNO").Value = 1
            Else
                rsFS.Fields("TIPO_IMPEGNO").Value = 2
            End If
            rsFS.Fields("DATAIMPEGNO").Value = txtINTERMEDIARIO_DATAIMPEGNO.Text

            rsFS.Fields("INVIATO").Value = False
            rsFS.Fields("TIPO").Value = "DTR"
            rsFS.Fields("errori").Value = 0

            rsFS.Fields("periodo").Value = lblPeriodo.Text

            ' This later assignment is the one stored; it is still replaced at the end if any row
            ' has errors.
            rsFS.Fields("errori").Value = False

            ' The value read back is the ID used in the lookup or set on AddNew, so the purchase
            ' rows below keep the same ID.
            IDCOMUNICAZIONE = rsFS.Fields("IDCOMUNICAZIONE").Value

            rsFS.Update()
            rsFS.Close()
        Else
            rsFS = New Recordset
            rsFS.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTR'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' With no remaining purchase header rows the DTR header is removed.
            If Not rsFS.EOF Then
                'esiste, lo cancello
                rsFS.Delete()
            End If

            rsFS.Close()
        End If
        '--------------------------------------------

        '--------------------E_VAT_FAC_TESTATA----------------------

        stbModello.Panels("pgbTempo").Visible = True
        ' The progress bar restarts from its minimum for each table, sized by that table's full
        ' row count.
        stbModello.Panels("pgbTempo").ProgressBarMaxValue = dsAT.Tables("ACQUISTI_TESTATA").Rows.Count
        stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarMinValue

        For i As Integer = 0 To dsAT.Tables("ACQUISTI_TESTATA").Rows.Count - 1
            Dim riga As DataRow = dsAT.Tables("ACQUISTI_TESTATA").Rows(i)

            If riga.RowState <> DataRowState.Deleted Then
                'controllo che esiste il riferimento su ACQUISTI_TESTATA
                rsAT = New Recordset
                ' Purchase header rows follow the same lookup, insert-or-overwrite and
                ' skip-Deleted rules as the sales header rows.
                rsAT.Open("SELECT * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & riga("IDTESTATA") & "" _
                          , Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                If rsAT.EOF Then
                    rsAT.AddNew()
                End If

                rsAT.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
                rsAT.Fields("CodiceAZ").Value = basModulo.CodiceAz
                rsAT.Fields("IDTESTATA").Value = riga("IDTESTATA")
                rsAT.Fields("CF_IdFiscaleIVA_IdPaese").Value = Trim(riga("CF_IdFiscaleIVA_IdPaese"))
                rsAT.Fields("CF_IdFiscaleIVA_IdCodice").Value = Trim(riga("CF_IdFiscaleIVA_IdCodice"))
                rsAT.Fields("CF_CodiceFiscale").Value = Trim(riga("CF_CodiceFiscale"))
                rsAT.Fields("CF_Denominazione").Value = Trim(riga("CF_Denominazione"))
                rsAT.Fields("CF_Nome").Value = Trim(riga("CF_Nome"))
                rsAT.Fields("CF_Cognome").Value = Trim(riga("CF_Cognome"))
                rsAT.Fields("CF_Sede_Indirizzo").Value = Trim(riga("CF_Sede_Indirizzo"))
                rsAT.Fields("CF_Sede_NumeroCivico").Value = Trim(riga("CF_Sede_NumeroCivico"))
                rsAT.Fields("CF_Sede_CAP").Value = Trim(riga("CF_Sede_CAP"))
                rsAT.Fields("CF_Sede_Comune").Value = Trim(riga("CF_Sede_Comune"))
                rsAT.Fields("CF_Sede_Provincia").Value = Trim(riga("CF_Sede_Provincia"))
                rsAT.Fields("CF_Sede_Nazione").Value = Trim(riga("CF_Sede_Nazione"))
                rsAT.Fields("CF_StabileOrganizzazione_Indirizzo").Value = Trim(riga("CF_StabileOrganizzazione_Indirizzo"))
                rsAT.Fields("CF_StabileOrganizzazione_NumeroCivico").Value = Trim(riga("CF_StabileOrganizzazione_NumeroCivico"))
                rsAT.Fields("CF_StabileOrganizzazione_CAP").Value = Trim(riga("CF_StabileOrganizzazione_CAP"))
                rsAT.Fields("CF_StabileOrganizzazione_Comune").Value = Trim(riga("CF_StabileOrganizzazione_Comune"))
                rsAT.Fields("CF_StabileOrganizzazione_Provincia").Value = Trim(riga("CF_StabileOrganizzazione_Provincia"))
                rsAT.Fields("CF_StabileOrganizzazione_Nazione").Value = Trim(riga("CF_StabileOrganizzazione_Nazione"))
                rsAT.Fields("CF_RappresentanteFiscale_IdPaese").Value = Trim(riga("CF_RappresentanteFiscale_IdPaese"))
                rsAT.Fields("CF_RappresentanteFiscale_IdCodice").Value = Trim(riga("CF_RappresentanteFiscale_IdCodice"))
                rsAT.Fields("CF_RappresentanteFiscale_Denominazione").Value = Trim(riga("CF_RappresentanteFiscale_Denominazione"))
                rsAT.Fields("CF_RappresentanteFiscale_Nome").Value = Trim(riga("CF_RappresentanteFiscale_Nome"))
                rsAT.Fields("CF_RappresentanteFiscale_Cognome").Value = Trim(riga("CF_RappresentanteFiscale_Cognome"))
                rsAT.Fields("TipoDocumento").Value = riga("TipoDocumento")
                rsAT.Fields("Data").Value = riga("Data")
                rsAT.Fields("Numero").Value = riga("Numero")
                ' Purchase headers also carry DataRegistrazione, which the sales headers do not.
                rsAT.Fields("DataRegistrazione").Value = riga("DataRegistrazione")
                rsAT.Fields("Rettifica_IdFile").Value = riga("Rettifica_IdFile")
                rsAT.Fields("Rettifica_Posizione").Value = riga("Rettifica_Posizione")
                rsAT.Fields("errori").Value = riga("errori")

                ' Purchase rows raise the same shared error flag as sales rows.
                If riga("errori") = True Then ErroriFRONTESPIZIO = True

                rsAT.Update()
                rsAT.Close()

                ' The ID is written back so the purchase dataset also reflects the stored ID.
                riga.BeginEdit()
                riga("IDCOMUNICAZIONE") = IDCOMUNICAZIONE
                riga.EndEdit()
            End If

            stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1
        Next

        '--------------------------------------------

        '--------------------E_VAT_FAC_CORPO----------------------
        stbModello.Panels("pgbTempo").Visible = True
        stbModello.Panels("pgbTempo").ProgressBarMaxValue = dsAC.Tables("ACQUISTI_CORPO").Rows.Count
        stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarMinValue

        For i As Integer = 0 To dsAC.Tables("ACQUISTI_CORPO").Rows.Count - 1
            Dim riga As DataRow = dsAC.Tables("ACQUISTI_CORPO").Rows(i)

            If riga.RowState <> DataRowState.Deleted Then
                'controllo che esiste il riferimento su ACQUISTI_CORPO
                rsAC = New Recordset
                ' Purchase detail rows are keyed by ID, IDTESTATA and IDCORPO, with the same
                ' overwrite rule on repeated keys.
                rsAC.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & riga("IDTESTATA") & " AND IDCORPO=" & riga("IDCORPO") & "" _
                          , Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                If rsAC.EOF Then
                    rsAC.AddNew()
                End If

                rsAC.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONE
                rsAC.Fields("IDTESTATA").Value = riga("IDTESTATA")
                rsAC.Fields("IDCORPO").Value = riga("IDCORPO")
                rsAC.Fields("CodiceAZ").Value = basModulo.CodiceAz

                rsAC.Fields("ImponibileImporto").Value = riga("ImponibileImporto")
                rsAC.Fields("Imposta").Value = riga("Imposta")
                rsAC.Fields("Aliquota").Value = riga("Aliquota")
                ' Natura follows the same rule as on the sales side: first four characters,
                ' trimmed, with DBNull stored as an empty string.
                If IsDBNull(riga("Natura")) = False Then
                    rsAC.Fields("Natura").Value = Trim(Mid(riga("Natura"), 1, 4))
                Else
                    rsAC.Fields("Natura").Value = ""
                End If
                rsAC.Fields("Detraibile").Value = riga("Detraibile")
                rsAC.Fields("Deducibile").Value = riga("Deducibile")
                ' Only the first character is stored, and DBNull becomes an empty string.
                If IsDBNull(riga("EsigibilitaIVA")) = False Then
                    rsAC.Fields("esigibilitaiva").Value = Mid(riga("esigibilitaiva"), 1, 1)
                Else
                    rsAC.Fields("esigibilitaiva").Value = ""
                End If

                rsAC.Update()
                rsAC.Close()

                riga.BeginEdit()
                riga("IDCOMUNICAZIONE") = IDCOMUNICAZIONE
                riga.EndEdit()
            End If
            stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1
        Next
        '--------------------------------------------

        stbModello.Panels("pgbTempo").Visible = False
        ' The interface is released before the error update and the commit; the wait cursor is not
        ' set again after this.
        Cursor.Current = Cursors.Default
        Enabled = True

        ' Jet stores True as -1, so both headers are flagged. The UPDATE for a header removed
        ' above matches no record and changes nothing.
        If ErroriFRONTESPIZIO Then
            Base.Execute("UPDATE FRONTESPIZIO SET ERRORI=-1 WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTE'")
            Base.Execute("UPDATE FRONTESPIZIO SET ERRORI=-1 WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTR'")
            stbModello.Panels("lblPresenzaDiErrori").Visible = True

        End If
        ' The commit makes the deletes and all the rewrites visible together.
        Base.CommitTrans()
        TransazioneAperta = False
        ' Exit Sub keeps the normal path from falling into errHandler.
        Exit Sub

errHandler:
        ' The interface is restored before GestioneERRORE is called.
        Cursor.Current = Cursors.Default
        Enabled = True
        ' Any answer other than "N" resumes at the statement after the one that failed, with the
        ' transaction still open. The save then goes on and can still reach CommitTrans.
        If Not GestioneERRORE(Err.Number, Err.Description, Me.Text & " Salva", False) = "N" Then Resume Next
        ' On "N" the open transaction is rolled back, undoing every delete and write of this call,
        ' and End then stops the whole application instead of returning to the caller.
        If TransazioneAperta Then Base.RollbackTrans()
        End
    End Sub

End Class
