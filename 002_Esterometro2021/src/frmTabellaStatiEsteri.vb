' Maintains the STATI_ESTERI table of foreign states, each row holding a SIGLA, an extended code
' SIGLAESTESA and a STATO description, through a grid and three text boxes. Loading fills the grid
' from the shared Base connection and clears the fields. Double-clicking a row copies it into the
' boxes. Save, cancel, delete and print arrive as toolbar commands. Every save or delete is
' followed by clearing the fields and reloading the grid, so the list always shows the table as it
' now stands.
Imports ADODB

Public Class frmTabellaStatiEsteri

    Private Sub frmTabellaStatiEsteri_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load 'su load
        RiempiLista()
        SvuotaCampi()
    End Sub

    Private Sub RiempiLista() 'Riempe ricerca con codici tabella inseriti
        ' The form stays disabled while the grid is rebuilt, then is re-enabled at the end.
        Me.Enabled = False
        Dim oleDbPriMaster As New OleDb.OleDbDataAdapter
        Dim dataSetTotalePrimaNota As New DataSet()
        Dim rsTotalePrimaNota As New Recordset

        rsTotalePrimaNota.Open("SELECT * FROM STATI_ESTERI ORDER BY STATO", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        RiempiDaRecordset(dataSetTotalePrimaNota, rsTotalePrimaNota, "STATI_ESTERI")
        rptcListaTabella.SetDataBinding(dataSetTotalePrimaNota, "STATI_ESTERI")

        ' The first row is selected only when the table returned rows.
        If rptcListaTabella.RowCount > 0 Then rptcListaTabella.Row = 0

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.Enabled = True
    End Sub

    Private Sub Salva()
        Dim rs As New Recordset

        If ControllaDati() Then
            ' Doubling apostrophes keeps the text inside the SQL literal, so D'X becomes D''X. The
            ' keyset cursor with optimistic locking makes the recordset updatable.
            rs.Open("SELECT * FROM STATI_ESTERI WHERE SIGLA='" & Replace(txtSIGLA.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            ' SIGLA acts as the key. If no row has it, a new row is added; otherwise the existing
            ' row is overwritten. Editing SIGLA therefore creates a new row and does not rename
            ' the old one.
            If rs.EOF Then rs.AddNew()
            rs.Fields("SIGLAESTESA").Value = txtSIGLAESTESA.Text
            rs.Fields("STATO").Value = txtSTATO.Text
            rs.Fields("SIGLA").Value = txtSIGLA.Text
            
            rs.Update()
            rs.Close()

            ' The saved extended code is left in RisultatoRicerca for code outside this form.
            RisultatoRicerca = txtSIGLAESTESA.Text
            SvuotaCampi()
            RiempiLista()
        End If
    End Sub

    Private Sub uiCommandManagerStandard_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandBarBottoni.CommandClick, UiCommandBarMenu.CommandClick
        Select Case e.Command.Key
            Case "cmdSalva"
                Salva()
            Case "cmdAnnulla"
                ' When saving is possible, the user chooses to save or discard. A save that fails
                ' validation keeps the fields as typed.
                If uiCommandManagerStandard.Commands("cmdSalva").IsEnabled Then
                    If MsgBox("Salvo le modifiche?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
                        Salva()
                    Else
                        SvuotaCampi()
                        RiempiLista()
                    End If
                Else
                    SvuotaCampi()
                    RiempiLista()
                End If
            Case "cmdElimina"
                If Trim(txtSIGLA.Text) <> "" Then

                    If MsgBox("Confermi eliminazione?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
                        ' The row deleted is chosen by the SIGLA in the text box, not by the grid
                        ' selection.
                        Base.Execute("DELETE * FROM STATI_ESTERI WHERE SIGLA='" & Replace(txtSIGLA.Text, "'", "''") & "'")
                        SvuotaCampi()
                        RiempiLista()
                    End If
                End If
            Case "cmdStampa"
                printDocument.DocumentName = Me.Text
                printDocument.PageHeaderCenter = Me.Text
                printDocument.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)
                Dim frm As Esterometro2021.frmPrintPreview = New Esterometro2021.frmPrintPreview
                frm.Show(printDocument, Me, Me.Text)
        End Select
    End Sub

    ''' <summary>
    ''' Fields are checked in order: extended code, SIGLA, then description. Checking stops at the
    ''' first blank or whitespace-only field, which gets the focus.
    ''' </summary>
    Private Function ControllaDati() As Boolean
        ControllaDati = True
        If Trim(txtSIGLAESTESA.Text) = "" Then
            MsgBox("Campo Codice obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            ControllaDati = False
            txtSIGLAESTESA.Focus()
            Exit Function
        Else
            If Trim(txtSIGLA.Text) = "" Then
                MsgBox("Campo Codice obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                ControllaDati = False
                txtSIGLA.Focus()
                Exit Function
            Else
                If Trim(txtSTATO.Text) = "" Then
                    MsgBox("Campo Descrizione obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    ControllaDati = False
                    txtSTATO.Focus()
                    Exit Function
                Else
                     
                End If
            End If
        End If

    End Function

  
    Private Sub rptcLista_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcListaTabella.RowDoubleClick
        Dim rs As New Recordset

        If rptcListaTabella.RowCount = 0 Then Exit Sub

        ' The SIGLA is read from the third cell. Appending "" gives Replace a string even when the
        ' cell is empty.
        rs.Open("SELECT * FROM STATI_ESTERI WHERE SIGLA='" & Replace(e.Row.Cells(2).Value & "", "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF Then
            ' The boxes are not cleared first, so a null column leaves the previous text in its
            ' box.
            If Not IsDBNull(rs.Fields("SIGLAESTESA").Value) Then txtSIGLAESTESA.Text = rs.Fields("SIGLAESTESA").Value
            If Not IsDBNull(rs.Fields("STATO").Value) Then txtSTATO.Text = rs.Fields("STATO").Value
            If Not IsDBNull(rs.Fields("SIGLA").Value) Then txtSIGLA.Text = rs.Fields("SIGLA").Value
             
        End If
        rs.Close()
    End Sub

    Private Sub SvuotaCampi()
        txtSIGLAESTESA.Text = ""
        txtSTATO.Text = ""
        txtSIGLA.Text = ""
         
    End Sub

    Private Sub txtCodice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSIGLAESTESA.KeyPress, txtSIGLA.KeyPress
        ' Replacing the key with Chr(0) discards it, so apostrophes cannot be typed into either
        ' code field.
        If e.KeyChar = "'" Then e.KeyChar = Chr(0)
    End Sub

     
End Class
