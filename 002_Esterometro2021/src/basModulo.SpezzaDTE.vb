' Splits one DTE communication by moving part of its sales headers and their body lines under
' another communication ID, inside a single transaction on the shared Base connection. The new ID
' is taken first from IdComunicazioneSpezzatoLista, otherwise from TrovaIDContatore. The DTE cover
' rows are copied to that ID before any sales row moves. With SETTEMILAC, the first LimiteMB-1
' headers and their bodies are reassigned in place by UPDATE statements. Otherwise the chosen
' headers are copied with their bodies in phase 1 and deleted from the source in phase 2, with
' frmProgresso1000 showing each phase; any error rolls everything back and goes to GestioneERRORE.
Imports System.Xml
Imports ADODB
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Environment

Partial Module basModulo

#Region " Righe di Codice per eseguire query su ACCESS e per riempire ListBoxe e DataGridBoxe "


    ' variabili di connessione ADODB.

#End Region

#Region " Righe di Codice per Spezzare Afile xml "

    ''' <summary>
    ''' Partenza and Fine are inclusive loop indices. When SpezzaTestata is False, each index picks
    ''' a list item whose text is a party key. When it is True, each index repeats one batch for
    ''' ChiaveRag, and Lista only sizes the progress bar. SETTEMILAC takes a separate path that uses
    ''' none of these loop settings.
    ''' </summary>
    Private Sub SpezzaDTE(ByVal Lista As System.Windows.Forms.ListView, ByVal IDCOMUNICAZIONE As Long, ByVal Partenza As Integer, ByVal Fine As Integer, ByVal SpezzaTestata As Boolean, ByVal SETTEMILAC As Boolean, Optional ByVal ChiaveRag As String = "")
        ' Tracks whether BeginTrans has run, so the Catch rolls back only a transaction that is
        ' open; it is cleared right after CommitTrans.
        Dim InTransazione As Boolean = False
        Try

            'PROGRHESSBAR

            Dim Inf As frmProgresso1000


            Dim Elemento As System.Windows.Forms.ListViewItem

            Dim RTESTATAORIGINE As ADODB.Recordset
            Dim RTESTATADEST As ADODB.Recordset
            Dim RCORPOORIGINE As ADODB.Recordset
            Dim RCORPODEST As ADODB.Recordset

            Dim IDCOMUNICAZIONENUOVO As Long

            ' Source IDTESTATA values collected in phase 1 and deleted in phase 2; being a VB
            ' Collection, it is indexed from 1.
            Dim IDDaCancellare As Collection

            If Not IsNothing(Lista) Then
                If Not SpezzaTestata Then

                    ' Only the per-key mode reads list items. A start index equal to Count has
                    ' nothing to move either, so no empty copy of the cover is made.
                    If Partenza >= Lista.Items.Count Then
                        Exit Sub
                    End If
                End If
            End If
            Inf = New frmProgresso1000()
            RTESTATAORIGINE = New Recordset
            RTESTATADEST = New Recordset
            RCORPOORIGINE = New Recordset
            RCORPODEST = New Recordset
            IDDaCancellare = New Collection
            RTESTATAORIGINE = New Recordset

            ' Takes the first queued ID: the loop reads item 1, removes it and exits at once. If
            ' the collection holds 57 and 58, this split uses 57 and leaves 58 for the next call.
            ' Only an empty collection asks TrovaIDContatore for a fresh one.
            If IdComunicazioneSpezzatoLista.Count = 0 Then
                IDCOMUNICAZIONENUOVO = TrovaIDContatore()
            Else
                For IndiceID As Integer = 1 To IdComunicazioneSpezzatoLista.Count

                    IDCOMUNICAZIONENUOVO = CLng(IdComunicazioneSpezzatoLista.Item(IndiceID))
                    IdComunicazioneSpezzatoLista.Remove(IndiceID)
                    Exit For
                Next
            End If
            ' Copies, moves and deletes run in one transaction, so an error partway leaves the
            ' source report as it was.
            Base.BeginTrans()
            InTransazione = True


            ' Every DTE cover row of the source is duplicated under the new ID, so both
            ' communications carry the same cover data; only the ID and DataCreazione differ.
            RTESTATAORIGINE.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTE'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

            ' The filter on ID -1 opens the table for adding only; as long as no cover row has
            ' that ID, the recordset starts empty and existing covers are not loaded.
            RTESTATADEST.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=-1  AND TIPO='DTE'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            While RTESTATAORIGINE.EOF = False

                RTESTATADEST.AddNew()
                ' Copying by position works here because both recordsets come from SELECT * on the
                ' same table and so share column order.
                For J = 0 To RTESTATAORIGINE.Fields.Count - 1

                    RTESTATADEST.Fields(J).Value = RTESTATAORIGINE.Fields(J).Value
                Next

                RTESTATADEST.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONENUOVO
                RTESTATADEST.Fields("DataCreazione").Value = Now

                RTESTATADEST.Update()
                RTESTATAORIGINE.MoveNext()
            End While
            RTESTATAORIGINE.Close()
            RTESTATAORIGINE = Nothing

            RTESTATADEST.Close()
            RTESTATADEST = Nothing
            If SETTEMILAC Then

                RTESTATAORIGINE = New Recordset
                ' TOP LimiteMB - 1 sets how many headers move: with LimiteMB at 1000, up to 999
                ' headers go to the new ID. Bodies are moved first, while their headers still
                ' carry the old ID and can still be found by this query.
                RTESTATAORIGINE.Open("SELECT TOP " & LimiteMB - 1 & " * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)


                While RTESTATAORIGINE.EOF = False

                    Base.Execute("UPDATE VENDITE_CORPO SET IDCOMUNICAZIONE=" & IDCOMUNICAZIONENUOVO & " WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & RTESTATAORIGINE.Fields("IDTESTATA").Value & "")
                    RTESTATAORIGINE.MoveNext()
                End While
                RTESTATAORIGINE.Close()
                RTESTATAORIGINE = Nothing

                ' The headers are then reassigned through an updatable TOP subquery with the same
                ' filter and count as above. They are changed in place rather than copied, so this
                ' path has no delete phase.
                Base.Execute("UPDATE (Select TOP " & LimiteMB - 1 & " IDCOMUNICAZIONE FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & ")  As a Set a.IDCOMUNICAZIONE= " & IDCOMUNICAZIONENUOVO)

            Else



                ' Progress-form calls are wrapped so a UI failure never aborts the data work. The
                ' maximum is sized per mode: 1010 for key batches of up to 1000 headers, list item
                ' count plus 10 for the list mode, and 8000 when no list is given.
                Try
                    If Not IsNothing(Lista) Then
                        If SpezzaTestata Then
                            Inf.Pbar.Maximum = 1010
                        Else
                            Inf.Pbar.Maximum = Lista.Items.Count + 10
                        End If
                    Else
                        Inf.Pbar.Maximum = 8000
                    End If

                    Inf.lblDato.Text = "Fase 1/2"
                    Inf.Show()
                    Inf.TopMost = True
                Catch ex As Exception

                End Try

                ' Both ends are inclusive. Example: Partenza 0 and Fine 499 with 300 list items
                ' runs indices 0 to 299, and the Count check skips 300 to 499.
                For IndiceDTE = Partenza To Fine
                    If SpezzaTestata = False Then
                        If IndiceDTE < Lista.Items.Count() Then
                            Elemento = Lista.Items(IndiceDTE)
                            RTESTATAORIGINE = New Recordset
                            RTESTATADEST = New Recordset
                            ' The item text has every § removed and each single quote doubled
                            ' before it goes into the SQL literal, so §O'NEIL becomes O''NEIL.
                            ' CHIAVERAG is added as the last column, which is why the copy loop
                            ' below stops one field early.
                            RTESTATAORIGINE.Open("Select *, " & _
                                                 " CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale As CHIAVERAG" & _
                                                 " FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " And" & _
                                                 " CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(Elemento.Text, "§", ""), "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                            ' Opened on the new ID, this recordset serves only to add the copied
                            ' headers.
                            RTESTATADEST.Open("SELECT * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONENUOVO & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                            While RTESTATAORIGINE.EOF = False

                                RTESTATADEST.AddNew()
                                ' Field 0 is not copied, so the new header does not take it from
                                ' the original; nor is the last one, the computed CHIAVERAG.
                                For J = 1 To RTESTATAORIGINE.Fields.Count - 2

                                    ' Fields are matched by name, not position, because the source
                                    ' carries the extra CHIAVERAG column and the copy starts at
                                    ' field 1.
                                    RTESTATADEST.Fields(RTESTATAORIGINE.Fields(J).Name).Value = RTESTATAORIGINE.Fields(J).Value
                                Next

                                RTESTATADEST.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONENUOVO

                                RTESTATADEST.Update()

                                RCORPOORIGINE = New Recordset
                                RCORPODEST = New Recordset
                                ' Bodies are linked by the IDTESTATA read from the current source
                                ' header. They are copied with every field, IDTESTATA included,
                                ' and then given the new communication ID.
                                RCORPOORIGINE.Open("SELECT * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & RTESTATAORIGINE.Fields("IDTESTATA").Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                                ' The IDTESTATA=-1 filter keeps this recordset from loading
                                ' existing bodies; it serves only AddNew.
                                RCORPODEST.Open("SELECT * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONENUOVO & " AND IDTESTATA=-1", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                                While RCORPOORIGINE.EOF = False
                                    RCORPODEST.AddNew()
                                    For J = 0 To RCORPOORIGINE.Fields.Count - 1
                                        RCORPODEST.Fields(J).Value = RCORPOORIGINE.Fields(J).Value
                                    Next

                                    RCORPODEST.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONENUOVO

                                    RCORPODEST.Update()


                                    RCORPOORIGINE.MoveNext()
                                End While
                                RCORPODEST.Close()
                                RCORPODEST = Nothing
                                RCORPOORIGINE.Close()
                                RCORPOORIGINE = Nothing

                                ' Deletion waits until phase 2. If an error occurs while copying,
                                ' no delete runs, and the copies already written are rolled back.
                                IDDaCancellare.Add(RTESTATAORIGINE.Fields("IDTESTATA").Value)
                                Try
                                    ' The bar advances once per copied header, however many body
                                    ' lines it had.
                                    Inf.Pbar.Value = Inf.Pbar.Value + 1
                                    Inf.Pbar.Refresh()
                                Catch ex As Exception

                                End Try
                                RTESTATAORIGINE.MoveNext()
                            End While
                            RTESTATAORIGINE.Close()
                            RTESTATAORIGINE = Nothing
                            RTESTATADEST.Close()
                            RTESTATADEST = Nothing
                        End If
                    Else
                        RTESTATAORIGINE = New Recordset
                        RTESTATADEST = New Recordset

                        ' In SpezzaTestata mode, each pass takes up to 1000 headers of the single
                        ' ChiaveRag key. ChiaveRag gets the quote doubling but not the § removal
                        ' that is applied to list text.
                        RTESTATAORIGINE.Open("SELECT TOP 1000 *, " & _
                                                 " CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG" & _
                                                 " FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND " & _
                                                 " CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(ChiaveRag, "'", "''") & "'", _
                                                    Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                        RTESTATADEST.Open("SELECT * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONENUOVO & "", _
                                          Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                        While RTESTATAORIGINE.EOF = False

                            RTESTATADEST.AddNew()
                            For J = 1 To RTESTATAORIGINE.Fields.Count - 2

                                RTESTATADEST.Fields(RTESTATAORIGINE.Fields(J).Name).Value = RTESTATAORIGINE.Fields(J).Value
                            Next

                            RTESTATADEST.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONENUOVO

                            RTESTATADEST.Update()

                            RCORPOORIGINE = New Recordset
                            RCORPODEST = New Recordset
                            RCORPOORIGINE.Open("SELECT * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & RTESTATAORIGINE.Fields("IDTESTATA").Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                            RCORPODEST.Open("SELECT * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONENUOVO & " AND IDTESTATA=-1", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                            While RCORPOORIGINE.EOF = False
                                RCORPODEST.AddNew()
                                For J = 0 To RCORPOORIGINE.Fields.Count - 1
                                    RCORPODEST.Fields(J).Value = RCORPOORIGINE.Fields(J).Value
                                Next

                                RCORPODEST.Fields("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONENUOVO

                                RCORPODEST.Update()


                                RCORPOORIGINE.MoveNext()
                            End While
                            RCORPODEST.Close()
                            RCORPODEST = Nothing
                            RCORPOORIGINE.Close()
                            RCORPOORIGINE = Nothing

                            IDDaCancellare.Add(RTESTATAORIGINE.Fields("IDTESTATA").Value)
                            Try
                                Inf.Pbar.Value = Inf.Pbar.Value + 1
                                Inf.Pbar.Refresh()
                                Inf.TopMost = True
                            Catch ex As Exception

                            End Try
                            RTESTATAORIGINE.MoveNext()
                        End While
                        RTESTATAORIGINE.Close()
                        RTESTATAORIGINE = Nothing
                        RTESTATADEST.Close()
                        RTESTATADEST = Nothing

                    End If
                Next


                Try

                    ' The bar restarts for phase 2, which advances it once per collected header.
                    Inf.Pbar.Value = Inf.Pbar.Minimum

                    Inf.lblDato.Text = "Fase 2/2"
                    Inf.Show()
                    Inf.TopMost = True


                Catch ex As Exception

                End Try


                ' Phase 2 deletes each collected header and its bodies from the source
                ' communication, with one pair of statements per IDTESTATA. Both filters include
                ' the old ID, so the copies under the new ID are untouched.
                For indice2 = 1 To IDDaCancellare.Count

                    Base.Execute("DELETE * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & IDDaCancellare(indice2) & "")

                    Base.Execute("DELETE * FROM VENDITE_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & IDDaCancellare(indice2) & "")

                    Try
                        Inf.Pbar.Value = Inf.Pbar.Value + 1
                        Inf.Pbar.Refresh()
                    Catch ex As Exception

                    End Try
                Next

                ' The progress form is closed and disposed only in this branch, since only this
                ' branch shows it.
                Try
                    Inf.TopMost = False
                    Inf.Close()
                    Inf.Dispose()
                Catch ex As Exception

                End Try
            End If
            ' Committing here makes the cover copy, the moves and the deletes visible together.
            Base.CommitTrans()
            InTransazione = False

        Catch ex As Exception
            ' Rows already added, updated or deleted before the error are rolled back.
            If InTransazione Then Base.RollbackTrans()
            ' The error is reported through GestioneERRORE and not rethrown, so the caller gets a
            ' normal return whether or not the split succeeded.
            GestioneERRORE(0, ex.Message, "SpezzaDTE", False)
        End Try
    End Sub

#End Region

End Module
