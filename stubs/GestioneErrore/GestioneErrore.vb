' Stand-in for the maker's remote error-report libraries (ZallaFenGestioneErrore, MondoAbacoGestioneErrore): shows the report and returns the user's answer.
Namespace ZallaFenGestioneErrore

    Public Class clsZallaFenGestioneErrore

        ''' <summary> Mostra l'errore e chiede se continuare: "Y" sì, "N" no. </summary>
        Public Function GestioneErroreRest_Y_N(ByVal Messaggio As String) As String
            If MsgBox(Messaggio & vbCr & vbCr & "Continuare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Gestione errore") = MsgBoxResult.No Then
                Return "N"
            End If
            Return "Y"
        End Function

    End Class

End Namespace

Namespace MondoAbacoGestioneErrore

    Public Class clsMondoAbacoGestioneErrore
        Inherits ZallaFenGestioneErrore.clsZallaFenGestioneErrore
    End Class

End Namespace
