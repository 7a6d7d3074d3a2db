' Keeps the form's in-memory sales and purchases datasets in step with its two grids. Each invoice
' is a header row in a *_TESTATA table plus up to eleven body rows in a *_CORPO table, linked by
' IDCOMUNICAZIONE and IDTESTATA. New rows are built from form-level fields for the header and
' eleven-slot arrays for the body, and IDTESTATALibera gives a free key as the highest live
' IDTESTATA plus one. A deletion goes from a grid row to EliminaRecordV or EliminaRecordA, which
' remove the header and its body rows and commit the table; the grid is then refetched and the
' anomaly label refreshed. The Rinumera routines rewrite Rettifica_Posizione as a 1-based
' sequence.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports Janus.Windows.Ribbon
Imports Chilkat

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

#Region "Esclusione Vendite/Acquisti -  Esportazione Listini"

#Region "Comuni"
#Region "Elimina Riga/Elenco"
    '**************************
    ' Elimina Riga/Elenco
    '**************************
    Private Sub EliminaRiga(Vendite As Boolean, Acquisti As Boolean)
        ' Errors go to GestioneERRORE. Unless it answers "N", execution resumes at the statement
        ' after the failing one; otherwise End terminates the whole application.
        On Error GoTo Errore
        Dim xRow As Janus.Windows.GridEX.GridEXRow
        Dim idTestata As Long = 0
        ' Only Vendite picks the grid. Any call with Vendite False works on the purchases grid,
        ' and Acquisti is never read.
        If Vendite = True Then
            'VENDITE
            If rptcListaVendite.RowCount > 0 Then
                ' Row is the current row index, and a negative value means no row is current, so
                ' nothing is deleted.
                If rptcListaVendite.Row >= 0 Then
                    xRow = rptcListaVendite.SelectedItems(0).GetRow
                    If Not IsDBNull(xRow.Cells("IDTESTATA").Value) Then
                        idTestata = xRow.Cells("IDTESTATA").Value
                    Else
                        ' A header row without IDTESTATA yields 0, since Nothing assigned to a
                        ' Long is 0, and the dataset removal then looks for IDTESTATA=0.
                        idTestata = Nothing
                    End If
                    ' The grid row goes first, then the dataset rows with the same key. Refetch
                    ' reloads the grid from its source so it shows the tables after both removals.
                    xRow.Delete()
                    Call EliminaRecordV(idTestata)
                    rptcListaVendite.Refetch()
                End If
            End If


        Else
            'ACQUISTI
            If rptcListaAcquisti.RowCount > 0 Then
                If rptcListaAcquisti.Row >= 0 Then
                    xRow = rptcListaAcquisti.SelectedItems(0).GetRow
                    If Not IsDBNull(xRow.Cells("IDTESTATA").Value) Then
                        idTestata = xRow.Cells("IDTESTATA").Value
                    Else
                        idTestata = Nothing
                    End If
                    xRow.Delete()
                    Call EliminaRecordA(idTestata)
                    rptcListaAcquisti.Refetch()
                End If
            End If

        End If
        ' This runs even when no row was current, so the anomaly label is refreshed on every call
        ' that does not fail.
        Call AccendiLBLAnomalie()
        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub
Errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - EliminaRiga", False) <> "N" Then Resume Next
        End
    End Sub

    ''' <summary>
    ''' Empties a whole grid one row at a time, always taking the first row. For each IDTESTATA it
    ''' removes the dataset rows through EliminaRecordV, EliminaRecordA or both, as the flags say;
    ''' with both flags True the same key is removed from both datasets.
    ''' </summary>
    Private Sub EliminaElenco(Griglia As Janus.Windows.GridEX.GridEX, Vendite As Boolean, Acquisti As Boolean)
        Dim xRow As Janus.Windows.GridEX.GridEXRow
        Dim idTestata As Long = 0
        ' The wait cursor and the disabled form keep the user out of the grid while rows are
        ' removed one by one.
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        If Griglia.RowCount > 0 Then
            ' The loop ends only when the deletions and refetch bring RowCount to zero. Making row
            ' 0 current on each pass lets SelectedItems(0) return that first row.
            While Griglia.RowCount > 0
                Griglia.Row = 0
                xRow = Griglia.SelectedItems(0).GetRow
                If Not IsDBNull(xRow.Cells("IDTESTATA").Value) Then
                    idTestata = xRow.Cells("IDTESTATA").Value
                Else
                    idTestata = Nothing
                End If
                xRow.Delete()
                If Vendite = True Then Call EliminaRecordV(idTestata)
                If Acquisti = True Then Call EliminaRecordA(idTestata)
                Griglia.Refetch()
            End While
            ' The label is refreshed once after the whole list is gone, not per row, and not at
            ' all when the grid was already empty.
            Call AccendiLBLAnomalie()
        End If
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub
#End Region

    ''' <summary>
    ''' Returns one more than the largest IDTESTATA among non-deleted rows of the chosen header
    ''' table, or 1 if there are none. For example, live keys 3, 7 and 5 give 8, and gaps such as 4
    ''' and 6 are never reused. Deleted rows are skipped because reading a field of a row in Deleted
    ''' state throws. aVendite alone chooses the table, and aAcquisti is not read.
    ''' </summary>
    Public Function IDTESTATALibera(aVendite As Boolean, aAcquisti As Boolean) As Long
        Dim I As Integer
        IDTESTATALibera = 1
        If aVendite = True Then
            For I = 0 To dsVT.Tables("VENDITE_TESTATA").Rows.Count - 1
                If dsVT.Tables("VENDITE_TESTATA").Rows(I).RowState <> DataRowState.Deleted Then
                    If dsVT.Tables("VENDITE_TESTATA").Rows(I)("IDTESTATA") >= IDTESTATALibera Then
                        IDTESTATALibera = dsVT.Tables("VENDITE_TESTATA").Rows(I)("IDTESTATA") + 1
                    End If
                End If
            Next
        Else
            For I = 0 To dsAT.Tables("ACQUISTI_TESTATA").Rows.Count - 1
                If dsAT.Tables("ACQUISTI_TESTATA").Rows(I).RowState <> DataRowState.Deleted Then
                    If dsAT.Tables("ACQUISTI_TESTATA").Rows(I)("IDTESTATA") >= IDTESTATALibera Then
                        IDTESTATALibera = dsAT.Tables("ACQUISTI_TESTATA").Rows(I)("IDTESTATA") + 1
                    End If
                End If
            Next
        End If
    End Function
#End Region

#Region "Vendite"
#Region "Gestione Rinumerazione"
    ''' <summary>
    ''' Overwrites Rettifica_Posizione with the 1-based position of each row in table order, so
    ''' after removals the positions run 1..n with no gaps. Any exception, such as editing a row in
    ''' Deleted state, stops the loop at that row and is only reported; earlier rows keep their new
    ''' numbers and later ones their old.
    ''' </summary>
    Private Sub RinumeraVendite()
        Dim I As Integer
        Dim dr As DataRow
        Try
            For I = 0 To dsVT.Tables("VENDITE_TESTATA").Rows.Count - 1
                dr = dsVT.Tables("VENDITE_TESTATA").Rows(I)
                dr.BeginEdit()
                dr.Item("Rettifica_Posizione") = I + 1
                dr.EndEdit()
            Next
        Catch ex As Exception
            Call GestioneERRORE(0, ex.Message, "RinumeraVendite", False)
        End Try
    End Sub
#End Region

#Region "Crea Record"
    '************************************
    ' Crea recordset
    '************************************
    Public Sub CreaRecordVT(ByVal crvtIDTESTATA As Long)

        ' The row is added to the table before its fields are set, and BeginEdit/EndEdit apply all
        ' the assignments as one edit. Every value comes from form-level fields, so the caller
        ' must fill them for the current invoice first. There is no error handler, so any failure
        ' propagates to the caller.
        Dim drVT As DataRow
        drVT = dsVT.Tables("VENDITE_TESTATA").NewRow
        dsVT.Tables("VENDITE_TESTATA").Rows.Add(drVT)
        drVT.BeginEdit()
        drVT.Item("IDCOMUNICAZIONE") = IDCOMUNICAZIONE
        drVT.Item("IDTESTATA") = crvtIDTESTATA
        drVT.Item("CodiceAz") = CodiceAz
        drVT.Item("CF_IdFiscaleIVA_IdPaese") = CF_IdFiscaleIVA_IdPaese
        drVT.Item("CF_IdFiscaleIVA_IdCodice") = CF_IdFiscaleIVA_IdCodice
        drVT.Item("CF_CodiceFiscale") = CF_CodiceFiscale
        drVT.Item("CF_Denominazione") = CF_Denominazione
        drVT.Item("CF_Nome") = CF_Nome
        drVT.Item("CF_Cognome") = CF_Cognome
        drVT.Item("CF_Sede_Indirizzo") = CF_Sede_Indirizzo
        drVT.Item("CF_Sede_NumeroCivico") = CF_Sede_NumeroCivico
        drVT.Item("CF_Sede_CAP") = CF_Sede_CAP
        drVT.Item("CF_Sede_Comune") = CF_Sede_Comune
        drVT.Item("CF_Sede_Provincia") = CF_Sede_Provincia
        drVT.Item("CF_Sede_Nazione") = CF_Sede_Nazione
        drVT.Item("CF_StabileOrganizzazione_Indirizzo") = CF_StabileOrganizzazione_Indirizzo
        drVT.Item("CF_StabileOrganizzazione_NumeroCivico") = CF_StabileOrganizzazione_NumeroCivico
        drVT.Item("CF_StabileOrganizzazione_CAP") = CF_StabileOrganizzazione_CAP
        drVT.Item("CF_StabileOrganizzazione_Comune") = CF_StabileOrganizzazione_Comune
        drVT.Item("CF_StabileOrganizzazione_Provincia") = CF_StabileOrganizzazione_Provincia
        drVT.Item("CF_StabileOrganizzazione_Nazione") = CF_StabileOrganizzazione_Nazione
        drVT.Item("CF_RappresentanteFiscale_IdPaese") = CF_RappresentanteFiscale_IdPaese
        drVT.Item("CF_RappresentanteFiscale_IdCodice") = CF_RappresentanteFiscale_IdCodice
        drVT.Item("CF_RappresentanteFiscale_Denominazione") = CF_RappresentanteFiscale_Denominazione
        drVT.Item("CF_RappresentanteFiscale_Nome") = CF_RappresentanteFiscale_Nome
        drVT.Item("CF_RappresentanteFiscale_Cognome") = CF_RappresentanteFiscale_Cognome
        drVT.Item("TipoDocumento") = TipoDocumento
        drVT.Item("Data") = Data
        drVT.Item("Numero") = Numero
        drVT.Item("Rettifica_IdFile") = Rettifica_IdFile
        drVT.Item("Rettifica_Posizione") = Rettifica_Posizione
        drVT.Item("errori") = ERRORI
        drVT.EndEdit()
    End Sub

    ''' <summary>
    ''' Writes one body row for each slot 0 to 10 that carries data, with IDCORPO set to the slot
    ''' index, so the keys of one invoice can have gaps.
    ''' </summary>
    Public Sub CreaRecordVC(ByVal crvcIDTESTATA As Long)
        On Error GoTo Errore
        Dim I As Integer
        For I = 0 To 10
            Dim drVC As DataRow
            Dim ilRecordEsiste As Boolean = False
            ' A slot counts when amount plus tax plus rate is non-zero, or when Natura is filled.
            ' For example, amount 100, tax 22 and rate 22 sum to 144 and give a row, while a slot
            ' of zeros with empty Natura is skipped.
            If ImponibileImporto(I) + Imposta(I) + Aliquota(I) <> 0 Then
                ilRecordEsiste = True
            ElseIf Natura(I) <> "" Then
                ilRecordEsiste = True
            End If
            If ilRecordEsiste = True Then
                drVC = dsVC.Tables("VENDITE_CORPO").NewRow
                dsVC.Tables("VENDITE_CORPO").Rows.Add(drVC)
                drVC.BeginEdit()
                drVC.Item("IDCOMUNICAZIONE") = IDCOMUNICAZIONE
                drVC.Item("IDTESTATA") = crvcIDTESTATA
                drVC.Item("IDCORPO") = I
                drVC.Item("CodiceAz") = CodiceAz
                drVC.Item("ImponibileImporto") = ImponibileImporto(I)
                drVC.Item("Imposta") = Imposta(I)
                drVC.Item("Aliquota") = Aliquota(I)
                drVC.Item("Natura") = Natura(I)
                drVC.Item("Detraibile") = Detraibile(I)
                drVC.Item("Deducibile") = Deducibile(I)
                drVC.Item("EsigibilitaIVA") = EsigibilitaIVA(I)
                drVC.EndEdit()
            End If
        Next
        Exit Sub
Errore:
        ' With Resume Next a failing statement is skipped and the loop carries on, so one slot can
        ' end up partly filled while the remaining slots are still written.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - CreaRecordVC", False) <> "N" Then Resume Next
        End
    End Sub
    ''' <summary>
    ''' Removes the header rows for the current IDCOMUNICAZIONE and the given IDTESTATA, then the
    ''' body rows with IDCORPO 0 to 10, the same range of slots that CreaRecordVC writes.
    ''' </summary>
    Public Sub EliminaRecordV(ByVal ervcIDTESTATA As Long)

        On Error GoTo Errore
        Dim I As Integer
        Dim dr() As DataRow
        Dim dr1 As DataRow
        Dim tabella As DataTable = dsVT.Tables("VENDITE_TESTATA")
        ' Select returns an array separate from the Rows collection, so removing its rows in the
        ' loop does not shift the items still to visit.
        dr = tabella.Select("IDCOMUNICAZIONE =" & IDCOMUNICAZIONE & " AND IDTESTATA=" & ervcIDTESTATA & "")
        For I = 0 To dr.Length - 1
            dr1 = dr(I)
            ' Rows.Remove detaches the row at once instead of marking it Deleted, so no pending
            ' deletion is left behind in the table.
            tabella.Rows.Remove(dr1)
        Next
        ' AcceptChanges commits every pending change in the whole table. Rows added or edited
        ' elsewhere also lose their Added or Modified state, not only the removed ones.
        dsVT.Tables("VENDITE_TESTATA").AcceptChanges()
        For I = 0 To 10
            ' The body rows are found by key in the first table of dsVC, reached by index rather
            ' than by name, and each one is removed and committed at once.
            Dim drc() As DataRow = dsVC.Tables(0).Select("IDCOMUNICAZIONE =" & IDCOMUNICAZIONE & " AND IDTESTATA=" & ervcIDTESTATA & " AND IDCORPO=" & I & "")

            For y As Integer = 0 To drc.Length - 1
                Dim dr2 As DataRow = drc(y)
                dsVC.Tables(0).Rows.Remove(dr2)
                dsVC.Tables(0).AcceptChanges()
            Next
        Next
        Exit Sub
Errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - EliminaRecordV", False) <> "N" Then Resume Next
        End
    End Sub
#End Region
#End Region

#Region "Acquisti"

#Region "Gestione Rinumerazione"
    ''' <summary>
    ''' Applies the same renumbering as RinumeraVendite to the purchases header table, with the same
    ''' stop-on-first-error behaviour.
    ''' </summary>
    Private Sub RinumeraAcquisti()
        Dim I As Integer
        Dim dr As DataRow
        Try
            For I = 0 To dsAT.Tables("ACQUISTI_TESTATA").Rows.Count - 1
                dr = dsAT.Tables("ACQUISTI_TESTATA").Rows(I)
                dr.BeginEdit()
                dr.Item("Rettifica_Posizione") = I + 1
                dr.EndEdit()
            Next
        Catch ex As Exception
            Call GestioneERRORE(0, ex.Message, "RinumeraAcquisti", False)
        End Try
    End Sub
#End Region

#Region "Crea Record"
    '************************************
    ' Crea recordset
    '************************************
    Public Sub CreaRecordAT(ByVal crvtIDTESTATA As Long)
        ' Mirrors CreaRecordVT for the purchases header, with the extra DataRegistrazione column
        ' taken from the form field of that name. It has no error handler either.
        Dim dr As DataRow

        dr = dsAT.Tables("ACQUISTI_TESTATA").NewRow
        dsAT.Tables("ACQUISTI_TESTATA").Rows.Add(dr)

        dr.BeginEdit()
        dr.Item("IDCOMUNICAZIONE") = IDCOMUNICAZIONE
        dr.Item("IDTESTATA") = crvtIDTESTATA
        dr.Item("CodiceAz") = CodiceAz
        dr.Item("CF_IdFiscaleIVA_IdPaese") = CF_IdFiscaleIVA_IdPaese
        dr.Item("CF_IdFiscaleIVA_IdCodice") = CF_IdFiscaleIVA_IdCodice
        dr.Item("CF_CodiceFiscale") = CF_CodiceFiscale
        dr.Item("CF_Denominazione") = CF_Denominazione
        dr.Item("CF_Nome") = CF_Nome
        dr.Item("CF_Cognome") = CF_Cognome
        dr.Item("CF_Sede_Indirizzo") = CF_Sede_Indirizzo
        dr.Item("CF_Sede_NumeroCivico") = CF_Sede_NumeroCivico
        dr.Item("CF_Sede_CAP") = CF_Sede_CAP
        dr.Item("CF_Sede_Comune") = CF_Sede_Comune
        dr.Item("CF_Sede_Provincia") = CF_Sede_Provincia
        dr.Item("CF_Sede_Nazione") = CF_Sede_Nazione
        dr.Item("CF_StabileOrganizzazione_Indirizzo") = CF_StabileOrganizzazione_Indirizzo
        dr.Item("CF_StabileOrganizzazione_NumeroCivico") = CF_StabileOrganizzazione_NumeroCivico
        dr.Item("CF_StabileOrganizzazione_CAP") = CF_StabileOrganizzazione_CAP
        dr.Item("CF_StabileOrganizzazione_Comune") = CF_StabileOrganizzazione_Comune
        dr.Item("CF_StabileOrganizzazione_Provincia") = CF_StabileOrganizzazione_Provincia
        dr.Item("CF_StabileOrganizzazione_Nazione") = CF_StabileOrganizzazione_Nazione
        dr.Item("CF_RappresentanteFiscale_IdPaese") = CF_RappresentanteFiscale_IdPaese
        dr.Item("CF_RappresentanteFiscale_IdCodice") = CF_RappresentanteFiscale_IdCodice
        dr.Item("CF_RappresentanteFiscale_Denominazione") = CF_RappresentanteFiscale_Denominazione
        dr.Item("CF_RappresentanteFiscale_Nome") = CF_RappresentanteFiscale_Nome
        dr.Item("CF_RappresentanteFiscale_Cognome") = CF_RappresentanteFiscale_Cognome
        dr.Item("TipoDocumento") = TipoDocumento
        dr.Item("Data") = Data
        dr.Item("Numero") = Numero
        dr.Item("DataRegistrazione") = DataRegistrazione
        dr.Item("Rettifica_IdFile") = Rettifica_IdFile
        dr.Item("Rettifica_Posizione") = Rettifica_Posizione
        dr.Item("errori") = ERRORI
        dr.EndEdit()
    End Sub
    ''' <summary>
    ''' Uses the same slot test and IDCORPO rule as CreaRecordVC, writing into ACQUISTI_CORPO from
    ''' the same shared eleven-slot arrays.
    ''' </summary>
    Public Sub CreaRecordAC(ByVal crvcIDTESTATA As Long)
        On Error GoTo Errore
        Dim I As Integer
        For I = 0 To 10
            Dim drAC As DataRow
            Dim ilRecordEsiste As Boolean = False
            If ImponibileImporto(I) + Imposta(I) + Aliquota(I) <> 0 Then
                ilRecordEsiste = True
            ElseIf Natura(I) <> "" Then
                ilRecordEsiste = True
            End If
            If ilRecordEsiste = True Then
                drAC = dsAC.Tables("ACQUISTI_CORPO").NewRow
                dsAC.Tables("ACQUISTI_CORPO").Rows.Add(drAC)
                drAC.BeginEdit()
                drAC.Item("IDCOMUNICAZIONE") = IDCOMUNICAZIONE
                drAC.Item("IDTESTATA") = crvcIDTESTATA
                drAC.Item("IDCORPO") = I
                drAC.Item("CodiceAz") = CodiceAz
                drAC.Item("ImponibileImporto") = ImponibileImporto(I)
                drAC.Item("Imposta") = Imposta(I)
                drAC.Item("Aliquota") = Aliquota(I)
                drAC.Item("Natura") = Natura(I)
                drAC.Item("Detraibile") = Detraibile(I)
                drAC.Item("Deducibile") = Deducibile(I)
                drAC.Item("EsigibilitaIVA") = EsigibilitaIVA(I)
                drAC.EndEdit()
            End If
        Next
        Exit Sub
Errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - CreaRecordAC", False) <> "N" Then Resume Next
        End
    End Sub

    ''' <summary>
    ''' This is the purchases counterpart of EliminaRecordV, with the same filter, the same
    ''' header-then-body order and the same commit of the whole table.
    ''' </summary>
    Public Sub EliminaRecordA(ByVal ervcIDTESTATA As Long)
        On Error GoTo Errore
        Dim I As Integer
        Dim dr() As DataRow
        Dim dr1 As DataRow
        Dim tabella As DataTable = dsAT.Tables("ACQUISTI_TESTATA")
        dr = tabella.Select("IDCOMUNICAZIONE =" & IDCOMUNICAZIONE & " AND IDTESTATA=" & ervcIDTESTATA & "")

        For I = 0 To dr.Length - 1
            dr1 = dr(I)
            tabella.Rows.Remove(dr1)
            ' Here AcceptChanges runs after each removed header row rather than once after the
            ' loop. The outcome is the same because Select has already fixed which rows to remove.
            dsAT.Tables("ACQUISTI_TESTATA").AcceptChanges()
        Next
        For I = 0 To 10
            Dim drc() As DataRow = dsAC.Tables(0).Select("IDCOMUNICAZIONE =" & IDCOMUNICAZIONE & " AND IDTESTATA=" & ervcIDTESTATA & " AND IDCORPO=" & I & "")

            For y As Integer = 0 To drc.Length - 1
                Dim dr2 As DataRow = drc(y)
                dsAC.Tables(0).Rows.Remove(dr2)
                dsAC.Tables(0).AcceptChanges()
            Next
        Next

        Exit Sub
Errore:
        ' As in the other handlers, any answer but "N" resumes at the next statement, while "N"
        ' ends the application.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - EliminaRecordA", False) <> "N" Then Resume Next
        End
    End Sub

#End Region
#End Region

#End Region

End Class
