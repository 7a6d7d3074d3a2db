''' <summary>
''' Helpers for opening control results. TogliBarreHTTP turns a link into its last path segment,
''' which callers use as a local file name. ApriWRI shows a report in WordPad or, if WordPad is
''' absent, in a text form, and falls back on ApriLink, which starts a file through the shell.
''' </summary>
Module basCostanti

    Public FaseDownload As Boolean = False

    Function TogliBarreHTTP(ByVal NomeF As String) As String

        NomeF = Replace(NomeF, "http://", "")
        Dim StasrMax As Integer = 1
        Dim PosBarra As Integer
        PosBarra = InStr(StasrMax, NomeF, "/")
        If PosBarra > 0 Then
            Do Until PosBarra = 0
                PosBarra = InStr(StasrMax, NomeF, "/")
                If PosBarra > 0 Then
                    StasrMax = PosBarra + 1
                End If
                If StasrMax > Len(NomeF) Then PosBarra = 0
            Loop
            TogliBarreHTTP = Trim(Mid(NomeF, StasrMax, 255))
        Else
            TogliBarreHTTP = NomeF
        End If

    End Function

    Sub ApriLink(ByVal ILink As String, Optional ByVal Argomento As String = "")

        Dim NuovoP As Process = New Process
        Dim DirSYS As String
        DirSYS = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
        Try
            NuovoP.StartInfo.FileName = ILink
            NuovoP.StartInfo.Arguments = Argomento
            NuovoP.StartInfo.UseShellExecute = True
            NuovoP.Start()
            Exit Sub
        Catch ex As Exception
            ' When the shell cannot start the target, the Windows "Open with" dialog is offered
            ' instead. An error here reaches the caller.
            NuovoP.StartInfo.FileName = "rundll32.exe"
            NuovoP.StartInfo.Arguments = "shell32.dll,OpenAs_RunDLL " & ILink
            NuovoP.Start()
        Finally
            NuovoP.Dispose()
        End Try
    End Sub

    Public Sub ApriWRI(ByVal NomeFileWRI As String)

        Try
            Dim NF As String
            NF = System.Environment.GetEnvironmentVariable("ProgramFiles") & "\Windows NT\Accessories\Wordpad.exe"
            If System.IO.File.Exists(NF) = True Then
                ApriLink(NF, NomeFileWRI)
            Else
                Dim frmEsito As New frmRicevuta
                frmEsito.lblFile.Text = NomeFileWRI
                frmEsito.txtEsito.Text = System.IO.File.ReadAllText(NomeFileWRI)
                frmEsito.Show()
            End If
        Catch ex As Exception
            Try
                ApriLink(NomeFileWRI)
            Catch ex1 As Exception
            End Try
        End Try

    End Sub


End Module
