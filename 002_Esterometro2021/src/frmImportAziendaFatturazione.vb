''' <summary>
''' Lists the companies of the invoicing database in a checkable grid and copies the rows the user
''' ticks into the company records through SalvaAZIENDE. The Load handler and Importa each open the
''' BaseFatturazione connection through ApriDBFatturazione and close it themselves, so neither
''' depends on the other leaving it open. Grid column positions link the two: cell 3 holds the
''' CodiceAna used to read the company again, and cell 5 holds the marker Importa tests. The button
''' handler runs Importa and then closes the form.
''' </summary>
Public Class frmImportAziendaFatturazione

    Private Sub frmImportAziendaAbaco_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim objRecordGeneraleAziende As New ADODB.Recordset
        Dim rowp As Janus.Windows.GridEX.GridEXRow
        ' If the connection cannot be opened, the handler returns before ClearItems, so the grid
        ' is left untouched.
        If ApriDBFatturazione() = False Then Exit Sub

        rptcListaAziende.ClearItems()


        objRecordGeneraleAziende.Open("SELECT * FROM Aziende", BaseFatturazione, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        Do While objRecordGeneraleAziende.EOF = False

            rowp = rptcListaAziende.AddItem()
            rowp.BeginEdit()
            rowp.CheckState = Janus.Windows.GridEX.RowCheckState.Unchecked

            ' Null fields become empty strings. Importa later treats an empty cell 3 as having no
            ' code and skips that row.
            If IsDBNull(objRecordGeneraleAziende.Fields("CodiceFiscale").Value) = False Then


                rowp.Cells(1).Value = objRecordGeneraleAziende.Fields("CodiceFiscale").Value
            Else
                rowp.Cells(1).Value = ""
            End If

            If IsDBNull(objRecordGeneraleAziende.Fields("RagioneSociale").Value) = False Then


                rowp.Cells(2).Value = objRecordGeneraleAziende.Fields("RagioneSociale").Value
            Else
                rowp.Cells(2).Value = ""
            End If


            If IsDBNull(objRecordGeneraleAziende.Fields("CodiceAna").Value) = False Then


                rowp.Cells(3).Value = objRecordGeneraleAziende.Fields("CodiceAna").Value
            Else
                rowp.Cells(3).Value = ""
            End If

            ' Cells 4 and 6 start blank, and Importa never reads them.
            rowp.Cells(4).Value = ""

            rowp.Cells(5).Value = "X"


            rowp.Cells(6).Value = ""

            rowp.EndEdit()
            objRecordGeneraleAziende.MoveNext()
        Loop

        objRecordGeneraleAziende.Close()

        ' The connection is closed here, so Importa must open it again.
        BaseFatturazione.Close()

    End Sub


    Private Sub Importa()
        ' Any error jumps to altroerrore, where GestioneERRORE's answer decides whether to
        ' continue after the failing statement or stop.
        On Error GoTo altroerrore


        Dim irow As Janus.Windows.GridEX.GridEXRow

        Dim RSRIGHE As New ADODB.Recordset

        If ApriDBFatturazione() = False Then Exit Sub

        For i As Integer = 0 To rptcListaAziende.RowCount - 1 Step 1

            ' Setting the current row and then reading SelectedItems(0) relies on the grid
            ' selecting the row it moves to. Rows are visited by index from 0 to RowCount - 1.
            rptcListaAziende.Row = i

            irow = rptcListaAziende.SelectedItems(0).GetRow()

            If irow.Cells(0).Value = True Then
                ' Only rows whose first cell is True, whose sixth cell holds "X" and whose code cell
                ' is not empty are imported; the loader writes "X" on every row.
                If irow.Cells(5).Value = "X" AndAlso CStr(irow.Cells(3).Value) <> "" Then


                    ' Creating a new Command for each row keeps its Parameters collection to the
                    ' single CodiceAna parameter instead of appending another one on each pass.
                    Dim cmdAzienda As New ADODB.Command
                    cmdAzienda.ActiveConnection = BaseFatturazione
                    cmdAzienda.CommandType = ADODB.CommandTypeEnum.adCmdText
                    cmdAzienda.CommandText = "SELECT * FROM AZIENDE WHERE CodiceAna=?"
                    ' The cell text is converted with CDbl, so "123" becomes 123.0. Non-numeric
                    ' text raises an error that goes to altroerrore.
                    cmdAzienda.Parameters.Append(cmdAzienda.CreateParameter("CodiceAna", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , CDbl(irow.Cells(3).Value)))

                    RSRIGHE.Open(cmdAzienda, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)


                    Dim RagioneSociale As String = ""
                    Dim PartitaIVA As String = ""
                    Dim CodiceFiscale As String = ""
                    Dim Indirizzo As String = ""
                    Dim Civico As String = ""
                    Dim Comune As String = ""
                    Dim CAP As String = ""
                    Dim Provincia As String = ""

                    ' Only the company name is upper-cased. The other fields keep their case and
                    ' default to empty strings when null.
                    RagioneSociale = UCase(RSRIGHE.Fields("RagioneSociale").Value)

                    ' CodiceAz is reset to empty before each company is saved.
                    CodiceAz = ""
                    If IsDBNull(RSRIGHE.Fields("CodiceFiscale").Value) = False Then

                        CodiceFiscale = RSRIGHE.Fields("CodiceFiscale").Value
                    End If

                    If IsDBNull(RSRIGHE.Fields("PartitaIVA").Value) = False Then

                        PartitaIVA = RSRIGHE.Fields("PartitaIVA").Value
                    End If

                    If IsDBNull(RSRIGHE.Fields("Indirizzo").Value) = False Then

                        Indirizzo = RSRIGHE.Fields("Indirizzo").Value
                    End If

                    If IsDBNull(RSRIGHE.Fields("NumeroCivico").Value) = False Then

                        Civico = RSRIGHE.Fields("NumeroCivico").Value
                    End If

                    If IsDBNull(RSRIGHE.Fields("Comune").Value) = False Then

                        Comune = RSRIGHE.Fields("Comune").Value
                    End If

                    If IsDBNull(RSRIGHE.Fields("CAP").Value) = False Then

                        CAP = RSRIGHE.Fields("CAP").Value
                    End If

                    If IsDBNull(RSRIGHE.Fields("Provincia").Value) = False Then

                        Provincia = RSRIGHE.Fields("Provincia").Value
                    End If

                    ' Both country arguments are fixed to "IT", and the fiscal code is passed
                    ' twice. The sequence value comes from ProgressivoInvioTrasmittente for that
                    ' same fiscal code, and cell 3 is passed as it stands.
                    SalvaAZIENDE(CodiceFiscale, "IT", PartitaIVA, RagioneSociale, "", "", Indirizzo, Civico, CAP, Comune, Provincia, "IT", "", "", "", "", "", "", "", "", "", "", "", False, True, False, irow.Cells(3).Value, CodiceFiscale, ProgressivoInvioTrasmittente(CodiceFiscale))

                    ' Closing RSRIGHE here lets the same recordset object be opened again for the
                    ' next ticked row.
                    RSRIGHE.Close()

                End If

            End If


        Next

        BaseFatturazione.Close()

        Exit Sub
altroerrore:
        ' Any answer other than "N" resumes at the statement after the failing one, so the loop
        ' goes on with the remaining rows.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " Importa", False) <> "N" Then

            Resume Next

        End If
        ' State is a bit mask. Testing the adStateOpen bit avoids calling Close on an object that
        ' is not open, such as RSRIGHE when the error came before its Open.
        If (RSRIGHE.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then RSRIGHE.Close()
        If (BaseFatturazione.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then BaseFatturazione.Close()

    End Sub


    Private Sub cmdCreaNuova_Click(sender As Object, e As EventArgs) Handles cmdCreaNuova.Click
        ' The form closes once Importa returns, whether or not errors were handled inside it.
        Importa()
        Me.Close()
    End Sub

End Class
