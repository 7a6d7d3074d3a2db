''' <summary>
''' Start form of GallaLor: "GallaLor.exe &lt;programma&gt; BACKUP|RIPRISTINO" runs the job through basAvvia
''' and closes when it returns.
''' </summary>
Public Class frmStart
    Private Sub frmStart_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim Argomenti = My.Application.CommandLineArgs
        If Argomenti.Count >= 2 Then
            Programma = Argomenti(0)
            Select Case Argomenti(1)
                Case "BACKUP"
                    AvviaBKP(Me)
                Case "RIPRISTINO"
                    AvviaRipristino(Me)
            End Select
        End If
        Close()
    End Sub
End Class
