' Stands in for the tax agency's download site of the telematic controls (control table and control modules), on 127.0.0.1.
Imports System.IO
Imports System.IO.Compression
Imports System.Net

Module SitoAgenzia
    Const Radice As String = "/telematicoControlliAssoSoftware/"

    ' Argument: the port. Serves the files under dati/ (a folder named *.jar is served as that archive);
    ' {SITO} in the control table becomes this site's own address.
    Sub Main(ByVal args() As String)
        Dim Porta As String = If(args.Length > 0, args(0), "8712")
        Dim Dati As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dati")
        Dim Ascolto As New HttpListener
        Ascolto.Prefixes.Add("http://127.0.0.1:" & Porta & "/")
        Ascolto.Start()
        Console.WriteLine("http://127.0.0.1:" & Porta & Radice.TrimEnd("/"c))
        Do
            Dim Richiesta = Ascolto.GetContext()
            Dim Risposta = Richiesta.Response
            Try
                Dim Percorso As String = Uri.UnescapeDataString(Richiesta.Request.Url.AbsolutePath)
                Dim Contenuto As Byte() = Nothing
                If Percorso.StartsWith(Radice) AndAlso Not Percorso.Contains("..") Then
                    Dim Locale As String = Path.Combine(Dati, Percorso.Substring(Radice.Length).Replace("/"c, Path.DirectorySeparatorChar))
                    If Directory.Exists(Locale) AndAlso Locale.EndsWith(".jar") Then
                        Contenuto = Archivio(Locale)
                    ElseIf File.Exists(Locale) Then
                        Contenuto = File.ReadAllBytes(Locale)
                        ' {SITO} becomes the address the request came in on (http, host and port),
                        ' so the control table sends the client back to this local site for the
                        ' modules, not to the agency's own server.
                        If Locale.EndsWith(".json") Then Contenuto = Text.Encoding.UTF8.GetBytes(File.ReadAllText(Locale).Trim().Replace("{SITO}", "http://" & Richiesta.Request.Url.Authority & Radice.TrimEnd("/"c)))
                    End If
                End If
                Console.WriteLine(Richiesta.Request.HttpMethod & " " & Percorso & If(Contenuto Is Nothing, " 404", " 200"))
                If Contenuto Is Nothing Then
                    Risposta.StatusCode = 404
                Else
                    Risposta.OutputStream.Write(Contenuto, 0, Contenuto.Length)
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Risposta.StatusCode = 500
            End Try
            Risposta.Close()
        Loop
    End Sub

    Function Archivio(ByVal Cartella As String) As Byte()
        Using Memoria As New MemoryStream
            Using Zip As New ZipArchive(Memoria, ZipArchiveMode.Create, True)
                For Each F In Directory.GetFiles(Cartella, "*", SearchOption.AllDirectories)
                    Zip.CreateEntryFromFile(F, F.Substring(Cartella.Length + 1).Replace(Path.DirectorySeparatorChar, "/"c))
                Next
            End Using
            Return Memoria.ToArray()
        End Using
    End Function
End Module
