' Loads the header and detail rows of the document selected in either the sales grid or the
' purchases grid into the shared fields of basModulo, so other code can read one document from one
' place. The selected grid row's IDTESTATA, combined with the form's IDCOMUNICAZIONE, filters the
' header table through a BindingSource. The first non-deleted header found is copied field by
' field, and its IDTESTATA then filters the matching detail table. Detail rows fill parallel
' arrays in basModulo at indexes 0 to 10. Any runtime error goes to GestioneERRORE, which decides
' whether execution resumes or the program ends.
Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carica la testata e le righe del documento selezionato (vendite o acquisti) e le passa al modulo basModulo
    ''' </summary>
    Private Sub RiempiDati(Vendite As Boolean, Acquisti As Boolean)

        ' Any runtime error below jumps to errkorp. There GestioneERRORE decides between resuming
        ' at the statement after the failing one and ending the program.
        On Error GoTo errkorp
        ' i is the slot index into the basModulo detail arrays. It counts only body rows that are
        ' not deleted.
        Dim i As Integer
        ' l is the position inside the current BindingSource. It includes rows that are skipped
        ' because they are deleted.
        Dim l As Integer
        ' Key of the selected document. It stays 0 when the grid cell is null.
        Dim IDTestata As Long


        IDTestata = 0

        ' Called before any copying. Every field that the loops below skip because of a null
        ' column keeps the value this call leaves in basModulo.
        SvuotaDati()

        ' Only Vendite chooses the branch. True reads the sales grid and tables; any other value
        ' reads the purchases grid and tables.
        If Vendite = True Then

            Dim Row As Janus.Windows.GridEX.GridEXRow
            ' Item(0) takes the first selected row of the sales grid. With no selection this
            ' throws, and control goes to errkorp.
            Row = rptcListaVendite.SelectedItems.Item(0).GetRow

            ' A null key becomes 0, so the filter below then matches only a header whose IDTESTATA
            ' is 0.
            If Not IsDBNull(Row.Cells("IDTESTATA").Value) Then
                IDTestata = Row.Cells("IDTESTATA").Value
            Else
                IDTestata = 0
            End If

            Dim bsTes As New BindingSource

            bsTes.DataSource = dsVT
            bsTes.DataMember = "VENDITE_TESTATA"
            ' Builds a DataView row filter expression. For example, IDCOMUNICAZIONE 5 and
            ' IDTestata 12 give "IDCOMUNICAZIONE =5 AND IDTESTATA=12". The values are not quoted,
            ' so they are compared as numeric literals.
            bsTes.Filter = "IDCOMUNICAZIONE =" & IDCOMUNICAZIONE & " AND IDTESTATA=" & IDTestata

            ' With an empty filter result, Count is 0 and the loop body never runs.
            For l = 0 To bsTes.Count - 1

                Dim dataRO As DataRowView = bsTes.Item(l)

                ' Rows marked Deleted are skipped, so only a live header is copied.
                If dataRO.Row.RowState <> DataRowState.Deleted Then
                    ' Set without a null check, unlike the other fields. It is the key that the
                    ' body filter below reads back from basModulo.
                    basModulo.IDTESTATA = dataRO.Item("IDTESTATA")

                    ' Each column is copied only when it is not DBNull, and the value is converted
                    ' implicitly to the field's type. A null column leaves the field as SvuotaDati
                    ' left it.
                    If Not IsDBNull(dataRO.Item("CF_IdFiscaleIVA_IdPaese")) Then basModulo.CF_IdFiscaleIVA_IdPaese = dataRO.Item("CF_IdFiscaleIVA_IdPaese")
                    If Not IsDBNull(dataRO.Item("CF_IdFiscaleIVA_IdCodice")) Then basModulo.CF_IdFiscaleIVA_IdCodice = dataRO.Item("CF_IdFiscaleIVA_IdCodice")
                    If Not IsDBNull(dataRO.Item("CF_CodiceFiscale")) Then basModulo.CF_CodiceFiscale = dataRO.Item("CF_CodiceFiscale")
                    If Not IsDBNull(dataRO.Item("CF_Denominazione")) Then basModulo.CF_Denominazione = dataRO.Item("CF_Denominazione")
                    If Not IsDBNull(dataRO.Item("CF_Nome")) Then basModulo.CF_Nome = dataRO.Item("CF_Nome")
                    If Not IsDBNull(dataRO.Item("CF_Cognome")) Then basModulo.CF_Cognome = dataRO.Item("CF_Cognome")

                    If Not IsDBNull(dataRO.Item("CF_Sede_Indirizzo")) Then basModulo.CF_Sede_Indirizzo = dataRO.Item("CF_Sede_Indirizzo")
                    If Not IsDBNull(dataRO.Item("CF_Sede_NumeroCivico")) Then basModulo.CF_Sede_NumeroCivico = dataRO.Item("CF_Sede_NumeroCivico")
                    If Not IsDBNull(dataRO.Item("CF_Sede_CAP")) Then basModulo.CF_Sede_CAP = dataRO.Item("CF_Sede_CAP")
                    If Not IsDBNull(dataRO.Item("CF_Sede_Comune")) Then basModulo.CF_Sede_Comune = dataRO.Item("CF_Sede_Comune")
                    If Not IsDBNull(dataRO.Item("CF_Sede_Provincia")) Then basModulo.CF_Sede_Provincia = dataRO.Item("CF_Sede_Provincia")
                    If Not IsDBNull(dataRO.Item("CF_Sede_Nazione")) Then basModulo.CF_Sede_Nazione = dataRO.Item("CF_Sede_Nazione")

                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_Indirizzo")) Then basModulo.CF_StabileOrganizzazione_Indirizzo = dataRO.Item("CF_StabileOrganizzazione_Indirizzo")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_NumeroCivico")) Then basModulo.CF_StabileOrganizzazione_NumeroCivico = dataRO.Item("CF_StabileOrganizzazione_NumeroCivico")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_CAP")) Then basModulo.CF_StabileOrganizzazione_CAP = dataRO.Item("CF_StabileOrganizzazione_CAP")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_Comune")) Then basModulo.CF_StabileOrganizzazione_Comune = dataRO.Item("CF_StabileOrganizzazione_Comune")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_Provincia")) Then basModulo.CF_StabileOrganizzazione_Provincia = dataRO.Item("CF_StabileOrganizzazione_Provincia")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_Nazione")) Then basModulo.CF_StabileOrganizzazione_Nazione = dataRO.Item("CF_StabileOrganizzazione_Nazione")


                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_IdPaese")) Then basModulo.CF_RappresentanteFiscale_IdPaese = dataRO.Item("CF_RappresentanteFiscale_IdPaese")
                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_IdCodice")) Then basModulo.CF_RappresentanteFiscale_IdCodice = dataRO.Item("CF_RappresentanteFiscale_IdCodice")
                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_Denominazione")) Then basModulo.CF_RappresentanteFiscale_Denominazione = dataRO.Item("CF_RappresentanteFiscale_Denominazione")
                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_Nome")) Then basModulo.CF_RappresentanteFiscale_Nome = dataRO.Item("CF_RappresentanteFiscale_Nome")
                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_Cognome")) Then basModulo.CF_RappresentanteFiscale_Cognome = dataRO.Item("CF_RappresentanteFiscale_Cognome")

                    If Not IsDBNull(dataRO.Item("TipoDocumento")) Then basModulo.TipoDocumento = dataRO.Item("TipoDocumento")
                    If Not IsDBNull(dataRO.Item("Data")) Then basModulo.Data = dataRO.Item("Data")
                    If Not IsDBNull(dataRO.Item("Numero")) Then basModulo.Numero = dataRO.Item("Numero")


                    If Not IsDBNull(dataRO.Item("Rettifica_IdFile")) Then basModulo.Rettifica_IdFile = dataRO.Item("Rettifica_IdFile")
                    If Not IsDBNull(dataRO.Item("Rettifica_Posizione")) Then basModulo.Rettifica_Posizione = dataRO.Item("Rettifica_Posizione")

                    If Not IsDBNull(dataRO.Item("ERRORI")) Then basModulo.ERRORI = dataRO.Item("ERRORI")

                    'qui devo uscire perche' la testata per RIFIUTO-RETTIFICA-ANNULLAMENTO può essere solo una
                    Exit For
                End If
            Next

            ' Because of the Exit For above, only the first non-deleted header is copied, even if
            ' the filter matched several.
            Dim bsCorpo As New BindingSource
            bsCorpo.DataSource = dsVC
            bsCorpo.DataMember = "VENDITE_CORPO"
            ' Filters by basModulo.IDTESTATA, not the local IDTestata, so the body follows the
            ' header actually copied. If no live header matched, the field keeps the value it had
            ' before the header loop.
            bsCorpo.Filter = "IDCOMUNICAZIONE =" & IDCOMUNICAZIONE & " AND IDTESTATA=" & basModulo.IDTESTATA

            ' i restarts at 0, so the first live body row lands in slot 0 of every detail array.
            i = 0
            For l = 0 To bsCorpo.Count - 1
                Dim dataRO As DataRowView = bsCorpo.Item(l)

                If dataRO.Row.RowState <> DataRowState.Deleted Then

                    ' Only slots 0 to 10 are filled, so at most eleven body rows reach basModulo.
                    ' Later rows are visited but ignored.
                    If i <= 10 Then
                        ' The seven arrays are filled at the same index, so slot i of each
                        ' describes the same body row. A null column leaves that slot as it was.
                        If Not IsDBNull(dataRO.Item("ImponibileImporto")) Then basModulo.ImponibileImporto(i) = dataRO.Item("ImponibileImporto")
                        If Not IsDBNull(dataRO.Item("Imposta")) Then basModulo.Imposta(i) = dataRO.Item("Imposta")
                        If Not IsDBNull(dataRO.Item("Aliquota")) Then basModulo.Aliquota(i) = dataRO.Item("Aliquota")
                        If Not IsDBNull(dataRO.Item("Natura")) Then basModulo.Natura(i) = dataRO.Item("Natura")
                        If Not IsDBNull(dataRO.Item("Detraibile")) Then basModulo.Detraibile(i) = dataRO.Item("Detraibile")
                        If Not IsDBNull(dataRO.Item("Deducibile")) Then basModulo.Deducibile(i) = dataRO.Item("Deducibile")
                        If Not IsDBNull(dataRO.Item("EsigibilitaIVA")) Then basModulo.EsigibilitaIVA(i) = dataRO.Item("EsigibilitaIVA")
                    End If
                    ' In the sales branch i advances for every live row, even past 10. For
                    ' example, the twelfth live row sees i = 11 and is skipped.
                    i = i + 1
                End If
            Next
        Else

            Dim Row As Janus.Windows.GridEX.GridEXRow
            ' Same flow as the sales branch, using the purchases grid, dsAT for headers and dsAC
            ' for body rows. An empty selection again ends in errkorp.
            Row = rptcListaAcquisti.SelectedItems.Item(0).GetRow

            ' As in the sales branch, a null key becomes 0 before it is used in the filter.
            If Not IsDBNull(Row.Cells("IDTESTATA").Value) Then
                IDTestata = Row.Cells("IDTESTATA").Value
            Else
                IDTestata = 0
            End If


            Dim bsTes As New BindingSource

            bsTes.DataSource = dsAT
            bsTes.DataMember = "ACQUISTI_TESTATA"
            ' Same filter form as for sales. For example, IDCOMUNICAZIONE 5 and IDTestata 7 give
            ' "IDCOMUNICAZIONE =5 AND IDTESTATA=7".
            bsTes.Filter = "IDCOMUNICAZIONE =" & IDCOMUNICAZIONE & " AND IDTESTATA=" & IDTestata

            For l = 0 To bsTes.Count - 1

                Dim dataRO As DataRowView = bsTes.Item(l)

                ' Deleted header rows are skipped. The first live one is copied and ends the loop.
                If dataRO.Row.RowState <> DataRowState.Deleted Then
                    basModulo.IDTESTATA = dataRO.Item("IDTESTATA")

                    If Not IsDBNull(dataRO.Item("CF_IdFiscaleIVA_IdPaese")) Then basModulo.CF_IdFiscaleIVA_IdPaese = dataRO.Item("CF_IdFiscaleIVA_IdPaese")
                    If Not IsDBNull(dataRO.Item("CF_IdFiscaleIVA_IdCodice")) Then basModulo.CF_IdFiscaleIVA_IdCodice = dataRO.Item("CF_IdFiscaleIVA_IdCodice")
                    If Not IsDBNull(dataRO.Item("CF_CodiceFiscale")) Then basModulo.CF_CodiceFiscale = dataRO.Item("CF_CodiceFiscale")
                    If Not IsDBNull(dataRO.Item("CF_Denominazione")) Then basModulo.CF_Denominazione = dataRO.Item("CF_Denominazione")
                    If Not IsDBNull(dataRO.Item("CF_Nome")) Then basModulo.CF_Nome = dataRO.Item("CF_Nome")
                    If Not IsDBNull(dataRO.Item("CF_Cognome")) Then basModulo.CF_Cognome = dataRO.Item("CF_Cognome")

                    If Not IsDBNull(dataRO.Item("CF_Sede_Indirizzo")) Then basModulo.CF_Sede_Indirizzo = dataRO.Item("CF_Sede_Indirizzo")
                    If Not IsDBNull(dataRO.Item("CF_Sede_NumeroCivico")) Then basModulo.CF_Sede_NumeroCivico = dataRO.Item("CF_Sede_NumeroCivico")
                    If Not IsDBNull(dataRO.Item("CF_Sede_CAP")) Then basModulo.CF_Sede_CAP = dataRO.Item("CF_Sede_CAP")
                    If Not IsDBNull(dataRO.Item("CF_Sede_Comune")) Then basModulo.CF_Sede_Comune = dataRO.Item("CF_Sede_Comune")
                    If Not IsDBNull(dataRO.Item("CF_Sede_Provincia")) Then basModulo.CF_Sede_Provincia = dataRO.Item("CF_Sede_Provincia")
                    If Not IsDBNull(dataRO.Item("CF_Sede_Nazione")) Then basModulo.CF_Sede_Nazione = dataRO.Item("CF_Sede_Nazione")

                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_Indirizzo")) Then basModulo.CF_StabileOrganizzazione_Indirizzo = dataRO.Item("CF_StabileOrganizzazione_Indirizzo")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_NumeroCivico")) Then basModulo.CF_StabileOrganizzazione_NumeroCivico = dataRO.Item("CF_StabileOrganizzazione_NumeroCivico")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_CAP")) Then basModulo.CF_StabileOrganizzazione_CAP = dataRO.Item("CF_StabileOrganizzazione_CAP")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_Comune")) Then basModulo.CF_StabileOrganizzazione_Comune = dataRO.Item("CF_StabileOrganizzazione_Comune")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_Provincia")) Then basModulo.CF_StabileOrganizzazione_Provincia = dataRO.Item("CF_StabileOrganizzazione_Provincia")
                    If Not IsDBNull(dataRO.Item("CF_StabileOrganizzazione_Nazione")) Then basModulo.CF_StabileOrganizzazione_Nazione = dataRO.Item("CF_StabileOrganizzazione_Nazione")

                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_IdPaese")) Then basModulo.CF_RappresentanteFiscale_IdPaese = dataRO.Item("CF_RappresentanteFiscale_IdPaese")
                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_IdCodice")) Then basModulo.CF_RappresentanteFiscale_IdCodice = dataRO.Item("CF_RappresentanteFiscale_IdCodice")
                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_Denominazione")) Then basModulo.CF_RappresentanteFiscale_Denominazione = dataRO.Item("CF_RappresentanteFiscale_Denominazione")
                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_Nome")) Then basModulo.CF_RappresentanteFiscale_Nome = dataRO.Item("CF_RappresentanteFiscale_Nome")
                    If Not IsDBNull(dataRO.Item("CF_RappresentanteFiscale_Cognome")) Then basModulo.CF_RappresentanteFiscale_Cognome = dataRO.Item("CF_RappresentanteFiscale_Cognome")

                    If Not IsDBNull(dataRO.Item("TipoDocumento")) Then basModulo.TipoDocumento = dataRO.Item("TipoDocumento")
                    If Not IsDBNull(dataRO.Item("Data")) Then basModulo.Data = dataRO.Item("Data")
                    If Not IsDBNull(dataRO.Item("Numero")) Then basModulo.Numero = dataRO.Item("Numero")
                    ' Only the purchases header copies DataRegistrazione. The sales branch never
                    ' sets it.
                    If Not IsDBNull(dataRO.Item("DataRegistrazione")) Then basModulo.DataRegistrazione = dataRO.Item("DataRegistrazione")

                    If Not IsDBNull(dataRO.Item("Rettifica_IdFile")) Then basModulo.Rettifica_IdFile = dataRO.Item("Rettifica_IdFile")
                    If Not IsDBNull(dataRO.Item("Rettifica_Posizione")) Then basModulo.Rettifica_Posizione = dataRO.Item("Rettifica_Posizione")

                    If Not IsDBNull(dataRO.Item("ERRORI")) Then basModulo.ERRORI = dataRO.Item("ERRORI")

                    'qui devo uscire perche' la testata per RIFIUTO-RETTIFICA-ANNULLAMENTO può essere solo una
                    Exit For
                End If
            Next

            Dim bsCorpo As New BindingSource
            bsCorpo.DataSource = dsAC
            bsCorpo.DataMember = "ACQUISTI_CORPO"
            ' The body rows are tied to the header copied above through basModulo.IDTESTATA, as in
            ' the sales branch.
            bsCorpo.Filter = "IDCOMUNICAZIONE =" & IDCOMUNICAZIONE & " AND IDTESTATA=" & basModulo.IDTESTATA

            i = 0
            For l = 0 To bsCorpo.Count - 1

                Dim dataRO As DataRowView = bsCorpo.Item(l)

                If dataRO.Row.RowState <> DataRowState.Deleted Then

                    ' Caps the copy at slots 0 to 10, matching the sales branch.
                    If i <= 10 Then
                        If Not IsDBNull(dataRO.Item("ImponibileImporto")) Then basModulo.ImponibileImporto(i) = dataRO.Item("ImponibileImporto")
                        If Not IsDBNull(dataRO.Item("Imposta")) Then basModulo.Imposta(i) = dataRO.Item("Imposta")
                        If Not IsDBNull(dataRO.Item("Aliquota")) Then basModulo.Aliquota(i) = dataRO.Item("Aliquota")
                        If Not IsDBNull(dataRO.Item("Natura")) Then basModulo.Natura(i) = dataRO.Item("Natura")
                        If Not IsDBNull(dataRO.Item("Detraibile")) Then basModulo.Detraibile(i) = dataRO.Item("Detraibile")
                        If Not IsDBNull(dataRO.Item("Deducibile")) Then basModulo.Deducibile(i) = dataRO.Item("Deducibile")
                        If Not IsDBNull(dataRO.Item("EsigibilitaIVA")) Then basModulo.EsigibilitaIVA(i) = dataRO.Item("EsigibilitaIVA")

                        ' Here i advances only when a slot is filled. Once i reaches 11 it stops
                        ' changing, so every later row fails the test and is skipped, as in the
                        ' sales branch.
                        i = i + 1
                    End If
                End If
            Next

        End If
        ' Normal exit, so the handler below runs only after an error.
        Exit Sub

errkorp:
        ' GestioneERRORE receives the error number, its description and a label made of the form
        ' caption plus " - RiempiDati". Unless it returns "N", execution resumes at the statement
        ' after the failing one. If it returns "N", the End statement terminates the whole
        ' application.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - RiempiDati", False) <> "N" Then
            ' After a failed field assignment, resuming leaves that field with its previous value
            ' and continues copying the rest.
            Resume Next
        End If
        End
    End Sub

End Class
