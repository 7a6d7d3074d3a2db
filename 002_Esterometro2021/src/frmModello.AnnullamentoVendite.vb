' Saves a cancellation of one sales header as a new communication. It first looks up the
' transmission ID of the file sent for the model currently loaded in the form, under that model's
' ID. It then gives the form a new communication ID and, in one transaction, writes a DTE
' front-page record flagged as a cancellation from the form's declarant fields. It also copies the
' matching rows of dsVT and dsVC into VENDITE_TESTATA and VENDITE_CORPO under the new ID. The
' status-bar progress panel is reused for both copy passes.
Imports ADODB
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.EditControls
Imports Janus.Windows.UI.StatusBar
Imports clsFilexmlFatture


Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    Private Sub SalvaAnnullamentoVendite(ByVal IDTestata As Long)

        ' Any failure jumps to errorHandler, where InTransazione decides whether there is an open
        ' transaction to roll back.
        On Error GoTo errorHandler

        ' The current ID has to be kept before it is replaced below, because the FILECREATI lookup
        ' must use the ID of the model that was sent, not the new one.
        Dim MyIDComunicazione As Long = Me.IDCOMUNICAZIONE
        ' Stays empty when no file with a transmission ID is found, and then the empty string is
        ' written as Rettifica_IdFile on every copied header.
        Dim xIDInvio As String = ""
        Dim InTransazione As Boolean = False

        ' From here on Me.IDCOMUNICAZIONE holds the value returned by the counter lookup, and the
        ' front page and every inserted row use it.
        IDCOMUNICAZIONE = basModulo.TrovaIDContatore
        Dim RdoAnnulla As New Recordset

        'Siccome il Modello creato era stato inviato, bisogna recuperarne l'IDINVIO
        '(che poi verrà inserito nella Testata della Comunicazione DTE di Annullamento 
        '- il Rettifica_IDFile nella tabella delle VENDITE_TESTATA)

        RdoAnnulla = New Recordset
        ' LEN(IDINVIO)>0 leaves out files without a transmission ID. If several rows match, only
        ' the first one the recordset returns is read.
        RdoAnnulla.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & MyIDComunicazione & " AND LEN(IDINVIO)>0", Base, adOpenDynamic, adLockOptimistic)
        If Not RdoAnnulla.EOF Then xIDInvio = RdoAnnulla!IDInvio
        RdoAnnulla.Close()
        RdoAnnulla = Nothing

        ' The transaction starts after the read-only lookup, so the front page and all copied rows
        ' are committed together or not at all.
        Base.BeginTrans()
        InTransazione = True

        RdoAnnulla = New Recordset
        ' If a DTE front page already exists for the new ID, it is updated rather than duplicated.
        ' DataCreazione and the ID are set only on a newly added row.
        RdoAnnulla.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & Me.IDCOMUNICAZIONE & " AND TIPO='DTE'", Base, adOpenDynamic, adLockOptimistic)
        If RdoAnnulla.EOF Then
            RdoAnnulla.AddNew()
            RdoAnnulla!DataCreazione = Now
            RdoAnnulla!IDCOMUNICAZIONE = Me.IDCOMUNICAZIONE
        End If
        RdoAnnulla!CodiceAZ = basModulo.CodiceAz
        RdoAnnulla!Dichiarante_CodiceFiscale = txtDichiarante_CodiceFiscale.Text
        RdoAnnulla!Dichiarante_Carica = cmbDichiarante_Carica.SelectedValue
        RdoAnnulla!CodiceFiscale = txtCodiceFiscale.Text
        RdoAnnulla!IdFiscaleIVA_IdPaese = txtIdFiscaleIVA_IdPaese.Text
        RdoAnnulla!IdFiscaleIVA_IdCodice = txtIdFiscaleIVA_IdCodice.Text
        RdoAnnulla!Denominazione = txtDenominazione.Text
        RdoAnnulla!Nome = txtNome.Text
        RdoAnnulla!Cognome = txtCognome.Text
        RdoAnnulla!Sede_Indirizzo = txtSede_Indirizzo.Text
        RdoAnnulla!Sede_NumeroCivico = txtSede_NumeroCivico.Text
        RdoAnnulla!Sede_CAP = txtSede_CAP.Text
        RdoAnnulla!Sede_Comune = txtSede_Comune.Text
        RdoAnnulla!Sede_Provincia = txtSede_Provincia.Text
        RdoAnnulla!Sede_Nazione = txtSede_Nazione.Text
        RdoAnnulla!StabileOrganizzazione_Indirizzo = txtStabileOrganizzazione_Indirizzo.Text
        RdoAnnulla!StabileOrganizzazione_NumeroCivico = txtStabileOrganizzazione_NumeroCivico.Text
        RdoAnnulla!StabileOrganizzazione_CAP = txtStabileOrganizzazione_CAP.Text
        RdoAnnulla!StabileOrganizzazione_Comune = txtStabileOrganizzazione_Comune.Text
        RdoAnnulla!StabileOrganizzazione_Provincia = txtStabileOrganizzazione_Provincia.Text
        RdoAnnulla!StabileOrganizzazione_Nazione = txtStabileOrganizzazione_Nazione.Text
        RdoAnnulla!RappresentanteFiscale_IdPaese = txtRappresentanteFiscale_IdPaese.Text
        RdoAnnulla!RappresentanteFiscale_IdCodice = txtRappresentanteFiscale_IdCodice.Text
        RdoAnnulla!RappresentanteFiscale_Denominazione = txtRappresentanteFiscale_Denominazione.Text
        RdoAnnulla!RappresentanteFiscale_Nome = txtRappresentanteFiscale_Nome.Text
        RdoAnnulla!RappresentanteFiscale_Cognome = txtRappresentanteFiscale_Cognome.Text
        RdoAnnulla!INTERMEDIARIO_CF = txtINTERMEDIARIO_CF.Text
        ' The stored commitment type is 1 when the first option is checked and 2 in every other
        ' case.
        If optTIPO_IMPEGNO_1.Checked Then
            RdoAnnulla!TIPO_IMPEGNO = 1
        Else
            RdoAnnulla!TIPO_IMPEGNO = 2
        End If
        RdoAnnulla!DATAIMPEGNO = txtINTERMEDIARIO_DATAIMPEGNO.Text
        ' The record is stored as not yet sent, of type DTE, and marked as a cancellation.
        RdoAnnulla!INVIATO = False
        RdoAnnulla!TIPO = "DTE"
        RdoAnnulla!ANNULLAMENTO = True
        RdoAnnulla.Update()
        RdoAnnulla.Close()
        RdoAnnulla = Nothing

        stbModello.Panels("pgbTempo").Visible = True
        ' The maximum is the full row count, including deleted and non-matching rows, because the
        ' bar is advanced on every iteration. With 5 rows and 1 match, it is advanced 5 times and
        ' ends at its maximum.
        stbModello.Panels("pgbTempo").ProgressBarMaxValue = dsVT.Tables("VENDITE_TESTATA").Rows.Count
        stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarMinValue

        Dim RdoTest As New Recordset
        ' The recordset over the whole table is used here only to append rows through AddNew.
        RdoTest.Open("SELECT * FROM VENDITE_TESTATA", Base, adOpenKeyset, adLockOptimistic)
        For indice = 0 To dsVT.Tables("VENDITE_TESTATA").Rows.Count - 1
            With dsVT.Tables("VENDITE_TESTATA").Rows(indice)
                ' Deleted rows are skipped because reading Item on a deleted DataRow throws an
                ' exception.
                If .RowState <> DataRowState.Deleted Then
                    ' Only rows belonging to the given header are copied. Other rows still advance
                    ' the progress bar.
                    If IDTestata = .Item("IDTESTATA") Then
                        RdoTest.AddNew()
                        ' The copy keeps the original IDTESTATA but carries the new communication
                        ' ID, so the cancellation points to the same document under the new
                        ' communication.
                        RdoTest!IDCOMUNICAZIONE = IDCOMUNICAZIONE
                        RdoTest!CodiceAZ = basModulo.CodiceAz
                        RdoTest!IDTESTATA = .Item("IDTESTATA")
                        RdoTest!CF_IdFiscaleIVA_IdPaese = .Item("CF_IdFiscaleIVA_IdPaese")
                        RdoTest!CF_IdFiscaleIVA_IdCodice = .Item("CF_IdFiscaleIVA_IdCodice")
                        RdoTest!CF_CodiceFiscale = .Item("CF_CodiceFiscale")
                        RdoTest!CF_Denominazione = .Item("CF_Denominazione")
                        RdoTest!CF_Nome = .Item("CF_Nome")
                        RdoTest!CF_Cognome = .Item("CF_Cognome")
                        RdoTest!CF_Sede_Indirizzo = .Item("CF_Sede_Indirizzo")
                        RdoTest!CF_Sede_NumeroCivico = .Item("CF_Sede_NumeroCivico")
                        RdoTest!CF_Sede_CAP = .Item("CF_Sede_CAP")
                        RdoTest!CF_Sede_Comune = .Item("CF_Sede_Comune")
                        RdoTest!CF_Sede_Provincia = .Item("CF_Sede_Provincia")
                        RdoTest!CF_Sede_Nazione = .Item("CF_Sede_Nazione")
                        RdoTest!CF_StabileOrganizzazione_Indirizzo = .Item("CF_StabileOrganizzazione_Indirizzo")
                        RdoTest!CF_StabileOrganizzazione_NumeroCivico = .Item("CF_StabileOrganizzazione_NumeroCivico")
                        RdoTest!CF_StabileOrganizzazione_CAP = .Item("CF_StabileOrganizzazione_CAP")
                        RdoTest!CF_StabileOrganizzazione_Comune = .Item("CF_StabileOrganizzazione_Comune")
                        RdoTest!CF_StabileOrganizzazione_Provincia = .Item("CF_StabileOrganizzazione_Provincia")
                        RdoTest!CF_StabileOrganizzazione_Nazione = .Item("CF_StabileOrganizzazione_Nazione")
                        RdoTest!CF_RappresentanteFiscale_IdPaese = .Item("CF_RappresentanteFiscale_IdPaese")
                        RdoTest!CF_RappresentanteFiscale_IdCodice = .Item("CF_RappresentanteFiscale_IdCodice")
                        RdoTest!CF_RappresentanteFiscale_Denominazione = .Item("CF_RappresentanteFiscale_Denominazione")
                        RdoTest!CF_RappresentanteFiscale_Nome = .Item("CF_RappresentanteFiscale_Nome")
                        RdoTest!CF_RappresentanteFiscale_Cognome = .Item("CF_RappresentanteFiscale_Cognome")
                        RdoTest!TipoDocumento = .Item("TipoDocumento")
                        RdoTest!Data = .Item("Data")
                        RdoTest!Numero = .Item("Numero")
                        ' Every copied header gets the transmission ID found at the start, while
                        ' Rettifica_Posizione comes from the row itself.
                        RdoTest!Rettifica_IdFile = xIDInvio
                        RdoTest!Rettifica_Posizione = .Item("Rettifica_Posizione")
                        RdoTest.Update()
                    End If
                End If
                stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1
                ' DoEvents lets the status bar repaint and the form process messages during the
                ' loop.
                System.Windows.Forms.Application.DoEvents()

            End With
        Next indice
        RdoTest.Close()

        stbModello.Panels("pgbTempo").Visible = True
        ' The second pass resets the same panel to the body row count and starts again from its
        ' minimum.
        stbModello.Panels("pgbTempo").ProgressBarMaxValue = dsVC.Tables("VENDITE_CORPO").Rows.Count
        stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarMinValue

        Dim RdoCorp As New Recordset
        RdoCorp.Open("SELECT * FROM VENDITE_CORPO", Base, adOpenKeyset, adLockOptimistic)
        For indice = 0 To dsVC.Tables("VENDITE_CORPO").Rows.Count - 1
            With dsVC.Tables("VENDITE_CORPO").Rows(indice)
                If .RowState <> DataRowState.Deleted Then
                    ' Body rows are selected through the same IDTESTATA as the header, so only
                    ' lines of that document are copied.
                    If IDTestata = .Item("IDTESTATA") Then
                        RdoCorp.AddNew()
                        RdoCorp!IDCOMUNICAZIONE = IDCOMUNICAZIONE
                        RdoCorp!IDTESTATA = .Item("IDTESTATA")
                        RdoCorp!IDCORPO = .Item("IDCORPO")
                        RdoCorp!CodiceAZ = basModulo.CodiceAz
                        RdoCorp!ImponibileImporto = .Item("ImponibileImporto")
                        RdoCorp!Imposta = .Item("Imposta")
                        RdoCorp!Aliquota = .Item("Aliquota")
                        RdoCorp!Natura = .Item("Natura")
                        RdoCorp!Detraibile = .Item("Detraibile")
                        RdoCorp!Deducibile = .Item("Deducibile")
                        RdoCorp.Update()
                    End If
                End If
                stbModello.Panels("pgbTempo").ProgressBarValue = stbModello.Panels("pgbTempo").ProgressBarValue + 1
                System.Windows.Forms.Application.DoEvents()
            End With
        Next indice
        RdoCorp.Close()
        ' The commit happens only after both tables are written. Clearing the flag keeps the
        ' handler from rolling back a committed transaction.
        Base.CommitTrans()
        InTransazione = False

        Exit Sub

errorHandler:

        ' The default cursor is restored and the form re-enabled, so that it is usable again after
        ' a failure.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Me.Enabled = True

        ' Everything written since the header was started is undone. Any answer other than "N"
        ' then leaves the save with nothing stored. "N" ends the whole application.
        If InTransazione Then Base.RollbackTrans()
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " Salva", False) <> "N" Then
            Exit Sub
        End If

        End

    End Sub

End Class
