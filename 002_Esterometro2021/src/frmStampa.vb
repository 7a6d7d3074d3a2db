' Lists the invoices attached to one communication in a Janus grid, either sales or purchase
' invoices, and lets the user filter, print, export and choose columns. AvviaStampa must run
' before the form loads. It joins the header and body tables for the given ID, copies the rows
' into a DataSet and binds the grid. The Load handler then refetches the grid and negates the
' amounts on TD04 and TD08 rows. AvviaStampa also stores V_A and Denominazione, which the print
' and export handlers later read to build their titles.
Imports System.Data.OleDb
Imports Janus.Windows.GridEX
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports Janus.Utilities.Mapping
Imports Janus.Data
Imports Janus
Imports ADODB

Public Class frmStampa
    ''' <summary>
    ''' "A" switches the titles to received invoices; AvviaStampa sets it and the print, export and
    ''' column-chooser handlers read it.
    ''' </summary>
    Dim V_A As String = "V"   'Vendite/Acquisti
    Dim Denominazione As String = ""

    ''' <summary>
    ''' rmID is a Long, so only digits reach the SQL text. Any rdV_A other than "V" loads the
    ''' purchase tables.
    ''' </summary>
    Sub AvviaStampa(ByVal rmID As Long, ByVal rdDenominazione As String, Optional ByVal rdV_A As String = "V")
        Call RiapriDTB()

        V_A = rdV_A
        Denominazione = rdDenominazione

        ' For example, Denominazione "Rossi" gives "Rossi - Fatture emesse".
        Dim Titolo As String = Denominazione & " - " & "Fatture emesse"
        If V_A = "A" Then Titolo = Denominazione & " - " & "Fatture ricevute"

        Me.Text = Titolo

        Dim mData As New OleDbDataAdapter
        Dim mDataSet As New DataSet

        If rdV_A = "V" Then
            Dim Where As String
            'stampo le fatture associate alla comunicazione
            Where = " WHERE VENDITE_TESTATA.IDCOMUNICAZIONE=" & rmID & ""
            'nascondo la colonna DataRegistrazione
            rptcLista.RootTable.Columns("DataRegistrazione").Visible = False
            ' The join matches on both IDTESTATA and IDCOMUNICAZIONE, so each body line becomes
            ' one row that repeats its header's fields.
            Dim rors As New Recordset
            rors.Open("SELECT VENDITE_TESTATA.*, VENDITE_CORPO.* FROM VENDITE_TESTATA INNER JOIN VENDITE_CORPO ON (VENDITE_TESTATA.IDTESTATA = VENDITE_CORPO.IDTESTATA) AND (VENDITE_TESTATA.IDCOMUNICAZIONE = VENDITE_CORPO.IDCOMUNICAZIONE) " & Where & ";", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ' ADO raises an error on MoveLast when the recordset is empty. On a filled keyset
            ' cursor the move fetches every row before RiempiDaRecordset copies them.
            If Not rors.EOF Then rors.MoveLast() : rors.MoveFirst()
            ' The table name passed here must be the same one given to SetDataBinding on the next
            ' line, or the grid binds to nothing.
            RiempiDaRecordset(mDataSet, rors, "VENDITE_TESTATA")
            rptcLista.SetDataBinding(mDataSet, "VENDITE_TESTATA")
        Else
            Dim Where As String
            'stampo le fatture associate alla comunicazione
            Where = " WHERE ACQUISTI_TESTATA.IDCOMUNICAZIONE=" & rmID & ""
            'mostro la colonna DataRegistrazione
            rptcLista.RootTable.Columns("DataRegistrazione").Visible = True
            ' Same query shape as the sales branch, built on the purchase tables.
            Dim rors As New Recordset
            rors.Open("SELECT ACQUISTI_TESTATA.*, ACQUISTI_CORPO.* FROM ACQUISTI_TESTATA INNER JOIN ACQUISTI_CORPO ON (ACQUISTI_TESTATA.IDTESTATA = ACQUISTI_CORPO.IDTESTATA) AND (ACQUISTI_TESTATA.IDCOMUNICAZIONE = ACQUISTI_CORPO.IDCOMUNICAZIONE) " & Where & ";", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not rors.EOF Then rors.MoveLast() : rors.MoveFirst()
            RiempiDaRecordset(mDataSet, rors, "ACQUISTI_TESTATA")
            rptcLista.SetDataBinding(mDataSet, "ACQUISTI_TESTATA")
        End If
    End Sub

    ''' <summary>
    ''' Refetch must come before RicalcolaNC, which reads the grid rows. Each call to RicalcolaNC
    ''' flips the signs again, so calling it twice restores the stored values.
    ''' </summary>
    Private Sub frmStampa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rptcLista.Refetch()

        Call RicalcolaNC()
    End Sub

    ''' <summary>
    ''' The checkbox only shows or hides the grid's filter row; the free-text filter below works
    ''' either way.
    ''' </summary>
    Private Sub chkAttivaFiltro_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAttivaFiltro.CheckedChanged
        If chkAttivaFiltro.Checked = True Then
            rptcLista.FilterMode = FilterMode.Automatic
            rptcLista.FilterRowButtonStyle = FilterRowButtonStyle.ConditionOperatorDropDown
        Else
            rptcLista.FilterMode = FilterMode.None
            rptcLista.FilterRowButtonStyle = FilterRowButtonStyle.NoButton
        End If
    End Sub

    ''' <summary>
    ''' ORs one Contains condition per root column, so a row stays visible when any column contains
    ''' the typed text. On error, execution resumes after the failing statement unless
    ''' GestioneERRORE returns "N".
    ''' </summary>
    Private Sub txtFiltro_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiltro.TextChanged
        On Error GoTo ErroreFiltro

        Dim objFilterCondition As New Janus.Windows.GridEX.GridEXFilterCondition
        Dim objGroupLevelFilter As New Janus.Windows.GridEX.GridEXFilterCondition

        Dim j As Short
        Dim primaVolta As Boolean = True
        ' With three columns the result is c0 OR c1 OR c2; the first condition is added without an
        ' operator.
        For j = 0 To rptcLista.RootTable.Columns.Count - 1
            objFilterCondition = New Janus.Windows.GridEX.GridEXFilterCondition(rptcLista.RootTable.Columns(j), ConditionOperator.Contains, txtFiltro.Text)
            If primaVolta = True Then
                objGroupLevelFilter.AddCondition(objFilterCondition)
                primaVolta = False
            Else
                objGroupLevelFilter.AddCondition(LogicalOperator.Or, objFilterCondition)
            End If
        Next j
        rptcLista.RootTable.FilterCondition = objGroupLevelFilter
        Exit Sub
ErroreFiltro:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.Enabled = True
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - AttivaFiltroVendite", False) <> "N" Then
            Resume Next
        End If

    End Sub

    ''' <summary>
    ''' Prints through a preview window, in landscape, with the current short date in the footer.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click

        Dim Titolo As String = " - " & "Fatture emesse"
        If V_A = "A" Then Titolo = " - " & "Fatture ricevute"
        Titolo = Denominazione & Titolo

        printDocument.GridEX = rptcLista
        printDocument.DocumentName = Titolo
        printDocument.PageHeaderCenter = Titolo
        printDocument.PageFooterCenter = FormatDateTime(Now, vbShortDate)
        printDocument.DefaultPageSettings.Landscape = True

        Dim StampaPrev As New frmPrintPreview
        StampaPrev.Show(printDocument, Me, Me.Text)
    End Sub

    ''' <summary>
    ''' Negates the taxable amount and the tax on rows whose TipoDocumento is TD04 or TD08: 100 and
    ''' 22 become -100 and -22.
    ''' </summary>
    Private Sub RicalcolaNC()
        Dim r As GridEXRow
        For i As Integer = 0 To rptcLista.RowCount - 1
            r = rptcLista.GetRow(i)
            ' GetRow can return Nothing, and such rows are skipped.
            If r IsNot Nothing Then
                Dim _TipoDoc As Object = r.Cells("TipoDocumento").Value

                ' AndAlso checks for DBNull first, so the string comparison never receives a null
                ' value.
                If Not IsDBNull(_TipoDoc) AndAlso (_TipoDoc = "TD04" OrElse _TipoDoc = "TD08") Then
                    Dim _Imponibile As Double = r.Cells("ImponibileImporto").Value
                    Dim _Imposta As Double = r.Cells("Imposta").Value
                    r.BeginEdit()
                    r.Cells("ImponibileImporto").Value = _Imponibile * -1
                    r.Cells("Imposta").Value = _Imposta * -1
                    r.EndEdit()
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes the grid's contents, through GridEXExporterLista, to a file the user chooses.
    ''' </summary>
    Private Sub cmdEsporta_Click(sender As Object, e As EventArgs) Handles cmdEsporta.Click

        Dim Titolo As String = " - " & "Fatture emesse"
        If V_A = "A" Then Titolo = " - " & "Fatture ricevute"
        Titolo = Denominazione & Titolo

        Try

            Dim FileEsporta As New SaveFileDialog
            FileEsporta.DefaultExt = "xml"

            FileEsporta.Filter = "file dati xml|*xml"
            If FileEsporta.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                ' FileMode.Create overwrites an existing file with the same name.
                Dim FileStr As New FileStream(FileEsporta.FileName, FileMode.Create)
                ' Finally closes the stream even when Export throws; the outer Catch then shows
                ' the error message.
                Try
                    GridEXExporterLista.Export(FileStr)
                Finally
                    FileStr.Close()
                    FileStr.Dispose()
                End Try

                MsgBox("Esportazione terminata", MsgBoxStyle.Information, "Controllo:")

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controllo:")
        End Try
    End Sub

    Private Sub cmdAddCol_Click(sender As Object, e As EventArgs) Handles cmdAddCol.Click
        Dim Titolo As String = " - " & "Fatture emesse"
        If V_A = "A" Then Titolo = " - " & "Fatture ricevute"
        ' Opens the grid's column chooser owned by the form's owner, so the user can add or remove
        ' grid columns.
        rptcLista.ShowFieldChooser(Me.Owner, Titolo)
    End Sub
End Class
