Namespace My

    ' Start of ElvaRo: frmStartClient checks for a newer release when it loads.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            ' Windows authentication is used, several instances may run, settings are not saved on
            ' exit, and the program ends once the main form closes.
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            ' Because of ShutdownStyle, closing frmStartClient ends the program.
            Me.MainForm = Global.ElvaRo.frmStartClient
        End Sub

    End Class

End Namespace
