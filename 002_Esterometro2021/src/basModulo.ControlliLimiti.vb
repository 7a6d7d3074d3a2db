' Checks the purchase (ACQUISTI_TESTATA) and sales (VENDITE_TESTATA) headers of one communication
' against transmission limits, and when a limit is exceeded calls SpezzaDTR or SpezzaDTE to divide
' the data into more communications. The purchase check runs in stages: more than 1000 distinct
' counterparties, then any counterparty with more than 1000 documents, then the header count
' against LimiteMB through Controllo7500DTR. Every stage shares module state: the ADODB connection
' Base, which is closed and reopened around the splits; MessaggioSpezzamento, which lets only the
' first stage that needs it show the confirmation; and MessaggioSpezzamentoSINO, which is cleared
' when the user declines. A check returns True only when no limit was reached.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports Chilkat.Cert
Imports ADODB

Partial Module basModulo


#Region "Cerco errori nelle testate DTE e DTR"

    ''' <summary>
    ''' Returns False when any limit was hit, whether the data was then split or the user declined.
    ''' An exception is reported through GestioneERRORE and the value reached so far is returned.
    ''' </summary>
    Public Function Controllo1000AnagraficheDTR(IDCOMUNICAZIONE As Long) As Boolean

        ' Stays True unless a stage finds a limit exceeded. Later stages can only AND further
        ' results into it.
        Dim Valore As Boolean = True

        Try

            Dim LI As ListViewItem
            ' An unshown ListView used only as an in-memory set of distinct counterparty keys.
            ' SpezzaDTR also receives it as its list of counterparties.
            Dim LV As New ListView
            Dim Chiave01 As String

            Dim Rs As New ADODB.Recordset

            LV.View = View.Tile
            LV.Columns.Add("ChiaveRag")

            Rs = New ADODB.Recordset
            ' ChiaveRag joins the VAT id code and the fiscal code into one counterparty key.
            ' Ordering by that key lets the same key be read in one run.
            Rs.Open("SELECT *, CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS ChiaveRag FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY " & _
                    " CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            ' Fewer than 1000 rows cannot hold more than 1000 counterparties or documents per
            ' counterparty, so this returns True at once. This early return also skips the
            ' Controllo7500DTR size check at the end.
            If Rs.RecordCount < 1000 Then
                Rs.Close()
                Rs = Nothing
                Return Valore
            End If
            Rs.Close()
            Rs = Nothing

            Dim FormProgresso As New frmProgresso1000
            ' Progress-form calls are wrapped so that a UI failure never stops the check.
            Try
                FormProgresso.lblDato.Text = "Fase Raggruppamento anagrafiche"
                FormProgresso.Show()
                FormProgresso.TopMost = True
            Catch ex As Exception

            End Try

            Rs = New ADODB.Recordset
            Rs.Open("SELECT *, CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS ChiaveRag FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY " & _
                    " CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

            ' The +1 keeps Value below Maximum after one increment per row. Setting a ProgressBar
            ' Value above Maximum throws.
            FormProgresso.Pbar.Maximum = Rs.RecordCount + 1

            Do While Not Rs.EOF
                Chiave01 = Rs.Fields("ChiaveRag").Value
                ' FindItemWithText matches items whose text begins with the search string.
                ' Wrapping every key in § on both sides turns that prefix match into an exact
                ' match. Example: searching for "§AB§" cannot hit "§ABC§".
                LI = LV.FindItemWithText("§" & Chiave01 & "§")
                If LI Is Nothing Then
                    LI = New ListViewItem
                    LI.Text = "§" & Chiave01 & "§"
                    LV.Items.Add(LI)
                End If

                Try
                    FormProgresso.Pbar.Value += 1
                    FormProgresso.Pbar.Refresh()

                Catch ex As Exception

                End Try

                Rs.MoveNext()
            Loop
            Rs.Close()
            Rs = Nothing

            Try
                FormProgresso.Close()
                FormProgresso.Dispose()
            Catch ex As Exception

            End Try



            ' The key count is compared with > 1000, so exactly 1000 counterparties pass. Any key
            ' count above that still sets the result to False.
            If LV.Items.Count > 1000 Then
                Valore = False

                ' MessaggioSpezzamento is cleared once asked, so later stages, including
                ' Controllo7500DTR, split without asking again.
                If MessaggioSpezzamento = True Then

                    MessaggioSpezzamento = False

                    ' Declining returns False with MessaggioSpezzamentoSINO cleared, before any
                    ' split takes place.
                    If MsgBox("Attenzione!  Fatture ricevute:  Secondo le specifiche tecniche non è possibile trasmettere più di 1000 cessionari/cedenti nello stesso file XML, verranno create più comunicazioni." & Environment.NewLine & "Confermi la creazione di più comunicazioni?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                        MessaggioSpezzamentoSINO = False
                        Return Valore
                    End If
                End If

                ' Twenty fixed blocks, 1000–1999 through 20000–20999, are passed no matter how
                ' many keys LV holds. SpezzaDTR decides what each block covers.
                SpezzaDTR(LV, IDCOMUNICAZIONE, 1000, 1999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 2000, 2999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 3000, 3999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 4000, 4999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 5000, 5999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 6000, 6999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 7000, 7999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 8000, 8999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 9000, 9999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 10000, 10999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 11000, 11999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 12000, 12999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 13000, 13999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 14000, 14999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 15000, 15999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 16000, 16999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 17000, 17999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 18000, 18999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 19000, 19999, False, False, "")
                SpezzaDTR(LV, IDCOMUNICAZIONE, 20000, 20999, False, False, "")

                ' Reopens the shared connection after the splits, before the per-counterparty
                ' queries below.
                Base.Close()
                Base.Open()

            End If

            FormProgresso = New frmProgresso1000
            Try

                FormProgresso.lblDato.Text = "Fase Raggruppamento anagrafiche 1000 fatture"
                ' This second progress form counts counterparties, not rows.
                FormProgresso.Pbar.Maximum = LV.Items.Count + 10
                FormProgresso.Show()
            Catch ex As Exception

            End Try

            Dim i As Integer
            Dim Rifiutato As Boolean = False
            ' This stage runs whenever the communication had at least 1000 rows, even if the key
            ' count stayed at or below 1000.
            For i = 0 To LV.Items.Count - 1

                LI = LV.Items(i)
                Rs = New ADODB.Recordset

                ' The § markers are stripped and single quotes are doubled, so the key can sit
                ' inside the SQL string literal.
                Rs.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(LI.Text, "§", ""), "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                ' The test is strictly greater than 1000. Example: 1001 documents for one key
                ' trigger a split, while exactly 1000 go straight to Prossimo.
                If Rs.RecordCount > 1000 Then
                    Valore = False

                    If MessaggioSpezzamento = True Then
                        MessaggioSpezzamento = False
                        If MsgBox("Attenzione!  Fatture ricevute:  Secondo le specifiche tecniche non è possibile trasmettere più di 1000 documenti per cessionari/cedenti nello stesso file XML, verranno create più comunicazioni." & Environment.NewLine & "Confermi la creazione di più comunicazioni?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                            MessaggioSpezzamentoSINO = False
                            ' Declining skips the remaining counterparties and the size check
                            ' after the loop.
                            Rifiutato = True
                            Rs.Close()
                            Rs = Nothing
                            Exit For
                        End If
                    End If
                    ' The True flag plus the bare key ask SpezzaDTR to split the documents of this
                    ' single counterparty, not the key blocks.
                    SpezzaDTR(LV, IDCOMUNICAZIONE, 1, 1, True, False, Replace(LI.Text, "§", ""))
                Else
                    Rs.Close()
                    Rs = Nothing
                    GoTo Prossimo
                End If
                Rs.Close()
                Rs = Nothing


                ' After each split the same count is taken again on a reopened connection.
                ' Together with this first call, a key gets at most four split calls.
                Base.Close()
                Base.Open()

                Rs = New ADODB.Recordset

                ' This repeats the check in case more than 1000 documents still remain for the key
                ' after the previous split.
                Rs.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(LI.Text, "§", ""), "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Rs.RecordCount > 1000 Then
                    SpezzaDTR(LV, IDCOMUNICAZIONE, 1, 1, True, False, Replace(LI.Text, "§", ""))
                End If
                Rs.Close()
                Rs = Nothing

                Base.Close()
                Base.Open()

                Rs = New ADODB.Recordset

                Rs.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(LI.Text, "§", ""), "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Rs.RecordCount > 1000 Then
                    SpezzaDTR(LV, IDCOMUNICAZIONE, 1, 1, True, False, Replace(LI.Text, "§", ""))
                End If
                Rs.Close()
                Rs = Nothing

                Base.Close()
                Base.Open()

                Rs = New ADODB.Recordset

                Rs.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(LI.Text, "§", ""), "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Rs.RecordCount > 1000 Then
                    SpezzaDTR(LV, IDCOMUNICAZIONE, 1, 1, True, False, Replace(LI.Text, "§", ""))
                End If

                Rs.Close()
                Rs = Nothing

' Both the skip path and the split path arrive here, so the progress bar advances once per key.
Prossimo:

                Try
                    FormProgresso.Pbar.Value += 1
                    FormProgresso.Pbar.Refresh()

                Catch ex As Exception

                End Try

            Next

            Try
                FormProgresso.Close()
                FormProgresso.Dispose()
            Catch ex As Exception

            End Try

            ' The result combines the size check with the counterparty checks above.
            If Not Rifiutato Then
                ' The LimiteMB size check runs only when the user did not decline inside the loop.
                ' Its result is ANDed in, so False from an earlier stage is kept.
                Valore = Controllo7500DTR(IDCOMUNICAZIONE) And Valore
            End If

        Catch ex As Exception
            ' Only the message text is passed on. Valore keeps whatever it held when the exception
            ' was raised.
            GestioneERRORE(0, ex.Message(), "Controllo1000AnagraficheDTE", False)
        End Try

        Return Valore

    End Function

    ''' <summary>
    ''' The sales-side size check mirrors Controllo7500DTR on VENDITE_TESTATA and splits with
    ''' SpezzaDTE.
    ''' </summary>
    Private Function Controllo7500DTE(IDCOMUNICAZIONE As Long) As Boolean

        Dim Valore As Boolean = True

        Try

            Base.Close()
            Base.Open()
            Dim Rs As New ADODB.Recordset
            Dim NumeroProgressivo As Integer = 1
            Rs = New ADODB.Recordset
            Rs.Open("SELECT * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY IDTESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            ' A count equal to LimiteMB is not below it, so it already leads to a split. Only
            ' counts strictly below LimiteMB return True.
            If Rs.RecordCount < LimiteMB Then
                Rs.Close()
                Rs = Nothing
                Return Valore
            End If
            Rs.Close()
            Rs = Nothing

            ' From here on the result is False, whether or not the user accepts the split.
            Valore = False

            ' This is the same once-only prompt shared with the other checks. If it was already
            ' answered earlier, the split proceeds silently.
            If MessaggioSpezzamento = True Then

                MessaggioSpezzamento = False

                If MsgBox("Attenzione! Secondo le specifiche tecniche non è possibile trasmettere un file XML superiore a 5MB, verranno create più comunicazioni." & Environment.NewLine & "Confermi la creazione di più comunicazioni?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                    MessaggioSpezzamentoSINO = False
                    Return Valore
                End If
            End If

            ' Three passes of three rounds each allow at most nine SpezzaDTE calls.
            For i = 1 To 3

                Rs = New ADODB.Recordset
                ' TOP LimiteMB caps the rows read, so this only tells whether at least LimiteMB
                ' headers still remain under this IDCOMUNICAZIONE. A short result ends every pass.
                Rs.Open("SELECT TOP  " & LimiteMB & " * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY IDTESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If Rs.RecordCount < LimiteMB Then
                    Rs.Close()
                    Rs = Nothing
                    Exit For
                End If
                Rs.Close()
                Rs = Nothing


                ' Nothing and the True flag select the size-based split rather than a counterparty
                ' split.
                SpezzaDTE(Nothing, IDCOMUNICAZIONE, 0, 0, False, True, "")

                Base.Close()
                Base.Open()

                Rs = New ADODB.Recordset
                Rs.Open("SELECT TOP  " & LimiteMB & " * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY IDTESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If Rs.RecordCount < LimiteMB Then
                    Rs.Close()
                    Rs = Nothing
                    Exit For
                End If
                Rs.Close()
                Rs = Nothing

                SpezzaDTE(Nothing, IDCOMUNICAZIONE, 0, 0, False, True, "")
                Base.Close()
                Base.Open()
                Rs = New ADODB.Recordset
                Rs.Open("SELECT TOP  " & LimiteMB & " * FROM VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY IDTESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If Rs.RecordCount < LimiteMB Then
                    Rs.Close()
                    Rs = Nothing
                    Exit For
                End If
                Rs.Close()
                Rs = Nothing


                SpezzaDTE(Nothing, IDCOMUNICAZIONE, 0, 0, False, True, "")

            Next

            ' Reopens the shared connection after the splits, as the other checks do, before the
            ' caller goes on.
            Base.Close()
            Base.Open()


        Catch ex As Exception
            GestioneERRORE(0, ex.Message(), "Controllo7500", False)
        End Try

        Return Valore

    End Function

    ''' <summary>
    ''' The purchase-side size check is reached from Controllo1000AnagraficheDTR after the
    ''' counterparty stages. It has the same count, prompt and bounded split loop as
    ''' Controllo7500DTE.
    ''' </summary>
    Private Function Controllo7500DTR(IDCOMUNICAZIONE As Long) As Boolean

        Dim Valore As Boolean = True

        Try

            Base.Close()
            Base.Open()
            Dim Rs As New ADODB.Recordset
            Dim NumeroProgressivo As Integer = 1
            Rs = New ADODB.Recordset
            Rs.Open("SELECT * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY IDTESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            ' Headers are counted by row, with no grouping, and compared with the shared LimiteMB.
            If Rs.RecordCount < LimiteMB Then
                Rs.Close()
                Rs = Nothing
                Return Valore
            End If
            Rs.Close()
            Rs = Nothing

            Valore = False

            If MessaggioSpezzamento = True Then

                MessaggioSpezzamento = False

                If MsgBox("Attenzione! Secondo le specifiche tecniche non è possibile trasmettere un file XML superiore a 5MB, verranno create più comunicazioni." & Environment.NewLine & "Confermi la creazione di più comunicazioni?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                    MessaggioSpezzamentoSINO = False
                    Return Valore
                End If
            End If

            ' This stops early once a TOP query returns fewer than LimiteMB rows. At most nine
            ' SpezzaDTR calls are made even if the limit is still exceeded.
            For i = 1 To 3


                Rs = New ADODB.Recordset
                Rs.Open("SELECT TOP  " & LimiteMB & " * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY IDTESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If Rs.RecordCount < LimiteMB Then
                    Rs.Close()
                    Rs = Nothing
                    Exit For
                End If
                Rs.Close()
                Rs = Nothing


                ' In the size-split mode the list argument is Nothing and the range is 0–0, unlike
                ' the counterparty calls above.
                SpezzaDTR(Nothing, IDCOMUNICAZIONE, 0, 0, False, True, "")

                Base.Close()
                Base.Open()

                Rs = New ADODB.Recordset
                Rs.Open("SELECT TOP  " & LimiteMB & " * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY IDTESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If Rs.RecordCount < LimiteMB Then
                    Rs.Close()
                    Rs = Nothing
                    Exit For
                End If
                Rs.Close()
                Rs = Nothing


                SpezzaDTR(Nothing, IDCOMUNICAZIONE, 0, 0, False, True, "")

                Base.Close()
                Base.Open()
                Rs = New ADODB.Recordset
                Rs.Open("SELECT TOP  " & LimiteMB & " * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY IDTESTATA", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If Rs.RecordCount < LimiteMB Then
                    Rs.Close()
                    Rs = Nothing
                    Exit For
                End If
                Rs.Close()
                Rs = Nothing

                SpezzaDTR(Nothing, IDCOMUNICAZIONE, 0, 0, False, True, "")


            Next

            ' The final reopen leaves Base open for the caller, who can keep using the shared
            ' connection.
            Base.Close()
            Base.Open()

        Catch ex As Exception
            GestioneERRORE(0, ex.Message(), "Controllo7500DTR", False)
        End Try

        Return Valore

    End Function


#End Region
End Module
