' Collects a foreign counterparty and an invoice header from the form into the shared fields of
' basModulo, and keeps the party boxes consistent while they are edited. Salva copies the boxes,
' fixed placeholders, dates and up to 11 tax lines from the grid into basModulo, and for a
' correction also stores the send identifier in FRONTESPIZIO. The TextChanged handlers stop a
' company name and a person name from being filled at the same time, both for the counterparty and
' for the fiscal representative. CaricaAnagraficaRestante fills address and representative boxes
' that are still empty from the first matching invoice in the purchase or sales header table. The
' correction-position handler looks up the earlier XML file name in FILECREATI.
Imports Esterometro2021.basModulo

Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only fills basModulo from the controls; the Rettifica branch at the end is its only database
    ''' write.
    ''' </summary>
    Private Sub Salva()

        'INPUT FRONTE SPIZIO
        basModulo.CF_IdFiscaleIVA_IdPaese = txtCF_IdFiscaleIVA_IdPaese.Text
        basModulo.CF_IdFiscaleIVA_IdCodice = txtCF_IdFiscaleIVA_IdCodice.Text
        ' The tax code is always saved empty, and CAP and Provincia below are fixed to "00000" and
        ' "EE" whatever the form holds.
        basModulo.CF_CodiceFiscale = ""
        basModulo.CF_Denominazione = txtCF_Denominazione.Text
        basModulo.CF_Nome = txtCF_Nome.Text
        basModulo.CF_Cognome = txtCF_Cognome.Text
        basModulo.CF_Sede_Indirizzo = txtCF_Sede_Indirizzo.Text
        basModulo.CF_Sede_NumeroCivico = txtCF_Sede_NumeroCivico.Text
        basModulo.CF_Sede_CAP = "00000"
        basModulo.CF_Sede_Comune = txtCF_Sede_Comune.Text
        basModulo.CF_Sede_Provincia = "EE"
        basModulo.CF_Sede_Nazione = txtCF_Sede_Nazione.Text
        basModulo.CF_StabileOrganizzazione_Indirizzo = txtCF_StabileOrganizzazione_Indirizzo.Text
        basModulo.CF_StabileOrganizzazione_NumeroCivico = txtCF_StabileOrganizzazione_NumeroCivico.Text
        basModulo.CF_StabileOrganizzazione_CAP = txtCF_StabileOrganizzazione_CAP.Text
        basModulo.CF_StabileOrganizzazione_Comune = txtCF_StabileOrganizzazione_Comune.Text
        basModulo.CF_StabileOrganizzazione_Provincia = txtCF_StabileOrganizzazione_Provincia.Text
        basModulo.CF_StabileOrganizzazione_Nazione = txtCF_StabileOrganizzazione_Nazione.Text
        basModulo.CF_RappresentanteFiscale_IdPaese = txtCF_RappresentanteFiscale_IdPaese.Text
        basModulo.CF_RappresentanteFiscale_IdCodice = txtCF_RappresentanteFiscale_IdCodice.Text
        basModulo.CF_RappresentanteFiscale_Denominazione = txtCF_RappresentanteFiscale_Denominazione.Text
        basModulo.CF_RappresentanteFiscale_Nome = txtCF_RappresentanteFiscale_Nome.Text
        basModulo.CF_RappresentanteFiscale_Cognome = txtCF_RappresentanteFiscale_Cognome.Text
        basModulo.TipoDocumento = cmbTipoDocumento.SelectedValue
        basModulo.Data = dtpData.Value
        ' For sales the registration date is the moment of saving and dtpDataReg is ignored; the
        ' picker is read only when Vendite is False.
        If Vendite = True Then
            basModulo.DataRegistrazione = Now
        Else
            basModulo.DataRegistrazione = dtpDataReg.Value
        End If

        basModulo.Numero = txtNumero.Text
        basModulo.Rettifica_IdFile = txtRettifica_IdFile.Text
        basModulo.Rettifica_Posizione = txtRettifica_Posizione.Value

        basModulo.ERRORI = Cerrori

        ' Resets all 11 slots, 0 to 10, so nothing is left over from an earlier save.
        For i = 0 To 10
            basModulo.ImponibileImporto(i) = 0
            basModulo.Imposta(i) = 0
            basModulo.Aliquota(i) = 0
            basModulo.Natura(i) = ""
            basModulo.Detraibile(i) = 0
            basModulo.Deducibile(i) = False
            basModulo.EsigibilitaIVA(i) = ""
        Next

        Dim riga As Janus.Windows.GridEX.GridEXRow
        ' The index i counts every grid row, not only invoice lines, and is used directly as the
        ' slot number.
        For i As Integer = 0 To rptcListaCormpo.RowCount - 1
            riga = rptcListaCormpo.GetRow(i)
            ' Only the first 11 grid rows fit the slots 0 to 10.
            If i <= 10 Then
                If Not riga Is Nothing Then
                    ' A non-record row, such as a group header, is skipped but still uses up its
                    ' index. With a header at row 0, the first line lands in slot 1 and slot 0
                    ' keeps its reset zeros.
                    If riga.RowType = Janus.Windows.GridEX.RowType.Record Then
                        basModulo.ImponibileImporto(i) = CDec(riga.Cells("ImponibileImporto").Value)
                        basModulo.Imposta(i) = CDec(riga.Cells("Imposta").Value)
                        basModulo.Aliquota(i) = CDec(riga.Cells("Aliquota").Value)
                        ' Keeps at most the first 4 characters, trimmed, so a grid value of "N2.1
                        ' - non soggette" is stored as "N2.1".
                        basModulo.Natura(i) = Trim(Strings.Left(CStr(riga.Cells("Natura").Value), 4))
                        basModulo.Detraibile(i) = CDec(riga.Cells("Detraibile").Value)
                        basModulo.Deducibile(i) = CBool(riga.Cells("Deducibile").Value)
                        ' Keeps only the first character, so "I - immediata" is stored as "I".
                        basModulo.EsigibilitaIVA(i) = Strings.Left(CStr(riga.Cells("EsigibilitaIVA").Value), 1)
                    End If
                End If
            End If
        Next

        If Rettifica = True Then
            ' Apostrophes are doubled so the text stays inside the SQL literal, e.g. ab'c becomes
            ' 'ab''c'. IDCOMUNICAZIONE is appended unquoted as a number.
            basModulo.Base.Execute("UPDATE FRONTESPIZIO SET IDINVIOSINGOLO='" & Replace(txtIDInvio.Text, "'", "''") & "' WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE)
            ' The shared connection is closed and reopened right after the update, so it is open
            ' again for the next caller.
            basModulo.Base.Close() : basModulo.Base.Open()
        End If

    End Sub
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' Answering No resets DialogResult to None, so a button-set result cannot close the form.
        ' Only Yes reaches Close and Dispose.
        If MsgBox("Annullare le modifiche in corso?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Annulla") = MsgBoxResult.No Then Me.DialogResult = DialogResult.None : Exit Sub
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Company name and person name exclude each other: any text here empties and locks Nome and
    ''' Cognome.
    ''' </summary>
    Private Sub txtCF_Denominazione_TextChanged(sender As Object, e As EventArgs) Handles txtCF_Denominazione.TextChanged
        ' Both boxes are re-enabled first, so emptying Denominazione frees them again.
        txtCF_Nome.Enabled = True
        txtCF_Cognome.Enabled = True
        If Len(txtCF_Denominazione.Text) > 0 Then
            ' Emptying these boxes raises their own TextChanged handler below in turn.
            txtCF_Nome.Text = ""
            txtCF_Cognome.Text = ""
            txtCF_Nome.Enabled = False
            txtCF_Cognome.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' One handler serves both Nome and Cognome. It tests both boxes, so text in either one empties
    ''' and locks Denominazione, and it is freed only when both are empty.
    ''' </summary>
    Private Sub txtCF_Nome_TextChanged(sender As Object, e As EventArgs) Handles txtCF_Nome.TextChanged, txtCF_Cognome.TextChanged
        txtCF_Denominazione.Enabled = True
        If Len(txtCF_Nome.Text) > 0 Then
            txtCF_Denominazione.Text = ""
            txtCF_Denominazione.Enabled = False
        End If

        If Len(txtCF_Cognome.Text) > 0 Then
            txtCF_Denominazione.Text = ""
            txtCF_Denominazione.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Same exclusion rule as for the counterparty, applied to the fiscal representative's boxes.
    ''' </summary>
    Private Sub txtCF_RappresentanteFiscale_Denominazione_TextChanged(sender As Object, e As EventArgs) Handles txtCF_RappresentanteFiscale_Denominazione.TextChanged
        txtCF_RappresentanteFiscale_Nome.Enabled = True
        txtCF_RappresentanteFiscale_Cognome.Enabled = True
        If Len(txtCF_RappresentanteFiscale_Denominazione.Text) > 0 Then
            txtCF_RappresentanteFiscale_Nome.Text = ""
            txtCF_RappresentanteFiscale_Cognome.Text = ""
            txtCF_RappresentanteFiscale_Nome.Enabled = False
            txtCF_RappresentanteFiscale_Cognome.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Serves both representative name boxes; Denominazione is locked while either holds text.
    ''' </summary>
    Private Sub txtCF_RappresentanteFiscale_Nome_TextChanged(sender As Object, e As EventArgs) Handles txtCF_RappresentanteFiscale_Nome.TextChanged, txtCF_RappresentanteFiscale_Cognome.TextChanged
        txtCF_RappresentanteFiscale_Denominazione.Enabled = True
        If Len(txtCF_RappresentanteFiscale_Nome.Text) > 0 Then
            txtCF_RappresentanteFiscale_Denominazione.Text = ""
            txtCF_RappresentanteFiscale_Denominazione.Enabled = False
        End If

        If Len(txtCF_RappresentanteFiscale_Cognome.Text) > 0 Then
            txtCF_RappresentanteFiscale_Denominazione.Text = ""
            txtCF_RappresentanteFiscale_Denominazione.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Completes a new entry from earlier invoices of the same counterparty. It only adds values
    ''' and never overwrites a box the user has already filled.
    ''' </summary>
    Private Sub CaricaAnagraficaRestante()
        Try
            Dim TBNAME As String = "ACQUISTI_TESTATA"
            Dim RS As ADODB.Recordset

            ' When an existing record is being edited, nothing is loaded.
            If Modifica = True Then Exit Sub
            RS = New ADODB.Recordset
            ' The purchase header table is the default; VENDITE_TESTATA is used only when Acquisti
            ' is False.
            If Acquisti = False Then TBNAME = "VENDITE_TESTATA"

            'AGGIORNAMENTO DA ELENCO DI FATTURE GIA' INSERITE
            If Len(txtCF_IdFiscaleIVA_IdCodice.Text) > 0 Then
                ' The match needs the company code plus every identity and address box to be
                ' equal, each passed through FmtSQLPar. TOP 1 has no ORDER BY, so any one matching
                ' row may be chosen.
                RS.Open("SELECT TOP 1 * From " & TBNAME & " WHERE CodiceAz='" & CodiceAz & "' AND CF_IdFiscaleIVA_IdPaese='" & basModulo.FmtSQLPar(txtCF_IdFiscaleIVA_IdPaese.Text) & "' AND CF_IdFiscaleIVA_IdCodice='" & basModulo.FmtSQLPar(txtCF_IdFiscaleIVA_IdCodice.Text) & "' AND CF_Denominazione='" & basModulo.FmtSQLPar(txtCF_Denominazione.Text) & "' AND CF_Nome='" & basModulo.FmtSQLPar(txtCF_Nome.Text) & "' AND CF_Cognome='" & basModulo.FmtSQLPar(txtCF_Cognome.Text) & "' AND CF_Sede_Indirizzo='" & basModulo.FmtSQLPar(txtCF_Sede_Indirizzo.Text) & "' AND CF_Sede_NumeroCivico='" & basModulo.FmtSQLPar(txtCF_Sede_NumeroCivico.Text) & "' AND CF_Sede_Comune='" & basModulo.FmtSQLPar(txtCF_Sede_Comune.Text) & "' AND CF_Sede_Nazione='" & basModulo.FmtSQLPar(txtCF_Sede_Nazione.Text) & "' ", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            Else
                Exit Sub
            End If
            ' With no match the boxes stay untouched. Otherwise each box is filled only if it is
            ' empty and the stored column is not NULL.
            If RS.EOF = False Then
                If Len(txtCF_StabileOrganizzazione_Indirizzo.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_StabileOrganizzazione_Indirizzo").Value) Then txtCF_StabileOrganizzazione_Indirizzo.Text = RS.Fields("CF_StabileOrganizzazione_Indirizzo").Value
                If Len(txtCF_StabileOrganizzazione_NumeroCivico.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_StabileOrganizzazione_NumeroCivico").Value) Then txtCF_StabileOrganizzazione_NumeroCivico.Text = RS.Fields("CF_StabileOrganizzazione_NumeroCivico").Value
                If Len(txtCF_StabileOrganizzazione_CAP.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_StabileOrganizzazione_CAP").Value) Then txtCF_StabileOrganizzazione_CAP.Text = RS.Fields("CF_StabileOrganizzazione_CAP").Value
                If Len(txtCF_StabileOrganizzazione_Comune.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_StabileOrganizzazione_COMUNE").Value) Then txtCF_StabileOrganizzazione_Comune.Text = RS.Fields("CF_StabileOrganizzazione_COMUNE").Value
                If Len(txtCF_StabileOrganizzazione_Provincia.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_StabileOrganizzazione_PROVINCIA").Value) Then txtCF_StabileOrganizzazione_Provincia.Text = RS.Fields("CF_StabileOrganizzazione_PROVINCIA").Value
                If Len(txtCF_StabileOrganizzazione_Nazione.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_StabileOrganizzazione_Nazione").Value) Then txtCF_StabileOrganizzazione_Nazione.Text = RS.Fields("CF_StabileOrganizzazione_Nazione").Value
                If Len(txtCF_RappresentanteFiscale_IdPaese.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_RappresentanteFiscale_IdPaese").Value) Then txtCF_RappresentanteFiscale_IdPaese.Text = RS.Fields("CF_RappresentanteFiscale_IdPaese").Value
                If Len(txtCF_RappresentanteFiscale_IdCodice.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_RappresentanteFiscale_IdCodice").Value) Then txtCF_RappresentanteFiscale_IdCodice.Text = RS.Fields("CF_RappresentanteFiscale_IdCodice").Value
                If Len(txtCF_RappresentanteFiscale_Denominazione.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_RappresentanteFiscale_Denominazione").Value) Then txtCF_RappresentanteFiscale_Denominazione.Text = RS.Fields("CF_RappresentanteFiscale_Denominazione").Value
                If Len(txtCF_RappresentanteFiscale_Nome.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_RappresentanteFiscale_Nome").Value) Then txtCF_RappresentanteFiscale_Nome.Text = RS.Fields("CF_RappresentanteFiscale_Nome").Value
                If Len(txtCF_RappresentanteFiscale_Cognome.Text) = 0 Then If Not IsDBNull(RS.Fields("CF_RappresentanteFiscale_Cognome").Value) Then txtCF_RappresentanteFiscale_Cognome.Text = RS.Fields("CF_RappresentanteFiscale_Cognome").Value

            End If

            RS.Close() : RS = Nothing
        Catch ex As Exception
            ' Errors are reported through GestioneERRORE under the name "CaricaAnagrafica" instead
            ' of reaching the caller.
            basGestioneErrore.GestioneERRORE(0, ex.Message, "CaricaAnagrafica", False)
        End Try
    End Sub
    Private Sub txtRettifica_Posizione_TextChanged(sender As Object, e As EventArgs) Handles txtRettifica_Posizione.TextChanged
        ' Any failure in this lookup is swallowed silently, leaving the boxes as they were.
        Try
            Dim vedo As String = " AND TIPO='DTR' "
            ' The file type is DTR for purchases and DTE for sales.
            If Vendite = True Then vedo = " AND TIPO='DTE' "
            If Len(Me.txtRettifica_Posizione.Text) > 0 Then
                ' Both an empty box and "0" mean no correction, so the tab and file lookup are
                ' skipped.
                If Me.txtRettifica_Posizione.Text <> "0" Then
                    ' Shows the fourth tab (index 3). Nothing in this handler hides it again.
                    Me.UiTabFattura.TabPages.Item(3).TabVisible = True
                    Dim RsImportoFile As ADODB.Recordset = New ADODB.Recordset
                    ' Looks up files generated for the current communication: IDMODELLO is matched
                    ' to IDCOMUNICAZIONE and TIPO to the chosen file type.
                    RsImportoFile.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & IDCOMUNICAZIONE & vedo, basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                    If RsImportoFile.EOF = False Then
                        If Not IsDBNull(RsImportoFile.Fields("NOMEFILEXML").Value) Then
                            ' The earlier file name replaces txtRettifica_IdFile only when it is
                            ' neither NULL nor empty; otherwise the box keeps what the user typed.
                            If Len(RsImportoFile.Fields("NOMEFILEXML").Value) > 0 Then
                                Me.txtRettifica_IdFile.Text = RsImportoFile.Fields("NOMEFILEXML").Value
                            End If
                        End If
                    End If
                    RsImportoFile.Close() : RsImportoFile = Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


End Class
