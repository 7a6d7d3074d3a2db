Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports ControlliTelematici
Imports Xunit

' Starts the agency's site stand-in on a free port, points the library's settings at it and at the
' control-software stand-in, and runs the update once (its closing MsgBox is answered and kept).
Public Class Ambiente
    Implements IDisposable
    ''' <summary>
    ''' A fresh temporary folder for each fixture, holding the Java folder the library updates and
    ''' the Ricevute output folder; Dispose deletes it with everything in it.
    ''' </summary>
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "ct" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Sito As Process
    Public ReadOnly MessaggiAggiornamento As List(Of String)

    Public Sub New()
        Dim Bin = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.Combine(Cartella, "Java"))
        Directory.CreateDirectory(Path.Combine(Cartella, "Ricevute"))
        ' Binding to port 0 lets the system pick a free port; the listener is stopped at once so
        ' the site process can bind that same port.
        Dim Libero As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Libero.Start()
        Dim Porta = CType(Libero.LocalEndpoint, IPEndPoint).Port
        Libero.Stop()
        Sito = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Bin, "SitoAgenzia.exe") & """ " & Porta) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            ' The site prints its base address only after it has started listening, so this read
            ' also waits until it is ready to answer.
            Dim Indirizzo = Sito.StandardOutput.ReadLine()
            ' The library's settings class is reached by reflection through its shared Default
            ' property; the values set here stay on that shared object, so every later
            ' clsControlliTelematici call in this process uses the local site and the mono
            ' interpreter.
            Dim Impostazioni = CType(GetType(clsControlliTelematici).Assembly.GetType("ControlliTelematici.My.MySettings").GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)
            Impostazioni("SitoControlli") = Indirizzo
            Impostazioni("PathJava") = Path.Combine(Cartella, "Java")
            Impostazioni("Interprete") = "mono"
            Impostazioni("ArgomentiInterprete") = """" & Path.Combine(Bin, "ControlliAgenzia.exe") & """"
            ' The update runs once, when the fixture is built; its messages are kept for the test
            ' that checks them.
            MessaggiAggiornamento = Esegui(Sub() Call New clsControlliTelematici().AggiornaControlli("DAT20"), Nothing)
        Catch
            Sito.Kill()
            Throw
        End Try
    End Sub

    ' Runs the library's call on its own thread, answering each MsgBox (its text is returned);
    ' the result forms (frmRicevuta) it leaves open are handed back.
    Public Shared Function Esegui(ByVal Azione As Action, ByVal Ricevute As List(Of Form)) As List(Of String)
        Dim Messaggi As New List(Of String), Chiusi As New HashSet(Of Form)
        ' The call runs on an STA thread because it opens Windows Forms dialogs; the test thread
        ' stays free to find and answer them.
        Dim Lavoro As New Thread(Sub() Azione())
        Lavoro.SetApartmentState(ApartmentState.STA)
        Lavoro.Start()
        Dim Limite = Now.AddSeconds(90)
        ' Polls every 200 ms until the worker ends; after 90 seconds the test fails, listing the
        ' messages seen so far.
        Do Until Lavoro.Join(200)
            Assert.True(Now < Limite, "nessuna risposta: " & String.Join(" | ", Messaggi))
            ' Message boxes are found by type name and their text is read from a private field;
            ' Chiusi.Add is true only the first time, so a box still closing is not recorded
            ' twice.
            For Each F In Aperti().Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso Chiusi.Add(x))
                Messaggi.Add(CStr(F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)))
                ' BeginInvoke closes the box on the thread that owns it, not on the polling
                ' thread.
                F.BeginInvoke(New MethodInvoker(AddressOf F.Close))
            Next
        Loop
        If Ricevute IsNot Nothing Then Ricevute.AddRange(Aperti().OfType(Of frmRicevuta))
        Return Messaggi
    End Function

    Private Shared Function Aperti() As List(Of Form)
        Try
            ' Enumerating OpenForms while the worker opens or closes a form can throw; an empty
            ' list is returned and the next poll looks again.
            Return Application.OpenForms.OfType(Of Form).ToList()
        Catch ex As InvalidOperationException
            Return New List(Of Form)
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Sito.Kill()
        Directory.Delete(Cartella, True)
    End Sub
End Class

Public Class ControlliTelematiciTests
    Implements IClassFixture(Of Ambiente)
    ''' <summary>
    ''' Through IClassFixture every test in this class shares one Ambiente, so the site starts and
    ''' the update runs only once.
    ''' </summary>
    Private ReadOnly A As Ambiente

    Public Sub New(ByVal Ambiente As Ambiente)
        A = Ambiente
    End Sub

    <Fact>
    Public Sub AggiornaControlli_ScaricaTabellaEModuli()
        Assert.Equal({"Aggiornamento terminato"}, A.MessaggiAggiornamento)
        ' Blank lines are dropped, leaving the header and one row, which must be the one for
        ' DAT20.
        Dim Tabella = File.ReadAllLines(Path.Combine(A.Cartella, "Java", "TabellaAssociazioniControlli.csv")).Where(Function(r) r <> "").ToList()
        Assert.Equal(2, Tabella.Count)
        Assert.StartsWith("DAT20;", Tabella(1))
        Assert.EndsWith(";it.controlli.dat20.Controllo;it.controlli.dat20.Diagnostico", Tabella(1))
        Assert.True(File.Exists(Path.Combine(A.Cartella, "Java", "Controlli", "DAT20", "ControlliDAT20.jar")))
        Assert.True(File.Exists(Path.Combine(A.Cartella, "Java", "Controlli", "DAT20", "SuppTelem.jar")))
    End Sub

    ' Controls the file; Esito gets what its receipt form shows, Stampato (when asked) what the form's "Stampa" prints.
    Private Function Controlla(ByVal Nome As String, ByVal Xml As String, ByRef Esito As String, Optional ByRef Stampato As String = Nothing) As Boolean
        Dim FileIn = Path.Combine(A.Cartella, Nome & ".xml"), Ricevute As New List(Of Form), Risultato As Boolean
        File.WriteAllText(FileIn, Xml)
        ' No message box is expected while a file is checked; any box shown would be answered and
        ' make this assertion fail.
        Assert.Empty(Ambiente.Esegui(Sub() Risultato = New clsControlliTelematici().ControllaFile(FileIn, Path.Combine(A.Cartella, "Ricevute"), "DAT20"), Ricevute))
        ' The receipt form is the one whose file label ends with the input's name and .wri; it
        ' stays open after the call and is disposed here once read.
        Dim Forma = Ricevute.Single(Function(f) f.Controls("lblFile").Text.EndsWith(Nome & ".wri"))
        Esito = Forma.Controls("txtEsito").Text
        If Stampato IsNot Nothing Then Stampato = Stampa(Forma)
        Forma.Dispose()
        Return Risultato
    End Function

    ' The text of the PDF that the printer (CUPS-PDF, in the PDF folder of the user's home) makes of the receipt's "Stampa".
    Private Shared Function Stampa(ByVal Ricevuta As Form) As String
        ' The home directory is the sixth field of the user's line in /etc/passwd, and CUPS-PDF
        ' writes into its PDF folder.
        Dim Cartella As String = Path.Combine(File.ReadAllLines("/etc/passwd").Select(Function(r) r.Split(":"c)).First(Function(c) c(0) = Environment.UserName)(5), "PDF")
        Dim Prima As String() = If(Directory.Exists(Cartella), Directory.GetFiles(Cartella, "*.pdf"), {})
        CType(Ricevuta.Controls("cmdStampa"), Button).PerformClick()
        Dim Pdf As String = Nothing, Limite = Now.AddSeconds(60)
        ' Waits both for a PDF that was not there before and for lpstat -o to print no pending
        ' jobs, so the file is read only once printing has ended.
        Do Until Pdf IsNot Nothing AndAlso Comando("lpstat", "-o") = ""
            Assert.True(Now < Limite, "nessun PDF in " & Cartella)
            Thread.Sleep(200)
            Pdf = If(Directory.Exists(Cartella), Directory.GetFiles(Cartella, "*.pdf").Except(Prima).FirstOrDefault(), Nothing)
        Loop
        Return Comando("pdftotext", """" & Pdf & """ -")
    End Function

    Private Shared Function Comando(ByVal Programma As String, ByVal Argomenti As String) As String
        ' Standard output is read to the end before WaitForExit, so a full pipe cannot leave the
        ' child process blocked.
        Using p As Process = Process.Start(New ProcessStartInfo(Programma, Argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
            Dim Testo As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Testo.Trim()
        End Using
    End Function

    <Fact>
    Public Sub ControllaFile_FileBuono_MostraFileConforme()
        Dim Esito As String = ""
        ' A minimal well-formed DatiFattura of version DAT20 with an empty header.
        Assert.True(Controlla("buono", "<ns2:DatiFattura versione=""DAT20"" xmlns:ns2=""http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0""><DatiFatturaHeader/></ns2:DatiFattura>", Esito))
        Assert.Contains("File conforme", Esito)
        ' The .dcm file appears for a conforming file only; the discarded case checks that it is
        ' absent.
        Assert.True(File.Exists(Path.Combine(A.Cartella, "Ricevute", "buono.dcm")))
    End Sub

    <Fact>
    Public Sub ControllaFile_FileErrato_MostraFileScartato()
        Dim Esito As String = "", Stampato As String = ""
        ' The unclosed DTE element makes the XML malformed, yet the call still returns True: it
        ' reports that the control ran, while the rejection shows only on the receipt.
        Assert.True(Controlla("rotto", "<ns2:DatiFattura xmlns:ns2=""http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0""><DTE></ns2:DatiFattura>", Esito, Stampato))
        Assert.Contains("File scartato", Esito)
        Assert.Contains("E001 ", Esito)
        ' The long E001 line is printed whole, wrapped within the page (the PDF's "fi" ligature read as letters).
        Dim Riga As String = Esito.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Single(Function(r) r.Contains("E001 "))
        ' Whitespace runs are collapsed to one space and the fi ligature is turned back into two
        ' letters, so an E001 line that the page wraps onto several lines still matches as one
        ' string.
        Assert.Contains(Riga.Trim(), Text.RegularExpressions.Regex.Replace(Stampato.Replace(ChrW(&HFB01), "fi"), "\s+", " "))
        Assert.False(File.Exists(Path.Combine(A.Cartella, "Ricevute", "rotto.dcm")))
    End Sub
End Class
