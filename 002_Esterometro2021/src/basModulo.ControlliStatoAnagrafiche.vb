' Checks export data for a communication before it is sent. One routine checks a country code
' against a document type and reports each rejection either as a message box or as a line appended
' to the import log. The other counts the distinct counterparty keys and the documents per key in
' VENDITE_TESTATA. When a count passes 1000, it asks the user once, through the shared
' MessaggioSpezzamento flag, and calls SpezzaDTE, closing and reopening the shared Base connection
' between rounds. Unless the user refuses, it finishes by calling Controllo7500DTE.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.IO
Imports System.Windows.Forms

Partial Module basModulo


    ''' <summary>
    ''' Returns True unless a rule fires, and Mess chooses between a dialog and a log line. For
    ''' example, IDPaese "FR" with TipoDoc "TD04" and DTE False logs error 00460 and returns False.
    ''' "IT" with "TD04" passes, because IT rejects only TD10 and TD11. With DTE True, TD10 and TD11
    ''' fail with error 00461 whatever the country.
    ''' </summary>
    Public Function VerificaStaroEstero(IDPaese As String, TipoDoc As String, Desc As String, RifDoc As String, DTE As Boolean, Mess As Boolean) As Boolean


        Dim FlagOK As Boolean = True

        ' An empty TipoDoc skips every check and returns True, and so does Nothing, since Len of a
        ' Nothing string is 0.
        If Len(TipoDoc) > 0 Then
            If DTE = False Then
                Select Case IDPaese
                    ' Any code not listed here and not "IT" passes the country check for every
                    ' document type.
                    Case "AT", "BE", "BG", "CY", "HR", "DK", "EE", "FI", "FR", "DE", "EL", "IE", "LV", "LT", "LU", "MT", "NL", "PL", "PT", "CZ", "RO", "SK", "SI", "ES", "SE", "HU"
                        Select Case TipoDoc
                            Case "TD04", "TD05", "TD10", "TD11"
                                If Mess = True Then
                                    MsgBox("errore 00460 stato estero " & IDPaese & " non valido per tipo documento " & TipoDoc & ". " & RifDoc & ".", vbExclamation, "Controllo")
                                Else
                                    ScriviLogImport("errore 00460 stato estero " & IDPaese & " non valido per tipo documento " & TipoDoc & ". " & RifDoc)
                                End If

                                FlagOK = False

                        End Select
                    Case "IT"
                        Select Case TipoDoc
                            Case "TD10", "TD11"
                                If Mess = True Then
                                    MsgBox("errore 00460 stato estero " & IDPaese & " non valido per tipo documento " & TipoDoc & ". " & RifDoc & ".", vbExclamation, "Controllo")
                                Else
                                    ScriviLogImport("errore 00460 stato estero " & IDPaese & " non valido per tipo documento " & TipoDoc & ". " & RifDoc)
                                End If

                                FlagOK = False
                        End Select
                End Select
            End If

            ' This check is separate from the country check, so the country is ignored when DTE is
            ' True.
            If DTE = True Then
                Select Case TipoDoc
                    Case "TD10", "TD11"
                        If Mess = True Then
                            MsgBox("errore 00461 tipo documento non ammesso per fatture emesse. " & RifDoc & ".", vbExclamation, "Controllo")
                        Else
                            ScriviLogImport("errore 00461 tipo documento non ammesso per fatture emesse. " & RifDoc)
                        End If

                        FlagOK = False
                End Select

            End If

        End If


        Return FlagOK

    End Function

    ''' <summary>
    ''' Appends one line to CartellaLocale\NfileLOG, and File.AppendText creates the file if it is
    ''' missing. Failures go to GestioneERRORE instead of reaching the caller, so a log problem
    ''' never stops a validation.
    ''' </summary>
    Sub ScriviLogImport(ByVal SS As String)

        Dim PathFileLOG As String

        Try
            PathFileLOG = CartellaLocale & "\" & NfileLOG

            Dim sw As StreamWriter = File.AppendText(PathFileLOG)

            sw.WriteLine(SS)

            sw.Flush()
            sw.Close()

        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "ScriviLogImport", False)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False when the communication has more than 1000 counterparty keys, when any key has
    ''' more than 1000 documents, when the user declines the prompt, or when Controllo7500DTE fails.
    ''' The key is the VAT code concatenated with the fiscal code.
    ''' </summary>
    Function Controllo1000AnagraficheDTE(ByVal IDCOMUNICAZIONE As Long) As Boolean

        Dim FlagOK As Boolean = True

        Try

            Dim ListaAnagrafiche As New ListView
            Dim ChiaveRag As String
            Dim ItemXX As ListViewItem
            Dim rs As New ADODB.Recordset

            ListaAnagrafiche.View = View.Tile
            ListaAnagrafiche.Columns.Add("ChiaveRag")

            rs = New ADODB.Recordset
            ' This first query only supplies a count, which the keyset cursor makes available
            ' through RecordCount.
            rs.Open("SELECT *, CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS ChiaveRag" &
                    " FROM VENDITE_TESTATA" &
                    " WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale",
                    Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' Below 1000 rows, no key count or per-key count can exceed 1000, so the heavy pass
            ' and Controllo7500DTE are both skipped. Exactly 1000 rows still goes through the full
            ' check.
            If rs.RecordCount < 1000 Then
                rs.Close()
                rs = Nothing

                Return FlagOK
            End If


            rs.Close()
            rs = Nothing


            ' Errors from the progress form are swallowed, here and below, so a UI problem never
            ' aborts the check.
            Dim ProgressoVb6 As New frmProgresso1000

            Try
                ProgressoVb6.lblDato.Text = "Fase Raggruppamento anagrafiche"
                ProgressoVb6.Show()
                ProgressoVb6.TopMost = True
            Catch ex As Exception

            End Try


            rs = New ADODB.Recordset
            rs.Open("SELECT *, CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS ChiaveRag" &
                    " FROM VENDITE_TESTATA" &
                    " WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE & " ORDER BY  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale",
                    Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' Setting the maximum to one more than the row count keeps the per-row increment from
            ' exceeding it.
            ProgressoVb6.Pbar.Maximum = rs.RecordCount + 1

            'Carica anagrafiche su ListView
            While rs.EOF = False
                ChiaveRag = rs.Fields("ChiaveRag").Value

                ' FindItemWithText matches by prefix. Wrapping each key in § makes the match
                ' exact: "§AB§" is not found by a search for "§A§". Each distinct key is therefore
                ' added only once.
                ItemXX = ListaAnagrafiche.FindItemWithText("§" & ChiaveRag & "§")
                If ItemXX Is Nothing Then
                    ItemXX = New ListViewItem
                    ItemXX.Text = "§" & ChiaveRag & "§"
                    ListaAnagrafiche.Items.Add(ItemXX)
                End If

                Try
                    ProgressoVb6.Pbar.Value = ProgressoVb6.Pbar.Value + 1
                    ProgressoVb6.Pbar.Refresh()
                Catch ex As Exception

                End Try

                rs.MoveNext()

            End While


            rs.Close()
            rs = Nothing

            Try
                ProgressoVb6.Close()
                ProgressoVb6.Dispose()
            Catch ex As Exception

            End Try

            ' This compares the number of distinct keys, not the number of documents.
            If ListaAnagrafiche.Items.Count > 1000 Then

                Dim MsgBxRisp As MsgBoxResult

                FlagOK = False
                ' The prompt appears only the first time. Once MessaggioSpezzamento is False,
                ' later calls go straight to SpezzaDTE. On No, the method returns False without
                ' calling SpezzaDTE or Controllo7500DTE.
                If MessaggioSpezzamento = True Then
                    MessaggioSpezzamento = False
                    MsgBxRisp = MsgBox("Attenzione!  Fatture emesse:  Secondo le specifiche tecniche non è possibile trasmettere più di 1000 cessionari/cedenti nello stesso file XML, verranno create più comunicazioni." & Environment.NewLine & "Confermi la creazione di più comunicazioni?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:")
                    If MsgBxRisp = MsgBoxResult.No Then
                        MessaggioSpezzamentoSINO = False

                        Return FlagOK
                    End If
                End If

                ' Twenty calls pass consecutive bounds from 1000–1999 up to 20000–20999. No call
                ' here passes bounds above 20999.
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 1000, 1999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 2000, 2999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 3000, 3999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 4000, 4999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 5000, 5999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 6000, 6999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 7000, 7999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 8000, 8999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 9000, 9999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 10000, 10999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 11000, 11999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 12000, 12999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 13000, 13999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 14000, 14999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 15000, 15999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 16000, 16999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 17000, 17999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 18000, 18999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 19000, 19999, False, False, "")
                Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 20000, 20999, False, False, "")

                ' The connection is reopened so the per-key queries below run on a fresh Base.
                Base.Close()
                Base.Open()

            End If

            ProgressoVb6 = New frmProgresso1000

            Try
                ProgressoVb6.lblDato.Text = "Fase Raggruppamento anagrafiche 1000 fatture"
                ProgressoVb6.Show()

                ' The maximum leaves a margin of 10 above the key count.
                ProgressoVb6.Pbar.Maximum = ListaAnagrafiche.Items.Count + 10

            Catch ex As Exception

            End Try

            Dim Rifiutato As Boolean = False
            ' Walks every key collected above, looking for any key that has more than 1000
            ' documents.
            For i As Integer = 0 To ListaAnagrafiche.Items.Count - 1

                ItemXX = ListaAnagrafiche.Items(i)

                rs = New ADODB.Recordset

                ' Doubling apostrophes keeps a key containing a quote inside the SQL string
                ' literal, after the § markers are stripped off.
                rs.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG " &
                        "FROM VENDITE_TESTATA " &
                        "WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE &
                        " AND CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(ItemXX.Text, "§", ""), "'", "''") & "'",
                        Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                If rs.RecordCount > 1000 Then

                    FlagOK = False

                    Dim MsgBxRisp As MsgBoxResult


                    If MessaggioSpezzamento = True Then
                        MessaggioSpezzamento = False
                        MsgBxRisp = MsgBox("Attenzione!  Fatture emesse:  Secondo le specifiche tecniche non è possibile trasmettere più di 1000 documenti per cessionari/cedenti nello stesso file XML, verranno create più comunicazioni." & Environment.NewLine & "Confermi la creazione di più comunicazioni?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:")
                        If MsgBxRisp = MsgBoxResult.No Then
                            MessaggioSpezzamentoSINO = False
                            ' On No, the loop stops and Controllo7500DTE below is skipped.
                            Rifiutato = True
                            rs.Close()
                            rs = Nothing
                            Exit For

                        End If
                    End If

                    Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 1, 1, True, False, Replace(ItemXX.Text, "§", ""))

                Else

                    ' Keys with 1000 documents or fewer skip straight to the progress update.
                    rs.Close()
                    rs = Nothing
                    GoTo LabelProssimo

                End If

                rs.Close()
                rs = Nothing

                ' After each SpezzaDTE call, the connection is reopened and the key's documents
                ' are counted again. SpezzaDTE is called once more only if the count still exceeds
                ' 1000, so one key gets at most four calls.
                Base.Close()
                Base.Open()

                rs = New ADODB.Recordset

                rs.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG " &
                        "FROM VENDITE_TESTATA " &
                        "WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE &
                        " AND CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(ItemXX.Text, "§", ""), "'", "''") & "'",
                        Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)


                If rs.RecordCount > 1000 Then
                    Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 1, 1, True, False, Replace(ItemXX.Text, "§", ""))
                End If

                rs.Close()
                rs = Nothing

                Base.Close()
                Base.Open()

                rs = New ADODB.Recordset

                rs.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG " &
                        "FROM VENDITE_TESTATA " &
                        "WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE &
                        " AND CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(ItemXX.Text, "§", ""), "'", "''") & "'",
                        Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)


                If rs.RecordCount > 1000 Then
                    Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 1, 1, True, False, Replace(ItemXX.Text, "§", ""))
                End If

                rs.Close()
                rs = Nothing

                Base.Close()
                Base.Open()

                rs = New ADODB.Recordset

                rs.Open("SELECT *,  CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale AS CHIAVERAG " &
                        "FROM VENDITE_TESTATA " &
                        "WHERE IDCOMUNICAZIONE=" & IDCOMUNICAZIONE &
                        " AND CF_IdFiscaleIVA_IdCodice+CF_CodiceFiscale='" & Replace(Replace(ItemXX.Text, "§", ""), "'", "''") & "'",
                        Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)


                If rs.RecordCount > 1000 Then
                    Call SpezzaDTE(ListaAnagrafiche, IDCOMUNICAZIONE, 1, 1, True, False, Replace(ItemXX.Text, "§", ""))
                End If

                rs.Close()
                rs = Nothing

' Both paths meet here, so the bar advances once per key.
LabelProssimo:
                Try
                    ProgressoVb6.Pbar.Value = ProgressoVb6.Pbar.Value + 1
                    ProgressoVb6.Pbar.Refresh()

                Catch ex As Exception

                End Try

            Next


            Try
                ProgressoVb6.Close()
                ProgressoVb6.Dispose()
            Catch ex As Exception

            End Try

            ' The result combines the size check with the counterparty checks above.
            If Not Rifiutato Then
                FlagOK = Controllo7500DTE(IDCOMUNICAZIONE) And FlagOK
            End If

        Catch ex As Exception
            ' On an exception, FlagOK keeps the value it had when the failure occurred, and the
            ' error is reported instead of rethrown.
            GestioneERRORE(0, ex.Message, "Controllo1000AnagraficheDTE", False)
        End Try

        Return FlagOK

    End Function

End Module
