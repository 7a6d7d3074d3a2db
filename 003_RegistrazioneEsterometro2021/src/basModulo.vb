''' <summary>
''' State shared by clsRegistrazioneEsterometro2021 and frmAttivazioneLicenza.
''' </summary>
Public Module basModulo
    ' The program folder, where paprika.cfg is looked for.
    Public AppPath As String = ""
    ' The activation form has finished.
    Public Uscita As Boolean
    ' The user chose to quit or to buy.
    Public StoUscendo As Boolean
    Public LicenzaCorretta As Boolean
End Module
