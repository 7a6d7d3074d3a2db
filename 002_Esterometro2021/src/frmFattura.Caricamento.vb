' Loads the invoice entry form for either issued or received invoices of one communication. The
' constructor fills the lookup lists with the issued-invoice defaults. Rigo must then be called to
' set the period, the issued/received and edit flags, and to refill the document-type list for the
' chosen side. In edit mode Rigo copies the counterpart, document and rectification values from
' shared variables and the basModulo arrays into the controls, reads the send identifier from
' FILECREATI and, for rectifications, FRONTESPIZIO, and rebuilds the VAT summary grid. TestoNatura
' and TestoEsigibilitaIVA turn stored codes into descriptive texts in the format the grid's
' drop-downs list.
Imports Standard
Imports System.Runtime.InteropServices
Imports ADODB
Imports System.ComponentModel

Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by Rigo; when True, the FRONTESPIZIO lookup runs after the FILECREATI one and can
    ''' replace the send identifier shown.
    ''' </summary>
    Private Rettifica As Boolean = False
    Public Sub New()

        ' The flags are set before InitializeComponent, so any control event raised while the form
        ' is built sees a new issued-invoice entry.
        Modifica = False
        Vendite = True
        Acquisti = False

        InitializeComponent()

        ' The issued-invoice list ("DTE") is loaded here as a default; Rigo clears and refills it
        ' once the real side is known.
        RiempiComboTipoDocumento("DTE")
        RiempiComboNatura()
        RiempiComboEsigibilita()
    End Sub

    'modifica || solo vendite/acquisti
    Public Sub Rigo(ByVal bModifica As Boolean, ByVal bVendite As Boolean, ByVal bAcquisti As Boolean, ByVal mIDCOMUNICAZIONE As Long, ByVal Periodo As String, ByVal mRettifica As Boolean)

        ' On any runtime error control jumps to errlb; depending on the handler's answer the
        ' method either resumes after the failing statement or exits.
        On Error GoTo errlb
        ' Default date is one month before now; formatting as a short date and converting back
        ' drops the time part.
        Dim Inizio As Date = FormatDateTime(DateAdd(DateInterval.Month, -1, Now()), 2)
        Dim rec As New ADODB.Recordset
        ' Local code "DTE" for issued or "DTR" for received; it picks the document-type list and
        ' filters both table lookups below.
        Dim TipoDocumento = "DTE"
        If bAcquisti Then
            TipoDocumento = "DTR"
        End If
        ' A recognised quarter label replaces the default with that quarter's closing date; any
        ' other text keeps the one-month-back default.
        Select Case Periodo
            Case "I trimestre"
                Inizio = CDate("31/03/2021")
            Case "II trimestre"
                Inizio = CDate("30/06/2021")
            Case "III trimestre"
                Inizio = CDate("30/09/2021")
            Case "IV trimestre"
                Inizio = CDate("31/12/2021")
        End Select

        dtpData.Value = Inizio
        dtpDataReg.Value = Inizio

        ' Only new entries are clamped: if the chosen date falls in a year after AnnoModello, both
        ' pickers are set to the fixed year-end date instead.
        If bModifica = False Then
            If Year(Inizio) > AnnoModello Then
                dtpData.Value = CDate("31/12/2021")
                dtpDataReg.Value = CDate("31/12/2021")
            End If
        End If


        lblPeriodo.Text = Periodo

        ' These assignments must come before the combo refill and the edit branch, which read
        ' them.
        IDCOMUNICAZIONE = mIDCOMUNICAZIONE
        Modifica = bModifica
        Vendite = bVendite
        Acquisti = bAcquisti

        Rettifica = mRettifica

        RiempiComboTipoDocumento(TipoDocumento)
        RiempiComboNatura()
        RiempiComboEsigibilita()

        ' If both bVendite and bAcquisti are True, the second check wins and the title reads as
        ' received invoices.
        If Vendite Then Me.Text = "Fatture emesse"

        If Acquisti Then Me.Text = "Fatture ricevute"


        ' Edit mode copies the stored record into the controls; a new entry only sets the
        ' date-control state and gets a starting grid row.
        If Modifica Then

            txtCF_IdFiscaleIVA_IdPaese.Text = CF_IdFiscaleIVA_IdPaese
            txtCF_IdFiscaleIVA_IdCodice.Text = CF_IdFiscaleIVA_IdCodice
            txtCF_Denominazione.Text = CF_Denominazione
            txtCF_Nome.Text = CF_Nome
            txtCF_Cognome.Text = CF_Cognome

            txtCF_Sede_Indirizzo.Text = CF_Sede_Indirizzo
            txtCF_Sede_NumeroCivico.Text = CF_Sede_NumeroCivico
            txtCF_Sede_Comune.Text = CF_Sede_Comune
            txtCF_Sede_Nazione.Text = CF_Sede_Nazione

            txtCF_StabileOrganizzazione_Indirizzo.Text = CF_StabileOrganizzazione_Indirizzo
            txtCF_StabileOrganizzazione_NumeroCivico.Text = CF_StabileOrganizzazione_NumeroCivico
            txtCF_StabileOrganizzazione_CAP.Text = CF_StabileOrganizzazione_CAP
            txtCF_StabileOrganizzazione_Comune.Text = CF_StabileOrganizzazione_Comune
            txtCF_StabileOrganizzazione_Provincia.Text = CF_StabileOrganizzazione_Provincia
            txtCF_StabileOrganizzazione_Nazione.Text = CF_StabileOrganizzazione_Nazione


            ' Rappresentante Fiscale
            txtCF_RappresentanteFiscale_IdPaese.Text = CF_RappresentanteFiscale_IdPaese
            txtCF_RappresentanteFiscale_IdCodice.Text = CF_RappresentanteFiscale_IdCodice
            txtCF_RappresentanteFiscale_Denominazione.Text = CF_RappresentanteFiscale_Denominazione
            txtCF_RappresentanteFiscale_Nome.Text = CF_RappresentanteFiscale_Nome
            txtCF_RappresentanteFiscale_Cognome.Text = CF_RappresentanteFiscale_Cognome

            ' Caratteristiche
            ' Determinazione TipoDocumento
            Me.cmbTipoDocumento.SelectedValue = basModulo.TipoDocumento


            ' Determinazione Data
            If IsDate(Data) Then dtpData.Value = FormatDateTime(Data, 2)
            txtNumero.Text = Numero

            ' Registration date applies only to received invoices; for issued ones the picker is
            ' disabled and DataRegistrazione is never loaded.
            If bVendite Then
                Me.lblDataRegistrazione.Enabled = False
                Me.dtpDataReg.Enabled = False
            Else
                Me.lblDataRegistrazione.Enabled = True
                Me.dtpDataReg.Enabled = True

                If IsDate(DataRegistrazione) Then dtpDataReg.Value = DataRegistrazione
            End If


            txtRettifica_IdFile.Text = Rettifica_IdFile
            ' Value rather than Text because the position field is a numeric control.
            txtRettifica_Posizione.Value = Rettifica_Posizione

            ' IDINVIO
            rec.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & IDCOMUNICAZIONE & " AND TIPO='" & TipoDocumento & "'", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rec.EOF Then
                If Not IsDBNull(rec.Fields("IDINVIOSINGOLO").Value) Then
                    txtIDInvio.Text = rec.Fields("IDINVIOSINGOLO").Value
                End If
            End If
            ' The recordset is closed and released so the variable can be reopened for the
            ' rectification lookup.
            rec.Close()
            rec = Nothing

            If Rettifica Then

                rec = New Recordset
                ' For rectifications the header row is read with the same type filter, and a
                ' non-null value here overwrites the identifier taken from FILECREATI.
                rec.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='" & TipoDocumento & "'", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rec.EOF Then
                    If Not IsDBNull(rec.Fields("IDINVIOSINGOLO").Value) Then
                        txtIDInvio.Text = rec.Fields("IDINVIOSINGOLO").Value
                    End If
                End If
                rec.Close()
                rec = Nothing
            End If

            Dim i As Integer
            ' Scans eleven slots, indexes 0 to 10, so every basModulo array read here needs at
            ' least eleven elements.
            For i = 0 To 10
                ' A slot becomes a grid row when amount, tax and rate do not sum to zero, e.g. 100
                ' + 22 + 22 = 144; if the sum is zero, such as an all-zero slot or 100 + (-100) +
                ' 0, it still becomes a row when its Natura code is not blank, e.g. an exempt line
                ' with code "N4".
                If (basModulo.ImponibileImporto(i) + basModulo.Imposta(i) + basModulo.Aliquota(i) <> 0) Then
                    Dim rec1 As Janus.Windows.GridEX.GridEXRow = Me.rptcListaCormpo.AddItem
                    rec1.BeginEdit()
                    rec1.Cells("ImponibileImporto").Value = basModulo.ImponibileImporto(i)
                    rec1.Cells("Imposta").Value = basModulo.Imposta(i)
                    rec1.Cells("Aliquota").Value = basModulo.Aliquota(i)
                    ' Codes are turned into descriptive text so the cell shows an entry in the
                    ' drop-down's format; Detraibile is stored as text with two decimals.
                    rec1.Cells("Natura").Value = TestoNatura(basModulo.Natura(i))
                    rec1.Cells("Detraibile").Value = FormatNumber(basModulo.Detraibile(i), 2)
                    rec1.Cells("Deducibile").Value = basModulo.Deducibile(i)
                    rec1.Cells("EsigibilitaIVA").Value = TestoEsigibilitaIVA(basModulo.EsigibilitaIVA(i))
                    rec1.EndEdit()
                Else
                    If Trim(basModulo.Natura(i)) <> "" Then
                        Dim rec1 As Janus.Windows.GridEX.GridEXRow = Me.rptcListaCormpo.AddItem
                        rec1.BeginEdit()
                        rec1.Cells("ImponibileImporto").Value = basModulo.ImponibileImporto(i)
                        rec1.Cells("Imposta").Value = basModulo.Imposta(i)
                        rec1.Cells("Aliquota").Value = basModulo.Aliquota(i)
                        rec1.Cells("Natura").Value = TestoNatura(basModulo.Natura(i))
                        rec1.Cells("Detraibile").Value = FormatNumber(basModulo.Detraibile(i), 2)
                        rec1.Cells("Deducibile").Value = basModulo.Deducibile(i)
                        rec1.Cells("EsigibilitaIVA").Value = TestoEsigibilitaIVA(basModulo.EsigibilitaIVA(i))
                        rec1.EndEdit()
                    End If
                End If

            Next
        Else

            If bVendite Then
                Me.lblDataRegistrazione.Enabled = False
                Me.dtpDataReg.Enabled = False
            Else
                Me.lblDataRegistrazione.Enabled = True
                Me.dtpDataReg.Enabled = True
            End If

            ' New entries copy no saved rows; InserisciRigoVuoto is called instead.
            InserisciRigoVuoto()

        End If

        Exit Sub
