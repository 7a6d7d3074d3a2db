' Edits the company record selected by CodiceAz and lists its stored communications, acting as a
' hub between frmInputAzienda and frmModello. Load fills the text boxes from the AZIENDE row and
' the sending progressive from PROGRESSIVOINVIO. Every activation rebuilds the grid from
' FRONTESPIZIO, with counts from VENDITE_TESTATA and ACQUISTI_TESTATA and file names from
' FILECREATI. Saving, creating a new communication and opening one from the grid all pass
' ControllaDati first and then write the company through SalvaAZIENDE. The frmDaAprire field, set
' before Close, decides in FormClosing which form appears next. The TextChanged handlers keep
' Denominazione and Nome/Cognome mutually exclusive for both the company and the fiscal
' representative.
Imports ADODB
Public Class frmGestioneModello
    ''' <summary>
    ''' Name of the form that FormClosing shows next. It starts as "frmInputAzienda", so every close
    ''' that does not open a communication returns to company selection. Only cmdNuovo_Click and the
    ''' grid double click switch it to "frmModello".
    ''' </summary>
    Dim frmDaAprire As String = "frmInputAzienda"
    ''' <summary>
    ''' Any value other than the two tested shows no form. The form disposes itself after choosing
    ''' the next form, whichever path closed it.
    ''' </summary>
    Private Sub frmGestioneModello_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If frmDaAprire = "frmInputAzienda" Then
            frmInputAzienda.Show()
        ElseIf frmDaAprire = "frmModello" Then
            frmModello.Show()
        End If
        Me.Dispose()
    End Sub
    Private Sub frmGestioneModello_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any failure in the loading below jumps to gest_err, where GestioneERRORE's answer
        ' decides whether execution resumes at the next statement.
        On Error GoTo gest_err

        Dim rs As New Recordset

        ' The progressive defaults to "0", so a new company, or a transmitter with no
        ' PROGRESSIVOINVIO row, shows zero.
        txtProgressivoInvio.Text = "0"

        ' Without a selected company (a new one), nothing is loaded.
        If CodiceAz = "" Then
        Else


            ' A forward-only, read-only cursor is enough because only the first matching row is
            ' read, once. Each column is copied only when it is not DBNull, so a null field leaves
            ' its text box at the value it already had.
            rs.Open("SELECT * FROM AZIENDE WHERE CodiceAz='" & CodiceAz & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                If Not IsDBNull(rs("CodiceFiscale").Value) Then
                    txtCodiceFiscale.Text = rs("CodiceFiscale").Value
                End If

                If Not IsDBNull(rs("IdFiscaleIVA_IdPaese").Value) Then
                    txtIdFiscaleIVA_IdPaese.Text = rs("IdFiscaleIVA_IdPaese").Value
                End If
                If Not IsDBNull(rs("IdFiscaleIVA_IdCodice").Value) Then
                    txtIdFiscaleIVA_IdCodice.Text = rs("IdFiscaleIVA_IdCodice").Value
                End If
                ' Setting Denominazione fires txtDenominazione_TextChanged, which clears and
                ' disables Nome and Cognome. Loading a non-empty Nome or Cognome afterwards fires
                ' txtNome_TextChanged, which clears Denominazione again. So a row holding both
                ' keeps only the personal names.
                If Not IsDBNull(rs("Denominazione").Value) Then
                    txtDenominazione.Text = rs("Denominazione").Value
                End If
                If Not IsDBNull(rs("Nome").Value) Then
                    txtNome.Text = rs("Nome").Value
                End If
                If Not IsDBNull(rs("Cognome").Value) Then
                    txtCognome.Text = rs("Cognome").Value
                End If

                If Not IsDBNull(rs("Sede_Indirizzo").Value) Then
                    txtSede_Indirizzo.Text = rs("Sede_Indirizzo").Value
                End If
                If Not IsDBNull(rs("Sede_NumeroCivico").Value) Then
                    txtSede_NumeroCivico.Text = rs("Sede_NumeroCivico").Value
                End If
                If Not IsDBNull(rs("Sede_CAP").Value) Then
                    txtSede_CAP.Text = rs("Sede_CAP").Value
                End If
                If Not IsDBNull(rs("Sede_Comune").Value) Then
                    txtSede_Comune.Text = rs("Sede_Comune").Value
                End If
                If Not IsDBNull(rs("Sede_Provincia").Value) Then
                    txtSede_Provincia.Text = rs("Sede_Provincia").Value
                End If
                If Not IsDBNull(rs("Sede_Nazione").Value) Then
                    txtSede_Nazione.Text = rs("Sede_Nazione").Value
                End If

                If Not IsDBNull(rs("StabileOrganizzazione_Indirizzo").Value) Then
                    txtStabileOrganizzazione_Indirizzo.Text = rs("StabileOrganizzazione_Indirizzo").Value
                End If
                If Not IsDBNull(rs("StabileOrganizzazione_NumeroCivico").Value) Then
                    txtStabileOrganizzazione_NumeroCivico.Text = rs("StabileOrganizzazione_NumeroCivico").Value
                End If
                If Not IsDBNull(rs("StabileOrganizzazione_CAP").Value) Then
                    txtStabileOrganizzazione_CAP.Text = rs("StabileOrganizzazione_CAP").Value
                End If
                If Not IsDBNull(rs("StabileOrganizzazione_Comune").Value) Then
                    txtStabileOrganizzazione_Comune.Text = rs("StabileOrganizzazione_Comune").Value
                End If
                If Not IsDBNull(rs("StabileOrganizzazione_Provincia").Value) Then
                    txtStabileOrganizzazione_Provincia.Text = rs("StabileOrganizzazione_Provincia").Value
                End If
                If Not IsDBNull(rs("StabileOrganizzazione_Nazione").Value) Then
                    txtStabileOrganizzazione_Nazione.Text = rs("StabileOrganizzazione_Nazione").Value
                End If


                If Not IsDBNull(rs("RappresentanteFiscale_IdPaese").Value) Then
                    txtRappresentanteFiscale_IdPaese.Text = rs("RappresentanteFiscale_IdPaese").Value
                End If
                If Not IsDBNull(rs("RappresentanteFiscale_IdCodice").Value) Then
                    txtRappresentanteFiscale_IdCodice.Text = rs("RappresentanteFiscale_IdCodice").Value
                End If
                ' The same ordering effect applies here: a non-empty representative Nome or
                ' Cognome loaded after the Denominazione clears it through
                ' txtRappresentanteFiscale_Nome_TextChanged.
                If Not IsDBNull(rs("RappresentanteFiscale_Denominazione").Value) Then
                    txtRappresentanteFiscale_Denominazione.Text = rs("RappresentanteFiscale_Denominazione").Value
                End If

                If Not IsDBNull(rs("RappresentanteFiscale_Nome").Value) Then
                    txtRappresentanteFiscale_Nome.Text = rs("RappresentanteFiscale_Nome").Value
                End If
                If Not IsDBNull(rs("RappresentanteFiscale_Cognome").Value) Then
                    txtRappresentanteFiscale_Cognome.Text = rs("RappresentanteFiscale_Cognome").Value
                End If
                ' Assigning the transmitter code fires txtCfTrasmittente_TextChanged, which resets
                ' txtProgressivoInvio and reloads it from PROGRESSIVOINVIO.
                If Not IsDBNull(rs("CFTRASMITTENTE").Value) Then
                    txtCfTrasmittente.Text = rs("CFTRASMITTENTE").Value
                End If

                ' cmdSalva becomes visible only when an AZIENDE row exists for CodiceAz.
                cmdSalva.Visible = True
            End If
            rs.Close()
            rs = Nothing

            rs = New Recordset
            ' The counter is looked up by transmitter fiscal code, not by company, so every
            ' company with the same txtCfTrasmittente shows the same row. Single quotes are
            ' doubled so that a code containing an apostrophe still forms a valid SQL literal.
            rs.Open("SELECT * FROM PROGRESSIVOINVIO WHERE CODICEFISCALE='" & Replace(txtCfTrasmittente.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                txtProgressivoInvio.Text = rs("NRPROGRESSIVOINVIO").Value
            End If
            rs.Close()
            rs = Nothing

        End If

        Exit Sub

gest_err:
        ' If GestioneERRORE returns anything but "N", Resume Next continues after the failing
        ' statement, so one bad column does not stop the rest from loading. With "N" the sub
        ' simply ends.
        If GestioneERRORE(Err.Number, Err.Description, "frmGestioneModello_Load", False) <> "N" Then Resume Next

    End Sub


    ''' <summary>
    ''' Returns True unless a check fails. Each failure shows a message, selects the tab holding the
    ''' field, focuses it and exits with False. The checks run in this order: partita IVA required
    ''' and then verified, fiscal code required and then verified, transmitter defaulted and
    ''' checked, name exclusivity, and finally the block on changing identifiers once XML files
    ''' exist. Format warnings are Yes/No with No as the default button, so only an explicit Yes
    ''' lets a rejected code through.
    ''' </summary>
    Private Function ControllaDati() As Boolean
        Dim rsAz As New Recordset
        ' Set only when a saved CodiceFiscale or IdFiscaleIVA_IdCodice is non-empty and differs
        ' from the text box. Null or empty saved values never count as a change, so the first
        ' entry for a company is never blocked.
        Dim VariatoCFPIVA As Boolean = False

        ControllaDati = True

        'CF e PI sono obbligatori
        If Trim(txtIdFiscaleIVA_IdCodice.Text) = "" Then
            MsgBox("Partita iva obbligatoria.", MsgBoxStyle.Exclamation, "Controllo")
            UiTab1.SelectedTab = UiTabPage1
            txtIdFiscaleIVA_IdCodice.Focus()
            ControllaDati = False
            Exit Function
        Else
            ' CheckPartitaIVA receives both the code and the country; answering Yes keeps the code
            ' and continues to the fiscal code checks.
            If CheckPartitaIVA(txtIdFiscaleIVA_IdCodice.Text, txtIdFiscaleIVA_IdPaese.Text) = False Then
                If MsgBox("Partita iva errata.", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                    UiTab1.SelectedTab = UiTabPage1
                    txtIdFiscaleIVA_IdCodice.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
            ' The fiscal code is checked only after the partita IVA has passed or been accepted.
            If Trim(txtCodiceFiscale.Text) = "" Then
                MsgBox("Codice fiscale obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                UiTab1.SelectedTab = UiTabPage1
                txtCodiceFiscale.Focus()
                ControllaDati = False
                Exit Function
            Else
                'sembra che si possa inserire il cfp con minuscole
                If CheckCodFiscale(txtCodiceFiscale.Text) = False Then
                    If MsgBox("Codice fiscale errato. Continuare?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                        UiTab1.SelectedTab = UiTabPage1
                        txtCodiceFiscale.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                End If
                ' An empty transmitter takes the company fiscal code, as the LostFocus handler
                ' also does; the assignment reloads the progressive through TextChanged. This test
                ' has no Trim, so a transmitter of only spaces (Len 2 for two spaces) is not
                ' replaced and then fails the Trim test below.
                If Len(txtCfTrasmittente.Text) = 0 Then
                    txtCfTrasmittente.Text = txtCodiceFiscale.Text
                End If
                If Len(Trim(txtCfTrasmittente.Text)) = 0 Then
                    MsgBox("Codice fiscale obbligatorio", MsgBoxStyle.Information, "Controllo:")
                    UiTab1.SelectedTab = UiTBT
                    txtCfTrasmittente.Focus()
                    ControllaDati = False
                    Exit Function
                End If
                'sembra che si possa inserire il cft trasmittente con minuscole
                If CheckCodFiscale(txtCfTrasmittente.Text) = False Then
                    If MsgBox("Codice fiscale errato, vuoi continuare?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                        UiTab1.SelectedTab = UiTBT
                        txtCfTrasmittente.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                End If

                ' A non-empty Denominazione together with a non-empty Nome or Cognome fails. Len
                ' is used without Trim, so a Nome of only spaces counts as present.
                If Len(txtDenominazione.Text) > 0 Then
                    If Len(txtNome.Text) > 0 Then
                        MsgBox("Denominazione /Nome Cognome sono alternativi", MsgBoxStyle.Exclamation, "Controllo")
                        UiTab1.SelectedTab = UiTab1.TabPages.Item(0)
                        txtDenominazione.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                    If Len(txtCognome.Text) > 0 Then
                        MsgBox("Denominazione /Nome Cognome sono alternativi", MsgBoxStyle.Exclamation, "Controllo")
                        UiTab1.SelectedTab = UiTab1.TabPages.Item(0)
                        txtDenominazione.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                End If
                If Len(txtNome.Text) > 0 Then
                    If Len(txtDenominazione.Text) > 0 Then
                        MsgBox("Denominazione /Nome Cognome sono alternativi", MsgBoxStyle.Exclamation, "Controllo")
                        UiTab1.SelectedTab = UiTab1.TabPages.Item(0)
                        txtDenominazione.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                End If
                If Len(txtCognome.Text) > 0 Then
                    If Len(txtDenominazione.Text) > 0 Then
                        MsgBox("Denominazione /Nome Cognome sono alternativi", MsgBoxStyle.Exclamation, "Controllo")
                        UiTab1.SelectedTab = UiTab1.TabPages.Item(0)
                        txtDenominazione.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                End If



                ' The saved identifiers are re-read so that they can be compared with the edited
                ' ones before anything is written.
                rsAz = New Recordset
                rsAz.Open("SELECT * FROM AZIENDE WHERE CodiceAz= '" & CodiceAz & "'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
                If Not rsAz.EOF Then
                    If Not IsDBNull(rsAz("CodiceFiscale").Value) Then
                        If Len(rsAz("CodiceFiscale").Value) > 0 Then
                            If rsAz("CodiceFiscale").Value <> txtCodiceFiscale.Text Then
                                VariatoCFPIVA = True
                            End If
                        End If
                    End If
                    If Not IsDBNull(rsAz("IdFiscaleIVA_IdCodice").Value) Then
                        If Len(rsAz("IdFiscaleIVA_IdCodice").Value) > 0 Then
                            If rsAz("IdFiscaleIVA_IdCodice").Value <> txtIdFiscaleIVA_IdCodice.Text Then
                                VariatoCFPIVA = True
                            End If
                        End If
                    End If
                End If
                rsAz.Close()
                rsAz = Nothing
                ' Once a changed identifier is detected, any FILECREATI row for CodiceAz refuses
                ' the change. With no rows the change is accepted and ControllaDati stays True.
                If VariatoCFPIVA Then
                    rsAz = New Recordset
                    rsAz.Open("SELECT * FROM FILECREATI WHERE CodiceAz= '" & CodiceAz & "'", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
                    If Not rsAz.EOF Then
                        rsAz.Close()
                        rsAz = Nothing
                        MsgBox("Non è possibile variare il codice ficale/partita iva se sono già stati creati dei file xml", MsgBoxStyle.Exclamation, "Controllo")
                        UiTab1.SelectedTab = UiTab1.TabPages.Item(0)
                        txtIdFiscaleIVA_IdCodice.Focus()
                        ControllaDati = False
                        Exit Function
                    Else
                        rsAz.Close()
                        rsAz = Nothing
                        'ok il cf trasmittente è unico per tipologia doppio invio (vedi controllo sopra). Il cft è uguale a quello utilizzato per tutte le aziende del data base, non mi interessa se lo modifichiamo ora o dopo
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Validates and saves the company before asking for the period, so cancelling frmPeriodo
    ''' leaves the company saved and this form open. Periodo is cleared first, so frmModello
    ''' receives whatever Periodo holds after the dialog, together with id 0 and the current Elenco.
    ''' </summary>
    Private Sub cmdNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuovo.Click

        If ControllaDati() Then


            SalvaAz()
            Periodo = ""
            If frmPeriodo.ShowDialog() = Windows.Forms.DialogResult.OK Then


                frmModello.RichiamaModelloEsistente(0, Periodo, Elenco, False, False)
                ' Must be set before Close because FormClosing reads it to show frmModello.
                frmDaAprire = "frmModello"
                Me.Close()
            End If


        End If

    End Sub
    ''' <summary>
    ''' Passes every text box plus AziendaAbaco, AziendaFatturazione, AziendaParcellazione and
    ''' CodiceAz by position. The grid double click repeats the same call, so any change to the
    ''' argument list has to be made in both places.
    ''' </summary>
    Private Sub SalvaAz()
        SalvaAZIENDE(txtCodiceFiscale.Text, txtIdFiscaleIVA_IdPaese.Text, txtIdFiscaleIVA_IdCodice.Text, txtDenominazione.Text, txtNome.Text, txtCognome.Text, txtSede_Indirizzo.Text, txtSede_NumeroCivico.Text, txtSede_CAP.Text, txtSede_Comune.Text, txtSede_Provincia.Text, txtSede_Nazione.Text, txtStabileOrganizzazione_Indirizzo.Text, txtStabileOrganizzazione_NumeroCivico.Text, txtStabileOrganizzazione_CAP.Text, txtStabileOrganizzazione_Comune.Text, txtStabileOrganizzazione_Provincia.Text, txtStabileOrganizzazione_Nazione.Text, txtRappresentanteFiscale_IdPaese.Text, txtRappresentanteFiscale_IdCodice.Text, txtRappresentanteFiscale_Denominazione.Text, txtRappresentanteFiscale_Nome.Text, txtRappresentanteFiscale_Cognome.Text, AziendaAbaco, AziendaFatturazione, AziendaParcellazione, CodiceAz, txtCfTrasmittente.Text, txtProgressivoInvio.Text)
    End Sub
    ''' <summary>
    ''' frmDaAprire is left unchanged, so FormClosing returns to frmInputAzienda.
    ''' </summary>
    Private Sub cmdCambioAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCambioAzienda.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clears the grid and adds one row per distinct IDCOMUNICAZIONE of CodiceAz. The form is
    ''' disabled and shows the wait cursor while the rows load; both are restored on normal
    ''' completion.
    ''' </summary>
    Private Sub RiempiListaComunicazioni()

        On Error GoTo errGestione

        Dim rsModelli As New ADODB.Recordset
        Dim rscom As New ADODB.Recordset

        Dim rs As New ADODB.Recordset

        Cursor.Current = Cursors.WaitCursor

        Me.Enabled = False

        rptcListaComunicazione.ClearItems()

        ' Grouping by IDCOMUNICAZIONE and CodiceAz with the HAVING filter yields each
        ' communication of this company once.
        rscom.Open("SELECT FRONTESPIZIO.IDCOMUNICAZIONE FROM FRONTESPIZIO GROUP BY FRONTESPIZIO.IDCOMUNICAZIONE, FRONTESPIZIO.CodiceAz HAVING (((FRONTESPIZIO.CodiceAz)='" & CodiceAz & "'))", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        Do While Not rscom.EOF

            rsModelli = New ADODB.Recordset
            ' Rows are ordered by DataCreazione and only the first is used, so the grid shows the
            ' earliest-created FRONTESPIZIO of each communication. The id is concatenated
            ' unquoted, as a number.
            rsModelli.Open("SELECT * FROM FRONTESPIZIO WHERE CodiceAz='" & CodiceAz & "' AND IDCOMUNICAZIONE=" & rscom("IDCOMUNICAZIONE").Value & " ORDER BY DataCreazione", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not rsModelli.EOF Then
                Dim rw As Janus.Windows.GridEX.GridEXRow

                rw = rptcListaComunicazione.AddItem()

                rw.BeginEdit()

                If Not IsDBNull(rsModelli.Fields("DataCreazione").Value) Then
                    rw.Cells("DataCreazione").Value = rsModelli.Fields("DataCreazione").Value
                Else
                    ' A missing creation date is shown as the current time instead of an empty
                    ' cell.
                    rw.Cells("DataCreazione").Value = Now
                End If


                If Not IsDBNull(rsModelli.Fields("IDCOMUNICAZIONE").Value) Then
                    rw.Cells("ID").Value = rsModelli.Fields("IDCOMUNICAZIONE").Value
                Else
                    rw.Cells("ID").Value = 0
                End If

                rw.Cells("ANNULLAMENTO").Value = ""
                ' Flags become "X" or an empty string. Other handlers test these cells with Len,
                ' so the empty string means false. An "X" in ERRORI makes FormattingRow paint the
                ' row red.
                If rsModelli.Fields("ANNULLAMENTO").Value = True Then
                    rw.Cells("ANNULLAMENTO").Value = "X"
                End If

                rw.Cells("ERRORI").Value = ""
                If rsModelli.Fields("ERRORI").Value = True Then
                    rw.Cells("ERRORI").Value = "X"
                End If
                rw.Cells("PERIODO").Value = rsModelli.Fields("PERIODO").Value
                ' Counts and file names get defaults first, so a missing result still leaves a
                ' displayable cell.
                rw.Cells("EMESSE").Value = "0"
                rw.Cells("XMLEmesse").Value = ""
                rw.Cells("RICEVUTE").Value = "0"
                rw.Cells("XMLRicevute").Value = ""

                rw.Cells("RETTIFICA").Value = ""

                If Not IsDBNull(rsModelli.Fields("RETTIFICA").Value) Then
                    If rsModelli.Fields("RETTIFICA").Value = True Then
                        rw.Cells("RETTIFICA").Value = "X"
                    End If
                End If

                rs = New Recordset
                ' EMESSE counts VENDITE_TESTATA headers. RICEVUTE below counts ACQUISTI_TESTATA,
                ' and a non-zero RICEVUTE makes the double click open the "A" list.
                rs.Open("SELECT COUNT(IDTESTATA) FROM VENDITE_TESTATA WHERE CodiceAz='" & CodiceAz & "' AND IDCOMUNICAZIONE=" & rscom("IDCOMUNICAZIONE").Value & "", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If Not rs.EOF Then
                    If Not IsDBNull(rs.Fields(0).Value) Then
                        rw.Cells("EMESSE").Value = rs.Fields(0).Value
                    End If
                End If
                rs.Close()
                rs = Nothing

                rs = New Recordset
                rs.Open("SELECT COUNT(IDTESTATA) FROM ACQUISTI_TESTATA WHERE CodiceAz='" & CodiceAz & "' AND IDCOMUNICAZIONE=" & rscom("IDCOMUNICAZIONE").Value & "", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If Not rs.EOF Then
                    If Not IsDBNull(rs.Fields(0).Value) Then
                        rw.Cells("RICEVUTE").Value = rs.Fields(0).Value
                    End If
                End If
                rs.Close()
                rs = Nothing

                rs = New Recordset
                ' FILECREATI is matched by IDMODELLO equal to the communication id. TIPO 'DTE'
                ' gives the emesse file and 'DTR' the ricevute one, and only the first row's name
                ' is shown. The annulment command requires at least one of these names.
                rs.Open("SELECT * FROM FILECREATI WHERE CodiceAz='" & CodiceAz & "' AND IDMODELLO=" & rscom("IDCOMUNICAZIONE").Value & " AND TIPO='DTE'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If Not rs.EOF Then
                    If Not IsDBNull(rs("NOMEFILEXML").Value) Then
                        rw.Cells("XMLEmesse").Value = rs("NOMEFILEXML").Value
                    End If
                End If
                rs.Close()
                rs = Nothing

                rs = New Recordset
                rs.Open("SELECT * FROM FILECREATI WHERE CodiceAz='" & CodiceAz & "' AND IDMODELLO=" & rscom("IDCOMUNICAZIONE").Value & " AND TIPO='DTR'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If Not rs.EOF Then
                    If Not IsDBNull(rs("NOMEFILEXML").Value) Then
                        rw.Cells("XMLRicevute").Value = rs("NOMEFILEXML").Value
                    End If
                End If
                rs.Close()
                rs = Nothing

                rw.EndEdit()

            End If

            ' rsModelli is closed on every pass, even when it returned no row, before moving to
            ' the next communication.
            rsModelli.Close()
            rsModelli = Nothing

            rscom.MoveNext()

        Loop

        rscom.Close()
        rscom = Nothing

        ' The first row is selected so that the command bar always has a current row when any
        ' exist.
        If rptcListaComunicazione.RowCount > 0 Then
            rptcListaComunicazione.Row = 0
        End If

        Cursor.Current = Cursors.Default
        Me.Enabled = True

        Exit Sub
errGestione:

        ' When GestioneERRORE answers "N", execution falls through to End, which terminates the
        ' whole application rather than just this sub.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - CaricaListaAziende", False) <> "N" Then Resume Next
        End


    End Sub
   

    ''' <summary>
    ''' Reads the id, period, rettifica flag and received count from the row, then validates and
    ''' saves the company before opening frmModello. Elenco is declared locally here, so setting it
    ''' leaves any Elenco of wider scope untouched.
    ''' </summary>
    Private Sub rptcListaComunicazione_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcListaComunicazione.RowDoubleClick
        Dim rw As Janus.Windows.GridEX.GridEXRow
        Dim IDModelloCom As Long = 0
        Dim PeriodoCom As String = ""
        Dim Elenco As String = "V"
        Dim ModelloRichiamato As Boolean = False
        Dim ModelloRettificato As Boolean = False
        Dim rsModelli As New ADODB.Recordset

        rw = e.Row

        If rw.RowType = Janus.Windows.GridEX.RowType.Record Then
            If rw IsNot Nothing Then
                IDModelloCom = CLng(rw.Cells("ID").Value)
                PeriodoCom = rw.Cells("PERIODO").Value
                If Len(rw.Cells("RETTIFICA").Value) > 0 Then
                    ModelloRettificato = True
                End If
                ' For example, a row with RICEVUTE 3 opens the "A" list, while 0 keeps the default
                ' "V".
                If rw.Cells("Ricevute").Value <> 0 Then
                    Elenco = "A"
                End If

            End If

            If ControllaDati() Then
                If rptcListaComunicazione.RowCount > 0 Then        'ho finito di salvare l'azienda

                    SalvaAZIENDE(txtCodiceFiscale.Text, txtIdFiscaleIVA_IdPaese.Text, txtIdFiscaleIVA_IdCodice.Text, txtDenominazione.Text, txtNome.Text, txtCognome.Text, txtSede_Indirizzo.Text, txtSede_NumeroCivico.Text, txtSede_CAP.Text, txtSede_Comune.Text, txtSede_Provincia.Text, txtSede_Nazione.Text, txtStabileOrganizzazione_Indirizzo.Text, txtStabileOrganizzazione_NumeroCivico.Text, txtStabileOrganizzazione_CAP.Text, txtStabileOrganizzazione_Comune.Text, txtStabileOrganizzazione_Provincia.Text, txtStabileOrganizzazione_Nazione.Text, txtRappresentanteFiscale_IdPaese.Text, txtRappresentanteFiscale_IdCodice.Text, txtRappresentanteFiscale_Denominazione.Text, txtRappresentanteFiscale_Nome.Text, txtRappresentanteFiscale_Cognome.Text, AziendaAbaco, AziendaFatturazione, AziendaParcellazione, CodiceAz, txtCfTrasmittente.Text, txtProgressivoInvio.Text)

                    If rw IsNot Nothing Then

                        'controllo se è già stato creato il file 
                        rsModelli = New Recordset
                        ' FILECREATI is searched by IDMODELLO alone, and only the first row is
                        ' examined. A non-empty NOMEFILEXML marks the communication as produced,
                        ' and ModelloRichiamato then tells frmModello it was recalled in that
                        ' state.
                        rsModelli.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & IDModelloCom & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                        If Not rsModelli.EOF Then
                            If Not IsDBNull(rsModelli("NOMEFILEXML").Value) Then
                                If Len(rsModelli("NOMEFILEXML").Value) > 0 Then
                                    ModelloRichiamato = True
                                    ' No is the default button. Answering No closes the recordset
                                    ' and leaves this form open, with the company already saved.
                                    If MsgBox("File XML già creato. L'accesso è consensito in sola lettura e per effettuare rettifiche. Per modificare la comunicazione occorre riportare lo stato a 'Comunicazione da creare'. Continuare in sola lettura?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                                        rsModelli.Close()
                                        rsModelli = Nothing
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                        rsModelli.Close()
                        rsModelli = Nothing

                        ' frmDaAprire must be set before Close so that FormClosing shows
                        ' frmModello.
                        frmModello.RichiamaModelloEsistente(IDModelloCom, PeriodoCom, Elenco, ModelloRichiamato, ModelloRettificato)
                        frmDaAprire = "frmModello"
                        Me.Close()
                        Me.Dispose()
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub txtCodiceFiscale_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCodiceFiscale.TextChanged
        
    End Sub

    ''' <summary>
    ''' Defaults the transmitter to the company fiscal code only when it is empty, so a transmitter
    ''' typed by the user is never overwritten.
    ''' </summary>
    Private Sub txtCodiceFiscale_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCodiceFiscale.LostFocus
        If Len(txtCfTrasmittente.Text) = 0 Then
            txtCfTrasmittente.Text = txtCodiceFiscale.Text
        End If
    End Sub

    ''' <summary>
    ''' Rows whose ERRORI cell is non-empty, that is the "X" set by RiempiListaComunicazioni, get
    ''' red text in every cell. The guard skips null events, rows and cells, and any exception is
    ''' swallowed so that formatting never interrupts the grid.
    ''' </summary>
    Private Sub rptcListaComunicazione_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles rptcListaComunicazione.FormattingRow
        Try
            If e Is Nothing OrElse e.Row Is Nothing OrElse e.Row.Cells("ERRORI") Is Nothing OrElse e.Row.Cells("ERRORI").Value Is Nothing OrElse Len(e.Row.Cells("ERRORI").Value) = 0 Then
                Exit Sub
            End If

            If Len(e.Row.Cells("ERRORI").Value) > 0 Then
                Dim formato As Janus.Windows.GridEX.GridEXFormatStyle = New Janus.Windows.GridEX.GridEXFormatStyle()
                ' The style is copied from the ERRORI column's CellStyle so that only the fore
                ' colour changes; one style object is shared by all cells of the row.
                formato = New Janus.Windows.GridEX.GridEXFormatStyle(e.Row.Cells("ERRORI").Column.CellStyle)
                formato.ForeColor = System.Drawing.Color.Red

                For i As Integer = 0 To e.Row.Cells.Count - 1
                    e.Row.Cells(i).FormatStyle = formato
                Next
            End If


        Catch ex As Exception
        End Try


    End Sub

   
    ''' <summary>
    ''' Typing a Denominazione clears and disables Nome and Cognome; emptying it enables them again.
    ''' </summary>
    Private Sub txtDenominazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDenominazione.TextChanged
        If Len(txtDenominazione.Text) > 0 Then
            txtNome.Text = ""
            txtCognome.Text = ""

            txtNome.Enabled = False
            txtCognome.Enabled = False
        Else
            txtNome.Enabled = True
            txtCognome.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Applies the same exclusivity to the fiscal representative fields.
    ''' </summary>
    Private Sub txtRappresentanteFiscale_Denominazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRappresentanteFiscale_Denominazione.TextChanged
        If Len(txtRappresentanteFiscale_Denominazione.Text) > 0 Then
            txtRappresentanteFiscale_Nome.Text = ""
            txtRappresentanteFiscale_Cognome.Text = ""

            txtRappresentanteFiscale_Nome.Enabled = False
            txtRappresentanteFiscale_Cognome.Enabled = False
        Else
            txtRappresentanteFiscale_Nome.Enabled = True
            txtRappresentanteFiscale_Cognome.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Handles both Nome and Cognome. Denominazione is enabled first and then disabled if either
    ''' field is non-empty. For example, Nome "" with Cognome "X" keeps it disabled; only both empty
    ''' enable it.
    ''' </summary>
    Private Sub txtNome_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged, txtCognome.TextChanged
        txtDenominazione.Enabled = True
        If Len(txtNome.Text) > 0 Then
            txtDenominazione.Text = ""
            txtDenominazione.Enabled = False
        End If

        If Len(txtCognome.Text) > 0 Then
            txtDenominazione.Text = ""
            txtDenominazione.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Same rule for the representative: its Denominazione is editable only while both Nome and
    ''' Cognome are empty.
    ''' </summary>
    Private Sub txtRappresentanteFiscale_Nome_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRappresentanteFiscale_Nome.TextChanged, txtRappresentanteFiscale_Cognome.TextChanged
        txtRappresentanteFiscale_Denominazione.Enabled = True
        If Len(txtRappresentanteFiscale_Nome.Text) > 0 Then
            txtRappresentanteFiscale_Denominazione.Text = ""
            txtRappresentanteFiscale_Denominazione.Enabled = False
        End If

        If Len(txtRappresentanteFiscale_Cognome.Text) > 0 Then
            txtRappresentanteFiscale_Denominazione.Text = ""
            txtRappresentanteFiscale_Denominazione.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' The list is rebuilt each time the form becomes active, including when a modal dialog shown
    ''' from it closes, so the grid reflects changes made there.
    ''' </summary>
    Private Sub frmGestioneModello_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        RiempiListaComunicazioni()
    End Sub

    Private Sub MDESTRO_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles MDESTRO.CommandClick


    End Sub

    ''' <summary>
    ''' ANNULLAMENTO is allowed only on a record row that has at least one XML file name and is
    ''' neither a rettifica nor already annulled. It then fills frmAnnullamento with one
    ''' RichiamaModelli call per qualifying FILECREATI row and shows it modally.
    ''' </summary>
    Private Sub UiCommandManager1_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandManager1.CommandClick
        Try
            Select Case e.Command.Key
                Case "ANNULLAMENTO"

                    Dim rw As Janus.Windows.GridEX.GridEXRow
                    Dim IDModelloCom As Long = 0
                    Dim rsModelli As New ADODB.Recordset
                    rw = rptcListaComunicazione.GetRow

                    If rw IsNot Nothing AndAlso rw.RowType = Janus.Windows.GridEX.RowType.Record Then
                        If rw IsNot Nothing Then
                            ' For example, with XMLEmesse "" and XMLRicevute "" the row has no
                            ' produced file and is refused.
                            If Len(rw.Cells("XMLEmesse").Value) = 0 And Len(rw.Cells("XMLRicevute").Value) = 0 Then
                                MsgBox("Annullamento non consentito", MsgBoxStyle.Information, "Controllo:")
                                Exit Sub
                            End If
                            If Len(rw.Cells("RETTIFICA").Value) > 0 Then
                                MsgBox("Annullamento non consentito", MsgBoxStyle.Information, "Controllo:")
                                Exit Sub
                            End If
                            If Len(rw.Cells("ANNULLAMENTO").Value) > 0 Then
                                MsgBox("Annullamento non consentito", MsgBoxStyle.Information, "Controllo:")
                                Exit Sub
                            End If


                            Dim NomefileAnnulllamento As String
                            IDModelloCom = CLng(rw.Cells("ID").Value)

                            Dim frm As New frmAnnullamento
                            frm.lblCF.Text = txtCfTrasmittente.Text
                            rsModelli = New Recordset
                            rsModelli.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & IDModelloCom & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                            Try
                            Do While Not rsModelli.EOF
                                If rsModelli("annullamento").Value = False Then
                                    If Len(rsModelli("nomefilexml").Value) > 0 Then
                                        ' The signed file name is preferred. Appending "" turns
                                        ' DBNull into an empty string, so a null falls back to the
                                        ' XML name plus ".p7m": "abc.xml" gives "abc.xml.p7m".
                                        NomefileAnnulllamento = rsModelli("nomefilefirmato").Value & ""
                                        If Len(NomefileAnnulllamento) = 0 Then
                                            NomefileAnnulllamento = rsModelli("nomefilexml").Value & ".p7m"
                                        End If
                                        ' Only rows not yet annulled with a non-empty XML name are
                                        ' passed. A DBNull in any converted column throws; the
                                        ' Finally below still closes the recordset, the outer
                                        ' Catch reports through GestioneERRORE, and the dialog is
                                        ' not shown.
                                        frm.RichiamaModelli(NomefileAnnulllamento, CLng(rsModelli("ProgressivoInvio").Value), CStr(rsModelli("IdInvio").Value), CDate(rsModelli("DATAORARICEZIONEINVIO").Value), CStr(rsModelli("CodiceAz").Value), CStr(rsModelli("Dichiarante_CodiceFiscale").Value), CStr(rsModelli("DataCreazione").Value), CStr(rsModelli("Denominazione").Value), CStr(IDModelloCom))
                                    End If
                                End If
                                rsModelli.MoveNext()
                            Loop
                            Finally
                                rsModelli.Close()
                                rsModelli = Nothing
                            End Try

                            ' Shown with this form as owner. When it closes, Activated reloads the
                            ' grid.
                            frm.ShowDialog(Me)
                        End If
                    End If
            End Select
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "UiCommandManager1_CommandClick", False)
        End Try
    End Sub

    ''' <summary>
    ''' Every change to the transmitter resets the progressive to "0" and then loads
    ''' NRPROGRESSIVOINVIO for the new code. This runs on load, on the LostFocus default and on the
    ''' ControllaDati default. Errors are swallowed, leaving the value at "0" if the lookup fails.
    ''' </summary>
    Private Sub txtCfTrasmittente_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCfTrasmittente.TextChanged
        Try
            txtProgressivoInvio.Text = "0"

            Dim rs As New Recordset
            rs.Open("Select * FROM PROGRESSIVOINVIO WHERE CODICEFISCALE='" & Replace(txtCfTrasmittente.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                If Not IsDBNull(rs("NRPROGRESSIVOINVIO").Value) Then
                    txtProgressivoInvio.Text = rs("NRPROGRESSIVOINVIO").Value
                End If
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Validates and saves the company while the form stays open.
    ''' </summary>
    Private Sub cmdSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalva.Click
        If ControllaDati() Then
            SalvaAz()
        End If
    End Sub

End Class
