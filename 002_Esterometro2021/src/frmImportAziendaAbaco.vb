''' <summary>
''' Lists the companies found in the Abaco database and imports the ones the user ticks. On load, it
''' opens the shared BaseAbaco connection through ApriDBAbaco and fills the grid with one unchecked
''' row per company other than BASE that has a matching Anagrafiche record. Importa reopens the
''' connection, reads each ticked row's registry record and passes its fields to SalvaAZIENDE. Both
''' methods close BaseAbaco when they finish, so each must call ApriDBAbaco before touching the
''' database. The button runs Importa and then closes the form.
''' </summary>
Public Class frmImportAziendaAbaco

    Private Sub frmImportAziendaAbaco_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' If the database cannot be opened, the grid is not cleared and the form shows no rows.
        If ApriDBAbaco() = False Then
            Exit Sub
        End If

        rptcListaAziende.ClearItems()

        Dim riga As Janus.Windows.GridEX.GridEXRow
        Dim RsAziende As New ADODB.Recordset
        Dim RsAnagrafica As New ADODB.Recordset

        RsAziende.Open("SELECT * FROM Aziende WHERE CodiceAz<>'BASE'", BaseAbaco, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        Do While Not RsAziende.EOF
            ' Doubling quotes keeps a code such as O'B inside the SQL literal as O''B, and
            ' appending "" turns a Null code into an empty string before Replace.
            RsAnagrafica.Open("SELECT * FROM Anagrafiche WHERE CodiceAna='" & Replace(RsAziende.Fields("CodiceAz").Value & "", "'", "''") & "'", BaseAbaco, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

            ' A company with no matching registry record gets no grid row at all.
            If Not RsAnagrafica.EOF Then
                riga = rptcListaAziende.AddItem()
                riga.BeginEdit()
                ' Rows start unticked, so Importa skips every company until the user checks it.
                riga.CheckState = Janus.Windows.GridEX.RowCheckState.Unchecked
                If Not IsDBNull(RsAnagrafica.Fields("CodiceFiscale").Value) Then
                    riga.Cells(1).Value = RsAnagrafica.Fields("CodiceFiscale").Value
                Else
                    riga.Cells(1).Value = ""
                End If
                If Not IsDBNull(RsAnagrafica.Fields("RagioneSociale").Value) Then
                    riga.Cells(2).Value = RsAnagrafica.Fields("RagioneSociale").Value
                Else
                    riga.Cells(2).Value = ""
                End If
                If Not IsDBNull(RsAnagrafica.Fields("CodiceAna").Value) Then
                    riga.Cells(3).Value = RsAnagrafica.Fields("CodiceAna").Value
                Else
                    riga.Cells(3).Value = ""
                End If
                ' The "X" in cell 4 is the marker that Importa requires before it imports a row.
                riga.Cells(4).Value = "X"
                riga.Cells(5).Value = ""
                riga.Cells(6).Value = ""
                riga.EndEdit()
            End If

            ' The same recordset object is reopened on every pass, so it must be closed before the
            ' next Open.
            RsAnagrafica.Close()
            RsAziende.MoveNext()
        Loop

        RsAziende.Close()
        BaseAbaco.Close()

    End Sub

    Private Sub Importa()

        ' Unless GestioneERRORE returns "N", the failing statement is skipped and the loop goes on.
        On Error GoTo errori

        Dim RsImportAziende As New ADODB.Recordset
        Dim I As Integer
        Dim riga As Janus.Windows.GridEX.GridEXRow
        If ApriDBAbaco() = False Then
            Exit Sub
        End If

        ' Setting Row moves the grid to row I, and the row is then read back through
        ' SelectedItems(0).
        For I = 0 To rptcListaAziende.RowCount - 1
            rptcListaAziende.Row = I
            riga = rptcListaAziende.SelectedItems(0).GetRow
            ' Cells(0) holds True for ticked rows, and only those rows go on to the cell 4 check.
            If riga.Cells(0).Value = True Then
                If riga.Cells(4).Value = "X" Then


                    RsImportAziende.Open("SELECT * FROM Anagrafiche WHERE CodiceAna='" & Replace(riga.Cells(3).Value & "", "'", "''") & "'", BaseAbaco, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    Dim RagSoc As String = ""
                    Dim Piva As String = ""
                    Dim CodFis As String = ""
                    Dim Indirizzo As String = ""
                    Dim Cilico As String = ""
                    Dim Comune As String = ""
                    Dim CAP As String = ""
                    Dim Prov As String = ""

                    ' Unlike the other fields, the company name is not checked for Null before it
                    ' is upper-cased.
                    RagSoc = UCase(RsImportAziende.Fields("RagioneSociale").Value)
                    CodiceAz = ""
                    If Not IsDBNull(RsImportAziende.Fields("CodiceFiscale").Value) Then
                        CodFis = RsImportAziende.Fields("CodiceFiscale").Value
                    End If
                    If Not IsDBNull(RsImportAziende.Fields("PartitaIVA").Value) Then
                        Piva = RsImportAziende.Fields("PartitaIVA").Value
                    End If
                    If Not IsDBNull(RsImportAziende.Fields("Indirizzo").Value) Then
                        Indirizzo = RsImportAziende.Fields("Indirizzo").Value
                    End If
                    If Not IsDBNull(RsImportAziende.Fields("NumeroCivico").Value) Then
                        Cilico = RsImportAziende.Fields("NumeroCivico").Value
                    End If
                    If Not IsDBNull(RsImportAziende.Fields("Comune").Value) Then
                        Comune = RsImportAziende.Fields("Comune").Value
                    End If
                    If Not IsDBNull(RsImportAziende.Fields("CAP").Value) Then
                        CAP = RsImportAziende.Fields("CAP").Value
                    End If
                    If Not IsDBNull(RsImportAziende.Fields("Provincia").Value) Then
                        Prov = RsImportAziende.Fields("Provincia").Value
                    End If


                    ' The tax code is passed twice and also keys ProgressivoInvioTrasmittente.
                    ' Cell 3 supplies the Abaco registry code, and both country arguments are
                    ' fixed to "IT".
                    SalvaAZIENDE(CodFis, "IT", Piva, RagSoc, "", "", Indirizzo, Cilico, CAP, Comune, Prov, "IT", "", "", "", "", "", "", "", "", "", "", "", True, False, False, riga.Cells(3).Value, CodFis, ProgressivoInvioTrasmittente(CodFis))

                    ' The recordset is closed before the next ticked row reopens it.
                    RsImportAziende.Close()

                End If
            End If
        Next

        BaseAbaco.Close()

        Exit Sub

errori:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " Importa", False) <> "N" Then
            Resume Next
        Else
            ' Each object is closed only if its State shows it is still open, so that a failure
            ' raised before it was opened does not lead to a second error here.
            If (RsImportAziende.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then RsImportAziende.Close()
            If (BaseAbaco.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then BaseAbaco.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cmdCreaNuova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreaNuova.Click
        ' Importa returns both after a normal run and after an "N" error exit, so the form closes
        ' in either case.
        Importa()

        Me.Close()

    End Sub
End Class