errlb:
        ' The wait cursor is reset before the error handler runs so the user is not left with a
        ' busy pointer.
        Cursor.Current = Cursors.Default

        ' Any answer other than "N" resumes at the statement after the one that failed; "N" falls
        ' through and leaves the method.
        If basGestioneErrore.GestioneERRORE(Err.Number, Err.Description, "Rigo", False) <> "N" Then
            Resume Next
        End If

    End Sub



    ''' <summary>
    ''' Maps a nature code to its drop-down description; an empty or unlisted code returns "", which
    ''' matches the blank first drop-down entry.
    ''' </summary>
    Private Function TestoNatura(ByVal CodiceNatura As String) As String
        Dim Risultato As String = ""

        If CodiceNatura = "N1" Then Risultato = "N1   escluse ex art.15"
        If CodiceNatura = "N2.1" Then Risultato = "N2.1 non soggette ad IVA ai sensi degli artt. da 7 a 7-septies del DPR 633/72"
        If CodiceNatura = "N2.2" Then Risultato = "N2.2 non soggette - altri casi"
        If CodiceNatura = "N3.1" Then Risultato = "N3.1 non imponibili - esportazioni"
        If CodiceNatura = "N3.2" Then Risultato = "N3.2 non imponibili - cessioni intracomunitarie"
        If CodiceNatura = "N3.3" Then Risultato = "N3.3 non imponibili - cessioni verso San Marino"
        If CodiceNatura = "N3.4" Then Risultato = "N3.4 non imponibili - operazioni assimilate alle cessioni all'esportazione"
        If CodiceNatura = "N3.5" Then Risultato = "N3.5 non imponibili - a seguito di dichiarazioni d'intento"
        If CodiceNatura = "N3.6" Then Risultato = "N3.6 non imponibili - altre operazioni che non concorrono alla formazione del plafond"
        If CodiceNatura = "N4" Then Risultato = "N4   esenti"
        If CodiceNatura = "N5" Then Risultato = "N5   regime del margine / IVA non esposta in fattura"
        If CodiceNatura = "N7" Then Risultato = "N7   IVA assolta in altro stato UE"
        Return Risultato
    End Function

    ''' <summary>
    ''' Maps "I", "D" or "S" to its description; any other value, including "", returns "", the
    ''' blank drop-down entry.
    ''' </summary>
    Private Function TestoEsigibilitaIVA(ByVal CodiceoEsigibilitaIVA As String) As String
        Dim Risultato As String = ""

        If CodiceoEsigibilitaIVA = "I" Then Risultato = "I IVA ad esigibilità immediata"
        If CodiceoEsigibilitaIVA = "D" Then Risultato = "D IVA ad esigibilità differita"
        If CodiceoEsigibilitaIVA = "S" Then Risultato = "S scissione dei pagamenti"
        Return Risultato
    End Function

    ' Riempi i Dati Comboboxes
    Private Sub RiempiComboTipoDocumento(ByVal Tipo As String)
        ' Cleared first because the list is filled twice, once by the constructor and again by
        ' Rigo, and would otherwise hold duplicates.
        cmbTipoDocumento.Items.Clear()

        ' Each entry pairs a display text with its code, so setting SelectedValue to a code such
        ' as "TD04" selects the matching line. Received invoices ("DTR") get eight types; any
        ' other value gets the ten issued types.
        If Tipo = "DTR" Then
            Me.cmbTipoDocumento.Items.Add("TD01 - fattura", "TD01")
            Me.cmbTipoDocumento.Items.Add("TD04 - nota di credito", "TD04")
            Me.cmbTipoDocumento.Items.Add("TD05 - nota di debito", "TD05")
            Me.cmbTipoDocumento.Items.Add("TD07 - fattura semplificata", "TD07")
            Me.cmbTipoDocumento.Items.Add("TD08 - nota di credito semplificata", "TD08")
            Me.cmbTipoDocumento.Items.Add("TD10 - fattura di acquisto intracomunitario beni", "TD10")
            Me.cmbTipoDocumento.Items.Add("TD11 - fattura di acquisto intracomunitario servizi", "TD11")
            Me.cmbTipoDocumento.Items.Add("TD12 - documento riepilogatico (art.6, DPR 695/1996)", "TD12")
        Else
            Me.cmbTipoDocumento.Items.Add("TD01 - fattura", "TD01")
            Me.cmbTipoDocumento.Items.Add("TD02 - acconto / anticipo su fattura", "TD02")
            Me.cmbTipoDocumento.Items.Add("TD03 - acconto / anticipo su parcella", "TD03")
            Me.cmbTipoDocumento.Items.Add("TD04 - nota di credito", "TD04")
            Me.cmbTipoDocumento.Items.Add("TD05 - nota di debito", "TD05")
            Me.cmbTipoDocumento.Items.Add("TD06 - parcella", "TD06")
            Me.cmbTipoDocumento.Items.Add("TD16 - integrazione fattura reverse charge interno", "TD16")
            Me.cmbTipoDocumento.Items.Add("TD17 - integrazione / autofattura per acquisto servizi dall'estero", "TD17")
            Me.cmbTipoDocumento.Items.Add("TD18 - integrazione per acquisto di beni intracomunitari", "TD18")
            Me.cmbTipoDocumento.Items.Add("TD19 - integrazione / autofattura per acquisto di beni ex art.17 c.2 DPR 633/72", "TD19")
        End If

        ' TD01 heads both lists, so it is preselected whenever the list is refilled.
        cmbTipoDocumento.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the grid's nature drop-down with a blank entry followed by twelve coded descriptions.
    ''' </summary>
    Private Sub RiempiComboNatura()
        ' Natura    
        Dim M As Janus.Windows.GridEX.GridEXDropDown = rptcListaCormpo.DropDowns.Item("cmbNatura")
        ' Cleared first because the constructor and Rigo both call this method.
        M.ClearItems()
        Dim n3 As Janus.Windows.GridEX.GridEXRow

        ' The blank first entry lets a row have no nature, pairing with the "" that TestoNatura
        ' returns for empty codes.
        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = ""
        n3.EndEdit()



        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N1   escluse ex art.15"
        n3.EndEdit()

        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N2.1 non soggette ad IVA ai sensi degli artt. da 7 a 7-septies del DPR 633/72"
        n3.EndEdit()

        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N2.2  non soggette - altri casi"
        n3.EndEdit()

        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N3.1 non imponibili - esportazioni"
        n3.EndEdit()


        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N3.2 non imponibili - cessioni intracomunitarie"
        n3.EndEdit()


        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N3.3 non imponibili - cessioni verso San Marino"
        n3.EndEdit()


        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N3.4 non imponibili - operazioni assimilate alle cessioni all'esportazione"
        n3.EndEdit()


        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N3.5 non imponibili - a seguito di dichiarazioni d'intento"
        n3.EndEdit()


        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N3.6 non imponibili - altre operazioni che non concorrono alla formazione del plafond"
        n3.EndEdit()


        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N4   esenti"
        n3.EndEdit()


        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N5   regime del margine / IVA non esposta in fattura"
        n3.EndEdit()

        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells("cmbNatura").Value = "N7   IVA assolta in altro stato UE"
        n3.EndEdit()

    End Sub

    ''' <summary>
    ''' Fills the VAT chargeability drop-down with a blank entry followed by three coded
    ''' descriptions.
    ''' </summary>
    Private Sub RiempiComboEsigibilita()

        ' Esigibilita IVA
        Dim M As Janus.Windows.GridEX.GridEXDropDown = rptcListaCormpo.DropDowns.Item(1)
        M.ClearItems()
        Dim n3 As Janus.Windows.GridEX.GridEXRow

        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells(0).Value = ""
        n3.EndEdit()

        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells(0).Value = "I IVA ad esigibilità immediata"
        n3.EndEdit()

        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells(0).Value = "D IVA ad esigibilità differita"
        n3.EndEdit()

        n3 = M.AddItem
        n3.BeginEdit()
        n3.Cells(0).Value = "S scissione dei pagamenti"
        n3.EndEdit()

    End Sub

End Class
