''' <summary>
''' Avviso di licenza mostrato da VersioneDemo (versione dimostrativa) e da VersioneMultiaziendale
''' (licenza per una sola azienda). Si apre non modale: il chiamante prosegue.
''' </summary>
Public Class frmLicenza

    Public Sub TipoMessaggio(ByVal Demo As Boolean, ByVal MultiAzienda As Boolean)
        If Demo Then
            lblMessaggio.Text = "Versione dimostrativa." & vbCrLf & vbCrLf &
                "La creazione, la firma e l'invio dei file telematici sono disponibili solo con la licenza del programma."
        ElseIf MultiAzienda Then
            lblMessaggio.Text = "Licenza monoaziendale." & vbCrLf & vbCrLf &
                "La licenza in uso consente la gestione di una sola azienda. Per gestire più aziende occorre la licenza multiaziendale."
        End If
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub

End Class
