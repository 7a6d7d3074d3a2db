' Creates a correction of an invoice as a new communication and fills the form's lookup fields
' from search dialogs. The correction button first saves the form. It then takes a new
' communication ID and copies the current cover-sheet row under that ID. Next it writes one header
' row and the body rows into either the sales or the purchase tables, chosen by the Acquisti flag.
' The lookup handlers share the RisultatoRicerca variables with frmRicerca: they clear them, show
' the dialog modally, and copy back only the values the dialog filled.
Imports ADODB

Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form

#Region "Variabili"

#End Region

    Private Sub cmdRettifica_Click(sender As Object, e As EventArgs) Handles cmdRettifica.Click
        Try
            ' A sending ID is required because it is stored in IDINVIOSINGOLO of the new cover
            ' sheet; input made only of spaces counts as empty. Errors from setting focus are
            ' swallowed so the message alone ends the click.
            If Len(Trim(txtIDInvio.Text)) = 0 Then
                MsgBox("Inserire l'id dell'invio", MsgBoxStyle.Information, "Controllo:")
                Try
                    txtIDInvio.Focus()
                Catch ex As Exception

                End Try
                Exit Sub
            End If

            ' Nothing is written unless ControllaDati passes. Salva and the model-grid row come
            ' first, so the correction records below are added only after the current invoice has
            ' been stored.
            If ControllaDati() = True Then
                Salva()
                frmModello.AggiungiRiga(Modifica, Vendite, Acquisti, True)

                Dim Rs As Recordset = New Recordset
                Dim Rs1 As Recordset = New Recordset
                ' IDCOMUN is the new communication ID that ties together the cover sheet, header
                ' and body rows written below, while IDCOMUNICAZIONE still names the communication
                ' being corrected.
                Dim IDCOMUN As Long = TrovaIDContatore()
                ' DTE marks sales and DTR purchases; Tipo picks both the source cover-sheet row
                ' and the target header and body tables.
                Dim Tipo As String = "DTE"
                Dim Corpo As Int16 = 1

                If Acquisti = True Then
                    Tipo = "DTR"
                End If

                Rs1.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='" & Tipo & "'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                ' This recordset is opened only as an updatable target on FRONTESPIZIO for the new
                ' ID; rows are added to it, not read from it.
                Rs.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUN & " AND TIPO='RETTIFICA'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' If no matching source cover sheet exists, no cover sheet is added, but the
                ' header and body rows below are still written.
                If Not Rs1.EOF Then
                    Rs.AddNew()
                    ' Columns are copied by position, which works because both recordsets select *
                    ' from the same table; any field not overwritten next, TIPO included, keeps
                    ' the source value.
                    For i = 0 To Rs1.Fields.Count - 1
                        Rs.Fields(i).Value = Rs1.Fields(i).Value
                    Next
                    ' The copy is reset as a new unsent correction: not an annulment, zero errors,
                    ' and tied to the sending ID typed by the user.
                    Rs.Fields("DataCreazione").Value = Now
                    Rs.Fields("IDCOMUNICAZIONE").Value = IDCOMUN
                    Rs.Fields("INVIATO").Value = False
                    Rs.Fields("ANNULLAMENTO").Value = False
                    Rs.Fields("RETTIFICA").Value = True
                    Rs.Fields("errori").Value = 0
                    Rs.Fields("IDINVIOSINGOLO").Value = txtIDInvio.Text
                    Rs.Update()
                End If

                Rs1.Close()
                Rs1 = Nothing

                Rs.Close()
                Rs = Nothing

                Rs = New Recordset
                If Tipo = "DTE" Then
                    Rs.Open("SELECT * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUN & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                Else
                    Rs.Open("SELECT * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUN & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                End If

                Rs.AddNew()
                Rs.Fields("IDCOMUNICAZIONE").Value = IDCOMUN
                Rs.Fields("CodiceAZ").Value = CodiceAz
                ' The correction communication gets a single header, so IDTESTATA is fixed at 1
                ' and the body rows below refer to it.
                Rs.Fields("IDTESTATA").Value = 1
                Rs.Fields("CF_IdFiscaleIVA_IdPaese").Value = Trim(CF_IdFiscaleIVA_IdPaese)
                Rs.Fields("CF_IdFiscaleIVA_IdCodice").Value = Trim(CF_IdFiscaleIVA_IdCodice)
                Rs.Fields("CF_CodiceFiscale").Value = Trim(CF_CodiceFiscale)
                Rs.Fields("CF_Denominazione").Value = Trim(CF_Denominazione)
                Rs.Fields("CF_Nome").Value = Trim(CF_Nome)
                Rs.Fields("CF_Cognome").Value = Trim(CF_Cognome)
                Rs.Fields("CF_Sede_Indirizzo").Value = Trim(CF_Sede_Indirizzo)
                Rs.Fields("CF_Sede_NumeroCivico").Value = Trim(CF_Sede_NumeroCivico)
                Rs.Fields("CF_Sede_CAP").Value = Trim(CF_Sede_CAP)
                Rs.Fields("CF_Sede_Comune").Value = Trim(CF_Sede_Comune)
                Rs.Fields("CF_Sede_Provincia").Value = Trim(CF_Sede_Provincia)
                Rs.Fields("CF_Sede_Nazione").Value = Trim(CF_Sede_Nazione)
                Rs.Fields("CF_StabileOrganizzazione_Indirizzo").Value = Trim(CF_StabileOrganizzazione_Indirizzo)
                Rs.Fields("CF_StabileOrganizzazione_NumeroCivico").Value = Trim(CF_StabileOrganizzazione_NumeroCivico)
                Rs.Fields("CF_StabileOrganizzazione_CAP").Value = Trim(CF_StabileOrganizzazione_CAP)
                Rs.Fields("CF_StabileOrganizzazione_Comune").Value = Trim(CF_StabileOrganizzazione_Comune)
                Rs.Fields("CF_StabileOrganizzazione_Provincia").Value = Trim(CF_StabileOrganizzazione_Provincia)
                Rs.Fields("CF_StabileOrganizzazione_Nazione").Value = Trim(CF_StabileOrganizzazione_Nazione)
                Rs.Fields("CF_RappresentanteFiscale_IdPaese").Value = Trim(CF_RappresentanteFiscale_IdPaese)
                Rs.Fields("CF_RappresentanteFiscale_IdCodice").Value = Trim(CF_RappresentanteFiscale_IdCodice)
                Rs.Fields("CF_RappresentanteFiscale_Denominazione").Value = Trim(CF_RappresentanteFiscale_Denominazione)
                Rs.Fields("CF_RappresentanteFiscale_Nome").Value = Trim(CF_RappresentanteFiscale_Nome)
                Rs.Fields("CF_RappresentanteFiscale_Cognome").Value = Trim(CF_RappresentanteFiscale_Cognome)
                Rs.Fields("TipoDocumento").Value = TipoDocumento
                Rs.Fields("Data").Value = Data
                Rs.Fields("Numero").Value = Numero
                ' The registration date is written for purchases only; sales headers leave it
                ' unset.
                If Tipo = "DTR" Then
                    Rs.Fields("DataRegistrazione").Value = DataRegistrazione
                End If
                Rs.Fields("Rettifica_IdFile").Value = Rettifica_IdFile
                Rs.Fields("Rettifica_Posizione").Value = Rettifica_Posizione
                Rs.Fields("errori").Value = ERRORI
                Rs.Update()
                Rs.Close()
                Rs = Nothing

                Rs = New Recordset
                If Tipo = "DTE" Then
                    Rs.Open("SELECT * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUN & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                Else
                    Rs.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUN & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                End If

                ' The eleven VAT slots (indexes 0 to 10) become body rows only when imponibile,
                ' imposta and aliquota add up to more than zero. IDCORPO counts only written rows,
                ' so if slots 0 and 3 are filled they get IDCORPO 1 and 2.
                For i = 0 To 10
                    If ImponibileImporto(i) + Imposta(i) + Aliquota(i) > 0 Then
                        Rs.AddNew()
                        Rs.Fields("IDCOMUNICAZIONE").Value = IDCOMUN
                        Rs.Fields("IDTESTATA").Value = 1
                        Rs.Fields("IDCORPO").Value = Corpo
                        Rs.Fields("CodiceAZ").Value = CodiceAz
                        Rs.Fields("ImponibileImporto").Value = ImponibileImporto(i)
                        Rs.Fields("Imposta").Value = Imposta(i)
                        Rs.Fields("Aliquota").Value = Aliquota(i)
                        ' Natura is cut to its first four characters and esigibilità to its first
                        ' character before storing.
                        Rs.Fields("Natura").Value = Trim(Mid(Natura(i), 1, 4))
                        Rs.Fields("Detraibile").Value = Detraibile(i)
                        Rs.Fields("Deducibile").Value = Deducibile(i)
                        Rs.Fields("esigibilitaiva").Value = Mid(EsigibilitaIVA(i), 1, 1)
                        Corpo = Corpo + 1
                    End If
                Next
                ' ADO saves a pending new row when AddNew is called again, so this single Update
                ' commits the last body row that was added.
                Rs.Update()
                Rs.Close()

                MsgBox("Fattura rettificata, accedere al programma di creazione file xml per generare la comunicazione oppure procedere con una nuova rettifica.", MsgBoxStyle.Information, "Controllo:")
                ' After success the form is closed and disposed; the user then goes on to XML
                ' generation or a new correction.
                Me.Close()
                Me.Dispose()
            End If


        Catch ex As Exception

            ' Any failure in the steps above is reported through GestioneERRORE under this
            ' handler's name instead of propagating.
            GestioneERRORE(0, ex.Message, "cmdRettifica_Click", False)
        End Try
    End Sub

    Private Sub txtCF_Sede_Nazione_ButtonClick(sender As Object, e As EventArgs) Handles txtCF_Sede_Nazione.ButtonClick
        Dim M As frmRicerca = New frmRicerca
        ' RisultatoRicerca is shared with frmRicerca; clearing it first means a dialog closed
        ' without a choice leaves the field unchanged.
        RisultatoRicerca = ""
        M.CostruisciRicerca("STATI_ESTERI", "", "", False, "", "")
        M.ShowDialog()
        If RisultatoRicerca <> "" Then
            txtCF_Sede_Nazione.Text = RisultatoRicerca
        End If
    End Sub

    ''' <summary>
    ''' Same country lookup as for the registered office, applied to the permanent establishment's
    ''' country field.
    ''' </summary>
    Private Sub txtCF_StabileOrganizzazione_Nazione_ButtonClick(sender As Object, e As EventArgs) Handles txtCF_StabileOrganizzazione_Nazione.ButtonClick
        Dim M As frmRicerca = New frmRicerca
        RisultatoRicerca = ""
        M.CostruisciRicerca("STATI_ESTERI", "", "", False, "", "")
        M.ShowDialog()
        If RisultatoRicerca <> "" Then
            txtCF_StabileOrganizzazione_Nazione.Text = RisultatoRicerca
        End If
    End Sub

    ''' <summary>
    ''' One handler serves four anagrafica fields; every result variable is cleared first so stale
    ''' values from an earlier search are not copied.
    ''' </summary>
    Private Sub txtANA_ButtonClick(sender As Object, e As EventArgs) Handles txtCF_Cognome.ButtonClick, txtCF_Nome.ButtonClick, txtCF_IdFiscaleIVA_IdCodice.ButtonClick, txtCF_Denominazione.ButtonClick
        Dim M As frmRicerca = New frmRicerca
        RisultatoRicerca = ""
        RisultatoRicerca1 = ""
        RisultatoRicerca2 = ""
        RisultatoRicerca3 = ""
        RisultatoRicerca4 = ""
        RisultatoRicerca5 = ""
        RisultatoRicerca6 = ""
        RisultatoRicerca7 = ""
        RisultatoRicerca8 = ""
        RisultatoRicerca9 = ""

        Dim Tipo As String = "DTE"

        If Acquisti = True Then
            Tipo = "DTR"
        End If

        ' Tipo restricts the anagrafica search to the sales or purchase side, the same DTE/DTR
        ' choice as in cmdRettifica_Click.
        M.CostruisciRicerca("Anagrafiche", Tipo, "", False, "", "")
        M.ShowDialog()
        ' Each returned value overwrites its field only when non-empty, so blanks in the chosen
        ' record keep what is already on the form.
        If RisultatoRicerca <> "" Then txtCF_IdFiscaleIVA_IdPaese.Text = RisultatoRicerca
        If RisultatoRicerca1 <> "" Then txtCF_IdFiscaleIVA_IdCodice.Text = RisultatoRicerca1
        If RisultatoRicerca3 <> "" Then txtCF_Denominazione.Text = RisultatoRicerca3
        If RisultatoRicerca4 <> "" Then txtCF_Nome.Text = RisultatoRicerca4
        If RisultatoRicerca5 <> "" Then txtCF_Cognome.Text = RisultatoRicerca5
        If RisultatoRicerca6 <> "" Then txtCF_Sede_Indirizzo.Text = RisultatoRicerca6
        If RisultatoRicerca7 <> "" Then txtCF_Sede_NumeroCivico.Text = RisultatoRicerca7
        If RisultatoRicerca8 <> "" Then txtCF_Sede_Comune.Text = RisultatoRicerca8
        If RisultatoRicerca9 <> "" Then txtCF_Sede_Nazione.Text = RisultatoRicerca9
        ' CaricaAnagraficaRestante runs only when the first result, the one copied into the
        ' country code, came back non-empty.
        If RisultatoRicerca <> "" Then CaricaAnagraficaRestante()
    End Sub

End Class
