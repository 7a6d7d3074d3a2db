' Handles the invoice form's line grid and its confirmation. Dropdown choices are copied into the
' current grid row, and menu commands and double-clicks add or delete rows. The OK button runs
' ControllaDati, which checks the counterpart's tax identity by document type, the dates against
' the quarter shown in lblPeriodo, and each line's rate, Natura, tax and deduction fields. It
' stops at the first blocking problem after showing a message and moving focus. Warnings the user
' chooses to pass set Cerrori to True instead of stopping, and only a True result lets cmdOK_Click
' save, notify frmModello and close.
Imports BusinessLogic.FileXml
Imports clsFilexmlFatture
Imports ControlliTelematici

Imports RegistrazioneEsterometro2021.User_NameEsterometro
Imports Janus.Windows.GridEX
Imports ADODB
Imports ZallaFenGestioneErrore.MSG_ERROR
Imports ChilkatDotNet48

Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form

#Region "Definizioni di Variabili Locali"

#End Region

    ''' <summary>
    ''' Copies the value picked in a column's dropdown into the grid's current row, writing both
    ''' Value and Text so the cell shows the choice at once.
    ''' </summary>
    Private Sub rptcListaCormpo_DropDownHide(ByVal sender As Object, _
    ByVal e As Janus.Windows.GridEX.DropDownHideEventArgs) Handles rptcListaCormpo.DropDownHide
        ' If the dropdown has no selected item, SelectedItems(0) throws, the empty Catch absorbs
        ' it, and the cell keeps its previous value.
        Try
            Select Case e.Column.Key

                Case "Natura"
                    Dim DD As Janus.Windows.GridEX.GridEXDropDown = Me.rptcListaCormpo.DropDowns("cmbNatura")
                    Dim ROW As Janus.Windows.GridEX.GridEXRow = rptcListaCormpo.GetRow()
                    ' The row is read before the Nothing checks below, so those checks guard only
                    ' the edit, not this lookup.
                    Dim ROWDD As Janus.Windows.GridEX.GridEXRow = DD.SelectedItems(0).GetRow
                    If ROW Is Nothing Then Return
                    If ROWDD Is Nothing Then Return
                    ROW.BeginEdit()
                    ' For Natura the value comes from the dropdown's "cmbNatura" column; for
                    ' EsigibilitaIVA it comes from the first cell of the dropdown row.
                    ROW.Cells("Natura").Value = ROWDD.Cells("cmbNatura").Value
                    ROW.Cells("Natura").Text = ROWDD.Cells("cmbNatura").Value
                    ROW.EndEdit()
                    ' Refetch after EndEdit makes the grid redisplay the committed row.
                    rptcListaCormpo.Refetch()
                Case "EsigibilitaIVA"
                    Dim DD As Janus.Windows.GridEX.GridEXDropDown = Me.rptcListaCormpo.DropDowns("cmdEsigibilitaIVA")
                    Dim ROW As Janus.Windows.GridEX.GridEXRow = rptcListaCormpo.GetRow()
                    Dim ROWDD As Janus.Windows.GridEX.GridEXRow = DD.SelectedItems(0).GetRow
                    If ROW Is Nothing Then Return
                    If ROWDD Is Nothing Then Return
                    ROW.BeginEdit()
                    ROW.Cells("EsigibilitaIVA").Value = ROWDD.Cells(0).Value
                    ROW.Cells("EsigibilitaIVA").Text = ROWDD.Cells(0).Value
                    ROW.EndEdit()
                    rptcListaCormpo.Refetch()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refetches after every committed cell edit so the grid redisplays the stored values.
    ''' </summary>
    Private Sub rptcListaCormpo_CellUpdated(ByVal sender As Object, _
       ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles rptcListaCormpo.CellUpdated
        rptcListaCormpo.Refetch()
    End Sub

    Private Sub uiCommandManagerStandard_CommandClick(ByVal sender As Object, _
                ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles uiCommandManagerStandard.CommandClick

        ' "cmdInserisci" appends a blank line; "cmdElimina" deletes the first selected line.
        Select Case e.Command.Key
            Case "cmdInserisci"
                InserisciRigoVuoto()
            Case "cmdElimina"
                If Me.rptcListaCormpo.RowCount = 0 Then Exit Sub
                ' From here on, any runtime error moves to the next statement. With no selection,
                ' the SelectedItems(0) line fails, ROW stays Nothing, and the next check exits.
                On Error Resume Next
                Dim ROW As Janus.Windows.GridEX.GridEXRow = Me.rptcListaCormpo.SelectedItems(0).GetRow
                If ROW Is Nothing Then Exit Sub
                ROW.BeginEdit()
                ROW.Delete()
                ROW.EndEdit()
                Me.rptcListaCormpo.Refetch()
        End Select

        '!programmazione evento di click del menu con i vari command
    End Sub

    ''' <summary>
    ''' A double-click anywhere on the grid appends a new blank line, the same as the insert
    ''' command.
    ''' </summary>
    Public Sub rptcListaCormpo_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rptcListaCormpo.MouseDoubleClick
        InserisciRigoVuoto()

    End Sub

    ''' <summary>
    ''' Appends a row with neutral defaults, then makes it the current, selected and focused row so
    ''' the user can type into its first column.
    ''' </summary>
    Public Sub InserisciRigoVuoto()

        Try

            Dim ROW As Janus.Windows.GridEX.GridEXRow = Me.rptcListaCormpo.AddItem

            ROW.BeginEdit()

            ' Zero amounts and Detraibile 0 with Deducibile False keep a fresh row clear of the
            ' detraibile/deducibile conflict checked in ControllaDati. Aliquota is left unset, so
            ' the user must still fill it.
            ROW.Cells("ImponibileImporto").Value = 0
            ROW.Cells("Imposta").Value = 0
            ROW.Cells("Natura").Value = ""
            ROW.Cells("Detraibile").Value = 0
            ROW.Cells("Deducibile").Value = False

            ROW.EndEdit()

            ' Positioning errors are caught separately, so a failure here leaves the new row in
            ' place instead of skipping it.
            Try

                Me.rptcListaCormpo.CurrentColumn = Me.rptcListaCormpo.RootTable.Columns(0)
                ' The added row is taken to be the last one, index RowCount - 1; with three rows
                ' after adding, the current row becomes 2.
                Me.rptcListaCormpo.Row = Me.rptcListaCormpo.RowCount - 1

                Me.rptcListaCormpo.SelectedItems.Clear()

                Me.rptcListaCormpo.SelectedItems.Add(ROW.Position)

                Me.rptcListaCormpo.Focus()
                Me.rptcListaCormpo.Select()

            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same effect as the insert command: delegates to InserisciRigoVuoto.
    ''' </summary>
    Private Sub cmdInserisciNuovoRigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InserisciRigoVuoto()
    End Sub

    ''' <summary>
    ''' When validation fails, the form stays open with focus on the offending field; otherwise the
    ''' data is saved before frmModello receives the Modifica, Vendite and Acquisti flags, and only
    ''' then is the form closed and disposed.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If ControllaDati() Then

            Salva()

            frmModello.AggiungiRiga(Modifica, Vendite, Acquisti, True)
            Me.Close()
            Me.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Returns True unless a check stops it. A rejected check shows a message, often selects the
    ''' first tab and focuses the field, then exits with False. Checks run in a fixed order, so the
    ''' user sees only the first problem.
    ''' </summary>
    Private Function ControllaDati() As Boolean

        Dim DataMin As Date
        Dim DataMax As Date
        Dim Rows() As Janus.Windows.GridEX.GridEXRow = rptcListaCormpo.GetRows
        ControllaDati = True
        ' Installed after GetRows, so only errors from here on reach the ChiudiForm handler.
        On Error GoTo ChiudiForm
        ControllaDati = True
        Cerrori = False

        ' A SelectedValue of Nothing or "" falls to Case Else, so the Id paese and Numero checks
        ' run before the empty document-type message below.
        Select Case cmbTipoDocumento.SelectedValue
            Case "TD12"
                ' For TD12 the counterpart's VAT number is optional. With no code the country is
                ' cleared; with a code and no country, "IT" is assumed before the formal check.
                If Trim(txtCF_IdFiscaleIVA_IdCodice.Text) = "" Then
                    If Trim(txtCF_IdFiscaleIVA_IdPaese.Text) <> "" Then txtCF_IdFiscaleIVA_IdPaese.Text = ""
                Else
                    If Len(txtCF_IdFiscaleIVA_IdCodice.Text) > 0 Then
                        If Trim(txtCF_IdFiscaleIVA_IdPaese.Text) = "" Then txtCF_IdFiscaleIVA_IdPaese.Text = "IT"
                        If Not CheckPartitaIVA(txtCF_IdFiscaleIVA_IdCodice.Text, txtCF_IdFiscaleIVA_IdPaese.Text) Then
                            ' DefaultButton2 makes "No" the default answer, so pressing Enter
                            ' stops the save.
                            If MsgBox("Partita IVA formalmente errato. Continuare?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                                Me.UiTabFattura.TabPages("UiTabPage0").Selected = True
                                txtCF_IdFiscaleIVA_IdCodice.Focus()
                                ControllaDati = False
                                Exit Function
                            Else
                                Cerrori = True
                            End If
                        End If
                    End If
                End If

                If Trim(txtNumero.Text) = "" Then
                    MsgBox("Numero obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtNumero.Focus()
                    ControllaDati = False
                    Exit Function
                End If

            Case Else
                If Trim(txtCF_IdFiscaleIVA_IdPaese.Text) = "" Then
                    Me.UiTabFattura.TabPages("UiTabPage0").Selected = True
                    MsgBox("Id paese obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtCF_IdFiscaleIVA_IdPaese.Focus()
                    ControllaDati = False
                    Exit Function
                End If

                If Acquisti Then
                    If Len(txtCF_IdFiscaleIVA_IdCodice.Text) = 0 Then
                        Me.UiTabFattura.TabPages("UiTabPage0").Selected = True
                        MsgBox("Partita IVA obbligatoria.", MsgBoxStyle.Exclamation, "Controllo")
                        txtCF_IdFiscaleIVA_IdCodice.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                End If

                ' This literal value skips the formal VAT check entirely; any other non-empty code
                ' is checked against the country.
                If txtCF_IdFiscaleIVA_IdCodice.Text <> "99999999999" Then

                    If Len(txtCF_IdFiscaleIVA_IdCodice.Text) > 0 Then
                        If Not CheckPartitaIVA(txtCF_IdFiscaleIVA_IdCodice.Text, txtCF_IdFiscaleIVA_IdPaese.Text) Then
                            If MsgBox("Partita IVA formalmente errato. Continuare?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                                Me.UiTabFattura.TabPages("UiTabPage0").Selected = True
                                txtCF_IdFiscaleIVA_IdCodice.Focus()
                                ControllaDati = False
                                Exit Function
                            Else
                                Cerrori = True
                            End If
                        End If
                    End If
                End If

                ' The nation must be exactly two characters after trimming. "I" or "ITA" triggers
                ' the warning, which the user may override.
                If Len(Trim(txtCF_Sede_Nazione.Text)) <> 2 Then
                    If MsgBox("Nazione obbligatoria o errata. Continuare?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Controllo") = MsgBoxResult.No Then
                        Me.UiTabFattura.TabPages("UiTabPage0").Selected = True
                        txtCF_Sede_Nazione.Focus()
                        ControllaDati = False
                        Exit Function
                    Else
                        Cerrori = True
                    End If

                End If

                If Trim(txtNumero.Text) = "" Then
                    MsgBox("Numero obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtNumero.Focus()
                    ControllaDati = False
                    Exit Function
                End If

        End Select

        If cmbTipoDocumento.SelectedValue = Nothing Then
            MsgBox("Tipo documento obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            cmbTipoDocumento.Focus()
            ControllaDati = False
            Exit Function
        End If

        If cmbTipoDocumento.SelectedValue = "" Then
            MsgBox("Tipo documento obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            cmbTipoDocumento.Focus()
            ControllaDati = False
            Exit Function
        End If

        If Vendite Then

            ' CDate reads these strings with the current culture; read day-first, each pair spans
            ' one quarter of 2021. If the label matches no case, both dates keep Date's default,
            ' so every document date exceeds DataMax and is rejected.
            Select Case lblPeriodo.Text
                Case "I trimestre"
                    DataMin = CDate("01/01/2021")
                    DataMax = CDate("31/03/2021")
                Case "II trimestre"
                    DataMin = CDate("01/04/2021")
                    DataMax = CDate("30/06/2021")
                Case "III trimestre"
                    DataMin = CDate("01/07/2021")
                    DataMax = CDate("30/09/2021")
                Case "IV trimestre"
                    DataMin = CDate("01/10/2021")
                    DataMax = CDate("31/12/2021")
            End Select

            ' Both bounds are inclusive. With "II trimestre", a date of 30/06/2021 passes and
            ' 01/07/2021 is rejected.
            If dtpData.Value < DataMin Or dtpData.Value > DataMax Then
                MsgBox("Data documento non compresa nel periodo: " & lblPeriodo.Text, MsgBoxStyle.Exclamation, "Controllo")
                dtpData.Focus()
                ControllaDati = False
                Exit Function
            End If

        End If

        If Acquisti Then

            Select Case lblPeriodo.Text
                Case "I trimestre"
                    DataMin = CDate("01/01/2021")
                    DataMax = CDate("31/03/2021")
                Case "II trimestre"
                    DataMin = CDate("01/04/2021")
                    DataMax = CDate("30/06/2021")
                Case "III trimestre"
                    DataMin = CDate("01/07/2021")
                    DataMax = CDate("30/09/2021")
                Case "IV trimestre"
                    DataMin = CDate("01/10/2021")
                    DataMax = CDate("31/12/2021")
            End Select

            ' The registration year is compared with AnnoModello before the quarter range, so a
            ' date in another year gets the year message rather than the period one.
            If Year(dtpDataReg.Value) <> AnnoModello Then
                MsgBox("Anno data registrazione non gestito.", MsgBoxStyle.Exclamation, "Controllo")
                dtpDataReg.Focus()
                ControllaDati = False
                Exit Function
            End If

            If dtpDataReg.Value < DataMin Or dtpDataReg.Value > DataMax Then
                MsgBox("Data registrazione non compresa nel periodo: " & lblPeriodo.Text, MsgBoxStyle.Exclamation, "Controllo")
                dtpDataReg.Focus()
                ControllaDati = False
                Exit Function
            End If

        End If

        If Acquisti Then
            ' For purchases the invoice date may equal the registration date but not follow it.
            If dtpData.Value > dtpDataReg.Value Then
                MsgBox("La data della fattura non può essere superiore alla data di registrazione.", MsgBoxStyle.Exclamation, "Controllo")
                dtpDataReg.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If


        ' At least one line is required before the per-line checks run.
        If Rows.Length = 0 Then
            MsgBox("None è stato inserito nessun rigo", MsgBoxStyle.Information, "Controllo:")
            rptcListaCormpo.Focus()
            ControllaDati = False
            Exit Function
        End If

        For Contarighe As Integer = 0 To Rows.Length - 1

            Dim Row As Janus.Windows.GridEX.GridEXRow = Rows(Contarighe)

            ' A numeric rate of 0 requires a Natura; a positive rate forbids one. A non-numeric or
            ' empty rate skips this pair of checks.
            If Len(Row.Cells("Aliquota").Value) > 0 Then

                If IsNumeric(Row.Cells("Aliquota").Value) Then
                    If Row.Cells("Aliquota").Value = 0 Then

                        If Len(Row.Cells("natura").Value) = 0 Then
                            MsgBox("Se l'aliquota è 0 indicare la natura riga " & Contarighe + 1, MsgBoxStyle.Information, "Controllo:")
                            rptcListaCormpo.Focus()
                            ControllaDati = False
                            Exit Function
                        End If
                    Else
                        If Len(Row.Cells("natura").Value) > 0 Then
                            MsgBox("Codice errore 00401. Se l'aliquota è maggiore di 0 non indicare la natura riga " & Contarighe + 1, MsgBoxStyle.Information, "Controllo:")
                            rptcListaCormpo.Focus()
                            ControllaDati = False
                            Exit Function
                        End If
                    End If
                End If

            End If

            ' Rates must be percentages. 0.22 is rejected as nonzero and below 1, 22 passes, and a
            ' negative rate is rejected too.
            If Row.Cells("Aliquota").Value <> 0 And Row.Cells("Aliquota").Value < 1 Then
                MsgBox("Codice errore 00424 aliquota non indicata in termini di percentuali." & Contarighe + 1, MsgBoxStyle.Information, "Controllo:")
                rptcListaCormpo.Focus()
                ControllaDati = False
                Exit Function
            End If

            ' The row's rate, tax and taxable amount go to Controllo00434, and a False result
            ' blocks saving.
            If Not Controllo00434(Row.Cells("Aliquota").Value, Row.Cells("IMPOSTA").Value, Row.Cells("ImponibileImporto").Value) Then
                MsgBox("Codice errore 00434 imposta e aliquota non coerenti." & Contarighe + 1, MsgBoxStyle.Information, "Controllo:")
                rptcListaCormpo.Focus()
                ControllaDati = False
                Exit Function
            End If

            ' A nonzero Detraibile together with a checked Deducibile is rejected. Detraibile 50
            ' with Deducibile True gives error 00435.
            If Row.Cells("DETRAIBILE").Value <> 0 Then
                If Row.Cells("DEDUCIBILE").Value = True Then
                    MsgBox("Codice errore 00435 il documento non può essere detraibile e deducibile contemporaneamente." & Contarighe + 1, MsgBoxStyle.Information, "Controllo:")
                    rptcListaCormpo.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If

        Next Contarighe

        If Acquisti Then
            ' For purchases the final result is whatever VerificaStaroEstero returns for the
            ' country and document type, with a description of the document for its messages.
            ControllaDati = VerificaStaroEstero(txtCF_IdFiscaleIVA_IdPaese.Text, cmbTipoDocumento.SelectedValue, " Cedente ", " Documento " & cmbTipoDocumento.SelectedValue & " Nr. " & txtNumero.Text & " del " & dtpData.Value, Vendite, True)
            If Not ControllaDati Then
                Me.UiTabFattura.TabPages("UiTabPage0").Selected = True
                txtCF_IdFiscaleIVA_IdPaese.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If


        Dim TipoFattura As String
        TipoFattura = "DTE"
        If Acquisti Then TipoFattura = "DTR"

        Exit Function

' Restores the cursor and re-enables the form before reporting, so the user is not left with a
' disabled window.
ChiudiForm:
        Cursor.Current = Cursors.Default
        Me.Enabled = True

        ' Any answer from GestioneErrore other than "N" resumes at the statement after the failing
        ' one; "N" reaches End, which terminates the whole application.
        If GestioneErrore(Err.Number, Err.Description, Me.Text & " ControllaDati", False) <> "N" Then
            Resume Next
        End If

        End
    End Function

End Class
