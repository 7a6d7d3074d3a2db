' Logs an error and decides whether the program may continue. Each call first appends a
' timestamped line to Esterometro2021.txt in the PathAllegati folder. It then shows a fixed
' message for one specific error number, stays silent, or asks the external error-handling class.
' That class's answer can end the whole process. The returned "Y" or "N" tells the caller whether
' the error counts as handled.
Imports System.IO

Module basGestioneErrore

    Public Function GestioneERRORE(ByVal Numero As Integer, ByVal Descrizione As String, ByVal Dadove As String, Optional ByVal SenzaMessaggio As Boolean = False) As String
        ' "N" remains the result whenever no dialog asks the user.
        Dim bGestire As String = "N"
        Dim bStampaRiga As StreamWriter = Nothing
        ' Failures while writing the log are swallowed, so the report below still runs.
        Try
            bStampaRiga = File.AppendText(PathAllegati & "\Esterometro2021.txt")
            bStampaRiga.WriteLine("Errore nr." & Numero & ", " & Descrizione & " " & Dadove & "  try:" & SenzaMessaggio & " " & Today & " " & TimeOfDay)
            bStampaRiga.Flush()
        Catch exFile As Exception
            ' Il file di log non è scrivibile: si prosegue con la segnalazione.
        Finally
            ' Closing in Finally releases the file handle even when WriteLine fails.
            If bStampaRiga IsNot Nothing Then bStampaRiga.Close()
        End Try
        Try
            ' This one error number bypasses the external class and always returns "N".
            If Numero = -2147467259 Then
                MsgBox("Attenzione il server dati non è più in linea. Il programma verrà chiuso. (" & Dadove & " " & Descrizione & ").", vbExclamation, "Errore di rete o disco")
                bGestire = "N"
            Else
                If SenzaMessaggio = False Then
                    Dim mycls As New ZallaFenGestioneErrore.clsZallaFenGestioneErrore
                    Dim ritorno As String
                    ' The release shown comes from the registry setting
                    ' Esterometro2021/Costanti/Rel and defaults to "1.0.0".
                    ritorno = mycls.GestioneErroreRest_Y_N("Programma: Esterometro 2021 " & vbCr & "Rel.: " & GetSetting("Esterometro2021", "Costanti", "Rel", "1.0.0") & vbCr & "GestioneErrore: " & Dadove & vbCr & "Errore: " & Numero & ", " & Descrizione & vbNullString)
                    ' An "N" answer stops the process at once with End, so the Return below is
                    ' never reached.
                    If ritorno = "N" Then
                        bGestire = "N"
                        End
                    Else
                        bGestire = "Y"
                    End If
                End If
            End If
        Catch myerr As Exception
            ' Any failure while reporting shows a generic message and leaves the result as it was.
            MsgBox("Errore imprevisto.", vbCritical, "Controllo:")
        End Try

        Return bGestire
    End Function

End Module
