''' <summary>
''' Chiede la password del dispositivo di firma per Entratel-Multifile (FirmaMultiFile legge
''' txtPassword dopo OK).
''' </summary>
Public Class frmPasswordMF

End Class
