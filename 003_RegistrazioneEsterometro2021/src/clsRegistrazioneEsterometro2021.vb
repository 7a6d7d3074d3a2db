Imports SKeyLicenzaEsterometro2021

''' <summary>
''' Licence check at start: with no valid licence it shows frmAttivazioneLicenza. The caller waits
''' for FinitoAttivazione and then asks PresenzaLicenza.
''' </summary>
Public Class clsRegistrazioneEsterometro2021
    Private FormAttivazione As frmAttivazioneLicenza

    ''' <summary>
    ''' Forza shows the form even when the licence is valid; Percorso is the program folder.
    ''' </summary>
    Public Sub ControlloAttivazione(ByVal Forza As Boolean, ByVal Percorso As String)
        AppPath = Percorso
        StoUscendo = False
        LicenzaCorretta = PresenzaLicenza()
        If LicenzaCorretta And Not Forza Then
            Uscita = True
        Else
            Uscita = False
            FormAttivazione = New frmAttivazioneLicenza
            FormAttivazione.Show()
        End If
    End Sub

    Public Function FinitoAttivazione() As Boolean
        Return Uscita OrElse FormAttivazione.IsDisposed
    End Function

    ''' <summary>
    ''' True for a full licence or a trial within its 15 days; False when the user quit or bought.
    ''' </summary>
    Public Function PresenzaLicenza() As Boolean
        Dim mLicenza As New Licenza, gg As Long

        If StoUscendo Then Return False
        If mLicenza.RecuperaLicenza() = "" Then Return False
        mLicenza.ControlloLicenza()
        If mLicenza.mLicenza Then Return True
        If mLicenza.RestuisciM15GG Then
            gg = DateDiff(DateInterval.Day, Now, DateAdd(DateInterval.Day, 15, mLicenza.RestituiscimDataAttivazione))
            Return gg >= 0 And gg <= 15
        End If
        Return False
    End Function
End Class
