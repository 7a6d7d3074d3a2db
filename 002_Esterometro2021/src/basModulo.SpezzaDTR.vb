' Splits a DTR report into a new report id inside one transaction on the shared `Base` connection,
' and holds the small helpers that this code and its callers use. The splitter either moves
' purchase rows directly or copies them and then deletes the originals. Each text value it puts
' into SQL first passes through `FmtSQLPar`, as does the register lookup against `BaseAbaco`. The
' other helpers find a grid row by cell text, check a VAT rate against its tax amount, reopen
' `Base`, and show an XML file in a preview form.
Imports ADODB
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum

Partial Module basModulo

    ''' <summary>
    ''' Puts part of report `IDCOMUNICAZIONE` under a new id: its DTR cover rows are copied, and its
    ''' purchase headers and lines are moved. When `SETTEMILAC` is set, the headers are picked by a
    ''' TOP count. Otherwise, when `SpezzaTestata` is False, `Partenza` to `Fine` are zero-based
    ''' `Lista` indexes whose item text picks the headers. When `SpezzaTestata` is True, `ChiaveRag`
    ''' picks them and each value of `i` runs the same query.
    ''' </summary>
    Private Sub SpezzaDTR(Lista As ListView, IDCOMUNICAZIONE As Long, Partenza As Integer, Fine As Integer, SpezzaTestata As Boolean, SETTEMILAC As Boolean, Optional ChiaveRag As String = "")
        Dim InTransazione As Boolean = False
        Try
            Dim ClsProgresso As frmProgresso1000
            If Not IsNothing(Lista) Then
                If Not SpezzaTestata Then
                    ' Returns before a new id is taken or a transaction is opened, so an
                    ' out-of-range start leaves nothing behind.
                    If Partenza >= Lista.Items.Count Then Exit Sub
                End If
            End If
            ClsProgresso = New frmProgresso1000
            Dim ItemX As ListViewItem
            Dim RsT As New ADODB.Recordset
            Dim RsCorpoV As New ADODB.Recordset
            Dim RsT1000 As New ADODB.Recordset
            Dim RsCorpoV1000 As New ADODB.Recordset
            Dim IDCOMUNICAZIONEN As Long
            Dim k As Integer
            Dim j As Integer

            Dim CollSpeedtesta As Collection
            Dim i As Integer, j1 As Integer
            CollSpeedtesta = New Collection

            'Trova l'id contatore, ma lo memorizza nella classe !!
            RsT = New ADODB.Recordset
            ' The new id is fetched before `BeginTrans`, so a later rollback does not cover this
            ' call.
            IDCOMUNICAZIONEN = TrovaIDContatore()
            ' Copies, moves and deletes run in one transaction, so an error partway leaves the
            ' source report as it was.
            Base.BeginTrans()
            InTransazione = True

            RsT.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND TIPO='DTR'", basModulo.Base, adOpenStatic, adLockReadOnly)

            ' Selecting id -1 gives an updatable recordset with the table's columns, which the
            ' loop only uses as the target for `AddNew`.
            RsT1000.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & -1 & "  AND TIPO='DTR'", basModulo.Base, adOpenStatic, adLockOptimistic)
            Do While Not RsT.EOF
                RsT1000.AddNew()
                For k = 0 To RsT.Fields.Count - 1
                    RsT1000.Fields(k).Value = RsT.Fields(k).Value
                Next
                ' All columns are copied first, and then the report id is overwritten and the
                ' creation time is reset.
                RsT1000("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONEN
                RsT1000("DataCreazione").Value = Now()
                RsT1000.Update()
                RsT.MoveNext()
            Loop
            RsT.Close()
            RsT = Nothing
            RsT1000.Close()
            RsT1000 = Nothing

            ' This mode moves rows in place instead of copying them, and it shows no progress
            ' form. Lines go first because their query finds headers that still carry the old id.
            ' Once the headers were moved, that query would pick a different set. With `LimiteMB`
            ' at 5, up to 4 headers move.
            If SETTEMILAC Then
                RsT = New ADODB.Recordset
                RsT.Open("SELECT TOP " & LimiteMB - 1 & " * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & "", Base, adOpenStatic, adLockReadOnly)
                Do While Not RsT.EOF
                    Base.Execute("UPDATE ACQUISTI_CORPO SET IDCOMUNICAZIONE=" & IDCOMUNICAZIONEN & " WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & RsT.Fields("IDTESTATA").Value & "")
                    RsT.MoveNext()
                Loop
                RsT.Close()
                RsT = Nothing
                Base.Execute("UPDATE (Select TOP " & LimiteMB - 1 &
                             " IDCOMUNICAZIONE FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & ")  As a Set a.IDCOMUNICAZIONE= " &
                             IDCOMUNICAZIONEN)
            Else

                Try
                    If Not IsNothing(Lista) Then
                        If SpezzaTestata Then
                            ' Example: 40 list items give a maximum of 50. Header-key mode allows
                            ' 1000 rows plus 10.
                            ClsProgresso.Pbar.Maximum = 1010
                        Else
                            ClsProgresso.Pbar.Maximum = Lista.Items.Count + 10
                        End If
                    Else
                        ClsProgresso.Pbar.Maximum = 8000
                    End If
                    ClsProgresso.lblDato.Text = "Fase 1/2"
                    ClsProgresso.Show()
                    ClsProgresso.TopMost = True
                Catch ex As Exception

                End Try

                For i = Partenza To Fine

                    If Not SpezzaTestata Then
                        If i < Lista.Items.Count Then
                            ItemX = Lista.Items(i)
                            RsT = New ADODB.Recordset
                            RsCorpoV = New ADODB.Recordset
                            ' The item text, with every "§" removed, must equal the concatenated
                            ' tax ids. For example, "AB§12" matches a header whose two fields join
                            ' to "AB12". The computed `CHIAVERAG` is the last column, which the
                            ' copy loop skips.
                            RsT.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND " &
                                               "CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & FmtSQLPar(Replace(ItemX.Text, "§", "")) & "'",
                                        Base, adOpenStatic, adLockReadOnly)
                            ' Rows already under the new id come back too, but this recordset is
                            ' only used to add new headers.
                            RsCorpoV.Open("SELECT * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" &
                                               IDCOMUNICAZIONEN & "",
                                        Base, adOpenStatic, adLockOptimistic)
                            Do While Not RsT.EOF
                                RsCorpoV.AddNew()
                                ' Field 0 of the header is not copied, so that column of the new
                                ' row is left to the database; nor is the last one, the computed CHIAVERAG.
                                For j = 1 To RsT.Fields.Count - 2
                                    RsCorpoV.Fields(RsT.Fields(j).Name).Value = RsT.Fields(j).Value
                                Next
                                RsCorpoV("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONEN
                                RsCorpoV.Update()
                                RsT1000 = New ADODB.Recordset
                                RsCorpoV1000 = New ADODB.Recordset
                                RsT1000.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND " &
                                                   "IDTESTATA=" & RsT.Fields("IDTESTATA").Value & "",
                                            Base, adOpenStatic, adLockReadOnly)
                                ' `IDTESTATA` -1 again yields an empty target, so only the rows
                                ' this loop adds are written through it.
                                RsCorpoV1000.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONEN & " AND IDTESTATA=" & -1,
                                            basModulo.Base, adOpenStatic, adLockOptimistic)
                                Do While Not RsT1000.EOF
                                    RsCorpoV1000.AddNew()
                                    ' Every column is copied, so each copied line keeps the
                                    ' `IDTESTATA` value of its source header.
                                    For j1 = 0 To RsT1000.Fields.Count - 1
                                        RsCorpoV1000.Fields(j1).Value = RsT1000.Fields(j1).Value
                                    Next
                                    RsCorpoV1000("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONEN
                                    RsCorpoV1000.Update()
                                    RsT1000.MoveNext()
                                Loop
                                RsCorpoV1000.Close()
                                RsCorpoV1000 = Nothing
                                RsT1000.Close()
                                RsT1000 = Nothing
                                ' Originals are deleted only in phase 2, after every copy
                                ' succeeded. If a copy fails, the outer Catch skips phase 2 and
                                ' rolls back the rows already copied under the new id.
                                CollSpeedtesta.Add(RsT.Fields("IDTESTATA").Value)
                                Try
                                    ClsProgresso.Pbar.Value = ClsProgresso.Pbar.Value + 1
                                    ClsProgresso.Pbar.Refresh()
                                Catch ex As Exception

                                End Try
                                RsT.MoveNext()
                            Loop
                            RsT.Close()
                            RsT = Nothing
                            RsCorpoV.Close()
                            RsCorpoV = Nothing
                        End If
                    Else
                        RsT = New ADODB.Recordset
                        RsCorpoV = New ADODB.Recordset
                        ' Takes at most 1000 headers whose joined tax ids equal `ChiaveRag`. They
                        ' are copied the same way as in list mode.
                        RsT.Open("SELECT TOP 1000 *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND " &
                                   " CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & FmtSQLPar(ChiaveRag) & "'",
                                Base, adOpenStatic, adLockReadOnly)
                        RsCorpoV.Open("SELECT * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" &
                                           IDCOMUNICAZIONEN & "",
                                    Base, adOpenStatic, adLockOptimistic)
                        Do While Not RsT.EOF
                            RsCorpoV.AddNew()
                            For j = 1 To RsT.Fields.Count - 2

                                RsCorpoV.Fields(RsT.Fields(j).Name).Value = RsT.Fields(j).Value
                            Next
                            RsCorpoV("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONEN
                            RsCorpoV.Update()
                            RsT1000 = New ADODB.Recordset
                            RsCorpoV1000 = New ADODB.Recordset
                            RsT1000.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND " &
                                               "IDTESTATA=" & RsT.Fields("IDTESTATA").Value & "",
                                        Base, adOpenStatic, adLockReadOnly)
                            RsCorpoV1000.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONEN & " AND IDTESTATA=" & -1,
                                        basModulo.Base, adOpenStatic, adLockOptimistic)
                            Do While Not RsT1000.EOF
                                RsCorpoV1000.AddNew()
                                For j1 = 0 To RsT1000.Fields.Count - 1
                                    RsCorpoV1000.Fields(j1).Value = RsT1000.Fields(j1).Value
                                Next
                                RsCorpoV1000("IDCOMUNICAZIONE").Value = IDCOMUNICAZIONEN
                                RsCorpoV1000.Update()
                                RsT1000.MoveNext()
                            Loop
                            RsCorpoV1000.Close()
                            RsCorpoV1000 = Nothing
                            RsT1000.Close()
                            RsT1000 = Nothing
                            CollSpeedtesta.Add(RsT.Fields("IDTESTATA").Value)
                            Try
                                ClsProgresso.Pbar.Value = ClsProgresso.Pbar.Value + 1
                                ClsProgresso.Pbar.Refresh()
                                ClsProgresso.TopMost = True
                            Catch ex As Exception

                            End Try
                            RsT.MoveNext()
                        Loop
                        RsT.Close()
                        RsT = Nothing
                        RsCorpoV.Close()
                        RsCorpoV = Nothing
                    End If
                Next
                Try
                    ClsProgresso.Pbar.Value = ClsProgresso.Pbar.Minimum
                    ClsProgresso.lblDato.Text = "Fase 2/2"
                    ClsProgresso.Show()
                    ClsProgresso.TopMost = True
                Catch EX As Exception

                End Try

                ' Phase 2 uses the ids collected in phase 1. A VB `Collection` is indexed from 1.
                For i = 1 To CollSpeedtesta.Count

                    ' The header and its lines are deleted by the same source report id and header
                    ' id, so other reports that share that header id are untouched.
                    Base.Execute("DELETE * FROM ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & CollSpeedtesta(i) & "")
                    Base.Execute("DELETE * FROM ACQUISTI_CORPO WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " AND IDTESTATA=" & CollSpeedtesta(i) & "")
                    Try
                        ClsProgresso.Pbar.Value = ClsProgresso.Pbar.Value + 1
                        ClsProgresso.Pbar.Refresh()
                    Catch Ex As Exception

                    End Try
                Next
                Try
                    ClsProgresso.TopMost = False
                    ClsProgresso.Close()
                    ClsProgresso.Dispose()
                Catch ex As Exception

                End Try

            End If
            Base.CommitTrans()
            InTransazione = False
            ' The new id is recorded only after a successful commit.
            IdComunicazioneSpezzatoLista.Add(IDCOMUNICAZIONEN)

        Catch Ex As Exception

            ' The error is reported and not rethrown. The split is undone, and its new report id
            ' is not collected for the caller.
            If InTransazione Then Base.RollbackTrans()
            basGestioneErrore.GestioneERRORE(0, Ex.Message, "SpezzaDTR", False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first data row whose cell in column `NColonna` has text exactly equal to
    ''' `Valore`, or Nothing. `NColonna` is turned into a column index with `CInt`, so it must hold
    ''' a number.
    ''' </summary>
    Public Function CercaInItem(ListaR As Janus.Windows.GridEX.GridEX, ByVal NColonna As String, ByVal Valore As String) As Janus.Windows.GridEX.GridEXRow
        Dim Lista As Janus.Windows.GridEX.GridEXRow()
        Dim i As Integer
        Lista = ListaR.GetDataRows()
        CercaInItem = Nothing
        Try
            CercaInItem = Nothing
            If Lista.Length = 0 Then Exit Function
            ' An empty `Valore` never matches and returns Nothing without scanning.
            If Len(Valore) = 0 Then Exit Function
            For i = 0 To Lista.Length - 1
                ' A non-numeric `NColonna` or a null cell makes the conversion throw. The error is
                ' reported, and the function returns Nothing.
                If CStr(Lista(i).Cells(CInt(NColonna)).Value) = Valore Then
                    CercaInItem = Lista(i)
                    Exit For
                End If
            Next
        Catch Ex As Exception
            basGestioneErrore.GestioneERRORE(0, Ex.Message, "CercaInItem", False)

        End Try

    End Function


    ''' <summary>
    ''' Returns False in two cases: a zero rate with a non-zero tax, or a non-zero rate with zero
    ''' tax where the computed tax rounds above zero. A non-zero tax at a non-zero rate always
    ''' passes, whatever its amount. Example: a rate of 22 on 100 with tax 0 gives 22, so the result
    ''' is False.
    ''' </summary>
    Public Function Controllo00434(ByVal Aliquita As Decimal, ByVal Imposta As Decimal, ByVal Imponibile As Decimal) As Boolean
        Dim ImpAliqCalcolata As Decimal
        ImpAliqCalcolata = (Imponibile * Aliquita) / 100

        Controllo00434 = True
        If Aliquita = 0 Then
            If Not Imposta = 0 Then
                Controllo00434 = False
            End If
        Else
            If Imposta = 0 Then
                ' `Math.Round` rounds halves to even. A rate of 20 on 0.025 gives 0.005, which
                ' rounds to 0.00, so a zero tax still passes. A negative base also passes.
                If Math.Round(ImpAliqCalcolata, 2) > 0 Then
                    Controllo00434 = False
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Replaces the shared `Base` connection with a new one opened from `ConnessioneVista`.
    ''' </summary>
    Public Sub RiapriDTB()
        Try
            ' Close errors are ignored, so the call also works when `Base` is already closed or
            ' Nothing.
            Base.Close()
            Base = Nothing

        Catch ex As Exception

        End Try
        ' Errors while opening are not caught and reach the caller, and `Base` then holds an
        ' unopened connection.
        Base = New ADODB.Connection
        Base.ConnectionString = basModulo.ConnessioneVista
        Base.Open()
    End Sub

    ''' <summary>
    ''' Stores the path in the shared `NomeFileXmlAnt` before the form is created, then opens the
    ''' file in the form's browser control.
    ''' </summary>
    Public Sub AttivaAnteprima(ByVal NomeFilexml As String)
        NomeFileXmlAnt = NomeFilexml
        Dim ClsAnteprima As New frmAnteprima
        ClsAnteprima.Show()
        ' Brings the window to the front once, then clears `TopMost` so it does not stay above
        ' other windows.
        ClsAnteprima.TopMost = True
        ClsAnteprima.wbAnteprima.Navigate(NomeFilexml)
        ClsAnteprima.TopMost = False
    End Sub


    ''' <summary>
    ''' Tells whether a sales (`VE`) register of the given company and year is flagged `PASezionale`
    ''' in the `BaseAbaco` books. Any other register type returns False without a query.
    ''' </summary>
    Public Function RegistroIVAPerFattureElettronicheAbaco(Anno As String, Nregistro As Integer, CodAnaAzienda As String, Optional TipoRegistro As String = "VE") As Boolean
        Dim Rs As ADODB.Recordset
        RegistroIVAPerFattureElettronicheAbaco = False
        If TipoRegistro = "VE" Then
            Rs = New ADODB.Recordset
            ' `TipoRegistro` is concatenated without escaping. This branch runs only when it
            ' equals "VE", so the literal is fixed.
            Rs.Open("SELECT PASezionale FROM LibriContabili WHERE CodiceAz='" &
                    FmtSQLPar(CodAnaAzienda) & "' AND TipoRegistro='" & TipoRegistro & "' AND Anno='" & FmtSQLPar(Anno) & "' AND NRegistro=" & Nregistro & "",
                    BaseAbaco, adOpenForwardOnly, adLockReadOnly)
            If Not Rs.EOF Then
                If Not IsDBNull(Rs.Fields("PASezionale").Value) Then

                    ' The field value is converted to Boolean. A missing row or a null value
                    ' leaves the result False.
                    RegistroIVAPerFattureElettronicheAbaco = Rs.Fields("PASezionale").Value
                End If
            End If
            Rs.Close()
        Else
            RegistroIVAPerFattureElettronicheAbaco = False
        End If

    End Function

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a SQL string literal. Other characters
    ''' are left unchanged.
    ''' </summary>
    Public Function FmtSQLPar(Par As String) As String
        Dim Leng As Integer
        Dim i As Integer
        Leng = Len(Par)
        i = 1
        Do While i <= Leng
            If Mid(Par, i, 1) = "'" Then
                Par = Left(Par, i) & "'" & Mid(Par, i + 1)
                ' Skips the quote just inserted so it is not doubled again. Trace for "O'Hara":
                ' the quote is found at position 2, the text becomes "O''Hara", and scanning
                ' resumes at position 4.
                i = i + 1
                Leng = Leng + 1
            End If
            i = i + 1
        Loop
        FmtSQLPar = Par
    End Function

End Module
