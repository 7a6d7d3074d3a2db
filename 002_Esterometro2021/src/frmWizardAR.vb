''' <summary>
''' Menu form whose buttons each open another form and then close and dispose this one; the
''' cancellation path hands its own owner to the new form, while the two model-management paths open
''' an unowned form kept on top.
''' </summary>
Public Class frmWizardAR

    Private Sub cmdAnnulla_Click(sender As Object, e As EventArgs) Handles cmdAnnulla.Click
        Try
            Dim frmPrinc As Form = Nothing
            Try
                ' Owner is read in its own Try so a failure leaves frmPrinc as Nothing and the
                ' form opens unowned.
                frmPrinc = Me.Owner
            Catch ex As Exception

            End Try
            Dim frm As frmAnnullamento = New frmAnnullamento
            frm.Show(frmPrinc)
            Try
                Me.Close()
                Me.Dispose()
            Catch ex As Exception

            End Try
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "cmdAnnulla_Click", False)
        End Try
    End Sub

    Private Sub cmdAnnullaSingolo_Click(sender As Object, e As EventArgs) Handles cmdAnnullaSingolo.Click
        Dim frmAnn As New frmGestioneModello()
        frmAnn.Show()
        Me.Close()
        Me.Dispose()
        frmAnn.TopMost = True
    End Sub

    Private Sub cmdRettifica_Click(sender As Object, e As EventArgs) Handles cmdRettifica.Click
        Dim frmRett As New frmGestioneModello()
        frmRett.Show()
        Me.Close()
        Me.Dispose()
        frmRett.TopMost = True
    End Sub

    Private Sub cmdEsci_Click(sender As Object, e As EventArgs) Handles cmdEsci.Click
        Me.Close()
    End Sub
End Class
