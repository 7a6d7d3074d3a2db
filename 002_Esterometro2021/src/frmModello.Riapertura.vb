' Opens an existing communication on the form and resets the shared invoice data.
' RichiamaModelloEsistente filters each query by the communication ID. It shows either the
' issued-invoice or the received-invoice side, and enables commands according to the read-only and
' correction flags. It copies the FRONTESPIZIO row into the header controls and loads the sales
' and purchase header and body tables into their datasets through RiempiDaRecordset. SvuotaDati
' clears the module-level fields in basModulo: the party identity, the document fields and the
' eleven-slot tax arrays.
Imports Janus.Windows.GridEX
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports Janus.Windows.GridEX.EditControls
Imports ADODB
Imports RegistrazioneEsterometro2021
Imports Chilkat

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Errors jump to ERRORE. There, unless GestioneERRORE returns "N", Resume Next carries on
    ''' after the failing statement, so a bad field or query skips only that step. With "N", End
    ''' stops the whole application.
    ''' </summary>
    Public Sub RichiamaModelloEsistente(ByVal rmID As Long, ByVal Periodo As String, ByVal rElenco As String,
                                        ByVal mSolaLettura As Boolean, mRettifica As Boolean)
        On Error GoTo ERRORE

        lblPeriodo.Text = Periodo

        ' Elenco is form-level state. Only the value "V" selects the issued-invoice view.
        Elenco = rElenco

        ' Any Elenco other than "V", including an empty string, takes the received-invoice branch.
        ' Each branch only hides the other side's commands and tab and never shows them again, so
        ' it assumes a freshly built form.
        If Elenco = "V" Then
            lblElenco.Text = "Fatture emesse"
            uiCommandManagerStandard.Commands("cmdEliminaElencoA").Visible = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdImportDaAbacoAcqusiti").Visible = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdImportFatturazioneAcquisti").Visible = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdImportParcellazioneAcquisti").Visible = Janus.Windows.UI.InheritableBoolean.False

            tabModello.TabPages("UiTabAcquisti").TabVisible = False
        Else
            lblElenco.Text = "Fatture ricevute"
            uiCommandManagerStandard.Commands("cmdEliminaElencoV").Visible = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdImportDaAbacoVendite").Visible = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdImportFatturazioneVendite").Visible = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdImportParcellazioneVendite").Visible = Janus.Windows.UI.InheritableBoolean.False

            tabModello.TabPages("UiTabVendite").TabVisible = False
        End If

        Dim Filtro As String = ""
        ' The numeric ID is joined straight into the clause. For example, rmID 42 gives " WHERE
        ' IDCOMUNICAZIONE=42", which all five queries below reuse.
        Filtro = " WHERE IDCOMUNICAZIONE=" & rmID

        Dim RL As New ADODB.Recordset
        Dim FT As New ADODB.Recordset

        Cursor.Current = Cursors.WaitCursor

        ' With rmID 0 every query filters on IDCOMUNICAZIONE=0. If no row matches, the header
        ' controls keep whatever RichiamaAnagrafica or the designer left in them.
        If rmID = 0 Then RichiamaAnagrafica()

        ' These three lines only ever enable the import commands and never disable them, so a
        ' command enabled earlier stays enabled.
        If AziendaAbaco Then uiCommandManagerStandard.Commands("ImportDaAbaco").Enabled = Janus.Windows.UI.InheritableBoolean.True
        If AziendaFatturazione Then uiCommandManagerStandard.Commands("ImportaFatturazione").Enabled = Janus.Windows.UI.InheritableBoolean.True
        If AziendaParcellazione Then uiCommandManagerStandard.Commands("ImportaParcellazione").Enabled = Janus.Windows.UI.InheritableBoolean.True

        SolaLettura = mSolaLettura
        Rettifica = mRettifica

        ' There are three states. SolaLettura overrides Rettifica and disables saving, deleting,
        ' sending and invoice insert/delete. Rettifica enables the first three but blocks invoice
        ' insert/delete. The normal case enables the first three and leaves the invoice commands
        ' as they were.
        If SolaLettura Then
            uiCommandManagerStandard.Commands("cmdSalva").Enabled = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdElimina").Enabled = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdInviaFile").Enabled = Janus.Windows.UI.InheritableBoolean.False

            uiCommandManagerStandard.Commands("cmdInserisciFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdEliminaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
        Else

            If Rettifica Then
                uiCommandManagerStandard.Commands("cmdSalva").Enabled = Janus.Windows.UI.InheritableBoolean.True
                uiCommandManagerStandard.Commands("cmdElimina").Enabled = Janus.Windows.UI.InheritableBoolean.True
                uiCommandManagerStandard.Commands("cmdInviaFile").Enabled = Janus.Windows.UI.InheritableBoolean.True

                uiCommandManagerStandard.Commands("cmdInserisciFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
                uiCommandManagerStandard.Commands("cmdEliminaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
            Else
                uiCommandManagerStandard.Commands("cmdSalva").Enabled = Janus.Windows.UI.InheritableBoolean.True
                uiCommandManagerStandard.Commands("cmdElimina").Enabled = Janus.Windows.UI.InheritableBoolean.True
                uiCommandManagerStandard.Commands("cmdInviaFile").Enabled = Janus.Windows.UI.InheritableBoolean.True
            End If

        End If

        ' The cursor is forward-only and read-only, and only the first row is read, so one
        ' FRONTESPIZIO row per communication is assumed.
        RL.Open("SELECT * FROM FRONTESPIZIO " & Filtro & "", base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If RL.EOF = False Then
            IDCOMUNICAZIONE = RL.Fields("IDCOMUNICAZIONE").Value
            ' Each column is copied only when it is not DBNull. A null column leaves the control
            ' unchanged instead of clearing it.
            If IsDBNull(RL.Fields("Dichiarante_CodiceFiscale").Value) = False Then txtDichiarante_CodiceFiscale.Text = RL.Fields("Dichiarante_CodiceFiscale").Value
            If IsDBNull(RL.Fields("Dichiarante_Carica").Value) = False Then cmbDichiarante_Carica.SelectedValue = RL.Fields("Dichiarante_Carica").Value
            If IsDBNull(RL.Fields("CodiceFiscale").Value) = False Then txtCodiceFiscale.Text = RL.Fields("CodiceFiscale").Value
            If IsDBNull(RL.Fields("IdFiscaleIVA_IdPaese").Value) = False Then txtIdFiscaleIVA_IdPaese.Text = RL.Fields("IdFiscaleIVA_IdPaese").Value
            If IsDBNull(RL.Fields("IdFiscaleIVA_IdCodice").Value) = False Then txtIdFiscaleIVA_IdCodice.Text = RL.Fields("IdFiscaleIVA_IdCodice").Value
            If IsDBNull(RL.Fields("Denominazione").Value) = False Then txtDenominazione.Text = RL.Fields("Denominazione").Value
            If IsDBNull(RL.Fields("Nome").Value) = False Then txtNome.Text = RL.Fields("Nome").Value
            If IsDBNull(RL.Fields("Cognome").Value) = False Then txtCognome.Text = RL.Fields("Cognome").Value
            If IsDBNull(RL.Fields("Sede_Indirizzo").Value) = False Then txtSede_Indirizzo.Text = RL.Fields("Sede_Indirizzo").Value
            If IsDBNull(RL.Fields("Sede_NumeroCivico").Value) = False Then txtSede_NumeroCivico.Text = RL.Fields("Sede_NumeroCivico").Value
            If IsDBNull(RL.Fields("Sede_CAP").Value) = False Then txtSede_CAP.Text = RL.Fields("Sede_CAP").Value
            If IsDBNull(RL.Fields("Sede_Comune").Value) = False Then txtSede_Comune.Text = RL.Fields("Sede_Comune").Value
            If IsDBNull(RL.Fields("Sede_Provincia").Value) = False Then txtSede_Provincia.Text = RL.Fields("Sede_Provincia").Value
            If IsDBNull(RL.Fields("Sede_Nazione").Value) = False Then txtSede_Nazione.Text = RL.Fields("Sede_Nazione").Value
            If IsDBNull(RL.Fields("StabileOrganizzazione_Indirizzo").Value) = False Then txtStabileOrganizzazione_Indirizzo.Text = RL.Fields("StabileOrganizzazione_Indirizzo").Value
            If IsDBNull(RL.Fields("StabileOrganizzazione_NumeroCivico").Value) = False Then txtStabileOrganizzazione_NumeroCivico.Text = RL.Fields("StabileOrganizzazione_NumeroCivico").Value
            If IsDBNull(RL.Fields("StabileOrganizzazione_CAP").Value) = False Then txtStabileOrganizzazione_CAP.Text = RL.Fields("StabileOrganizzazione_CAP").Value
            If IsDBNull(RL.Fields("StabileOrganizzazione_Comune").Value) = False Then txtStabileOrganizzazione_Comune.Text = RL.Fields("StabileOrganizzazione_Comune").Value
            If IsDBNull(RL.Fields("StabileOrganizzazione_Provincia").Value) = False Then txtStabileOrganizzazione_Provincia.Text = RL.Fields("StabileOrganizzazione_Provincia").Value
            If IsDBNull(RL.Fields("StabileOrganizzazione_Nazione").Value) = False Then txtStabileOrganizzazione_Nazione.Text = RL.Fields("StabileOrganizzazione_Nazione").Value
            If IsDBNull(RL.Fields("RappresentanteFiscale_IdPaese").Value) = False Then txtRappresentanteFiscale_IdPaese.Text = RL.Fields("RappresentanteFiscale_IdPaese").Value
            If IsDBNull(RL.Fields("RappresentanteFiscale_IdCodice").Value) = False Then txtRappresentanteFiscale_IdCodice.Text = RL.Fields("RappresentanteFiscale_IdCodice").Value
            If IsDBNull(RL.Fields("RappresentanteFiscale_Denominazione").Value) = False Then txtRappresentanteFiscale_Denominazione.Text = RL.Fields("RappresentanteFiscale_Denominazione").Value
            If IsDBNull(RL.Fields("RappresentanteFiscale_Nome").Value) = False Then txtRappresentanteFiscale_Nome.Text = RL.Fields("RappresentanteFiscale_Nome").Value
            If IsDBNull(RL.Fields("RappresentanteFiscale_Cognome").Value) = False Then txtRappresentanteFiscale_Cognome.Text = RL.Fields("RappresentanteFiscale_Cognome").Value

            If IsDBNull(RL.Fields("INTERMEDIARIO_CF").Value) = False Then txtINTERMEDIARIO_CF.Text = RL.Fields("INTERMEDIARIO_CF").Value
            ' A null TIPO_IMPEGNO leaves both options as they were. A value of 1 selects the first
            ' option, and any other value, such as 2 or 0, selects the second.
            If IsDBNull(RL.Fields("TIPO_IMPEGNO").Value) = False Then
                If RL.Fields("TIPO_IMPEGNO").Value = 1 Then
                    optTIPO_IMPEGNO_1.Checked = True
                    optTIPO_IMPEGNO_2.Checked = False
                Else
                    optTIPO_IMPEGNO_2.Checked = True
                    optTIPO_IMPEGNO_1.Checked = False
                End If
            End If

            ' This can only make the error panel visible. A false value does not hide a panel
            ' shown earlier.
            If RL.Fields("errori").Value = True Then stbModello.Panels("lblPresenzaDiErrori").Visible = True
            ' When a row exists, the stored period replaces the Periodo argument written to the
            ' label at the start.
            lblPeriodo.Text = RL.Fields("periodo").Value
        End If
        RL.Close()

        ' Vendite testata
        Dim rVT As New ADODB.Recordset
        ' A keyset cursor is used so the recordset can move backward. MoveLast then MoveFirst
        ' walks the whole result and leaves it on the first row before RiempiDaRecordset reads it.
        ' The EOF guard avoids moving on an empty result.
        rVT.Open("SELECT * FROM VENDITE_TESTATA " & Filtro & "", base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rVT.EOF = False Then
            rVT.MoveLast()
            rVT.MoveFirst()
        End If
        RiempiDaRecordset(dsVT, rVT, "VENDITE_TESTATA")
        ' Only the header tables are bound to grids. The body tables are loaded into dsVC and dsAC
        ' without a grid binding here.
        rptcListaVendite.SetDataBinding(dsVT, "VENDITE_TESTATA")

        Dim rVC As New ADODB.Recordset
        rVC.Open("SELECT * FROM VENDITE_CORPO " & Filtro & "", base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rVC.EOF = False Then
            rVC.MoveLast()
            rVC.MoveFirst()
        End If
        RiempiDaRecordset(dsVC, rVC, "VENDITE_CORPO")

        'Acquisti testata
        Dim rAT As New ADODB.Recordset
        ' Purchases are loaded whatever Elenco is. The list choice only hides the other tab and
        ' commands; it does not skip the data.
        rAT.Open("SELECT * FROM ACQUISTI_TESTATA " & Filtro & "", base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rAT.EOF = False Then
            rAT.MoveLast()
            rAT.MoveFirst()
        End If
        RiempiDaRecordset(dsAT, rAT, "ACQUISTI_TESTATA")
        rptcListaAcquisti.SetDataBinding(dsAT, "ACQUISTI_TESTATA")

        Dim rAC As New ADODB.Recordset
        rAC.Open("SELECT * FROM ACQUISTI_CORPO " & Filtro & "", base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rAC.EOF = False Then
            rAC.MoveLast()
            rAC.MoveFirst()
        End If
        RiempiDaRecordset(dsAC, rAC, "ACQUISTI_CORPO")

        ' Exit Sub keeps normal completion from falling through into the error handler.
        Exit Sub
ERRORE:
        ' The final argument False and the method name are passed to GestioneERRORE along with the
        ' error, and its answer decides between resuming and ending the program.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " RichiamaModelloEsistente", False) <> "N" Then
            Resume Next
        End If
        End
    End Sub
    ''' <summary>
    ''' Resets the module-level fields in basModulo to blanks, zeros, False or today's date, ready
    ''' for a new entry. The form's controls are not touched.
    ''' </summary>
    Friend Sub SvuotaDati()
        basModulo.CF_IdFiscaleIVA_IdPaese = ""
        basModulo.CF_IdFiscaleIVA_IdCodice = ""
        basModulo.CF_CodiceFiscale = ""
        basModulo.CF_Denominazione = ""
        basModulo.CF_Nome = ""
        basModulo.CF_Cognome = ""
        basModulo.CF_Sede_Indirizzo = ""
        basModulo.CF_Sede_NumeroCivico = ""
        basModulo.CF_Sede_CAP = ""
        basModulo.CF_Sede_Comune = ""
        basModulo.CF_Sede_Provincia = ""
        basModulo.CF_Sede_Nazione = ""
        basModulo.CF_StabileOrganizzazione_Indirizzo = ""
        basModulo.CF_StabileOrganizzazione_NumeroCivico = ""
        basModulo.CF_StabileOrganizzazione_CAP = ""
        basModulo.CF_StabileOrganizzazione_Comune = ""
        basModulo.CF_StabileOrganizzazione_Provincia = ""
        basModulo.CF_StabileOrganizzazione_Nazione = ""
        basModulo.CF_RappresentanteFiscale_IdPaese = ""
        basModulo.CF_RappresentanteFiscale_IdCodice = ""
        basModulo.CF_RappresentanteFiscale_Denominazione = ""
        basModulo.CF_RappresentanteFiscale_Nome = ""
        basModulo.CF_RappresentanteFiscale_Cognome = ""


        basModulo.TipoDocumento = ""
        ' FormatDateTime with ShortDate formats the date according to the current regional
        ' settings. The stored value is therefore a culture-dependent string, not a fixed format.
        basModulo.Data = FormatDateTime(Now, DateFormat.ShortDate)
        basModulo.Numero = ""
        basModulo.Rettifica_IdFile = ""
        ' The correction position is set back to 0, alongside an empty Rettifica_IdFile.
        basModulo.Rettifica_Posizione = 0

        basModulo.ERRORI = False

        ' Indices 0 to 10 inclusive clear eleven slots in each array. Every array must be at least
        ' that long, or the loop raises an index error.
        For i As Integer = 0 To 10
            basModulo.ImponibileImporto(i) = 0
            basModulo.Imposta(i) = 0
            basModulo.Aliquota(i) = 0
            basModulo.Natura(i) = ""
            basModulo.Detraibile(i) = 0
            ' Deducibile is Boolean and is cleared to False. Detraibile is numeric and is cleared
            ' to 0.
            basModulo.Deducibile(i) = False
            basModulo.EsigibilitaIVA(i) = ""
        Next

    End Sub

End Class
