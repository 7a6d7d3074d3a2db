Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit

' ElvaRo's update check (frmStartClient) against the live-update stand-in, with the registry as 002 writes it.
' The paths that end the program (Scarica, no update) run ElvaRo.exe as a child process; its window is driven with xdotool
' and the link it opens (through the stand-in rundll32.exe) reaches an xdg-open that records it.
Public Class AggiornamentoTests
    Implements IDisposable

    ''' <summary>
    ''' Unique temp folder per test instance. It holds the copied program and its config, the
    ''' xdg-open script, aperto.txt and Release.txt, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "elvaro_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _porta As Integer
    ''' <summary>
    ''' Registry values as they were before the test, keyed "section|key". vbNullChar marks a value
    ''' that was absent, so Dispose deletes it instead of writing it back.
    ''' </summary>
    Private ReadOnly _vecchi As New Dictionary(Of String, String)
    ''' <summary>
    ''' Set only by AvviaServizio, so Dispose stops the service only when a test started it.
    ''' </summary>
    Private _servizio As LiveUpdate.ServizioLiveUpdate

    Public Sub New()
        Directory.CreateDirectory(_dir)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        _porta = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        For Each k As String In {"InfoProgramma|NomeProgramma", "InfoProgramma|RelProgramma", "Esterometro2021|Priorità", "ImportBilanci|Priorità"}
            ' The vbNullChar default tells a missing value apart from any stored one.
            _vecchi(k) = GetSetting("ElvaRo", k.Split("|"c)(0), k.Split("|"c)(1), vbNullChar)
        Next
        ' As 002 basModulo writes them for version 1.0.0 (Major & Format(Minor,"000") & Format(Revision,"000")).
        SaveSetting("ElvaRo", "InfoProgramma", "NomeProgramma", "Esterometro2021")
        SaveSetting("ElvaRo", "InfoProgramma", "RelProgramma", "1000000")
        SaveSetting("ElvaRo", "Esterometro2021", "Priorità", "5")
    End Sub

    Private ReadOnly Property Url As String
        Get
            ' Same URL that AvviaElvaRo writes into the copied config and that the in-process test
            ' writes into the settings.
            Return "http://127.0.0.1:" & _porta & "/ServizioLiveUpdate.asmx"
        End Get
    End Property

    Private Sub AvviaServizio(ByVal release As String)
        Dim f As String = Path.Combine(_dir, "Release.txt")
        ' Tab-separated file: a header row, then the given rows (several are joined by vbLf), each
        ' ending in a line feed.
        File.WriteAllText(f, "NomeProgramma" & vbTab & "RelDisponibile" & vbTab & "URLAggiornamento" & vbTab & "DataInizioValidita" & vbTab & "Priorita" & vbLf & release & vbLf)
        _servizio = New LiveUpdate.ServizioLiveUpdate(f)
        _servizio.Avvia(_porta)
    End Sub

    ' ElvaRo.exe copied beside a config pointing at the stand-in, started with a PATH whose xdg-open records the URL it gets.
    Private Function AvviaElvaRo() As Process
        Dim origine As String = AppDomain.CurrentDomain.BaseDirectory
        ' Copies overwrite, so a second start in the same test reuses the folder.
        For Each f As String In Directory.GetFiles(origine, "*.dll").Concat({Path.Combine(origine, "ElvaRo.exe"), Path.Combine(origine, "rundll32.exe")})
            File.Copy(f, Path.Combine(_dir, Path.GetFileName(f)), True)
        Next
        ' Only this exact default URL is replaced; a config without it would keep its own address.
        File.WriteAllText(Path.Combine(_dir, "ElvaRo.exe.config"), File.ReadAllText(Path.Combine(origine, "ElvaRo.exe.config")).Replace("http://127.0.0.1:8086/ServizioLiveUpdate.asmx", Url))
        ' Shell script that writes its first argument to aperto.txt; that file is the only proof
        ' the link was opened.
        File.WriteAllText(Path.Combine(_dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Path.Combine(_dir, "aperto.txt") & """" & vbLf)
        ' Both files must be executable to be run when found through PATH.
        Process.Start("chmod", "+x """ & Path.Combine(_dir, "xdg-open") & """ """ & Path.Combine(_dir, "rundll32.exe") & """").WaitForExit()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(_dir, "ElvaRo.exe") & """") With {.UseShellExecute = False}
        ' _dir comes first, so its xdg-open and rundll32.exe win over any system ones. Setting
        ' environment variables needs UseShellExecute False.
        psi.EnvironmentVariables("PATH") = _dir & ":" & Environment.GetEnvironmentVariable("PATH")
        Return Process.Start(psi)
    End Function

    Private Shared Function XDoTool(ByVal args As String) As String
        ' timeout bounds each call, including search --sync, to 20 s. Output is read to the end
        ' before WaitForExit, so a full pipe cannot stall the child.
        Dim p As Process = Process.Start(New ProcessStartInfo("timeout", "20 xdotool " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim s As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s.Trim()
    End Function

    <Fact>
    Public Sub NuovaRelease_MostraVersioneEScaricaApreIlLink()
        ' Both rows carry 1002003, newer than the installed 1000000.
        AvviaServizio("Esterometro2021" & vbTab & "1002003" & vbTab & "http://127.0.0.1:9/Esterometro2021/setup.exe" & vbTab & "2021-01-01" & vbTab & "10" & vbLf &
                      "ImportBilanci" & vbTab & "1002003" & vbTab & "http://127.0.0.1:9/ImportBilanci/setup.exe" & vbTab & "2021-01-01" & vbTab & "10")

        ' Scarica opens the release's URL and ends the program.
        Dim p As Process = AvviaElvaRo()
        Try
            ' search prints one window id per line; the last match is used.
            Dim finestra As String = XDoTool("search --sync --onlyvisible --name ""^ZallaFen LiveUpdate$""").Split(ControlChars.Lf).Last()
            ' The button fills the right part of the window (designer: x 324-481 of 494, y 58-114 of 124).
            Dim g() As String = XDoTool("getwindowgeometry --shell " & finestra).Split(ControlChars.Lf)
            ' --shell prints KEY=VALUE lines; 6 and 7 skip "WIDTH=" and "HEIGHT=".
            Dim w As Integer = CInt(g.First(Function(r) r.StartsWith("WIDTH=")).Substring(6))
            Dim h As Integer = CInt(g.First(Function(r) r.StartsWith("HEIGHT=")).Substring(7))
            ' For the designer size of 494 by 124, this clicks at 400 by 86, inside the button's
            ' 324-481 and 58-114.
            XDoTool("mousemove --window " & finestra & " " & CInt(w * 0.81) & " " & CInt(h * 0.69) & " click 1")
            Assert.True(p.WaitForExit(20000))
        Finally
            ' Runs even when an assertion fails, so no ElvaRo process is left behind.
            If Not p.HasExited Then p.Kill()
        End Try
        ' The Esterometro2021 row's URL, because NomeProgramma in the registry is Esterometro2021.
        Assert.Equal("http://127.0.0.1:9/Esterometro2021/setup.exe", File.ReadAllText(Path.Combine(_dir, "aperto.txt")).Trim())

        ' The window as the user sees it: program name and new version.
        Dim impostazioni As Object = GetType(ElvaRo.frmStartClient).Assembly.GetType("ElvaRo.My.MySettings").GetProperty("Default").GetValue(Nothing)
        CType(impostazioni, System.Configuration.SettingsBase)("ElvaRo_WebServiceLiveUpdate_ServizioLiveUpdate") = Url
        Using f As New ElvaRo.frmStartClient()
            f.Show()
            Assert.True(f.Visible)
            ' 1002003 splits as 1, 002, 003, which is shown as 1.2.3.
            Assert.Equal("Esterometro2021 Versione 1.2.3", f.Controls.Find("lblMessaggio", True)(0).Text)
        End Using

        ' A program whose tray text would pass 63 characters is offered its update too.
        SaveSetting("ElvaRo", "InfoProgramma", "NomeProgramma", "ImportBilanci")
        p = AvviaElvaRo()
        Try
            XDoTool("search --sync --onlyvisible --name ""^ZallaFen LiveUpdate$""")
            ' Still running after 3 s means the window waits for the user instead of ending the
            ' program.
            Assert.False(p.WaitForExit(3000))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub NessunaReleaseNuova_TerminaSenzaFinestra()
        ' Equal to the installed 1000000, so no newer release exists.
        AvviaServizio("Esterometro2021" & vbTab & "1000000" & vbTab & "http://127.0.0.1:9/Esterometro2021/setup.exe" & vbTab & "2021-01-01" & vbTab & "10")
        Dim p As Process = AvviaElvaRo()
        Try
            Assert.True(p.WaitForExit(20000))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
        Assert.Equal(0, p.ExitCode)
        ' Exit code 0 and no aperto.txt: the program ended on its own without opening a link.
        Assert.False(File.Exists(Path.Combine(_dir, "aperto.txt")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _servizio IsNot Nothing Then _servizio.Ferma()
        For Each kv As KeyValuePair(Of String, String) In _vecchi
            Dim k() As String = kv.Key.Split("|"c)
            If kv.Value = vbNullChar Then
                Try
                    ' DeleteSetting throws when the key is missing, so that failure is ignored.
                    DeleteSetting("ElvaRo", k(0), k(1))
                Catch
                End Try
            Else
                SaveSetting("ElvaRo", k(0), k(1), kv.Value)
            End If
        Next
        Try
            ' Deletion can fail while a killed process still holds files, and that failure is
            ' ignored.
            Directory.Delete(_dir, True)
        Catch
        End Try
    End Sub
End Class
