' Shows a search dialog. It loads either the foreign-states table or a grouped list of
' counterparties into a grid, narrows the grid as the user types, and hands the chosen row back
' through the RisultatoRicerca variables. CostruisciRicerca must run first to build the columns,
' bind the data and remember its arguments in the ric fields. Toggling chkAnaAnnoPrec replays it
' against the previous-year file. OK or a double-click copies cells by table name, Cancel clears
' every result, and both close the form.
Imports ADODB
Imports System.Data
Imports Janus.Windows.GridEX

Public Class frmRicerca
    'DICHIARAZIONI FUNZIONI
    Dim ricTabellaRicerca As String
    Dim ricAltroParametro As String
    Dim ricAltroParametro2 As String
    Dim ricVisBottInserisciNuovo As Boolean
    Dim ricAltroParametro3 As String = ""
    Dim ricAltroParametro4 As String = ""

    Dim newRow As GridEXRow

    ''' <summary>
    ''' Builds one BeginsWith condition per root column and joins them with Or, so a row stays
    ''' visible if any column starts with the typed text. For example, "GE" keeps a row whose Sigla
    ''' or Stato starts with "GE".
    ''' </summary>
    Private Sub AttivaFiltroConDataset()
        Dim fc1, fc2 As GridEXFilterCondition
        Dim a As Short
        Dim PrimoCiclo As Boolean = True

        fc1 = New Janus.Windows.GridEX.GridEXFilterCondition
        fc2 = New Janus.Windows.GridEX.GridEXFilterCondition

        ' Columns includes hidden ones such as CF_Sede_Indirizzo, so the filter also matches text
        ' the user cannot see.
        For a = 0 To CType(rptcListaCerca.RootTable.Columns.Count - 1, Short)
            fc1 = New Janus.Windows.GridEX.GridEXFilterCondition(rptcListaCerca.RootTable.Columns(a), ConditionOperator.BeginsWith, txtFiltro.Text)

            ' The first condition is added without an operator because there is nothing before it
            ' to combine with.
            If PrimoCiclo = True Then
                fc2.AddCondition(fc1)
                PrimoCiclo = False
            Else
                fc2.AddCondition(Janus.Windows.GridEX.LogicalOperator.Or, fc1)
            End If
        Next a

        'Cerca elementi che iniziano con il testo digitato
        rptcListaCerca.RootTable.FilterCondition = fc2
    End Sub

    ''' <summary>
    ''' This also fires when CostruisciRicerca presets txtFiltro.Text. At that point the old columns
    ''' are still in place, which is why CostruisciRicerca calls the filter again at its end.
    ''' </summary>
    Private Sub txtFiltroContatti_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiltro.TextChanged
        AttivaFiltroConDataset()
    End Sub

    ''' <summary>
    ''' A double-click acts exactly like OK; the arguments are Nothing because cmdOk_Click does not
    ''' read them.
    ''' </summary>
    Private Sub rptcLista_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcListaCerca.RowDoubleClick
        cmdOk_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' If a filter is already prefilled, focus goes to the grid so a row can be picked at once;
    ''' otherwise it goes to the text box for typing.
    ''' </summary>
    Private Sub frmRicerca_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Trim(txtFiltro.Text) <> "" Then
            rptcListaCerca.Focus()
        Else
            txtFiltro.Focus()
        End If
    End Sub

    Private Sub frmRicerca_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The progress panel is hidden and reset to the range 0 to 10000.
        UiStatusBar.Panels("pgbTempo").Visible = False
        UiStatusBar.Panels("pgbTempo").ProgressBarMaxValue = 10000
        UiStatusBar.Panels("pgbTempo").ProgressBarMinValue = 0
        UiStatusBar.Panels("pgbTempo").ProgressBarValue = 0

        ' All ten results start empty, so closing the form any other way leaves no values from an
        ' earlier search.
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


        chkAnaAnnoPrec.Enabled = False

        ' The previous-year option is enabled only when the registry path under
        ' Esterometro2020/Costanti/Connessione is non-blank and names an existing file.
        ' CostruisciRicerca repeats this check before opening the file.
        Dim PERCORSO_FILE_CONTABILITA As String = GetSetting("Esterometro2020", "Costanti", "Connessione", "")

        If Trim(PERCORSO_FILE_CONTABILITA) <> "" Then
            If System.IO.File.Exists(PERCORSO_FILE_CONTABILITA) Then
                chkAnaAnnoPrec.Enabled = True
            End If
        End If

    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim RicercaAlex As GridEX = rptcListaCerca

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

        ' With an empty grid the results stay blank and the form still closes.
        If RicercaAlex.RowCount <> 0 Then
            ' This handler covers only reading the selection. On failure it jumps to the label at
            ' the end and exits without closing the form. On Error GoTo 0 then restores normal
            ' error raising for the cell reads below.
            On Error GoTo ErroreRicerca
            newRow = RicercaAlex.SelectedItems(0).GetRow
            If IsNothing(newRow) Then Exit Sub
            On Error GoTo 0
            ' The first cell is a default that every Case branch overwrites.
            RisultatoRicerca = newRow.Cells(0).Value

            ' Cells are read by the column keys added in CostruisciRicerca, so any rename there
            ' must be matched here. Anagrafiche fills results 0, 1 and 3 to 9 and leaves
            ' RisultatoRicerca2 empty.
            Select Case ricTabellaRicerca
                Case "STATI_ESTERI"
                    RisultatoRicerca = newRow.Cells("SIGLA").Value
                Case "Anagrafiche"
                    RisultatoRicerca = newRow.Cells("Cod.Stato").Value
                    RisultatoRicerca1 = newRow.Cells("Partita IVA").Value
                    RisultatoRicerca3 = newRow.Cells("Denominazione").Value
                    RisultatoRicerca4 = newRow.Cells("Nome").Value
                    RisultatoRicerca5 = newRow.Cells("Cognome").Value
                    RisultatoRicerca6 = newRow.Cells("CF_Sede_Indirizzo").Value
                    RisultatoRicerca7 = newRow.Cells("CF_Sede_NumeroCivico").Value
                    RisultatoRicerca8 = newRow.Cells("Comune").Value
                    RisultatoRicerca9 = newRow.Cells("Nazione").Value
                Case Else
                    RisultatoRicerca = newRow.Cells(0).Value

            End Select
        End If

        Me.Close()
        Exit Sub
ErroreRicerca:

    End Sub

    ''' <summary>
    ''' Cancel clears every result before closing, so the caller sees an empty selection.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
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

        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for TabellaRicerca. Rows are read with an ADO Recordset, copied into a
    ''' DataSet by RiempiDaRecordset and bound. The method then stores its arguments and reapplies
    ''' the filter. Any other table name adds no columns and loads nothing. VisBottInserisciNuovo
    ''' and AltroParametro4 are only stored.
    ''' </summary>
    Public Sub CostruisciRicerca(TabellaRicerca As String, ByVal AltroParametro As String, ByVal AltroParametro2 As String, ByVal VisBottInserisciNuovo As Boolean, Optional ByVal AltroParametro3 As String = "", Optional ByVal AltroParametro4 As String = "")
        Dim cr As Recordset
        Dim OBJdatM As OleDb.OleDbDataAdapter
        Dim OBJdataT As DataSet
        Dim pl As String

        Me.Text = TabellaRicerca

        ' Each known case switches to Unbound before adding its columns; only an unknown table
        ' name leaves the grid Bound.
        rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound

        rptcListaCerca.RootTable.Columns.Clear()
        rptcListaCerca.RootTable.HeaderLines = 1


        Select Case TabellaRicerca
            Case "STATI_ESTERI"
                chkAnaAnnoPrec.Visible = False
                ' The three parameters are joined with spaces and trimmed. For example, "FR", "",
                ' "" gives "FR  ", which trims to "FR", while "A", "", "B" keeps the inner double
                ' space as "A  B".
                txtFiltro.Text = Trim(AltroParametro & " " & AltroParametro2 & " " & AltroParametro3)
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.BoundMode = BoundMode.Unbound
                rptcListaCerca.RootTable.HeaderLines = 1

                rptcListaCerca.RootTable.Columns.Add("Sigla estesa")
                rptcListaCerca.RootTable.Columns.Add("Stato")
                rptcListaCerca.RootTable.Columns.Add("Sigla")

                ' DataMember maps each caption to a source field. The captions are the keys
                ' cmdOk_Click reads.
                rptcListaCerca.RootTable.Columns("Sigla estesa").DataMember = "SIGLAESTESA"
                rptcListaCerca.RootTable.Columns("Stato").DataMember = "STATO"
                rptcListaCerca.RootTable.Columns("Sigla").DataMember = "SIGLA"

                Cursor.Current = Cursors.WaitCursor
                cr = New Recordset
                OBJdatM = New OleDb.OleDbDataAdapter
                OBJdataT = New DataSet

                pl = "SELECT * FROM STATI_ESTERI ORDER BY STATO"
                cr.Open(pl, Base, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

                ' The table name given to RiempiDaRecordset must match the one passed to
                ' SetDataBinding, or the grid binds to nothing.
                RiempiDaRecordset(OBJdataT, cr, "STATI_ESTERI")
                rptcListaCerca.SetDataBinding(OBJdataT, "STATI_ESTERI")
                ' Selecting row 0 lets OK return the first row without a click.
                If rptcListaCerca.RowCount > 0 Then rptcListaCerca.Row = 0

                Cursor.Current = Cursors.Default
                Me.Enabled = True
            Case "Anagrafiche"
                chkAnaAnnoPrec.Visible = True

                ' Purchase headers are the default; only AltroParametro "DTE" switches to sales
                ' headers.
                Dim TabAnaEsterometro As String = "ACQUISTI_TESTATA"

                If AltroParametro = "DTE" Then
                    TabAnaEsterometro = "VENDITE_TESTATA"
                End If

                txtFiltro.Text = Trim(AltroParametro2)

                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.BoundMode = BoundMode.Unbound
                rptcListaCerca.RootTable.HeaderLines = 1


                rptcListaCerca.RootTable.Columns.Add("Cod.Stato")
                rptcListaCerca.RootTable.Columns.Add("Partita IVA")
                rptcListaCerca.RootTable.Columns.Add("Denominazione")
                rptcListaCerca.RootTable.Columns.Add("Nome")
                rptcListaCerca.RootTable.Columns.Add("Cognome")
                rptcListaCerca.RootTable.Columns.Add("Comune")
                rptcListaCerca.RootTable.Columns.Add("Nazione")
                rptcListaCerca.RootTable.Columns.Add("CF_Sede_Indirizzo")
                rptcListaCerca.RootTable.Columns.Add("CF_Sede_NumeroCivico")

                rptcListaCerca.RootTable.Columns("Cod.Stato").DataMember = "CF_IdFiscaleIVA_IdPaese"
                rptcListaCerca.RootTable.Columns("Partita IVA").DataMember = "CF_IdFiscaleIVA_IdCodice"
                rptcListaCerca.RootTable.Columns("Denominazione").DataMember = "CF_Denominazione"
                rptcListaCerca.RootTable.Columns("Nome").DataMember = "CF_Nome"
                rptcListaCerca.RootTable.Columns("Cognome").DataMember = "CF_Cognome"
                rptcListaCerca.RootTable.Columns("Comune").DataMember = "CF_Sede_Comune"
                rptcListaCerca.RootTable.Columns("Nazione").DataMember = "CF_Sede_Nazione"
                rptcListaCerca.RootTable.Columns("CF_Sede_Indirizzo").DataMember = "CF_Sede_Indirizzo"
                ' The address columns are hidden but are still copied by cmdOk_Click and still
                ' matched by the filter.
                rptcListaCerca.RootTable.Columns("CF_Sede_Indirizzo").Visible = False
                rptcListaCerca.RootTable.Columns("CF_Sede_NumeroCivico").DataMember = "CF_Sede_NumeroCivico"
                rptcListaCerca.RootTable.Columns("CF_Sede_NumeroCivico").Visible = False


                Cursor.Current = Cursors.WaitCursor
                cr = New Recordset
                OBJdatM = New OleDb.OleDbDataAdapter
                OBJdataT = New DataSet

                Dim pla As String
                ' Grouping on all nine columns gives one row per distinct combination, so the same
                ' VAT number with two addresses appears twice. CodiceAz restricts rows to the
                ' current company, and its quotes are doubled, so A'B becomes A''B inside the
                ' literal.
                pla = "SELECT CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Nome, CF_Cognome, CF_Sede_Comune, CF_Sede_Nazione, CF_Sede_Indirizzo, CF_Sede_NumeroCivico FROM " & TabAnaEsterometro & " WHERE CodiceAz='" & Replace(CodiceAz, "'", "''") & "' GROUP BY CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Nome, CF_Cognome, CF_Sede_Comune, CF_Sede_Nazione, CF_Sede_Indirizzo, CF_Sede_NumeroCivico ORDER BY CF_Denominazione"

                ' When checked, a separate Jet connection is opened to the registry path, but only
                ' after the same non-blank and file-exists checks used in Load.
                If chkAnaAnnoPrec.Checked = True Then
                    Dim PERCORSO_FILE_CONTABILITA As String = GetSetting("Esterometro2020", "Costanti", "Connessione", "")
                    If Trim(PERCORSO_FILE_CONTABILITA) <> "" Then
                        If System.IO.File.Exists(PERCORSO_FILE_CONTABILITA) Then
                            Dim StringaConnAnnoPrec As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                                                "Data Source=" & PERCORSO_FILE_CONTABILITA & ";Mode=ReadWrite|Share Deny None;" & _
                                                                "Persist Security Info=False;" & _
                                                                "Jet OLEDB:Database Password=<DATABASE_PASSWORD>;"

                            Dim BaseAnnoPrec As New ADODB.Connection

                            BaseAnnoPrec.ConnectionString = StringaConnAnnoPrec
                            BaseAnnoPrec.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                            BaseAnnoPrec.Open()
                            cr.Open(pla, BaseAnnoPrec, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
                        End If
                    End If

                Else
                    cr.Open(pla, Base, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
                End If

                RiempiDaRecordset(OBJdataT, cr, TabAnaEsterometro)
                rptcListaCerca.SetDataBinding(OBJdataT, TabAnaEsterometro)
                If rptcListaCerca.RowCount > 0 Then rptcListaCerca.Row = 0

                Cursor.Current = Cursors.Default
                Me.Enabled = True
            Case Else

        End Select

        ' The arguments are saved after loading; cmdOk_Click and the chkAnaAnnoPrec replay depend
        ' on them.
        ricTabellaRicerca = TabellaRicerca
        ricAltroParametro = AltroParametro
        ricAltroParametro2 = AltroParametro2
        ricVisBottInserisciNuovo = VisBottInserisciNuovo
        ricAltroParametro3 = AltroParametro3
        ricAltroParametro4 = AltroParametro4

        ' The filter is reapplied because txtFiltro.Text was set before the columns were rebuilt.
        AttivaFiltroConDataset()
    End Sub

    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        Dim NomeStampa As String = ""
        NomeStampa = Me.Text

        ' The print header is the form title, which CostruisciRicerca set to the table name, and
        ' the footer is today's short date.
        printDocument.DocumentName = Me.Text
        printDocument.PageHeaderCenter = NomeStampa
        printDocument.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)

        Dim rptfrmPrintPreview As frmPrintPreview
        rptfrmPrintPreview = New frmPrintPreview()
        rptfrmPrintPreview.Show(printDocument, Me, Me.Text)
    End Sub

    ''' <summary>
    ''' Turns the grid's own filter row on or off. This is independent of the text-box filter built
    ''' in AttivaFiltroConDataset.
    ''' </summary>
    Private Sub chkAttivaFiltro_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAttivaFiltro.CheckedChanged
        If chkAttivaFiltro.Checked = True Then
            Me.rptcListaCerca.FilterMode = Janus.Windows.GridEX.FilterMode.Automatic
            Me.rptcListaCerca.FilterRowButtonStyle = CType(3, Janus.Windows.GridEX.FilterRowButtonStyle)
        Else
            Me.rptcListaCerca.FilterMode = Janus.Windows.GridEX.FilterMode.None
            Me.rptcListaCerca.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.NoButton
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid with the stored arguments so the list switches between the current and
    ''' previous-year sources.
    ''' </summary>
    Private Sub chkAnaAnnoPrec_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAnaAnnoPrec.CheckedChanged
        CostruisciRicerca(ricTabellaRicerca, ricAltroParametro, ricAltroParametro2, ricVisBottInserisciNuovo, ricAltroParametro3, ricAltroParametro4)
    End Sub

End Class
