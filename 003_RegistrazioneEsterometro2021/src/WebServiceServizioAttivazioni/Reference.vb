' Declares the handler signature for a completed VerificaLicenza call, receiving the sender and
' VerificaLicenzaCompletedEventArgs.
Namespace WebServiceServizioAttivazioni

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>
    Public Delegate Sub VerificaLicenzaCompletedEventHandler(ByVal sender As Object, ByVal e As VerificaLicenzaCompletedEventArgs)

End Namespace
