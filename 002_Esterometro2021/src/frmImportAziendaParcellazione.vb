' Fills a checkable grid with every record of the Aziende table from the database opened by
' ApriDBParcellazione. When cmdCreaNuova is clicked, it re-reads each checked row's record by
' CodiceAna and passes the fields to SalvaAZIENDE. Load and Importa each open BaseParcellazione
' through ApriDBParcellazione and close it when finished, so Importa does not rely on a connection
' left by Load. The grid is the state the two share: column 3 carries the CodiceAna key and column
' 5 the "X" flag that Importa requires.
Imports Janus.Windows.GridEX
Imports ZallaFenGestioneErrore.basGestioneErrore
Imports ADODB

Public Class frmImportAziendaParcellazione

    ''' <summary>
    ''' Runs only when ApriDBParcellazione reports success; otherwise the grid is neither cleared
    ''' nor filled.
    ''' </summary>
    Private Sub frmImportAziendaAbaco_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (ApriDBParcellazione()) Then
            rptcListaAziende.ClearItems()
            Dim objRowSel As GridEXRow
            Dim rsAziende = New ADODB.Recordset()

            ' A read-only cursor is enough because records are only copied into the grid, one grid
            ' row per record.
            Call rsAziende.Open("SELECT * FROM Aziende", BaseParcellazione, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            Do While Not rsAziende.EOF()
                objRowSel = rptcListaAziende.AddItem
                objRowSel.BeginEdit()
                objRowSel.CheckState = RowCheckState.Unchecked

                ' Null fields become empty strings so the cells hold text; an empty CodiceAna
                ' later makes Importa skip that row.
                If (Not IsDBNull(rsAziende!CodiceFiscale.Value)) Then
                    objRowSel.Cells(1).Value = rsAziende!CodiceFiscale.Value
                Else
                    objRowSel.Cells(1).Value = ""
                End If
                If (Not IsDBNull(rsAziende!RagioneSociale.Value)) Then
                    objRowSel.Cells(2).Value = rsAziende!RagioneSociale.Value
                Else
                    objRowSel.Cells(2).Value = ""
                End If
                If (Not IsDBNull(rsAziende!CodiceAna.Value)) Then
                    objRowSel.Cells(3).Value = rsAziende!CodiceAna.Value
                Else
                    objRowSel.Cells(3).Value = ""
                End If
                ' Column 5 gets "X" for each loaded row, one of the two conditions Importa checks
                ' before importing.
                objRowSel.Cells(4).Value = ""
                objRowSel.Cells(5).Value = "X"
                objRowSel.Cells(6).Value = ""

                objRowSel.EndEdit()
                rsAziende.MoveNext()
            Loop
            rsAziende.Close()
            BaseParcellazione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Errors jump to errore, where GestioneERRORE decides whether to resume or to clean up and
    ''' stop.
    ''' </summary>
    Private Sub Importa()
        On Error GoTo errore
        Dim rsElencoAziende As New ADODB.Recordset
        If (ApriDBParcellazione()) Then
            Dim indice As Integer

            For indice = 0 To rptcListaAziende.RowCount - 1
                ' Setting Row moves the current row, so SelectedItems(0) refers to row indice; the
                ' loop reads each row through the selection rather than by index.
                rptcListaAziende.Row = indice
                Dim objRow = rptcListaAziende.SelectedItems(0).GetRow()
                ' Only rows whose first cell holds True go further.
                If objRow.Cells(0).Value = True Then
                    If objRow.Cells(5).Value = "X" AndAlso CStr(objRow.Cells(3).Value) <> "" Then
                        ' A row whose CodiceAna was loaded as an empty string cannot be converted
                        ' by CLng, so it is skipped.
                        rsElencoAziende.Open("SELECT * FROM AZIENDE WHERE CodiceAna=" & CLng(objRow.Cells(3).Value), BaseParcellazione, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                        Dim CodiceFisc As String = ""
                        Dim PartitaIVA As String = ""
                        Dim indirizzo As String = ""
                        Dim numerocivico As String = ""
                        Dim comune As String = ""
                        Dim cap As String = ""
                        Dim provincia As String = ""

                        Dim strRagioneSociale As String
                        ' The company name is uppercased before saving; the other text fields pass
                        ' unchanged, with nulls turned into empty strings.
                        strRagioneSociale = UCase(rsElencoAziende.Fields("RagioneSociale").Value)

                        ' CodiceAz is not declared in this method, so it is state outside it,
                        ' reset to empty before each save.
                        CodiceAz = ""
                        If Not IsDBNull(rsElencoAziende.Fields("CodiceFiscale").Value) Then
                            CodiceFisc = rsElencoAziende.Fields("CodiceFiscale").Value
                        End If
                        If Not IsDBNull(rsElencoAziende.Fields("PartitaIVA").Value) Then
                            PartitaIVA = rsElencoAziende.Fields("PartitaIVA").Value
                        End If
                        If Not IsDBNull(rsElencoAziende.Fields("Indirizzo").Value) Then
                            indirizzo = rsElencoAziende.Fields("Indirizzo").Value
                        End If
                        If Not IsDBNull(rsElencoAziende.Fields("NumeroCivico").Value) Then
                            numerocivico = rsElencoAziende.Fields("NumeroCivico").Value
                        End If
                        If Not IsDBNull(rsElencoAziende.Fields("Comune").Value) Then
                            comune = rsElencoAziende.Fields("Comune").Value
                        End If
                        If Not IsDBNull(rsElencoAziende.Fields("CAP").Value) Then
                            cap = rsElencoAziende.Fields("CAP").Value
                        End If
                        If Not IsDBNull(rsElencoAziende.Fields("Provincia").Value) Then
                            provincia = rsElencoAziende.Fields("Provincia").Value
                        End If

                        ' Both country arguments are fixed to "IT", and the grid's CodiceAna is
                        ' passed along with the fields read above.
                        Call SalvaAZIENDE((CodiceFisc), "IT", PartitaIVA, (strRagioneSociale), "", "", indirizzo, numerocivico, cap, comune, provincia, ("IT"), "", "", "", "", "", "", "", "", "", "", "", False, False, True, objRow.Cells(3).Value, (CodiceFisc), ProgressivoInvioTrasmittente(CodiceFisc))
                        ' Closing inside the loop lets the same Recordset be opened again for the
                        ' next checked row.
                        rsElencoAziende.Close()
                    End If
                End If
            Next
            BaseParcellazione.Close()
        End If
        Exit Sub
errore:
        ' Any answer other than "N" resumes at the statement after the failing one, so the loop
        ' carries on; on "N" the lines below close whatever is still open and the method ends.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " Importa", False) <> "N" Then
            Resume Next
        End If
        If rsElencoAziende.State = ObjectStateEnum.adStateOpen Then rsElencoAziende.Close()
        If Not BaseParcellazione Is Nothing AndAlso BaseParcellazione.State = ObjectStateEnum.adStateOpen Then BaseParcellazione.Close()
    End Sub

    Private Sub cmdCreaNuova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreaNuova.Click
        ' The form closes after Importa returns, whether or not rows were imported or errors were
        ' reported.
        Call Importa()
        Me.Close()
    End Sub
End Class
