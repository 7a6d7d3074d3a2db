Module basGestioneErrore

    '***************GESTIONE ERRORE**********************************************************************************
    ''' <summary> Gestione Errore NET. </summary>
    ''' <param name="Numero">          Numero dell'errore.</param>
    ''' <param name="Descrizione">     Descrizionel'errore.</param>
    ''' <param name="Dadove">          Da dove proviene l'errore.</param>
    ''' <param name="SenzaMessaggio">  Se inviare o meno il messaggio di errore.</param>
    Public Sub GestioneErroreNet(ByVal Numero As Integer,
                                 ByVal Descrizione As String,
                                 ByVal Dadove As String,
                                 Optional ByVal SenzaMessaggio As Boolean = False)
        'controllo ok 
        Try 'provo 1
            ' The release comes from the registry via GetSetting and falls back to "1.0.0" when no
            ' value is stored.
            Dim myDescrizione As String = "Programma: " & "Esterometro 2021 " & vbCr _
            & "Rel.: " & GetSetting("Esterometro2021", "Costanti", "Rel", "1.0.0") & vbCr _
            & "GestioneErrore: " & Dadove & vbCr _
            & "Errore: " & Numero & ", " & Descrizione & ""

            ' Scrivo errore nel file
            Dim file As System.IO.StreamWriter = Nothing
            Try
                ' AppendText creates the file if it is missing, but the PathAlllegati folder must
                ' already exist.
                file = IO.File.AppendText(PathAlllegati & "\Esterometro2021.txt")
                Dim errore As String = "Errore nr." & Numero & ", " & Descrizione & " " & Dadove &
                    "  try:" & SenzaMessaggio & " " & Today & " " & TimeOfDay
                file.WriteLine(errore)
                file.Flush()
            Catch exFile As Exception
                ' Il file di log non è scrivibile: si prosegue con l'invio al server.
            Finally
                ' The log is closed before the remote report, so it is on disk even if that report
                ' fails.
                If file IsNot Nothing Then file.Close()
            End Try

            ' invio messaggio su server
            If Not SenzaMessaggio Then 'glielo chiedo se non gliel'ho già detto
                Dim clsErrore As New MondoAbacoGestioneErrore.clsMondoAbacoGestioneErrore
                clsErrore.GestioneErroreRest_Y_N(myDescrizione)
                clsErrore = Nothing
            End If
        Catch ex As Exception 'se fallisce qualcosa
            ' Any failure in the remote report lands here and shows only a generic
            ' alert, even when SenzaMessaggio is True.
            MsgBox("Errore imprevisto.", vbCritical, "Controllo:")
        End Try
    End Sub

End Module
