' Stands in for the tax agency's Java control software, with the cmd and java that run it: it reads the .bat the library writes.
Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports System.Xml

Module ControlliAgenzia
    Private ReadOnly Variabili As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ClassPath As String() = {}

    ' Argument: the .bat. Its lines "set NOME=valore" and %NOME% work as in cmd; the command must be java.
    Function Main(ByVal args() As String) As Integer
        Dim Esito As Integer = 0
        For Each Riga In File.ReadAllLines(Percorso(args(0)))
            Riga = Riga.Trim()
            If Riga = "" OrElse Riga.StartsWith("@") OrElse Riga.ToUpper().StartsWith("REM ") Then Continue For
            For Each V In Variabili
                Riga = Riga.Replace("%" & V.Key & "%", V.Value)
            Next
            If Riga.ToLower().StartsWith("set ") AndAlso Riga.Contains("=") Then
                Variabili(Riga.Substring(4, Riga.IndexOf("=") - 4).Trim()) = Riga.Substring(Riga.IndexOf("=") + 1)
                Continue For
            End If
            Dim Parole = Regex.Matches(Riga, """([^""]*)""|(\S+)").Cast(Of Match).Select(Function(m) If(m.Groups(1).Success, m.Groups(1).Value, m.Value)).ToList()
            If Path.GetFileNameWithoutExtension(Percorso(Parole(0))).ToLower() <> "java" Then
                Console.Error.WriteLine("'" & Parole(0) & "' non è riconosciuto come comando.")
                Return 9009
            End If
            Esito = Java(Parole.Skip(1).ToList())
        Next
        Return Esito
    End Function

    ' java [-opzioni] [-cp classpath] classe argomenti: the class is looked up in the jars of the classpath.
    Function Java(ByVal Parole As List(Of String)) As Integer
        Dim I As Integer = 0
        Do While I < Parole.Count AndAlso Parole(I).StartsWith("-")
            If Parole(I) = "-cp" OrElse Parole(I) = "-classpath" Then I += 1 : ClassPath = Parole(I).Split(";"c)
            I += 1
        Loop
        Dim Classe = Voce(Parole(I).Replace(".", "/") & ".class")
        If Classe Is Nothing Then
            Console.Error.WriteLine("Errore: impossibile trovare o caricare la classe principale " & Parole(I))
            Return 1
        End If
        Dim Argomenti = Parole.Skip(I + 1).Select(AddressOf Percorso).ToList()
        If Classe("tipo") = "controllo" Then Return Controlla(Classe, Argomenti(0), Argomenti(1), Argomenti(2))
        Return Diagnostica(Argomenti(0))
    End Function

    ' The control: the file must be well-formed XML whose root is the one the module expects.
    ' Writes the diagnostic (.dgn) and, for a conforming file, the checked document (.dcm).
    Function Controlla(ByVal Classe As Dictionary(Of String, String), ByVal FileIn As String, ByVal Dgn As String, ByVal Dcm As String) As Integer
        Dim Errori As New List(Of String)
        Try
            Dim Documento As New XmlDocument
            Documento.Load(FileIn)
            Dim Nodo = Documento.DocumentElement
            If Nodo.LocalName <> Classe("radice") OrElse Nodo.NamespaceURI <> Classe("namespace") Then
                Errori.Add("E002=" & Nodo.NamespaceURI & ":" & Nodo.LocalName & " (atteso " & Classe("namespace") & ":" & Classe("radice") & ")")
            End If
        Catch ex As XmlException
            Errori.Add("E001=" & ex.Message)
        Catch ex As IOException
            Errori.Add("E003=" & ex.Message)
        End Try
        Dim Righe As New List(Of String) From {"FILE=" & FileIn, "ESITO=" & If(Errori.Count = 0, "OK", "SCARTATO")}
        Righe.AddRange(Errori)
        File.WriteAllLines(Dgn, Righe)
        If Errori.Count = 0 Then File.Copy(FileIn, Dcm, True)
        Return 0
    End Function

    ' The diagnostic: turns the .dgn into the readable result (.wri beside it), with the support library's messages.
    Function Diagnostica(ByVal Dgn As String) As Integer
        Dim Messaggi = Voce("it/controlli/supporto/messaggi.properties")
        Dim Dati = Proprieta(File.ReadAllText(Dgn))
        Dim Testo As New List(Of String) From {Messaggi("TITOLO"), "", Messaggi("FILE") & ": " & Dati("FILE"), Messaggi(Dati("ESITO"))}
        For Each Errore In File.ReadAllLines(Dgn).Where(Function(r) r Like "E###=*")
            Dim Codice = Errore.Substring(0, Errore.IndexOf("="))
            Testo.Add(Codice & " " & Messaggi(Codice) & ": " & Errore.Substring(Codice.Length + 1))
        Next
        File.WriteAllLines(Path.ChangeExtension(Dgn, ".wri"), Testo)
        Return 0
    End Function

    ' An entry of the jars on the classpath, read as "chiave=valore" lines; Nothing if no jar holds it.
    Function Voce(ByVal Nome As String) As Dictionary(Of String, String)
        For Each Jar In ClassPath.Select(AddressOf Percorso).Where(AddressOf File.Exists)
            Using Archivio = ZipFile.OpenRead(Jar)
                Dim Elemento = Archivio.GetEntry(Nome)
                If Elemento IsNot Nothing Then
                    Using Lettore As New StreamReader(Elemento.Open())
                        Return Proprieta(Lettore.ReadToEnd())
                    End Using
                End If
            End Using
        Next
        Return Nothing
    End Function

    Function Proprieta(ByVal Testo As String) As Dictionary(Of String, String)
        Dim Valori As New Dictionary(Of String, String)
        For Each Riga In Testo.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(r) r.Contains("=") AndAlso Not r.StartsWith("#"))
            Valori(Riga.Substring(0, Riga.IndexOf("="))) = Riga.Substring(Riga.IndexOf("=") + 1)
        Next
        Return Valori
    End Function

    ' The .bat's Windows paths on this machine.
    Function Percorso(ByVal Nome As String) As String
        Return Nome.Replace("\"c, Path.DirectorySeparatorChar)
    End Function
End Module
