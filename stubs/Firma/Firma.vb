' Stand-in for the digital signing programs (Dike, ArubaSign, FileProtector, FirmaCerta, a custom signer, Entratel-Multifile): signs into a CMS .p7m with the test certificate firma.pfx.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates

Module Firma
    ' PIN (password) of firma.pfx
    Private Const PinCertificato As String = "PROVA"

    ' The command lines the program runs (FirmaFile, FirmaMultiFile), the signed file being <file>.p7m:
    '   Dike:       Firma "file" "cartella" "log"      Dike 6: Firma -o SH_F -f "file"
    '   ArubaSign:  Firma "file"                        FileProtector: Firma -p7sign "file"
    '   FirmaCerta: Firma "file" 0 TargetDir="cartella" custom signer: Firma "file"
    '   Entratel-Multifile (prog/runFirma.bat): Firma -multifile <Entratel_MF_cartelle> <PIN>: every file of
    '   file_da_firmare is signed into file_firmati; a wrong PIN signs nothing.
    Function Main(ByVal args() As String) As Integer
        Dim Posizionali As New List(Of String)
        Dim Cartella As String = "", Registro As String = ""
        Try
            For i As Integer = 0 To args.Length - 1
                Dim A = Percorso(args(i))
                If A = "-o" Then
                    i += 1
                ElseIf A = "-f" Then
                    Posizionali.Add(Percorso(String.Join(" ", args.Skip(i + 1)).Trim(""""c)))
                    Exit For
                ElseIf A.StartsWith("TargetDir=", StringComparison.OrdinalIgnoreCase) Then
                    Cartella = A.Substring(10).Trim(""""c)
                ElseIf A = "-multifile" Then
                    Return FirmaCartella(Percorso(args(i + 1)), If(args.Length > i + 2, args(i + 2), ""))
                ElseIf A <> "-p7sign" Then
                    Posizionali.Add(A)
                End If
            Next
            If Posizionali.Count = 0 Then
                Console.WriteLine("Uso: Firma [-o comando -f | -p7sign] file [cartella [log]] [TargetDir=cartella] | Firma -multifile cartelle PIN")
                Return 2
            End If
            If Posizionali.Count > 1 AndAlso Directory.Exists(Posizionali(1)) Then Cartella = Posizionali(1)
            If Posizionali.Count > 2 Then Registro = Posizionali(2)
            Dim Firmato = FirmaFile(Posizionali(0), Cartella, PinCertificato)
            Scrivi(Registro, "Firmato " & Posizionali(0) & " in " & Firmato)
            Return 0
        Catch ex As Exception
            Scrivi(Registro, "Firma non eseguita: " & ex.Message)
            Return 1
        End Try
    End Function

    Private Function FirmaCartella(ByVal Cartelle As String, ByVal Pin As String) As Integer
        Dim DaFirmare = Path.Combine(Cartelle, "file_da_firmare"), Firmati = Path.Combine(Cartelle, "file_firmati")
        Try
            For Each NomeFile In Directory.GetFiles(DaFirmare)
                Scrivi("", "Firmato " & NomeFile & " in " & FirmaFile(NomeFile, Firmati, Pin))
            Next
            Return 0
        Catch ex As Exception
            Scrivi("", "Firma non eseguita: " & ex.Message)
            Return 1
        End Try
    End Function

    ' Signs the file into <cartella or its own folder>/<name>.p7m: CMS SignedData with the content attached, SHA-256.
    Private Function FirmaFile(ByVal NomeFile As String, ByVal Cartella As String, ByVal Pin As String) As String
        Dim Certificato As New X509Certificate2(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "firma.pfx"), Pin)
        Dim Cms As New SignedCms(New ContentInfo(File.ReadAllBytes(NomeFile)), False)
        Dim Firmatario As New CmsSigner(SubjectIdentifierType.IssuerAndSerialNumber, Certificato)
        Firmatario.DigestAlgorithm = New Oid("2.16.840.1.101.3.4.2.1")
        Firmatario.SignedAttributes.Add(New Pkcs9SigningTime(Date.Now))
        Cms.ComputeSignature(Firmatario, True)
        Dim Uscita = Path.Combine(If(Cartella = "", Path.GetDirectoryName(Path.GetFullPath(NomeFile)), Cartella), Path.GetFileName(NomeFile) & ".p7m")
        ' Written under another name first: whoever waits for the .p7m never reads half of it.
        File.WriteAllBytes(Uscita & ".tmp", Cms.Encode())
        If File.Exists(Uscita) Then File.Delete(Uscita)
        File.Move(Uscita & ".tmp", Uscita)
        Return Uscita
    End Function

    ' The program passes Windows paths (backslashes); on Unix they become '/'.
    Private Function Percorso(ByVal Testo As String) As String
        Return If(Path.DirectorySeparatorChar = "/"c, Testo.Replace("\"c, "/"c), Testo)
    End Function

    Private Sub Scrivi(ByVal Registro As String, ByVal Riga As String)
        Console.WriteLine(Riga)
        If Registro <> "" Then File.AppendAllText(Registro, Date.Now & " " & Riga & Environment.NewLine)
    End Sub
End Module
