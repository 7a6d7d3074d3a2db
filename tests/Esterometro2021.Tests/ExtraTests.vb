Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Xunit

''' <summary>Company-list extras: the daily live-update launch, the backup/restore launch, About's priority.</summary>
Public Class ExtraTests
    ' A stand-in exe that records its arguments, one line a run, in avvii.txt of the folder it runs from (its base folder).
    Private Const Registratore As String = "class P{static void Main(string[] a){System.IO.File.AppendAllText(System.AppDomain.CurrentDomain.BaseDirectory+""avvii.txt"",string.Join("" "",a)+""\n"");}}"
    ' Drives frmInputAzienda's handler named by its argument, answering Yes to the confirmation.
    Private Const Pilota As String = "using System.Windows.Forms;class D{static void Main(string[] a){var t=new Timer{Interval=50};" &
        "t.Tick+=(s,e)=>{foreach(Form f in Application.OpenForms)if(f.GetType().Name==""MessageBoxForm""){f.DialogResult=DialogResult.Yes;break;}};t.Start();" &
        "var m=new Esterometro2021.frmInputAzienda();m.GetType().GetMethod(a[0],System.Reflection.BindingFlags.NonPublic|System.Reflection.BindingFlags.Instance).Invoke(m,new object[]{null,null});}}"
    ''' <summary>
    ''' These are the four section and key pairs the tests write. ConElvaRo saves and restores them.
    ''' </summary>
    Private Shared ReadOnly Chiavi As String()() = {New String() {"Costanti", "PathLiveUpdate"}, New String() {"Esterometro2021", "Priorità"},
        New String() {"InfoProgramma", "NomeProgramma"}, New String() {"InfoProgramma", "RelProgramma"}}

    ''' <summary>
    ''' The C# source is compiled to an executable at the given path, with the given assemblies as
    ''' references. Any compiler errors are joined into the assertion message.
    ''' </summary>
    Private Shared Sub Compila(ByVal Sorgente As String, ByVal Exe As String, ParamArray Riferimenti() As String)
        Dim P As New CompilerParameters(Riferimenti) With {.GenerateExecutable = True, .OutputAssembly = Exe}
        Dim R = New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(P, Sorgente)
        Assert.False(R.Errors.HasErrors, String.Join(vbLf, R.Errors.Cast(Of CompilerError)()))
    End Sub

    ''' <summary>
    ''' The log sits beside the executable. Before the first run the log doesn't exist, and an empty
    ''' array is returned so callers can keep polling.
    ''' </summary>
    Private Shared Function Avvii(ByVal Exe As String) As String()
        Dim Registro = Path.Combine(Path.GetDirectoryName(Exe), "avvii.txt")
        Return If(File.Exists(Registro), File.ReadAllLines(Registro), New String() {})
    End Function

    ''' <summary>Runs the test with the ElvaRo settings saved before and put back after.</summary>
    Private Shared Sub ConElvaRo(ByVal Prova As Action)
        ' The Nothing default tells a missing key apart from an empty value.
        Dim Prima = Chiavi.Select(Function(k) GetSetting("ElvaRo", k(0), k(1), Nothing)).ToArray()
        Try
            Prova()
        Finally
            ' Each value that existed is written back. A key the test created where none existed
            ' is deleted. A key absent before and after is left alone.
            For i = 0 To Chiavi.Length - 1
                If Prima(i) IsNot Nothing Then
                    SaveSetting("ElvaRo", Chiavi(i)(0), Chiavi(i)(1), Prima(i))
                ElseIf GetSetting("ElvaRo", Chiavi(i)(0), Chiavi(i)(1), Nothing) IsNot Nothing Then
                    DeleteSetting("ElvaRo", Chiavi(i)(0), Chiavi(i)(1))
                End If
            Next
        End Try
    End Sub

    <Fact>
    Public Sub LAggiornamentoParteUnaVoltaAlGiornoOgniVoltaConPriorita0()
        ConElvaRo(
            Sub()
                Using A As New Ambiente
                    ' The trailing "/" matters because the folder is saved as a setting and the
                    ' executable path is built by plain concatenation.
                    Dim Cartella = Path.Combine(A.Cartella, "ElvaRo") & "/"
                    Directory.CreateDirectory(Cartella)
                    Dim Exe = Cartella & "ElvaRo.exe"
                    Compila(Registratore, Exe)
                    SaveSetting("ElvaRo", "Costanti", "PathLiveUpdate", Cartella)
                    SaveSetting("ElvaRo", "Esterometro2021", "Priorità", "5")
                    ' NomeProgramma is emptied so the next check can see the launch write it.
                    SaveSetting("ElvaRo", "InfoProgramma", "NomeProgramma", "")

                    ControlloAggiornamentoSito(True)   ' first start of the day: no AGGIORNAMENTO row yet
                    Ambiente.Attendi(Function() Avvii(Exe).Length = 1)
                    Assert.Equal("Esterometro2021", GetSetting("ElvaRo", "InfoProgramma", "NomeProgramma"))
                    ' RelProgramma must be all digits, at least seven of them.
                    Assert.Matches("^\d+\d{6}$", GetSetting("ElvaRo", "InfoProgramma", "RelProgramma"))
                    ' The launch records today's date under AGGIORNAMENTO in _COSTANTI.
                    Assert.Equal(Today, CDate(A.Sql("SELECT DESCRIZIONE FROM _COSTANTI WHERE CODICE='AGGIORNAMENTO'")))
                    ControlloAggiornamentoSito(True)   ' same day: no launch
                    ' The stored date is moved back one day in the same CStr form that CDate reads
                    ' above, so the next check counts as a new day.
                    A.Sql("UPDATE _COSTANTI SET DESCRIZIONE='" & CStr(Today.AddDays(-1)) & "' WHERE CODICE='AGGIORNAMENTO'")
                    ControlloAggiornamentoSito(True)   ' a new day
                    Ambiente.Attendi(Function() Avvii(Exe).Length >= 2)
                    SaveSetting("ElvaRo", "Esterometro2021", "Priorità", "0")
                    ControlloAggiornamentoSito(True)   ' priority 0: every time
                    Ambiente.Attendi(Function() Avvii(Exe).Length >= 3)
                    ' After the wait the test pauses one second and then requires exactly 3 runs.
                    ' A late extra launch, for example from the same-day call, would make it 4.
                    Threading.Thread.Sleep(1000)
                    Assert.Equal(3, Avvii(Exe).Length)
                    Assert.Empty(A.Messaggi)
                End Using
            End Sub)
    End Sub

    <Theory>
    <InlineData("lblSalvataggio_LinkClicked", "CDF2021 BACKUP")>
    <InlineData("lblRipristino_LinkClicked", "CDF2021 RIPRISTINO")>
    Public Sub SalvataggioERipristinoAvvianoGallaLorEChiudonoIlProgramma(ByVal Gestore As String, ByVal Argomenti As String)
        ' The program folder is a temp copy of the program holding a recording GallaLor.exe.
        Dim Cartella = Path.Combine(Path.GetTempPath(), "est2021" & Guid.NewGuid().ToString("N"))
        ' The program's files are copied into a new temporary folder, so the recording
        ' GallaLor.exe sits beside the program.
        Dim Programma = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Cartella)
        Try
            For Each F In Directory.GetFiles(Programma, "*.dll").Concat({Path.Combine(Programma, "Esterometro2021.exe")})
                File.Copy(F, Path.Combine(Cartella, Path.GetFileName(F)))
            Next
            Dim Exe = Path.Combine(Cartella, "GallaLor.exe")
            Compila(Registratore, Exe)
            ' Pilota references System.Windows.Forms and the copied program executable, so it can
            ' create frmInputAzienda and call its handler.
            Compila(Pilota, Path.Combine(Cartella, "Pilota.exe"), "System.dll", "System.Windows.Forms.dll", Path.Combine(Cartella, "Esterometro2021.exe"))
            ' The handler runs under mono in a separate process, so nothing it does to its own
            ' process reaches the test runner. The handler name is passed as the first argument.
            Using P = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Cartella, "Pilota.exe") & """ " & Gestore) With {.UseShellExecute = False, .RedirectStandardError = True})
                ' After 60 seconds the process is killed, and the exit-code check below then fails
                ' with its error output.
                If Not P.WaitForExit(60000) Then P.Kill()
                Assert.True(P.ExitCode = 0, P.StandardError.ReadToEnd())
            End Using
            Ambiente.Attendi(Function() Avvii(Exe).Length = 1)
            ' The recording program joins its arguments with spaces, so the expected line is both
            ' arguments as a single string.
            Assert.Equal(Argomenti, Avvii(Exe)(0))
        Finally
            ' The temporary folder and everything in it are removed even when an assertion fails.
            Directory.Delete(Cartella, True)
        End Try
    End Sub

    <Fact>
    Public Sub AboutMostraLaVersioneConservaLaPrioritaEApreIlLink()
        ConElvaRo(
            Sub()
                ' Priority 7 is expected to show up in the version label as "Livello: 7".
                SaveSetting("ElvaRo", "Esterometro2021", "Priorità", "7")
                Using F As New Global.Esterometro2021.frmAbout
                    F.Show()
                    Dim Versione = Ambiente.Controllo(Of Label)(F, "Version")
                    Assert.Matches("^Versione: \d+\.\d+\.\d+ - Livello: 7$", Versione.Text)
                    Dim Cursore = Ambiente.Controllo(Of TrackBar)(F, "sldPriorita")
                    ' F10 handled on KeyUp makes the priority slider visible.
                    F.GetType().GetMethod("frmAbout_KeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, {F, New KeyEventArgs(Keys.F10)})
                    Assert.True(Cursore.Visible)
                    ' 3 is set on the slider. After OK it must be read back from the registry.
                    Cursore.Value = 3
                    ' The link: Mono's shell execute of a URL fails, so ApriLink's rundll32 fallback (the stand-in, on PATH) opens it in $BROWSER.
                    Dim Registro = Path.GetTempFileName(), Browser = Registro & ".sh", Prima = {Environ("PATH"), Environ("BROWSER")}
                    File.WriteAllText(Browser, "#!/bin/sh" & vbLf & "echo ""$1"" >> " & Registro & vbLf)
                    Process.Start("chmod", "+x " & Browser).WaitForExit()
                    Environment.SetEnvironmentVariable("PATH", Path.Combine(Ambiente.Radice, "stubs", "rundll32") & ":" & Prima(0))
                    Environment.SetEnvironmentVariable("BROWSER", Browser)
                    ' PATH and BROWSER are restored, and the two files deleted, even when an
                    ' assertion fails.
                    Try
                        Ambiente.Controllo(Of Button)(F, "cmdInformazioni").PerformClick()
                        Ambiente.Attendi(Function() File.ReadAllText(Registro) <> "")
                        Assert.Equal("https://www.zallafen.it", File.ReadAllText(Registro).Trim())
                        ' Following the link leaves the About window open.
                        Assert.True(F.Visible)
                    Finally
                        Environment.SetEnvironmentVariable("PATH", Prima(0))
                        Environment.SetEnvironmentVariable("BROWSER", Prima(1))
                        File.Delete(Registro) : File.Delete(Browser)
                    End Try
                    Ambiente.Controllo(Of Button)(F, "cmdOK").PerformClick()
                End Using
                Assert.Equal("3", GetSetting("ElvaRo", "Esterometro2021", "Priorità"))
            End Sub)
    End Sub
End Class
