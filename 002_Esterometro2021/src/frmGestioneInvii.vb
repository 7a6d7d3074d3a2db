' Lists sent files for a chosen transmitter code in a hierarchical grid. Each row shows its send
' status and receipt outcome, and offers actions on each send. Loading the form fills cmbCF. A
' selection then calls RichiamaModelli, which reads FILECREATI and calls CompilaStato for each new
' row to translate status codes and read the receipt file. Colori then colours rows from the
' outcome of their grandchild rows. Link clicks in the grid trigger a status check, a styled
' receipt view, a cancellation dialog or an XML export, and most of them end by calling
' RichiamaModelli again. The methods share the Base connection, the PathAllegati folder and the
' current cmbCF value, which CompilaStato also reads inside its own queries.
Imports ADODB
Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports System.Drawing
Imports System.Environment
Imports System.IO
Imports System.Xml

Public Class frmGestioneInvii

    ''' <summary>
    ''' Runs once when the form opens. It clears the module-level NFilefirmatoEsterno and fills the
    ''' transmitter combo, which may in turn load the grid.
    ''' </summary>
    Private Sub frmGestioneInvii_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' On any error, GestioneERRORE decides what happens: a result other than "N" resumes at
        ' the statement after the failing one, while "N" reaches End and terminates the whole
        ' application.
        On Error GoTo Gest_Error
        NFilefirmatoEsterno = ""

        CompilaComboCF()

        Exit Sub
Gest_Error:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - frmInvioTelematico_Load", False) <> "N" Then Resume Next
        End
    End Sub
    ''' <summary>
    ''' Rebuilds the combo of distinct transmitter codes and, when there is exactly one code,
    ''' selects it and loads its sends at once.
    ''' </summary>
    Private Sub CompilaComboCF()
        On Error GoTo Gest_Error

        Dim RS As New Recordset
        cmbCF.Items.Clear()

        ' A blank entry at index 0 lets the user clear the filter. It also means the list always
        ' holds one more item than there are codes.
        cmbCF.Items.Add("", "")
        ' GROUP BY collapses the AZIENDE rows, so each code appears once, sorted. The code is used
        ' as both value and text of its item.
        RS.Open("SELECT CFTRASMITTENTE FROM AZIENDE GROUP BY CFTRASMITTENTE ORDER BY CFTRASMITTENTE", Base)
        While RS.EOF = False
            cmbCF.Items.Add(RS.Fields("CFTRASMITTENTE").Value, RS.Fields("CFTRASMITTENTE").Value)
            RS.MoveNext()
        End While
        RS.Close()
        RS = Nothing
        ' The grid is emptied before the selection is decided, so no rows from a previous code
        ' remain when no code ends up selected.
        rptcListaModelli.ClearItems()

        ' A count of 2 means the blank entry plus a single code. For example, items "" and the one
        ' code give SelectedIndex 1, and RichiamaModelli then runs for that code. With zero codes
        ' or several, the blank entry stays selected and the grid stays empty.
        If cmbCF.Items.Count = 2 Then


            cmbCF.SelectedIndex = 1
            If Trim(cmbCF.SelectedValue) <> "" Then
                RichiamaModelli()
            End If

        Else
            cmbCF.SelectedValue = ""


        End If

        Exit Sub
