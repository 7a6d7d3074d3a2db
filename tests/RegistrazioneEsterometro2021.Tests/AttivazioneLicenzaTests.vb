Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports RegistrazioneEsterometro2021
Imports SKeyLicenzaEsterometro2021
Imports Xunit

' The licence check as 002's frmStart runs it (ControlloAttivazione, wait for FinitoAttivazione, PresenzaLicenza),
' with the activation form driven through its buttons; a timer reads and closes the message boxes it shows.
Public Class AttivazioneLicenzaTests
    Implements IDisposable

    ''' <summary>
    ''' The form's message box titles begin with this text, and Chiudi_Tick records "title: text",
    ''' so every expected message starts with it.
    ''' </summary>
    Private Const Titolo As String = "Attivazione licenza Esterometro 2021"
    ''' <summary>
    ''' The key typed into txtLicenza in the activation tests; both the online service and the
    ''' operator code refuse it.
    ''' </summary>
    Private Const Chiave As String = "ABCDEFG-1234-5678-9ABC-DEF012345678"
    Private ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "reg2021" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Field initializers run before the constructor body, so these hold the machine's own setting
    ''' and licence before the tests overwrite them, and Dispose puts them back.
    ''' </summary>
    Private ReadOnly VecchiaConnessione As String = GetSetting("Esterometro2021", "Costanti", "Connessione", "")
    Private ReadOnly VecchiaLicenza As String = New Licenza().RecuperaLicenza()
    ''' <summary>
    ''' Filled by Chiudi_Tick, one entry per message box closed.
    ''' </summary>
    Private ReadOnly Messaggi As New List(Of String)
    Private Modulo As Form
    ''' <summary>
    ''' A Windows Forms timer, so it ticks on the test thread, and only while messages are pumped.
    ''' </summary>
    Private WithEvents Chiudi As System.Windows.Forms.Timer

    Public Sub New()
        Directory.CreateDirectory(Cartella)
        ' Only the trial test builds a database at this path; the other tests just need the
        ' setting to point into Cartella.
        SaveSetting("Esterometro2021", "Costanti", "Connessione", Path.Combine(Cartella, "Dati2021.mdb"))
        ' Every test starts with an empty stored licence, which Avvia checks through the form
        ' opening on Acquista.
        Call New Licenza With {.NLicenza = ""}.SalvaLicenza()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the timer first means no tick touches a form that is being disposed.
        If Chiudi IsNot Nothing Then Chiudi.Dispose()
        If Modulo IsNot Nothing AndAlso Not Modulo.IsDisposed Then Modulo.Dispose()
        SaveSetting("Esterometro2021", "Costanti", "Connessione", VecchiaConnessione)
        Call New Licenza With {.NLicenza = VecchiaLicenza}.SalvaLicenza()
        Directory.Delete(Cartella, True)
    End Sub

    ' The checkout's root folder (schema of 002, stubs).
    Private Shared Function Radice() As String
        ' The function name serves as the result variable. The loop climbs from the test's base
        ' directory; trimming the trailing "/" makes GetDirectoryName return the parent rather
        ' than the same folder.
        Radice = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(Radice, "stubs"))
            Radice = Path.GetDirectoryName(Radice.TrimEnd("/"c))
        End While
    End Function

    Private Function Avvia() As clsRegistrazioneEsterometro2021
        Dim cReg As New clsRegistrazioneEsterometro2021
        ' Made before the form opens. A message box shown by a click runs its own modal loop, in
        ' which the ticks still fire and close it, so PerformClick returns.
        Chiudi = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
        ' The form opens without blocking, and is then found among the open forms by name.
        cReg.ControlloAttivazione(False, Cartella)
        Modulo = Application.OpenForms("frmAttivazioneLicenza")
        Assert.False(cReg.FinitoAttivazione())
        ' No stored licence: the form opens on "Acquista".
        Assert.True(Ctl(Of RadioButton)("optAcquista").Checked)
        Return cReg
    End Function

    Private Function Ctl(Of T As Control)(ByVal Nome As String) As T
        ' Searches the whole control tree and takes the first match; an unknown name throws,
        ' because Find returns an empty array.
        Return CType(Modulo.Controls.Find(Nome, True)(0), T)
    End Function

    Private Sub Premi(ByVal Nome As String)
        ' PerformClick runs the click handler at once, so the assertions after it see its effects.
        Ctl(Of Button)(Nome).PerformClick()
    End Sub

    ' Waits as frmStart.PrimoControlloLicenza does, then asks PresenzaLicenza.
    Private Shared Function Presenza(ByVal cReg As clsRegistrazioneEsterometro2021) As Boolean
        ' Messages are pumped for up to 30 seconds so that the form can finish closing.
        Dim Limite As Date = Now.AddSeconds(30)
        While Not cReg.FinitoAttivazione()
            Assert.True(Now < Limite, "activation form still open")
            Application.DoEvents()
        End While
        Return cReg.PresenzaLicenza()
    End Function

    Private Sub Chiudi_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Chiudi.Tick
        ' The list is copied first, because closing a form changes OpenForms. The box's text comes
        ' from a private field, by reflection.
        For Each F As Form In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Messaggi.Add(F.Text & ": " & CStr(F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)))
            F.Close()
        Next
    End Sub

    Private Shared Function Sqlite(ByVal Db As String, ByVal Comando As String) As String
        ' The database path and the command go to sqlite3 as two quoted arguments; the trimmed
        ' standard output is returned.
        Using p As Process = Process.Start(New ProcessStartInfo("sqlite3", """" & Db & """ """ & Comando & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Testo As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Testo.Trim()
        End Using
    End Function

    <Fact>
    Public Sub ProvaSalvaLaChiaveDelPeriodoDiValutazioneCheLaLibreriaNonRiconosce()
        ' The database from the program's schema: the trial start date goes into _AttivazioneDB.
        Dim Db As String = Path.Combine(Cartella, "Dati2021.mdb")
        ' The .read command builds the database from the program's schema script.
        Sqlite(Db, ".read '" & Path.Combine(Radice, "002_Esterometro2021", "src", "Dati2021.sql") & "'")
        Dim cReg = Avvia()
        ' The 30-day trial option.
        Ctl(Of RadioButton)("optTipoLicenza30").Checked = True
        Premi("cmdNext")
        ' The stored trial key does not count as a licence.
        Assert.False(Presenza(cReg))
        Assert.Empty(Messaggi)
        ' Exactly one row records the trial start.
        Assert.Equal("1", Sqlite(Db, "SELECT COUNT(*) FROM _AttivazioneDB"))
        ' The form stored a trial key, which the licence library does not recognise.
        Assert.NotEqual("", New Licenza().RecuperaLicenza())
    End Sub

    <Fact>
    Public Sub InLineaIlServizioRifiutaELaSceltaPassaAlTelefono()
        ' The service's URL setting (in a program's .config; Mono's test host reads no .config for it) at a free port here.
        Dim Porta As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Porta.Start()
        Dim Numero As Integer = CType(Porta.LocalEndpoint, Net.IPEndPoint).Port
        Porta.Stop()
        ' The settings are reached by reflection through My.MySettings.Default; setting the URL
        ' changes it only in memory, for this process.
        Dim Impostazioni = CType(Type.GetType("RegistrazioneEsterometro2021.My.MySettings, RegistrazioneEsterometro2021").GetProperty("Default").GetValue(Nothing), Configuration.SettingsBase)
        Impostazioni("RegistrazioneEsterometro2021_WebServiceServizioAttivazioni_ServiceEsterometro2021") = "http://127.0.0.1:" & Numero & "/ServiceEsterometro2021.asmx"
        ' The service program from the test output folder, given the port to listen on.
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Attivazioni.exe") & """ " & Numero) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Servizio As Process = Process.Start(Info)
            Try
                ' Blocks until the service writes its first line, so the form isn't driven before
                ' it is up.
                Servizio.StandardOutput.ReadLine()
                Dim cReg = Avvia()
                Ctl(Of RadioButton)("optAttivazione").Checked = True
                Ctl(Of TextBox)("txtLicenza").Text = Chiave
                Premi("cmdNext")
                ' After a key is entered, the form preselects online activation.
                Assert.True(Ctl(Of RadioButton)("optAttivazioneOnline").Checked)
                Premi("cmdNext")
                ' The service's refusal shows exactly one message box, whose title carries the
                ' state number.
                Assert.Equal({Titolo & " Stato 3: La licenza non valida.Chiamare il numero 01.23.45.67.89."}, Messaggi)
                Assert.True(Ctl(Of RadioButton)("optAttivazioneTel").Checked)
                Premi("cmdExit")
                Assert.False(Presenza(cReg))
            Finally
                ' In Finally, so the service ends even when an assertion fails.
                Servizio.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AlTelefonoIlCodiceDellOperatoreERifiutato()
        Dim cReg = Avvia()
        Ctl(Of RadioButton)("optAttivazione").Checked = True
        Ctl(Of TextBox)("txtLicenza").Text = Chiave
        Premi("cmdNext")
        Ctl(Of RadioButton)("optAttivazioneTel").Checked = True
        Premi("cmdNext")
        ' The codes to give the operator.
        Assert.Equal(Chiave, Ctl(Of Label)("lblGUID").Text)
        ' The machine code the form shows must be the one the library detects.
        Assert.Equal(New Licenza().CodiceMacchinaRilevato(), Ctl(Of Label)("lblCM").Text)
        Ctl(Of TextBox)("txtCodiceLicenzaOperatore").Text = "0123-4567-89AB"
        Premi("cmdNext")
        Assert.Equal({Titolo & ": Licenza NON valida."}, Messaggi)
        ' The refused code stores no licence.
        Assert.Equal("", New Licenza().RecuperaLicenza())
        Premi("cmdExit")
        Assert.False(Presenza(cReg))
    End Sub

    <Fact>
    Public Sub AcquistaApreIlListinoEFinisceSenzaLicenza()
        ' Mono's shell start of a URL fails, so ApriLink's fallback runs rundll32 (the stand-in in stubs/rundll32, on PATH),
        ' whose xdg-open (generic, no desktop) hands the URL to $BROWSER: here a script that writes it down.
        Dim Browser As String = Path.Combine(Cartella, "browser.sh"), Url As String = Path.Combine(Cartella, "url.txt")
        ' A shell script that writes its first argument to url.txt.
        File.WriteAllText(Browser, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Url & """" & vbLf)
        Process.Start("chmod", "+x """ & Browser & """").WaitForExit()
        Dim PathPrima As String = Environ("PATH")
        ' Put first on PATH so that this rundll32 is found before any other.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Radice, "stubs", "rundll32") & ":" & PathPrima)
        ' Child processes inherit this process's environment, so the script is the browser the
        ' fallback ends at.
        Environment.SetEnvironmentVariable("BROWSER", Browser)
        Try
            Dim cReg = Avvia()
            Premi("cmdNext")
            Assert.False(Presenza(cReg))
            ' Polls up to 20 seconds, because the browser runs outside the test thread.
            Dim Limite As Date = Now.AddSeconds(20)
            While Not File.Exists(Url) AndAlso Now < Limite
                Threading.Thread.Sleep(100)
            End While
            ' The redirect creates the file before echo writes to it, so a short wait lets the
            ' text arrive.
            Threading.Thread.Sleep(200)
            Assert.Equal("https://www.shop.example/prodotti/esterometro/listino.aspx", File.ReadAllText(Url).Trim())
        Finally
            ' PATH and BROWSER are restored even when an assertion fails, so later tests see the
            ' old environment.
            Environment.SetEnvironmentVariable("BROWSER", Nothing)
            Environment.SetEnvironmentVariable("PATH", PathPrima)
        End Try
    End Sub
End Class
