Imports System.IO
Imports System.IO.Compression
Imports System.Threading
Imports Xunit

' basAvvia ends the program with End after each job, so GallaLor runs as 002 starts it, in its own process
' (HOME in a temp folder: registry, Desktop, application data), and its dialogs are answered through xdotool.
Public Class GallaLorTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path; it becomes the launched
    ''' program's HOME, holds every file the test makes, and Dispose deletes all of it.
    ''' </summary>
    Private ReadOnly Radice As String = Path.Combine(Path.GetTempPath(), "gallalor" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The folder the Connessione setting points to: backup zips it, and restore must leave it with
    ''' exactly the archive's contents.
    ''' </summary>
    Private ReadOnly Dati As String = Path.Combine(Radice, "dati")
    ''' <summary>
    ''' Passed to the program as XDG_DESKTOP_DIR: the tests find the backup zip here and place the
    ''' archives to restore here, naming them without a folder in the Open dialog.
    ''' </summary>
    Private ReadOnly Scrivania As String = Path.Combine(Radice, "Desktop")
    ''' <summary>
    ''' The last process started, kept so that Dispose can kill one left waiting on a dialog after a
    ''' failed assertion.
    ''' </summary>
    Private Programma As Process

    Public Sub New()
        Directory.CreateDirectory(Scrivania)
        ' The Allegati subfolder with a file makes every content comparison cover a nested path as
        ' well.
        Directory.CreateDirectory(Path.Combine(Dati, "Allegati"))
        ' Connessione as 002 writes it: the folder, then "\Dati2021.mdb".
        Impostazioni("esterometro2021", "<value name=""Connessione"" type=""string"">" & Dati & "\Dati2021.mdb</value>")
        ' Only the file's presence and its text matter to these tests, since Contenuto reads every
        ' file as text.
        File.WriteAllText(Path.Combine(Dati, "Dati2021.mdb"), "db")
        File.WriteAllText(Path.Combine(Dati, "Allegati", "a.xml"), "<a/>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A program still running is killed before its folder is deleted.
        If Programma IsNot Nothing AndAlso Not Programma.HasExited Then Programma.Kill()
        Directory.Delete(Radice, True)
    End Sub

    Private Function Avvia(ByVal Lavoro As String, Optional ByVal Codice As String = "CDF2021") As Process
        ' Runs the GallaLor assembly under mono, with the program code and the job as its two
        ' arguments. UseShellExecute must be False for the environment variables set below to
        ' reach the child.
        Dim Info As New ProcessStartInfo("mono", """" & New Uri(GetType(GallaLor.frmStart).Assembly.CodeBase).LocalPath & """ " & Codice & " " & Lavoro) With {.UseShellExecute = False}
        ' Mono keeps its registry under HOME, so the settings Impostazioni writes below Radice are
        ' the ones the program reads.
        Info.EnvironmentVariables("HOME") = Radice
        Info.EnvironmentVariables("XDG_DESKTOP_DIR") = Scrivania
        Info.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(Radice, ".config")
        ' Lets Mono map Windows-style paths, such as the backslash before the file name in the
        ' Connessione value.
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Programma = Process.Start(Info)
        Return Programma
    End Function

    ''' <summary>
    ''' Runs xdotool to its end and returns its trimmed standard output, which is empty when a
    ''' search matches nothing.
    ''' </summary>
    Private Shared Function Xdotool(ByVal Argomenti As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", Argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim Uscita As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Uscita.Trim()
        End Using
    End Function

    ' Waits for the program's window with this title, types the text into it and presses Return (keys sent to a
    ' window lose Shift, so typed names are lower case).
    Private Shared Sub Rispondi(ByVal p As Process, ByVal Titolo As String, Optional ByVal Testo As String = "")
        Dim Finestra As String = ""
        ' Up to 120 polls 250 ms apart, about 30 seconds. Polling stops early if the program has
        ' exited, so the assertion reports the missing window.
        For i As Integer = 1 To 120
            ' The title is a regular expression, hence the ^ and $ anchors in the callers. Search
            ' prints one window id per line, and only the first is used.
            Finestra = Xdotool("search --name """ & Titolo & """").Split(ControlChars.Lf)(0)
            If Finestra <> "" OrElse p.HasExited Then Exit For
            Thread.Sleep(250)
        Next
        Assert.True(Finestra <> "", "no window " & Titolo)
        ' Gives the window a second to become ready before keys are sent to it.
        Thread.Sleep(1000)
        ' With no text only Return is pressed, which accepts what the dialog offers, such as the
        ' file name proposed by Save As in the backup test.
        If Testo <> "" Then Xdotool("type --delay 50 --window " & Finestra & " " & Testo)
        Xdotool("key --window " & Finestra & " Return")
    End Sub

    Private Shared Sub Fine(ByVal p As Process)
        ' Waits 30 seconds; a program that has to be killed fails the assertion, because only an
        ' exit of its own with code 0 passes.
        If Not p.WaitForExit(30000) Then p.Kill()
        Assert.True(p.HasExited AndAlso p.ExitCode = 0, "GallaLor did not end")
    End Sub

    ' A program's Costanti settings, in the registry that GallaLor reads.
    Private Sub Impostazioni(ByVal Nome As String, ByVal Valori As String)
        ' Mono keeps each registry key as a folder with a values.xml file. This path is the
        ' Nome\Costanti key under the section that VB's GetSetting and SaveSetting use.
        Dim Chiave As String = Path.Combine(Radice, ".mono/registry/CurrentUser/software/vb and vba program settings", Nome, "costanti")
        Directory.CreateDirectory(Chiave)
        ' Writes the whole file, so each call replaces every value set earlier for that program.
        File.WriteAllText(Path.Combine(Chiave, "values.xml"), "<values>" & Valori & "</values>")
    End Sub

    Private Shared Function Contenuto(ByVal Cartella As String) As String
        ' Each file becomes its path relative to the folder, "=" and its text, sorted and joined
        ' with "|". For the data folder this gives "/Allegati/a.xml=<a/>|/Dati2021.mdb=db", so two
        ' folders match only with the same names and texts. An empty folder gives "".
        Return String.Join("|", Directory.GetFiles(Cartella, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(Cartella.Length) & "=" & File.ReadAllText(f)).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub Backup_ScriveLoZipDellaCartellaDoveDiceIlDialogo()
        Dim p As Process = Avvia("BACKUP")
        Rispondi(p, "^Save As$")
        ' A "Controllo:" message box ends every job that runs to completion.
        Rispondi(p, "^Controllo:$")
        Fine(p)
        ' Single fails unless the job wrote exactly one archive with this prefix on the desktop.
        Dim Zip As String = Directory.GetFiles(Scrivania, "ZallaFen*.zip").Single()
        Dim Estratto As String = Path.Combine(Radice, "estratto")
        ZipFile.ExtractToDirectory(Zip, Estratto)
        ' The archive must hold the data folder's files at the same relative paths and with the
        ' same text.
        Assert.Equal(Contenuto(Dati), Contenuto(Estratto))
    End Sub

    <Fact>
    Public Sub Ripristino_RimetteLaCartellaEConservaLaVecchia()
        Dim Prima As String = Contenuto(Dati)
        ZipFile.CreateFromDirectory(Dati, Path.Combine(Scrivania, "backup.zip"))
        File.WriteAllText(Path.Combine(Dati, "Dati2021.mdb"), "cambiato")
        File.WriteAllText(Path.Combine(Dati, "nuovo.txt"), "nuovo")
        ' The changed data, nuovo.txt included, which restore must move aside rather than delete.
        Dim Dopo As String = Contenuto(Dati)
        Dim p As Process = Avvia("RIPRISTINO")
        Rispondi(p, "^Open$", "backup.zip")
        Rispondi(p, "^Controllo:$")
        Fine(p)
        Assert.Equal(Prima, Contenuto(Dati))
        ' The old folder is kept under another name beginning with "dati", and it must be the only
        ' such folder besides Dati.
        Assert.Equal(Dopo, Contenuto(Directory.GetDirectories(Radice, "dati*").Single(Function(d) d <> Dati)))

        ' F with a network folder restores there, where the backup took the data from
        Dim Rete As String = Path.Combine(Radice, "rete")
        Directory.CreateDirectory(Rete)
        Directory.CreateDirectory(Path.Combine(Radice, "locale"))
        File.WriteAllText(Path.Combine(Rete, "DatiNet.mdb"), "fatture")
        ZipFile.CreateFromDirectory(Rete, Path.Combine(Scrivania, "fatture.zip"))
        File.WriteAllText(Path.Combine(Rete, "DatiNet.mdb"), "cambiato")
        ' Connessione names an empty local folder and RETE the network folder. The assertions
        ' below show that program F restores to RETE and leaves the local folder empty.
        Impostazioni("fatturazione", "<value name=""Connessione"" type=""string"">" & Path.Combine(Radice, "locale") & "</value><value name=""RETE"" type=""string"">" & Rete & "</value>")
        p = Avvia("RIPRISTINO", "F")
        Rispondi(p, "^Open$", "fatture.zip")
        Rispondi(p, "^Controllo:$")
        Fine(p)
        Assert.Equal("fatture", File.ReadAllText(Path.Combine(Rete, "DatiNet.mdb")))
        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(Radice, "locale")))
    End Sub

    <Fact>
    Public Sub Ripristino_SenzaDati2021_TornaIndietro()
        Dim Prima As String = Contenuto(Dati)
        Using Archivio As ZipArchive = ZipFile.Open(Path.Combine(Scrivania, "vuoto.zip"), ZipArchiveMode.Create)
            ' The archive holds one empty entry and no Dati2021.mdb.
            Archivio.CreateEntry("altro.txt")
        End Using
        Dim p As Process = Avvia("RIPRISTINO")
        Rispondi(p, "^Open$", "vuoto.zip")
        Rispondi(p, "^Controllo:$")
        Fine(p)
        Assert.Equal(Prima, Contenuto(Dati))
        ' The rejected extraction stays in a folder whose name begins with "dati" and ends in
        ' "err", while the data goes back as it was.
        Dim Errore As String = Directory.GetDirectories(Radice, "dati*err").Single()
        Assert.True(File.Exists(Path.Combine(Errore, "altro.txt")))

        ' CU2021 checks for the database file its Connessione names
        Directory.Delete(Errore, True)
        ' The archive lacks DatiCU2021.mdb as well, so this restore is also undone.
        Impostazioni("cu2021", "<value name=""Connessione"" type=""string"">" & Dati & "\DatiCU2021.mdb</value>")
        p = Avvia("RIPRISTINO", "CU2021")
        Rispondi(p, "^Open$", "vuoto.zip")
        Rispondi(p, "^Controllo:$")
        Fine(p)
        Assert.Equal(Prima, Contenuto(Dati))

        ' an archive whose data can't be extracted
        Directory.Delete(Directory.GetDirectories(Radice, "dati*err").Single(), True)
        Using Archivio As ZipArchive = ZipFile.Open(Path.Combine(Scrivania, "guasto.zip"), ZipArchiveMode.Create)
            Using Scrittura As New StreamWriter(Archivio.CreateEntry("Dati2021.mdb").Open())
                Scrittura.Write(New String("x"c, 1000))
            End Using
        End Using
        Dim Guasto As Byte() = File.ReadAllBytes(Path.Combine(Scrivania, "guasto.zip"))
        ' By the ZIP local header layout, the entry's data starts after the 30 fixed bytes, the
        ' name (length at offset 26) and the extra field (length at offset 28). Overwriting its
        ' first byte leaves data that can't be extracted.
        Guasto(30 + BitConverter.ToUInt16(Guasto, 26) + BitConverter.ToUInt16(Guasto, 28)) = &HFF
        File.WriteAllBytes(Path.Combine(Scrivania, "guasto.zip"), Guasto)
        p = Avvia("RIPRISTINO")
        Rispondi(p, "^Open$", "guasto.zip")
        ' This failure shows a message box titled GallaLor instead of the closing "Controllo:"
        ' box.
        Rispondi(p, "^GallaLor$")
        Fine(p)
        Assert.Equal(Prima, Contenuto(Dati))
    End Sub
End Class
