Imports Chilkat
Imports System
Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports System.Net

''' <summary>
''' Runs the Java-based telematic controls for a supply code. It keeps the association table, both
''' jars and the generated batch files under My.Settings.PathJava.
''' </summary>
Public Class clsControlliTelematici
    ''' <summary>
    ''' Returns True only when the control step leaves a .dgn file and the diagnostic step leaves a
    ''' .wri file. A missing table row, a missing jar, a failed step or any exception shows a
    ''' message box and returns False.
    ''' </summary>
    Function ControllaFile(ByVal NomeFileDaControlloare As String, ByVal PathRicevuteControlli As String, ByVal codiceFornitura As String) As Boolean
        ControllaFile = True
        Dim FaseDelControllo As String
        Dim LinkControlli As String
        Dim NomeFileControlli As String
        Dim MainControllo As String
        Dim MainDiagnostico As String
        Try
            FaseDelControllo = "1"
            LinkControlli = ""
            NomeFileControlli = ""
            MainControllo = ""
            MainDiagnostico = ""

            Dim csv As Chilkat.Csv
            csv = New Chilkat.Csv
            csv.HasColumnNames = False
            csv.Delimiter = ";"
            Dim success As Boolean
            ' Nothing creates this table beforehand, so when the CSV is absent the method shows
            ' Chilkat's error text and returns False without attempting an update.
            success = csv.LoadFile(My.Settings.PathJava & "\TabellaAssociazioniControlli.csv")
            If (success <> True) Then
                MsgBox(csv.LastErrorText)
                Return False
            End If

            Dim NR As Integer
            Dim Conta As Integer
            NR = csv.NumRows
            ' Only the first matching row is used. Column 0 is the supply code, column 2 the jar
            ' link, and columns 3 and 4 the Java main classes for the control and diagnostic runs.
            For Conta = 0 To NR - 1
                If csv.GetCell(Conta, 0) = codiceFornitura Then
                    MainControllo = csv.GetCell(Conta, 3)
                    MainDiagnostico = csv.GetCell(Conta, 4)
                    LinkControlli = csv.GetCell(Conta, 2)
                    NomeFileControlli = TogliBarreHTTP(LinkControlli)
                    Exit For
                End If
            Next Conta
            FaseDelControllo = "2"
            ' The folder tree PathJava\Controlli\<code> is created before any check, so
            ' AggiornaControlli can write into it.
            If System.IO.Directory.Exists(My.Settings.PathJava) = False Then
                System.IO.Directory.CreateDirectory(My.Settings.PathJava)
            End If
            If System.IO.Directory.Exists(My.Settings.PathJava & "\Controlli") = False Then
                System.IO.Directory.CreateDirectory(My.Settings.PathJava & "\Controlli")
            End If
            If System.IO.Directory.Exists(My.Settings.PathJava & "\Controlli\" & codiceFornitura) = False Then
                System.IO.Directory.CreateDirectory(My.Settings.PathJava & "\Controlli\" & codiceFornitura)
            End If
            If Len(NomeFileControlli) = 0 Then
                MsgBox("Nessuno controllo trovato sul sito dell'agenzia delle entrate", vbInformation, "Controllo:")
                ControllaFile = False
                Exit Function
            End If
            ' Either missing jar triggers a full update that deletes and re-downloads both jars.
            ' If the first update leaves SuppTelem.jar in place, the second check is skipped.
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\" & NomeFileControlli) = False Then
                Call AggiornaControlli(codiceFornitura)
            End If
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\SuppTelem.jar") = False Then
                Call AggiornaControlli(codiceFornitura)
            End If
            ' AggiornaControlli reports failures only through message boxes, so the existence of
            ' the files is the only sign that it succeeded.
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\" & NomeFileControlli) = False Then
                MsgBox("Nessuno controllo trovato sul sito dell'agenzia delle entrate", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo:")
                ControllaFile = False
                Exit Function
            End If
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\SuppTelem.jar") = False Then
                MsgBox("Nessuno controllo trovato sul sito dell'agenzia delle entrate", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controllo:")
                ControllaFile = False
                Exit Function
            End If

            FaseDelControllo = "3"

            Dim nomeFileControllato As String
            Dim nomeFileControllato1 As String
            Dim estensioneDelFile As String
            ' The outputs take the input's base name inside PathRicevuteControlli. "C:\in\F.txt"
            ' with "C:\out" gives "C:\out\F.dgn" and "C:\out\F.dcm", and a name without an
            ' extension simply gets the suffix appended.
            nomeFileControllato = Path.GetFileName(NomeFileDaControlloare)
            nomeFileControllato1 = Path.GetFileName(NomeFileDaControlloare)
            estensioneDelFile = Path.GetExtension(NomeFileDaControlloare)
            If Len(estensioneDelFile) = 0 Then
                nomeFileControllato = PathRicevuteControlli & "\" & nomeFileControllato & ".dgn"
                nomeFileControllato1 = PathRicevuteControlli & "\" & nomeFileControllato1 & ".dcm"
            Else
                ' Replace changes every occurrence of the extension text in the name, not only the
                ' final one.
                nomeFileControllato = PathRicevuteControlli & "\" & Replace(nomeFileControllato, estensioneDelFile, ".dgn")
                nomeFileControllato1 = PathRicevuteControlli & "\" & Replace(nomeFileControllato1, estensioneDelFile, ".dcm")
            End If
            ' Outputs left by an earlier run are deleted first, so the existence tests after each
            ' Java step reflect this run only. Delete errors are ignored.
            If System.IO.File.Exists(nomeFileControllato) Then
                Try
                    Kill(nomeFileControllato)
                Catch ex As Exception
                End Try
            End If
            If System.IO.File.Exists(nomeFileControllato1) Then
                Try
                    Kill(nomeFileControllato1)
                Catch ex As Exception
                End Try
            End If
            ' Both batch files are rebuilt on each run. CreateText overwrites them even if these
            ' deletions fail.
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli\Controllo.bat") Then
                Try
                    Kill(My.Settings.PathJava & "\Controlli\Controllo.bat")
                Catch ex As Exception
                End Try
            End If
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli\Visualizza.bat") Then
                Try
                    Kill(My.Settings.PathJava & "\Controlli\Visualizza.bat")
                Catch ex As Exception
                End Try
            End If

            FaseDelControllo = "4"

            Dim stringa As String
            ' The batch expands %_JAVA_PATH% and %_CLASSPATH%. The Java heap runs from 30 MB to
            ' 800 MB, and the main class receives the input, .dgn and .dcm paths, each quoted so
            ' that spaces survive.
            stringa = "%_JAVA_PATH%\java  -ms30M  -mx800M  -cp  %_CLASSPATH% " & MainControllo & " """ & NomeFileDaControlloare & """ """ & nomeFileControllato & """ """ & nomeFileControllato1 & """"

            Dim NomeF As String
            Dim NomeFMemo As System.IO.StreamWriter
            NomeF = My.Settings.PathJava & "\Controlli\Controllo.bat"
            NomeFMemo = IO.File.CreateText(NomeF)
            NomeFMemo.WriteLine("@ECHO OFF")
            ' The runtime is expected at PathJava\jre7\bin.
            NomeFMemo.WriteLine("set _JAVA_PATH=" & My.Settings.PathJava & "\jre7\bin")
            ' The classpath joins SuppTelem.jar and the supply-specific jar, in that order,
            ' separated by a semicolon.
            NomeFMemo.WriteLine("set _CLASSPATH=" & My.Settings.PathJava & "\Controlli\" & codiceFornitura & "\SuppTelem.jar;" & My.Settings.PathJava & "\Controlli\" & codiceFornitura & "\" & NomeFileControlli & "")
            NomeFMemo.WriteLine(stringa)
            NomeFMemo.Flush()
            NomeFMemo.Close()
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli\Controllo.bat") Then

                Dim myProcess As Process
                Dim myProcessId As Integer

                ' The batch runs through the program and arguments named in the Interprete
                ' settings, with the quoted batch path added last. WaitForExit then blocks the
                ' calling thread until it finishes.
                myProcess = System.Diagnostics.Process.Start(My.Settings.Interprete, My.Settings.ArgomentiInterprete & " """ & My.Settings.PathJava & "\Controlli\Controllo.bat""")
                myProcessId = myProcess.Id

                ' tell it to wait for exit!!!
                myProcess.WaitForExit()
                Dim iExitCode As Integer = -1
                If myProcess.HasExited Then
                    iExitCode = myProcess.ExitCode
                End If
                ' Success of this step is judged only by whether the .dgn file exists after a
                ' one-second pause, not by the exit code.
                Thread.Sleep(1000)
                ' A missing .dgn does not stop the method here. The diagnostic step still runs,
                ' and the failure is reported at the common check below.
                If System.IO.File.Exists(nomeFileControllato) = False Then ControllaFile = False

            End If

            FaseDelControllo = "5"

            Dim stringa1 As String
            ' The diagnostic main class receives only the .dgn path. Its output is expected beside
            ' it as a .wri file.
            stringa1 = "%_JAVA_PATH%\java  -ms30M  -mx800M  -cp  %_CLASSPATH% " & MainDiagnostico & " """ & nomeFileControllato & """"

            Dim NomeWriDGN As String
            ' "C:\out\F.dgn" gives "C:\out\F.wri". Every ".dgn" in the full path is replaced.
            NomeWriDGN = Replace(nomeFileControllato, ".dgn", ".wri")

            Dim NomeF1 As String
            Dim NomeFMemo1 As System.IO.StreamWriter
            NomeF1 = My.Settings.PathJava & "\Controlli\Visualizza.bat"
            NomeFMemo1 = IO.File.CreateText(NomeF1)
            NomeFMemo1.WriteLine("@ECHO OFF")
            NomeFMemo1.WriteLine("set _JAVA_PATH=" & My.Settings.PathJava & "\jre7\bin")
            NomeFMemo1.WriteLine("set _CLASSPATH=" & My.Settings.PathJava & "\Controlli\" & codiceFornitura & "\SuppTelem.jar;" & My.Settings.PathJava & "\Controlli\" & codiceFornitura & "\" & NomeFileControlli & "")
            NomeFMemo1.WriteLine(stringa1)
            NomeFMemo1.Flush()
            NomeFMemo1.Close()

            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli\Visualizza.bat") Then
                Dim myProcess As Process
                Dim myProcessId As Integer

                myProcess = System.Diagnostics.Process.Start(My.Settings.Interprete, My.Settings.ArgomentiInterprete & " """ & My.Settings.PathJava & "\Controlli\Visualizza.bat""")
                myProcessId = myProcess.Id

                ' tell it to wait for exit!!!
                myProcess.WaitForExit()
                Dim iExitCode As Integer = -1
                If myProcess.HasExited Then
                    iExitCode = myProcess.ExitCode
                End If

                Thread.Sleep(1000)
                If System.IO.File.Exists(NomeWriDGN) = False Then ControllaFile = False
            End If

            ' A single message covers a failure in either the control step or the diagnostic step.
            If ControllaFile = False Then
                MsgBox("Controllo non riuscito fase visualizzazione", vbInformation, "Controllo:")
                Exit Function
            End If

            FaseDelControllo = "6"

            ' Reached only when both outputs exist. ApriWRI chooses the viewer.
            Call ApriWRI(NomeWriDGN)


        Catch ex As Exception
            ' Any exception, including a failed process start or a failed batch write, ends here
            ' with its message and a False result.
            MsgBox(ex.Message)
            ControllaFile = False
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the association table and both jars for one supply code from
    ''' My.Settings.SitoControlli. It returns nothing, so callers must re-check the files
    ''' afterwards.
    ''' </summary>
    Sub AggiornaControlli(ByVal codiceFornitura As String)
        Try
            ' The old JSON is deleted first, so the existence check below can only pass on a fresh
            ' download.
            If System.IO.File.Exists(My.Settings.PathJava & "\TabellaAssociazioniControlli.json") Then
                Kill(My.Settings.PathJava & "\TabellaAssociazioniControlli.json")
            End If

            ' A network or HTTP failure makes GetResponse throw. The outer Catch then shows the
            ' message and the whole update stops.
            Dim request As WebRequest = WebRequest.Create(My.Settings.SitoControlli & "/Documentazione/TabellaAssociazioniControlli.json")
            Using resposta = request.GetResponse()
                Using dataStream As New StreamReader(resposta.GetResponseStream())
                    Dim responseFromServer As String
                    responseFromServer = dataStream.ReadToEnd()
                    Dim NomeFileCSV As String
                    NomeFileCSV = My.Settings.PathJava & "\TabellaAssociazioniControlli.json"
                    System.IO.File.WriteAllText(NomeFileCSV, responseFromServer)
                End Using
            End Using

            If System.IO.File.Exists(My.Settings.PathJava & "\TabellaAssociazioniControlli.json") = False Then
                MsgBox("Impossibile scaricare il file TabellaAssociazioniControlli.json, verificare la connessione ad internet", vbInformation, "Controllo:")
                Exit Sub
            End If

            Dim myString As String
            myString = System.IO.File.ReadAllText(My.Settings.PathJava & "\TabellaAssociazioniControlli.json")
            ' A chain of text replacements turns each JSON object into semicolon-separated fields:
            ' supply code, description, link and the two main classes. It depends on the exact key
            ' order and spacing of the downloaded text, and rows come only from line breaks
            ' already present in it.
            myString = Replace(myString, "}", "")
            myString = Replace(myString, "{", "")
            myString = Replace(myString, """:""", ";")
            myString = Replace(myString, """", "")
            myString = Replace(myString, "codiceFornitura;", "")
            myString = Replace(myString, ",descrizione", "")
            myString = Replace(myString, ",link:", ";")
            myString = Replace(myString, "[", "")
            myString = Replace(myString, "]", "")
            myString = Replace(myString, ",mainControllo", "")
            myString = Replace(myString, ",mainDiagnostico", "")

            Dim FileMemo As IO.StreamWriter
            ' This overwrites the CSV that ControllaFile reads, so the next lookup sees the new
            ' table.
            FileMemo = IO.File.CreateText(My.Settings.PathJava & "\TabellaAssociazioniControlli.csv")
            FileMemo.WriteLine(myString)
            FileMemo.Flush()
            FileMemo.Close()
            Dim csv As Chilkat.Csv
            csv = New Chilkat.Csv
            csv.HasColumnNames = False
            csv.Delimiter = ";"
            Dim LinkControlli As String
            Dim NomeFileControlli As String
            LinkControlli = ""
            NomeFileControlli = ""
            Dim success As Boolean
            success = csv.LoadFile(My.Settings.PathJava & "\TabellaAssociazioniControlli.csv")
            If (success <> True) Then
                MsgBox(csv.LastErrorText)
                Exit Sub
            End If
            Dim NR As Integer
            Dim Conta As Integer
            NR = csv.NumRows
            For Conta = 0 To NR - 1
                If csv.GetCell(Conta, 0) = codiceFornitura Then
                    LinkControlli = csv.GetCell(Conta, 2)
                    NomeFileControlli = TogliBarreHTTP(LinkControlli)
                    Exit For
                End If
            Next Conta

            If System.IO.Directory.Exists(My.Settings.PathJava) = False Then
                System.IO.Directory.CreateDirectory(My.Settings.PathJava)
            End If
            If System.IO.Directory.Exists(My.Settings.PathJava & "\Controlli") = False Then
                System.IO.Directory.CreateDirectory(My.Settings.PathJava & "\Controlli")
            End If
            If System.IO.Directory.Exists(My.Settings.PathJava & "\Controlli\" & codiceFornitura) = False Then
                System.IO.Directory.CreateDirectory(My.Settings.PathJava & "\Controlli\" & codiceFornitura)
            End If
            ' This test uses the link, while ControllaFile tests the derived name. A link ending
            ' in "/" passes here but yields an empty file name.
            If Len(LinkControlli) = 0 Then
                MsgBox("Nessuno controllo trovato sul sito dell'agenzia delle entrate", vbInformation, "Controllo:")
                Exit Sub
            End If
            ' Both jars are deleted whenever present, so the download branches below always run.
            ' Kill throws if a file is locked, which aborts the update through the Catch.
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\" & NomeFileControlli) <> False Then
                Kill(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\" & NomeFileControlli)
            End If
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\SuppTelem.jar") <> False Then
                Kill(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\SuppTelem.jar")
            End If

            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\" & NomeFileControlli) = False Then
                ' DownloadFile blocks the calling thread, so the progress window is shown, kept on
                ' top and repainted beforehand. Otherwise it would stay blank while downloading.
                Dim frmdowload As New frmDownloadFile
                frmdowload.Show()
                frmdowload.TopMost = True
                frmdowload.Refresh()
                frmdowload.Label1.Refresh()
                My.Computer.Network.DownloadFile(LinkControlli, My.Settings.PathJava & "\Controlli\" & codiceFornitura & "\" & NomeFileControlli)
                frmdowload.Close()
                frmdowload.Dispose()
            End If
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\SuppTelem.jar") = False Then
                Dim frmdowload As New frmDownloadFile
                frmdowload.Show()
                frmdowload.TopMost = True
                frmdowload.Refresh()
                frmdowload.Label1.Refresh()
                ' SuppTelem.jar always comes from the same fixed path on the site, whatever the
                ' supply code.
                My.Computer.Network.DownloadFile(My.Settings.SitoControlli & "/SupportoTelematico/SuppTelem.jar", My.Settings.PathJava & "\Controlli\" & codiceFornitura & "\SuppTelem.jar")
                frmdowload.Close()
                frmdowload.Dispose()
            End If
            ' A download that leaves no file is reported here, naming the full local path.
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\" & NomeFileControlli) = False Then
                MsgBox("Impossibile scaricare il file " & My.Settings.PathJava & "\Controlli\" & codiceFornitura & "\" & NomeFileControlli & "", vbInformation, "Controllo:")
                Exit Sub
            End If
            If System.IO.File.Exists(My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\SuppTelem.jar") = False Then
                MsgBox("Impossibile scaricare il file " & My.Settings.PathJava & "\Controlli" & "\" & codiceFornitura & "\SuppTelem.jar", vbInformation, "Controllo:")
                Exit Sub
            End If
            ' Only reached when both jars are present.
            MsgBox("Aggiornamento terminato", vbInformation, "Controllo:")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
End Class
