' Fills the company-data part of the form from the database for the company code held in
' basModulo.CodiceAz. It reads the AZIENDE row for that code into the text boxes, then prefills
' the declarant, intermediary and commitment fields from the latest FRONTESPIZIO row, but only
' while IDCOMUNICAZIONE is zero. Both queries use read-only, forward-only ADO recordsets on the
' shared connection basModulo.Base. Any runtime error goes to GestioneERRORE, which decides
' whether the routine carries on or the program stops.
Imports ADODB

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads only the first matching row of each query, so when several rows share a code the first
    ''' one returned is the one shown.
    ''' </summary>
    Private Sub RichiamaAnagrafica()

        ' With this handler, a failing line that is followed by Resume Next is skipped and the
        ' next statement runs, so one bad field does not stop the others from loading.
        On Error GoTo Errore

        Dim mRs As Recordset

        ' An empty company code leaves every control untouched and runs no query.
        If basModulo.CodiceAz = "" Then Exit Sub

        mRs = New Recordset

        ' Single quotes are doubled so the code stays inside the SQL string literal; for example,
        ' A'B is sent as 'A''B'.
        mRs.Open("SELECT * FROM AZIENDE WHERE CodiceAZ='" & Replace(basModulo.CodiceAz, "'", "''") & "'", basModulo.Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If mRs.EOF = False Then

            If mRs.EOF = False Then

                ' Null columns are skipped, so the matching text box keeps whatever it already
                ' held rather than being cleared.
                If IsDBNull(mRs.Fields.Item("CodiceFiscale").Value) = False Then txtCodiceFiscale.Text = mRs.Fields.Item("CodiceFiscale").Value
                If IsDBNull(mRs.Fields.Item("IdFiscaleIVA_IdPaese").Value) = False Then txtIdFiscaleIVA_IdPaese.Text = mRs.Fields.Item("IdFiscaleIVA_IdPaese").Value
                If IsDBNull(mRs.Fields.Item("IdFiscaleIVA_IdCodice").Value) = False Then txtIdFiscaleIVA_IdCodice.Text = mRs.Fields.Item("IdFiscaleIVA_IdCodice").Value
                If IsDBNull(mRs.Fields.Item("Denominazione").Value) = False Then txtDenominazione.Text = mRs.Fields.Item("Denominazione").Value
                If IsDBNull(mRs.Fields.Item("Nome").Value) = False Then txtNome.Text = mRs.Fields.Item("Nome").Value
                If IsDBNull(mRs.Fields.Item("Cognome").Value) = False Then txtCognome.Text = mRs.Fields.Item("Cognome").Value
                If IsDBNull(mRs.Fields.Item("Sede_Indirizzo").Value) = False Then txtSede_Indirizzo.Text = mRs.Fields.Item("Sede_Indirizzo").Value
                If IsDBNull(mRs.Fields.Item("Sede_NumeroCivico").Value) = False Then txtSede_NumeroCivico.Text = mRs.Fields.Item("Sede_NumeroCivico").Value
                If IsDBNull(mRs.Fields.Item("Sede_CAP").Value) = False Then txtSede_CAP.Text = mRs.Fields.Item("Sede_CAP").Value
                If IsDBNull(mRs.Fields.Item("Sede_Comune").Value) = False Then txtSede_Comune.Text = mRs.Fields.Item("Sede_Comune").Value
                If IsDBNull(mRs.Fields.Item("Sede_Provincia").Value) = False Then txtSede_Provincia.Text = mRs.Fields.Item("Sede_Provincia").Value
                If IsDBNull(mRs.Fields.Item("Sede_Nazione").Value) = False Then txtSede_Nazione.Text = mRs.Fields.Item("Sede_Nazione").Value

                If IsDBNull(mRs.Fields.Item("StabileOrganizzazione_Indirizzo").Value) = False Then txtStabileOrganizzazione_Indirizzo.Text = mRs.Fields.Item("StabileOrganizzazione_Indirizzo").Value
                If IsDBNull(mRs.Fields.Item("StabileOrganizzazione_NumeroCivico").Value) = False Then txtStabileOrganizzazione_NumeroCivico.Text = mRs.Fields.Item("StabileOrganizzazione_NumeroCivico").Value
                If IsDBNull(mRs.Fields.Item("StabileOrganizzazione_CAP").Value) = False Then txtStabileOrganizzazione_CAP.Text = mRs.Fields.Item("StabileOrganizzazione_CAP").Value
                If IsDBNull(mRs.Fields.Item("StabileOrganizzazione_Comune").Value) = False Then txtStabileOrganizzazione_Comune.Text = mRs.Fields.Item("StabileOrganizzazione_Comune").Value
                If IsDBNull(mRs.Fields.Item("StabileOrganizzazione_Provincia").Value) = False Then txtStabileOrganizzazione_Provincia.Text = mRs.Fields.Item("StabileOrganizzazione_Provincia").Value
                If IsDBNull(mRs.Fields.Item("StabileOrganizzazione_Nazione").Value) = False Then txtStabileOrganizzazione_Nazione.Text = mRs.Fields.Item("StabileOrganizzazione_Nazione").Value

                If IsDBNull(mRs.Fields.Item("RappresentanteFiscale_IdPaese").Value) = False Then txtRappresentanteFiscale_IdPaese.Text = mRs.Fields.Item("RappresentanteFiscale_IdPaese").Value
                If IsDBNull(mRs.Fields.Item("RappresentanteFiscale_IdCodice").Value) = False Then txtRappresentanteFiscale_IdCodice.Text = mRs.Fields.Item("RappresentanteFiscale_IdCodice").Value
                If IsDBNull(mRs.Fields.Item("RappresentanteFiscale_Denominazione").Value) = False Then txtRappresentanteFiscale_Denominazione.Text = mRs.Fields.Item("RappresentanteFiscale_Denominazione").Value
                If IsDBNull(mRs.Fields.Item("RappresentanteFiscale_Nome").Value) = False Then txtRappresentanteFiscale_Nome.Text = mRs.Fields.Item("RappresentanteFiscale_Nome").Value
                If IsDBNull(mRs.Fields.Item("RappresentanteFiscale_Cognome").Value) = False Then txtRappresentanteFiscale_Cognome.Text = mRs.Fields.Item("RappresentanteFiscale_Cognome").Value

            End If

            ' The FRONTESPIZIO values are loaded only when IDCOMUNICAZIONE is zero; for any other
            ' value these fields are left as they are.
            If IDCOMUNICAZIONE = 0 Then

                Dim mRSFrontespizio As Recordset

                mRSFrontespizio = New Recordset

                ' Sorting by IDCOMUNICAZIONE descending puts the row with the highest id first,
                ' and that is the only row read.
                mRSFrontespizio.Open("SELECT * FROM FRONTESPIZIO WHERE CodiceAZ='" & Replace(basModulo.CodiceAz, "'", "''") & "' ORDER BY IDCOMUNICAZIONE DESC;", basModulo.Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

                If mRSFrontespizio.EOF = False Then

                    If IsDBNull(mRSFrontespizio.Fields.Item("Dichiarante_CodiceFiscale").Value) = False Then txtDichiarante_CodiceFiscale.Text = mRSFrontespizio.Fields.Item("Dichiarante_CodiceFiscale").Value
                    ' The stored value is matched against the combo box's value member, not its
                    ' display text.
                    If IsDBNull(mRSFrontespizio.Fields.Item("Dichiarante_Carica").Value) = False Then cmbDichiarante_Carica.SelectedValue = mRSFrontespizio.Fields.Item("Dichiarante_Carica").Value
                    If IsDBNull(mRSFrontespizio.Fields.Item("INTERMEDIARIO_CF").Value) = False Then txtINTERMEDIARIO_CF.Text = mRSFrontespizio.Fields.Item("INTERMEDIARIO_CF").Value

                    ' A stored value of 1 checks the first option and any other non-null value
                    ' checks the second; a null value changes neither option.
                    If IsDBNull(mRSFrontespizio.Fields.Item("TIPO_IMPEGNO").Value) = False Then
                        If mRSFrontespizio.Fields.Item("TIPO_IMPEGNO").Value = 1 Then
                            optTIPO_IMPEGNO_1.Checked = True
                            optTIPO_IMPEGNO_2.Checked = False

                        Else
                            optTIPO_IMPEGNO_2.Checked = True
                            optTIPO_IMPEGNO_1.Checked = False
                        End If
                    End If
                End If

                mRSFrontespizio.Close()

            End If

            ' The AZIENDE recordset is closed only here, inside the branch where a company row was
            ' found.
            mRs.Close()

        End If

        Exit Sub

Errore:
        ' When GestioneERRORE returns anything other than "N", execution resumes after the failing
        ' line; when it returns "N", End terminates the whole application.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " " & "RichiamaAnagrafica") <> "N" Then Resume Next
        End

    End Sub


End Class
