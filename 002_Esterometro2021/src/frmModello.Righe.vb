Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports EsterometroTelematiche
Imports clsFilexmlFatture
Partial Public Class frmModello
    Inherits System.Windows.Forms.Form


    Private Sub rptcListaAcquisti_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcListaAcquisti.RowDoubleClick
        ' With an empty purchase grid there is no invoice to open, so nothing is shown.
        If rptcListaAcquisti.RowCount = 0 Then Exit Sub
        Call RiempiDati(False, True)
        Dim FT As New frmFattura
        FT.Rigo(True, False, True, IDCOMUNICAZIONE, lblPeriodo.Text, Rettifica)
        FT.ShowDialog()
    End Sub

    ''' <summary>
    ''' Aggiunge o Sostituisce i Record Nel Grid Vendite o Nel Grid Acquisti
    ''' </summary>
    ''' <param name="aModifica">Parametro Booleano Che dice se l azione Deve Essere Eseguita In Modifica o In Aggiunta</param>
    ''' <param name="aVendite">Parametro Booleano che Per Questa Procedura Dice Che La Funzione Deve Operare Sul GRID VENDITE E non su quello Acquisti</param>
    ''' <param name="aAcquisti">Parametro Booleano che Per Questa Procedura Dice Che La Funzione Deve Operare Sul GRID ACQUISTI e non Su Quello Vendite</param>
    ''' <param name="ReferchGrid">Parametro Booleano Che Dice Se Il Grid Deve Essere Ricaricato Dopo L Aggiunta</param>
    Sub AggiungiRiga(ByVal aModifica As Boolean, ByVal aVendite As Boolean, ByVal aAcquisti As Boolean, Optional ByVal ReferchGrid As Boolean = True)
        ' Errors jump to Errore; execution continues with the next line only when GestioneERRORE
        ' returns "N", otherwise the procedure ends.
        On Error GoTo Errore
        Dim aID As Long = 0
        ' Only aVendite selects the grid; when it is False the purchase grid is used whatever
        ' aAcquisti says.
        If aVendite Then
            If aModifica Then
                If rptcListaVendite.RecordCount > 0 Then
                    Dim aRiga As GridEXRow = rptcListaVendite.SelectedItems(0).GetRow
                    aID = aRiga.Cells.Item("IDTESTATA").Text
                    ' An edit is a delete followed by re-creation under the ID returned by
                    ' IDTESTATALibera, not an in-place update.
                    EliminaRecordV(aID)
                End If
            End If
            aID = IDTESTATALibera(aVendite, aAcquisti)
            CreaRecordVT(aID)
            CreaRecordVC(aID)
            ' Passing False skips the reload, so a caller adding many rows can refresh once at the
            ' end.
            If ReferchGrid Then
                rptcListaVendite.Refetch()
            End If
        Else
            If aModifica Then
                If rptcListaAcquisti.RecordCount > 0 Then
                    Dim aRiga As GridEXRow = rptcListaAcquisti.SelectedItems(0).GetRow
                    aID = aRiga.Cells.Item("IDTESTATA").Text
                    EliminaRecordA(aID)
                End If
            End If
            aID = IDTESTATALibera(aVendite, aAcquisti)
            CreaRecordAT(aID)
            CreaRecordAC(aID)
            If ReferchGrid Then
                rptcListaAcquisti.Refetch()
            End If
        End If
        ' Anomalies are rechecked after every add or replace on either grid.
        AccendiLBLAnomalie()
        Exit Sub
Errore:
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " AggiungiRiga") = "N" Then Resume Next
    End Sub

End Class