Gest_Error:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - CompilaComboCF", False) <> "N" Then Resume Next
        End
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid from FILECREATI for the selected code. Each new row gets its status
    ''' from CompilaStato and a concatenated fulltext cell, and after the loop the records are
    ''' expanded and Colori applies the outcome colours.
    ''' </summary>
    Sub RichiamaModelli()

        Try
            Dim RS As New Recordset
            Dim itm As GridEXRow
            Dim xWhereZone As String = ""

            rptcListaModelli.ClearItems()

            ' Single quotes are doubled to keep the value a valid SQL literal. With the blank
            ' entry selected, no IDCODICE filter is added, so sends for every code are listed.
            If Trim(cmbCF.SelectedValue) <> "" Then xWhereZone = " AND IDCODICE='" & Replace(cmbCF.SelectedValue, "'", "''") & "' "
            Cursor.Current = Cursors.WaitCursor

            ' LEN(IDINVIO) > 0 drops records whose send id is empty or null, so only files that
            ' were actually sent are listed.
            RS.Open("SELECT * FROM FILECREATI WHERE LEN(IDINVIO)> 0" & xWhereZone, Base)


            While RS.EOF = False
                ' When the lookup on grid column "3" returns a row for this send id, the record is
                ' skipped. A send id with several FILECREATI records therefore produces one grid
                ' row.
                itm = CercaInItem(rptcListaModelli, "3", RS.Fields("IDINVIO").Value)
                If itm Is Nothing Then
                    itm = rptcListaModelli.AddItem()
                    ' BeginEdit and EndEdit bracket all cell assignments, so the grid commits the
                    ' new row once, with its cells already filled.
                    itm.BeginEdit()
                    itm.CheckState = RowCheckState.Unchecked
                    itm.Cells.Item("fulltext").Value = ""
                    itm.Cells.Item("IDCOMUNICAZIONE").Value = RS.Fields("IDMODELLO").Value
                    ' CompilaStato runs before the remaining cells are set. It fills the status,
                    ' receipt and link cells from its own joined query on the same send id.
                    CompilaStato(RS.Fields("idinvio").Value, itm)
                    If Not (IsDBNull(RS.Fields("PROGRESSIVOINVIO").Value)) Then
                        itm.Cells.Item("PROGRESSIVOINVIO").Value = RS.Fields("PROGRESSIVOINVIO").Value
                    Else
                        ' A null progressive is stored as the string "0". ScaricaEsitoSdi and
                        ' ScaricaEsitoSdiTest later receive this cell as their second argument.
                        itm.Cells.Item("PROGRESSIVOINVIO").Value = "0"
                    End If


                    itm.Cells.Item("Dichiarante_CodiceFiscale").Value = RS.Fields("Dichiarante_CodiceFiscale").Value
                    itm.Cells.Item("DENOMINAZIONE").Value = RS.Fields("DENOMINAZIONE").Value
                    itm.Cells.Item("DataCreazione").Value = RS.Fields("DataCreazione").Value
                    itm.Cells.Item("CODICEAZ").Value = RS.Fields("CODICEAZ").Value
                    itm.Cells.Item("ESPORTAXML").Value = "Esporta"
                    ' fulltext is built by appending every column's value in column order,
                    ' starting from the empty string set above. It only captures values present at
                    ' this point, so later changes made by Colori are not reflected.
                    For i As Integer = 0 To rptcListaModelli.RootTable.Columns.Count - 1
                        itm.Cells.Item("fulltext").Value = itm.Cells.Item("fulltext").Value & CType(itm.Cells.Item(i).Value, String)
                    Next
                    itm.EndEdit()
                End If
                RS.MoveNext()
            End While

            RS.Close()
            RS = Nothing
            ' Expanding the records makes the nested rows visible before Colori walks the parent,
            ' child and grandchild levels.
            rptcListaModelli.ExpandRecords()
            ' The first row is selected only when there is one, because setting Row on an empty
            ' grid has no target.
            If rptcListaModelli.RowCount > 0 Then
                rptcListaModelli.Row = 0
            End If

            Colori()

        Catch ex As Exception
            ' The error is only reported. Execution then falls through to the lines after the Try,
            ' so the cursor and the form state are restored either way.
            Call GestioneERRORE(0, ex.Message, "Richiamamodelli", False)
        End Try


        Cursor.Current = Cursors.Default
        ' The form is re-enabled here because cmbVerifica_Click disables it before calling this
        ' method indirectly.
        Enabled = True
    End Sub
    Private Sub cmbAggiorna_Click(sender As Object, e As EventArgs) Handles cmbAggiorna.Click
        RichiamaModelli()

    End Sub
    ''' <summary>
    ''' Fills the status columns of one grid row from a single FILECREATI record LEFT JOINed with
    ''' RICEVUTE. A send without a receipt still matches, and its null receipt fields become empty
    ''' strings.
    ''' </summary>
    Private Sub CompilaStato(ByVal IDInvio As String, newRow As Janus.Windows.GridEX.GridEXRow)

        Try
            ' Receipt files are looked up by name in the FileRicevute subfolder of PathAllegati.
            Dim StrPath As String = PathAllegati & "\FileRicevute"
            Dim strFileRic As String
            Dim RS As New Recordset
            Dim RS2 As New Recordset

            ' IDINVIO and DATAORARICEZIONEINVIO are aliased to IDINV and DATARIC because RICEVUTE
            ' also has an IDINVIO column. Without the alias, the field name would be ambiguous.
            RS.Open("Select FILECREATI.NOMEFILEFIRMATO, FILECREATI.IDINVIO As IDINV, FILECREATI.DATAORARICEZIONEINVIO As DATARIC, FILECREATI.ERROREINVIO, FILECREATI.IDINVIOSINGOLO, FILECREATI.NOMEFILEZIP, " _
                    & "FILECREATI.PROGRESSIVOINVIO, FILECREATI.ANNULLAMENTO, RICEVUTE.IDINVIO, RICEVUTE.RICEVUTAESITO, RICEVUTE.RICEVUTAERRORE, " _
                    & "RICEVUTE.NOMEFILERICEVUTA, FILECREATI.PROGRESSIVOINVIOZIPANNULLATO, FILECREATI.PROGRESSIVOINVIOANNULLATO" _
                    & " FROM FILECREATI LEFT JOIN RICEVUTE On FILECREATI.IDINVIO = RICEVUTE.IDINVIO WHERE FILECREATI.IDINVIO='" & Replace(IDInvio, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ' If the send id has no record, the row keeps none of these cells. If several receipts
            ' join, only the first joined record is read.
            If RS.EOF = False Then
                If Not (IsDBNull(RS.Fields("NOMEFILEFIRMATO").Value)) Then
                    newRow.Cells.Item("NOMEFILEFIRMATO").Value = RS.Fields("NOMEFILEFIRMATO").Value
                Else
                    newRow.Cells.Item("NOMEFILEFIRMATO").Value = ""
                End If

                If Not (IsDBNull(RS.Fields("IDINV").Value)) Then
                    newRow.Cells.Item("IDINVIO").Value = RS.Fields("IDINV").Value
                Else
                    newRow.Cells.Item("IDINVIO").Value = ""
                End If
                If Not (IsDBNull(RS.Fields("DATARIC").Value)) Then
                    newRow.Cells.Item("DATAORARICEZIONE").Value = RS.Fields("DATARIC").Value
                Else
                    newRow.Cells.Item("DATAORARICEZIONE").Value = ""
                End If
                If Not (IsDBNull(RS.Fields("ERROREINVIO").Value)) Then
                    newRow.Cells.Item("ERROREINVIO").Value = RS.Fields("ERROREINVIO").Value
                Else
                    newRow.Cells.Item("ERROREINVIO").Value = ""
                End If

                ' An empty error code means the send was accepted, so it becomes "Inviato". Known
                ' EI codes are replaced by their text, for example "EI02" becomes "SERVIZIO NON
                ' DISPONIBILE", and any other code is shown unchanged.
                Select Case newRow.Cells.Item("ERROREINVIO").Value
                    Case ""
                        newRow.Cells.Item("ERROREINVIO").Value = "Inviato"
                    Case "EI01"
                        newRow.Cells.Item("ERROREINVIO").Value = "FILE VUOTO"
                    Case "EI02"
                        newRow.Cells.Item("ERROREINVIO").Value = "SERVIZIO NON DISPONIBILE"
                    Case "EI03"
                        newRow.Cells.Item("ERROREINVIO").Value = "UTENTE NON ABILITATO"
                    Case "EI04"
                        newRow.Cells.Item("ERROREINVIO").Value = "TIPO FILE NON CORRETTO"
                End Select

                If Not (IsDBNull(RS.Fields("RICEVUTAESITO").Value)) Then
                    newRow.Cells.Item("RICEVUTAESITO").Value = RS.Fields("RICEVUTAESITO").Value
                Else
                    newRow.Cells.Item("RICEVUTAESITO").Value = ""
                End If

                ' SF codes are replaced by readable outcomes. Any other value, including the empty
                ' string for a missing receipt, stays as it is.
                Select Case newRow.Cells.Item("RICEVUTAESITO").Value
                    Case "SF01"
                        newRow.Cells.Item("RICEVUTAESITO").Value = "In elaborazione"
                    Case "SF02"
                        newRow.Cells.Item("RICEVUTAESITO").Value = "Elaborato"
                    Case "SF03"
                        newRow.Cells.Item("RICEVUTAESITO").Value = "Errore"
                End Select

                If Not (IsDBNull(RS.Fields("RICEVUTAERRORE").Value)) Then
                    newRow.Cells.Item("RICEVUTAERRORE").Value = RS.Fields("RICEVUTAERRORE").Value
                Else
                    newRow.Cells.Item("RICEVUTAERRORE").Value = ""
                End If

                ' EE codes are appended to the outcome text rather than replacing it. For example,
                ' SF03 with EE01 shows "Errore EE01: Servizio non disponibile".
                Select Case newRow.Cells.Item("RICEVUTAERRORE").Value
                    Case "EE01"
                        newRow.Cells.Item("RICEVUTAESITO").Value = newRow.Cells.Item("RICEVUTAESITO").Value & " EE01: Servizio non disponibile"
                    Case "EE02"
                        newRow.Cells.Item("RICEVUTAESITO").Value = newRow.Cells.Item("RICEVUTAESITO").Value & " EE02: Utente non abilitato"
                End Select

                If Not (IsDBNull(RS.Fields("NOMEFILERICEVUTA").Value)) Then
                    newRow.Cells.Item("NOMEFILERICEVUTA").Value = RS.Fields("NOMEFILERICEVUTA").Value
                Else
                    newRow.Cells.Item("NOMEFILERICEVUTA").Value = ""
                End If
                ' These cells hold the link captions the grid shows. An empty caption means no
                ' action is offered, which rptcListaModelli_LinkClicked checks for
                ' INVIAANNULLAMENTO.
                newRow.Cells.Item("VERIFICA").Value = "Verifica"
                newRow.Cells.Item("RICEVUTA").Value = ""
                newRow.Cells.Item("INVIAANNULLAMENTO").Value = ""

                ' The receipt file is read only when an outcome exists. The RICEVUTA cell ends up
                ' holding the text returned by RestituisciEsito, and its first four characters are
                ' used as the outcome code by the colouring and by the check below.
                If Len(newRow.Cells.Item("RICEVUTAESITO").Value) > 0 Then
                    strFileRic = StrPath & "\" & newRow.Cells.Item("NOMEFILERICEVUTA").Value

                    If File.Exists(strFileRic) = True Then
                        newRow.Cells.Item("RICEVUTA").Value = "Apri ricevuta"
                        newRow.Cells.Item("RICEVUTA").Value = RestituisciEsito(strFileRic)

                        ' The cancel link is offered only on records that are not themselves
                        ' cancellations and whose receipt code is ES01 or ES02. An ES03 receipt,
                        ' or a missing receipt file, leaves the link empty.
                        If RS.Fields("ANNULLAMENTO").Value = False Then
                            Select Case Mid(newRow.Cells.Item("RICEVUTA").Value, 1, 4)
                                Case "ES01", "ES02"
                                    newRow.Cells.Item("INVIAANNULLAMENTO").Value = "Annulla invio"
                            End Select
                        End If

                    End If
                End If

                ' For cancellation records, this cell is filled with the name of the file being
                ' cancelled; for any other record it stays empty.
                newRow.Cells.Item("ANNULLAMENTO").Value = ""
                If RS.Fields("ANNULLAMENTO").Value = True Then


                    ' Two lookups can run, one by zip progressive that takes NOMEFILEFIRMATO and
                    ' one by single progressive that takes NOMEFILEXML. When both are set and both
                    ' find a record, the second value overwrites the first.
                    If Not (IsDBNull(RS.Fields("PROGRESSIVOINVIOZIPANNULLATO").Value)) Then
                        If RS.Fields("PROGRESSIVOINVIOZIPANNULLATO").Value > 0 Then
                            RS2 = New Recordset
                            ' The lookup is restricted to the code currently selected in cmbCF, so
                            ' its result depends on the combo as well as on this record.
                            RS2.Open("SELECT TOP 1 * FROM FILECREATI WHERE PROGRESSIVOINVIOZIP=" & RS.Fields("PROGRESSIVOINVIOZIPANNULLATO").Value & " AND IDCODICE='" & Replace(cmbCF.SelectedValue, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                            If RS2.EOF = False Then
                                newRow.Cells.Item("ANNULLAMENTO").Value = RS2.Fields("NOMEFILEFIRMATO").Value
                            End If
                            RS2.Close()
                            RS2 = Nothing
                        End If
                    End If

                    If Not (IsDBNull(RS.Fields("PROGRESSIVOINVIOANNULLATO").Value)) Then
                        If RS.Fields("PROGRESSIVOINVIOANNULLATO").Value > 0 Then
                            RS2 = New Recordset
                            RS2.Open("SELECT TOP 1 * FROM FILECREATI WHERE PROGRESSIVOINVIO=" & RS.Fields("PROGRESSIVOINVIOANNULLATO").Value & " AND IDCODICE='" & Replace(cmbCF.SelectedValue, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                            If RS2.EOF = False Then
                                newRow.Cells.Item("ANNULLAMENTO").Value = RS2.Fields("NOMEFILEXML").Value
                            End If
                            RS2.Close()
                            RS2 = Nothing
                        End If
                    End If
                End If
            End If

            RS.Close()
            RS = Nothing

        Catch ex As Exception
            Call GestioneERRORE(0, ex.Message, "CompilaStato", False)
        End Try


    End Sub

    ''' <summary>
    ''' Colours every cell of a row the grid is formatting, based on the first four characters of
    ''' RICEVUTA: ES01 gives green, ES02 orange and ES03 red. Rows with no receipt text are left
    ''' unstyled. Any exception is swallowed so that formatting never interrupts painting.
    ''' </summary>
    Private Sub rptcListaModelli_FormattingRow(sender As Object, e As Janus.Windows.GridEX.RowLoadEventArgs) Handles rptcListaModelli.FormattingRow
        Dim colore As Color

        Try
            If e Is Nothing Then Exit Sub
            If e.Row Is Nothing Then Exit Sub
            If e.Row.Cells("RICEVUTA") Is Nothing Then Exit Sub
            If e.Row.Cells("RICEVUTA").Value Is Nothing Then Exit Sub
            If Len(e.Row.Cells("RICEVUTA").Value) = 0 Then Exit Sub

            Select Case Mid(e.Row.Cells.Item("RICEVUTA").Value, 1, 4)
                Case "ES01"
                    colore = Color.Green
                Case "ES02"
                    colore = Color.Orange
                Case "ES03"
                    colore = Color.Red

            End Select

            Dim StyleColore As New Janus.Windows.GridEX.GridEXFormatStyle
            ' The style is copied from the column's own cell style, so only the fore colour
            ' changes and the column's other formatting is kept.
            StyleColore = New Janus.Windows.GridEX.GridEXFormatStyle(e.Row.Cells("RICEVUTA").Column.CellStyle)
            StyleColore.ForeColor = colore

            For i As Integer = 0 To e.Row.Cells.Count - 1
                e.Row.Cells.Item(i).FormatStyle = StyleColore
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Second colouring pass over the hierarchy. Each top-level row takes its colour from its own
    ''' receipt, but a grandchild with ES02 or ES03 overrides it, and that colour is applied to both
    ''' the grandchild and the top-level row. The style is only applied inside the grandchild loop,
    ''' so top-level rows without grandchildren are not styled here.
    ''' </summary>
    Private Sub Colori()
        Dim colore As Color

        Try
            Dim itmL2 As GridEXRow
            Dim itmL3 As GridEXRow
            Dim childRows() As GridEXRow
            Dim childRows22() As GridEXRow

            Dim rows() As Janus.Windows.GridEX.GridEXRow = rptcListaModelli.GetRows
            Dim eliminaAnnullamento As Boolean = False

            For Each itmL1 As GridEXRow In rows
                ' The flag is reset for each top-level row. Once a grandchild sets it, it stays
                ' set for the remaining grandchildren of that same row.
                eliminaAnnullamento = False
                Select Case Mid(itmL1.Cells.Item("RICEVUTA").Value, 1, 4)
                    Case "ES01"
                        colore = Color.Green
                    Case "ES02"
                        colore = Color.Orange
                    Case "ES03"
                        colore = Color.Red
                End Select

                childRows = itmL1.GetChildRows

                For Each itmL2 In childRows
                    childRows22 = itmL2.GetChildRows
                    For Each itmL3 In childRows22

                        Select Case Mid(itmL3.Cells.Item("RICEVUTA").Value, 1, 4)
                            Case "ES02"
                                colore = Color.Orange
                            Case "ES03"
                                colore = Color.Red
                                ' An ES03 grandchild clears the top-level row's cancel link. For
                                ' example, a top row with ES01 (green) and a grandchild with ES03
                                ' ends up red and without "Annulla invio".
                                eliminaAnnullamento = True
                        End Select

                        Dim StyleColore As New Janus.Windows.GridEX.GridEXFormatStyle
                        StyleColore = New Janus.Windows.GridEX.GridEXFormatStyle(itmL3.Cells("RICEVUTA").Column.CellStyle)
                        StyleColore.ForeColor = colore

                        ' Grandchild cells are styled only when their receipt text is non-empty.
                        ' The top-level row below is styled regardless.
                        If Len(itmL3.Cells.Item("RICEVUTA").Value) > 0 Then
                            For i As Integer = 0 To itmL3.Cells.Count - 1
                                itmL3.Cells.Item(i).FormatStyle = StyleColore
                            Next
                        End If
                        For i As Integer = 0 To itmL1.Cells.Count - 1
                            itmL1.Cells.Item(i).FormatStyle = StyleColore
                        Next
                        If eliminaAnnullamento = True Then
                            itmL1.BeginEdit()
                            itmL1.Cells.Item("INVIAANNULLAMENTO").Value = ""
                            itmL1.EndEdit()
                        End If
                    Next
                Next

            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Handles link clicks by column key. Every action works on the grid's current row and stops
    ''' early when no row is current.
    ''' </summary>
    Private Sub rptcListaModelli_LinkClicked(sender As Object, e As ColumnActionEventArgs) Handles rptcListaModelli.LinkClicked
        Dim NomeFileRicevuta As String
        Dim FileRicevuta As String

        Dim RowSelected As Janus.Windows.GridEX.GridEXRow = rptcListaModelli.GetRow
        If RowSelected Is Nothing Then Exit Sub

        Select Case e.Column.Key
            Case "Verifica"
                ' AmbienteDITest chooses between the test and the normal download routine. Here
                ' the third argument is True, whereas the batch check in cmbVerifica_Click passes
                ' False.
                If AmbienteDITest = True Then
                    ScaricaEsitoSdiTest(RowSelected.Cells.Item("IDINVIO").Value, RowSelected.Cells.Item("PROGRESSIVOINVIO").Value, True)
                Else
                    ScaricaEsitoSdi(RowSelected.Cells.Item("IDINVIO").Value, RowSelected.Cells.Item("PROGRESSIVOINVIO").Value, True)
                End If
                ' The grid is rebuilt so that the row shows whatever the download stored.
                RichiamaModelli()
            Case "RICEVUTA"
                ' The stylesheet is deleted and copied again into TEMP on every click. This keeps
                ' it next to the receipt copy, so the relative href in the processing instruction
                ' resolves.
                Dim baseFilexmlRic As String = System.Environment.GetEnvironmentVariable("TEMP")

                If File.Exists(baseFilexmlRic & "\DatiFatturaMessaggi_v2.0.xsl") = True Then Kill(baseFilexmlRic & "\DatiFatturaMessaggi_v2.0.xsl")
                If File.Exists(baseFilexmlRic & "\DatiFatturaMessaggi_v2.0.xsl") = False Then
                    File.Copy(Application.StartupPath & "\DatiFatturaMessaggi_v2.0.xsl", baseFilexmlRic & "\DatiFatturaMessaggi_v2.0.xsl")
                End If
                If IsDBNull(RowSelected.Cells.Item("NOMEFILERICEVUTA").Value) = False Then
                    If Len(RowSelected.Cells.Item("NOMEFILERICEVUTA").Value) > 0 Then
                        NomeFileRicevuta = RowSelected.Cells.Item("NOMEFILERICEVUTA").Value
                        FileRicevuta = PathAllegati & "\FileRicevute\" & NomeFileRicevuta

                        If File.Exists(FileRicevuta) = True Then
                            Dim findString As String

                            Dim doc As XmlDocument
                            Dim newElement As XmlProcessingInstruction
                            doc = New XmlDocument()
                            doc.Load(FileRicevuta)
                            ' An xml-stylesheet instruction is inserted after the document's first
                            ' node, so the saved copy is displayed through the XSL. The original
                            ' receipt file in FileRicevute is not modified.
                            newElement = doc.CreateProcessingInstruction("xml-stylesheet", "type='text/xsl' href='DatiFatturaMessaggi_v2.0.xsl'")
                            doc.InsertAfter(newElement, doc.FirstChild)
                            findString = baseFilexmlRic & "\" & NomeFileRicevuta
                            ' Any earlier temporary copy with the same name is removed before
                            ' saving.
                            If File.Exists(findString) Then
                                Kill(findString)
                            End If

                            doc.Save(findString)
                            AttivaAnteprima(findString)
                        Else
                            MsgBox("File " & FileRicevuta & " non trovato", vbInformation, "Controllo:")
                        End If
                    End If
                End If
            Case "INVIAANNULLAMENTO"
                Dim NomeFileOriginale As String
                Dim NProgInvioZipCheDeveRisultareAnnullato As Long
                Dim ID_Invio As String
                Dim DataRicezioneInvio As Date
                Dim Dichiarante_codiceaz As String = ""
                Dim Dichiarante_CodiceFiscale As String = ""
                Dim DataCreazione As String = ""
                Dim Denominazione As String = ""
                Dim nIDModello As Long
                Dim frmAnnul As New frmAnnullamento

                RowSelected = rptcListaModelli.GetRow
                ' An empty caption means the cancel action is not allowed for this row, as decided
                ' by CompilaStato and Colori.
                If Len(RowSelected.Cells.Item("INVIAANNULLAMENTO").Value) = 0 Then Exit Sub

                'invia file annullamento
                NomeFileOriginale = RowSelected.Cells.Item("NOMEFILEFIRMATO").Value
                ' The zip progressive is always passed as 0 from this form.
                NProgInvioZipCheDeveRisultareAnnullato = 0
                ID_Invio = RowSelected.Cells.Item("IdInvio").Value
                DataRicezioneInvio = RowSelected.Cells.Item("DATAORARICEZIONE").Value
                nIDModello = RowSelected.Cells.Item("IDCOMUNICAZIONE").Value
                Dichiarante_codiceaz = RowSelected.Cells.Item("codiceaz").Value
                Dichiarante_CodiceFiscale = RowSelected.Cells.Item("Dichiarante_CodiceFiscale").Value
                DataCreazione = RowSelected.Cells.Item("DataCreazione").Value
                Denominazione = RowSelected.Cells.Item("Denominazione").Value

                ' The transmitter code is placed on the dialog before its RichiamaModelli call. It
                ' runs modally, and the grid is reloaded after it closes.
                frmAnnul.lblCF.Text = cmbCF.SelectedValue
                frmAnnul.RichiamaModelli(NomeFileOriginale, NProgInvioZipCheDeveRisultareAnnullato, ID_Invio, DataRicezioneInvio, Dichiarante_codiceaz, Dichiarante_CodiceFiscale, DataCreazione, Denominazione, nIDModello)
                frmAnnul.ShowDialog(Me)
                RichiamaModelli()

            Case "ESPORTAXML"
                EsportaFilexml()

        End Select
        Exit Sub


    End Sub
    ''' <summary>
    ''' Returns True only when the first FILECREATI record for the model has a non-empty idinvio. It
    ''' returns False when there is no record, when the id is null or empty, or when an error
    ''' occurs, since the result is set to False first.
    ''' </summary>
    Private Function ControlloEffettivoInvio(ByVal nIDModello As Long, ByVal IDCODICE As String) As Boolean
        ControlloEffettivoInvio = False

        Try
            Dim RS As New Recordset
            RS.Open("SELECT * FROM FILECREATI WHERE IDMODELLO=" & nIDModello & "", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If RS.EOF = False Then
                If Not (IsDBNull(RS.Fields("idinvio").Value)) Then
                    If Len(RS.Fields("idinvio").Value) > 0 Then
                        ControlloEffettivoInvio = True
                    End If
                End If
            End If
            RS.Close()
            RS = Nothing


        Catch ex As Exception
            Call GestioneERRORE(0, ex.Message, "ControlloEffettivoInvio", False)

        End Try
    End Function
    ''' <summary>
    ''' Batch status check. It downloads outcomes for every top-level row and every grandchild row
    ''' whose RICEVUTA is empty; middle-level rows are not checked. The form is disabled meanwhile
    ''' and re-enabled after the Try.
    ''' </summary>
    Private Sub cmbVerifica_Click(sender As Object, e As EventArgs) Handles cmbVerifica.Click
        Try
            Dim itmL1 As GridEXRow
            Dim itmL2 As GridEXRow
            Dim itmL3 As GridEXRow
            Dim childRows() As GridEXRow
            Dim childRows22() As GridEXRow

            Enabled = False
            Cursor = Cursors.WaitCursor

            Dim rows() As Janus.Windows.GridEX.GridEXRow = rptcListaModelli.GetRows

            For Each itmL1 In rows
                If Len(itmL1.Cells.Item("RICEVUTA").Value) = 0 Then
                    If AmbienteDITest = True Then
                        ScaricaEsitoSdiTest(itmL1.Cells.Item("IDINVIO").Value, itmL1.Cells.Item("PROGRESSIVOINVIO").Value, False)
                    Else
                        ScaricaEsitoSdi(itmL1.Cells.Item("IDINVIO").Value, itmL1.Cells.Item("PROGRESSIVOINVIO").Value, False)
                    End If
                End If

                childRows = itmL1.GetChildRows
                For Each itmL2 In childRows
                    childRows22 = itmL2.GetChildRows
                    For Each itmL3 In childRows22
                        If Len(itmL3.Cells.Item("RICEVUTA").Value) = 0 Then
                            If AmbienteDITest = True Then
                                ScaricaEsitoSdiTest(itmL3.Cells.Item("IDINVIO").Value, itmL3.Cells.Item("PROGRESSIVOINVIO").Value, False)
                            Else
                                ScaricaEsitoSdi(itmL3.Cells.Item("IDINVIO").Value, itmL3.Cells.Item("PROGRESSIVOINVIO").Value, False)
                            End If
                        End If
                    Next
                Next
            Next

            MsgBox("Verifica effettuata", MsgBoxStyle.Information, "Controllio:")

            ' The connection is closed and reopened with empty arguments, so ADO falls back to the
            ' connection's existing ConnectionString. This happens before the grid is reloaded.
            Base.Close()
            Base.Open("", "", "", -1)

            RichiamaModelli()

        Catch ex As Exception
            Call GestioneERRORE(0, ex.Message, "cmbVerifica_Click", False)

        End Try
        Enabled = True
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Prints the grid in landscape. The form title is used as the document name and header, and
    ''' the short current date as the footer, shown through frmPrintPreview.
    ''' </summary>
    Private Sub cmdStampa_Click(sender As Object, e As EventArgs) Handles cmdStampa.Click
        printDocument.DocumentName = Me.Text
        printDocument.PageHeaderCenter = Me.Text
        printDocument.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)
        printDocument.DefaultPageSettings.Landscape = True

        Dim frm As New frmPrintPreview
        frm.Show(printDocument, Me, Me.Text)

    End Sub

    ''' <summary>
    ''' The grid reloads only when the combo text is non-empty, so choosing the blank entry leaves
    ''' the current rows in place.
    ''' </summary>
    Private Sub cmbCF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCF.SelectedIndexChanged
        If Len(cmbCF.Text) > 0 Then
            RichiamaModelli()
        End If

    End Sub

    Private Sub cmbCF_Click(sender As Object, e As EventArgs) Handles cmbCF.Click

    End Sub

    ''' <summary>
    ''' Copies the XML file of the current send to a folder the user picks. A nested row is first
    ''' replaced by its top-level ancestor, going up at most two levels. Cancelling the folder
    ''' dialog exits before the form is disabled.
    ''' </summary>
    Public Sub EsportaFilexml()
        Dim currentRow As Janus.Windows.GridEX.GridEXRow = rptcListaModelli.GetRow
        Dim currentRowCopy As Janus.Windows.GridEX.GridEXRow
        Dim rs As New Recordset
        If currentRow Is Nothing Then
            MsgBox("Nessun dato selezionato", vbInformation, "Controllo:")
            Exit Sub
        End If
        Dim FolderToSave As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Dim fbD As New FolderBrowserDialog
        Dim NFileCopy As String = ""
        fbD.SelectedPath = FolderToSave
        If fbD.ShowDialog = DialogResult.Cancel Then Exit Sub
        FolderToSave = fbD.SelectedPath
        Me.UseWaitCursor = True
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        If Not currentRow.Parent Is Nothing Then
            currentRowCopy = currentRow.Parent
            If Not currentRowCopy.Parent Is Nothing Then
                currentRowCopy = currentRowCopy.Parent
            End If
        End If
        If currentRowCopy Is Nothing Then
            currentRowCopy = currentRow
        End If
        ' The cell at index 3 of the top-level row is used as the send id. Appending "" turns a
        ' null value into an empty string before the quotes are doubled.
        rs.Open("SELECT * FROM FILECREATI WHERE IDINVIO='" & Replace(currentRowCopy.Cells.Item(3).Value & "", "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF Then
            ' The source file is taken from the Filexml subfolder of PathAllegati. When no record
            ' matches, NFileCopy stays empty and nothing is copied.
            NFileCopy = PathAllegati & "\Filexml\" & rs.Fields("NOMEFILEXML").Value
        End If
        rs.Close()
        rs = Nothing
        If Len(NFileCopy) > 0 Then
            If File.Exists(NFileCopy) = True Then
                If File.Exists(FolderToSave & "\" & Path.GetFileName(NFileCopy)) = True Then
                    ' Overwriting needs an explicit Yes, with No as the default button. Answering
                    ' No keeps the existing file, the copy below is skipped, and the completion
                    ' message is still shown.
                    If MsgBox("Il file " & FolderToSave & "\" & Path.GetFileName(NFileCopy) & " esiste già, vuoi sovrascriverlo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, Nothing) = vbYes Then
                        File.Delete(FolderToSave & "\" & Path.GetFileName(NFileCopy))
                    End If
                End If
                ' The copy happens only when the destination is absent, meaning the file either
                ' never existed there or was just deleted.
                If Not File.Exists(FolderToSave & "\" & Path.GetFileName(NFileCopy)) Then FileCopy(NFileCopy, FolderToSave & "\" & Path.GetFileName(NFileCopy))

            End If
        End If
        MsgBox("Creazione file terminata. Cartella destinazione file: " & FolderToSave & "", vbInformation, Me.Text)
        Me.UseWaitCursor = False
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' The toolbar command with key "Esporta file XML" runs the same export as the ESPORTAXML grid
    ''' link.
    ''' </summary>
    Private Sub UiCommandManager1_CommandClick(sender As Object, e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandManager1.CommandClick
        Dim Com As Janus.Windows.UI.CommandBars.UICommand = e.Command
        Select Case Com.Key
            Case "Esporta file XML"
                EsportaFilexml()
        End Select
    End Sub
End Class
