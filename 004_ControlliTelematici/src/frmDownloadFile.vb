''' <summary>
''' Window that AggiornaControlli shows on top while each jar downloads.
''' </summary>
Public Class frmDownloadFile

End Class
