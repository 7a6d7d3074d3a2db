''' <summary>
''' Opzioni di firma: i percorsi dei programmi di firma e le scelte tenute nella prima riga della
''' tabella OPZIONI (letta da FirmaFile e FirmaConEntratelMF).
''' </summary>
Public Class frmOpzioni

    ''' <summary>
    ''' Load fills the boxes from the first OPZIONI row, the same row cmdSalva writes back. A Null
    ''' text field shows as an empty box because of the &amp; "" that follows each field, and any
    ''' error is passed to GestioneERRORE with the form left open.
    ''' </summary>
    Private Sub frmOpzioni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            VerificaProgrammaFirma()
            Dim rs As New ADODB.Recordset
            rs.Open("SELECT * FROM OPZIONI", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                txtDike.Text = rs.Fields("DIKE").Value & ""
                txtAruba.Text = rs.Fields("ARUBA").Value & ""
                txtFileProtector.Text = rs.Fields("FILEPROTECTOR").Value & ""
                txtFirmaCerta.Text = rs.Fields("FIRMACERTA").Value & ""
                txtAltro.Text = rs.Fields("ALTRO").Value & ""
                ' ENTRATELMF is a text flag. Any non-empty value ticks the box, and cmdSalva
                ' stores only "SI" or "".
                chkEntratelMF.Checked = Len(rs.Fields("ENTRATELMF").Value & "") > 0
                ' AndAlso keeps CBool away from a DBNull, which would throw. A Null NOPIN or MARCA
                ' therefore reads as unticked.
                chkNoPin.Checked = Not IsDBNull(rs.Fields("NOPIN").Value) AndAlso CBool(rs.Fields("NOPIN").Value)
                chkMarca.Checked = Not IsDBNull(rs.Fields("MARCA").Value) AndAlso CBool(rs.Fields("MARCA").Value)
            End If
            rs.Close()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "frmOpzioni_Load", False)
        End Try
    End Sub

    ''' <summary>
    ''' Each browse button must carry its own TextBox in Tag, because that box both seeds the dialog
    ''' and receives the chosen path. The box changes only when the dialog ends with OK.
    ''' </summary>
    Private Sub cmdSfoglia_Click(sender As Object, e As EventArgs) Handles cmdSfogliaDike.Click, cmdSfogliaAruba.Click, cmdSfogliaFileProtector.Click, cmdSfogliaFirmaCerta.Click, cmdSfogliaAltro.Click
        Dim Casella As TextBox = CType(CType(sender, Button).Tag, TextBox)
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Programmi|*.exe;*.bat;*.cmd;*.sh|Tutti i file|*.*"
        If Casella.Text <> "" Then dlg.FileName = Casella.Text
        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then Casella.Text = dlg.FileName
    End Sub

    Private Sub cmdDike6_Click(sender As Object, e As EventArgs) Handles cmdDike6.Click
        Dim frm As New frmDike6
        frm.ShowDialog(Me)
    End Sub

    Private Sub cmdSalva_Click(sender As Object, e As EventArgs) Handles cmdSalva.Click
        Try
            Dim rs As New ADODB.Recordset
            ' An optimistic lock lets the row be written. The first row is updated, or a row is
            ' added when the table is empty.
            rs.Open("SELECT * FROM OPZIONI", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF Then rs.AddNew()
            rs.Fields("DIKE").Value = Trim(txtDike.Text)
            rs.Fields("ARUBA").Value = Trim(txtAruba.Text)
            rs.Fields("FILEPROTECTOR").Value = Trim(txtFileProtector.Text)
            rs.Fields("FIRMACERTA").Value = Trim(txtFirmaCerta.Text)
            rs.Fields("ALTRO").Value = Trim(txtAltro.Text)
            ' This writes "SI" for ticked and "" for unticked, which is the rule Load reads back.
            rs.Fields("ENTRATELMF").Value = IIf(chkEntratelMF.Checked, "SI", "")
            rs.Fields("NOPIN").Value = chkNoPin.Checked
            rs.Fields("MARCA").Value = chkMarca.Checked
            rs.Update()
            rs.Close()
            ' The form closes only after Update succeeds. On an error the handler reports it and
            ' the form stays open with the user's entries.
            Me.Close()
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "frmOpzioni_Salva", False)
        End Try
    End Sub

    Private Sub cmdAnnulla_Click(sender As Object, e As EventArgs) Handles cmdAnnulla.Click
        Me.Close()
    End Sub

End Class
