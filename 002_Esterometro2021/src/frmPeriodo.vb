''' <summary>
''' Periodo (trimestre) ed elenco (V fatture emesse, A fatture ricevute) di una nuova
''' comunicazione: li lascia in basModulo.Periodo ed Elenco e chiude con OK.
''' </summary>
Public Class frmPeriodo

    Private Sub frmPeriodo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If cmbPeriodo.SelectedIndex < 0 Then cmbPeriodo.SelectedIndex = 0
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Periodo = cmbPeriodo.Text
        If optRicevute.Checked Then
            Elenco = "A"
        Else
            Elenco = "V"
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
