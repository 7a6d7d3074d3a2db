' Stands in for Chilkat.Zip (ChilkatDotNet48): zip archives over System.IO.Compression, 30-day trial unlock.
Imports System.IO
Imports System.IO.Compression

Namespace Chilkat

    ''' <summary>
    ''' These arguments carry no percentage and no abort flag. Chilkat's arguments report the
    ''' percent done and let the handler abort.
    ''' </summary>
    Public Class PercentDoneEventArgs
        Inherits EventArgs
    End Class

    Public Class Zip
        Public Event OnPercentDone(ByVal sender As Object, ByVal args As PercentDoneEventArgs)
        Public Property EnableEvents As Boolean
        Private Errore As String = ""
        Public ReadOnly Property LastErrorText As String
            Get
                Return Errore
            End Get
        End Property

        Private Const GiorniProva As Integer = 30
        Private Sbloccato As Boolean
        Private NomeFile As String = ""
        Private ReadOnly Voci As New List(Of KeyValuePair(Of String, String)) ' nome nell'archivio, file su disco

        ' No purchased code exists: any code begins the 30-day trial on first use, and refuses after it.
        Public Function UnlockComponent(ByVal unlockCode As String) As Boolean
            Try
                Dim Cartella As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Chilkat")
                Dim FileProva As String = Path.Combine(Cartella, "ZipTrial.txt")
                If Not File.Exists(FileProva) Then
                    Directory.CreateDirectory(Cartella)
                    File.WriteAllText(FileProva, Date.Today.ToString("yyyy-MM-dd"))
                End If
                Dim Inizio As Date = Date.ParseExact(File.ReadAllText(FileProva).Trim(), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                Sbloccato = (Date.Today - Inizio).TotalDays < GiorniProva
                Errore = If(Sbloccato, "", "UnlockComponent: the 30-day trial period has expired (began " & Inizio.ToString("yyyy-MM-dd") & ").")
            Catch ex As Exception
                Sbloccato = False
                Errore = "UnlockComponent: " & ex.Message
            End Try
            Return Sbloccato
        End Function

        Public Function NewZip(ByVal zipPath As String) As Boolean
            NomeFile = zipPath
            Voci.Clear()
            Return True
        End Function

        ' A folder adds its files (and, with recurse, its subfolders') under names relative to it;
        ' otherwise the last part of the path is a file pattern.
        Public Function AppendFiles(ByVal filePattern As String, ByVal recurse As Boolean) As Boolean
            Dim Radice As String = filePattern
            Dim Modello As String = "*"
            If Not Directory.Exists(Radice) Then
                Radice = Path.GetDirectoryName(filePattern)
                Modello = Path.GetFileName(filePattern)
            End If
            If String.IsNullOrEmpty(Radice) OrElse Not Directory.Exists(Radice) Then
                Errore = "AppendFiles: directory not found: " & filePattern
                Return False
            End If
            Dim Base As String = Path.GetFullPath(Radice).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            For Each f As String In Directory.GetFiles(Radice, Modello, If(recurse, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                Voci.Add(New KeyValuePair(Of String, String)(Path.GetFullPath(f).Substring(Base.Length).Replace(Path.DirectorySeparatorChar, "/"c), f))
            Next
            Return True
        End Function

        Public Function WriteZipAndClose() As Boolean
            If Not Sbloccato Then Return Rifiuta()
            Try
                Using Archivio As New ZipArchive(New FileStream(NomeFile, FileMode.Create), ZipArchiveMode.Create)
                    For i As Integer = 0 To Voci.Count - 1
                        Archivio.CreateEntryFromFile(Voci(i).Value, Voci(i).Key)
                        Avanzamento(i, Voci.Count)
                    Next
                End Using
                Voci.Clear()
                Return True
            Catch ex As Exception
                Errore = "WriteZipAndClose: " & ex.Message
                Return False
            End Try
        End Function

        Public Function OpenZip(ByVal zipPath As String) As Boolean
            Try
                ZipFile.OpenRead(zipPath).Dispose()
                NomeFile = zipPath
                Return True
            Catch ex As Exception
                Errore = "OpenZip: " & ex.Message
                Return False
            End Try
        End Function

        ' Returns the number of files written, or -1 on failure. Existing files are overwritten.
        Public Function Unzip(ByVal dirPath As String) As Integer
            If Not Sbloccato Then
                Rifiuta()
                Return -1
            End If
            Try
                Dim Conta As Integer = 0
                Using Archivio As ZipArchive = ZipFile.OpenRead(NomeFile)
                    Dim Base As String = Path.GetFullPath(dirPath).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
                    For i As Integer = 0 To Archivio.Entries.Count - 1
                        Dim Voce As ZipArchiveEntry = Archivio.Entries(i)
                        Dim Destinazione As String = Path.GetFullPath(Path.Combine(Base, Voce.FullName))
                        If Not Destinazione.StartsWith(Base) Then Throw New IOException("entry outside the folder: " & Voce.FullName)
                        Directory.CreateDirectory(Path.GetDirectoryName(Destinazione))
                        If Voce.Name <> "" Then
                            Voce.ExtractToFile(Destinazione, True)
                            Conta += 1
                        End If
                        Avanzamento(i, Archivio.Entries.Count)
                    Next
                End Using
                Return Conta
            Catch ex As Exception
                Errore = "Unzip: " & ex.Message
                Return -1
            End Try
        End Function

        Private Function Rifiuta() As Boolean
            If Errore = "" Then Errore = "Component not unlocked: call UnlockComponent first."
            Return False
        End Function

        ' One event for each whole percent reached.
        Private Sub Avanzamento(ByVal Fatti As Integer, ByVal Totale As Integer)
            If Not EnableEvents Then Exit Sub
            Dim Prima As Integer = Fatti * 100 \ Totale
            For p As Integer = Prima + 1 To (Fatti + 1) * 100 \ Totale
                RaiseEvent OnPercentDone(Me, New PercentDoneEventArgs)
            Next
        End Sub
    End Class

End Namespace
