Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The program's forms and modules share one database connection (basModulo.Base): tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What frmStart does after the licence check, on a new database made from the shipped schema in a temp
''' folder; and the answers to the message boxes the program shows (read and closed by a timer).
''' </summary>
Public Class Ambiente
    Implements IDisposable

    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "est2021" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Db As String = Path.Combine(Cartella, "Dati2021.mdb")
    ''' <summary>Texts of the message boxes shown, in order ("title: text").</summary>
    Public ReadOnly Messaggi As New List(Of String)
    ''' <summary>Answers for the next message boxes (DialogResult), in order; with none left, the box's default.</summary>
    Public ReadOnly Risposte As New Queue(Of DialogResult)
    Private WithEvents Orologio As New Timer With {.Interval = 50, .Enabled = True}

    Public Shared ReadOnly Radice As String = TrovaRadice()
    Private ReadOnly ConnessionePrima As String
    ''' <summary>The windows QuandoAperto waited for in vain, and its waits.</summary>
    Private Shared ReadOnly Scaduti As New List(Of String)
    Private Shared ReadOnly Attese As New List(Of Timer)

    Private Shared Function TrovaRadice() As String
        Dim r As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(r, "002_Esterometro2021"))
            r = Path.GetDirectoryName(r.TrimEnd("/"c))
        End While
        Return r
    End Function

    Public Sub New()
        ' frmStart_Load: Italian culture with fixed separators.
        Dim Cultura As New Globalization.CultureInfo("it-IT")
        Cultura.NumberFormat.CurrencyDecimalSeparator = ","
        Cultura.NumberFormat.CurrencyGroupSeparator = "."
        Cultura.NumberFormat.NumberDecimalSeparator = ","
        Cultura.NumberFormat.NumberGroupSeparator = "."
        Cultura.DateTimeFormat.DateSeparator = "/"
        Cultura.DateTimeFormat.TimeSeparator = ":"
        Threading.Thread.CurrentThread.CurrentCulture = Cultura
        Scaduti.Clear()
        Directory.CreateDirectory(Cartella)
        ' A user's desktop folder: Mono's file dialogs refuse any file while they show a missing folder (their last, Desktop).
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Sqlite(Db, ".read '" & Path.Combine(Radice, "002_Esterometro2021", "src", "Dati2021.sql") & "'")
        ConnessionePrima = GetSetting("Esterometro2021", "Costanti", "Connessione", "")
        SaveSetting("Esterometro2021", "Costanti", "Connessione", Db)
        ' frmStart.EseguiProgramma from the connection string on, past PrimoControlloLicenza.
        ChiudiBase()
        ConnessioneVista = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & Db & ";" & "Mode=ReadWrite|Share Deny None;" & "Persist Security Info=False;" & "Jet OLEDB:Database Password=DATABASE_PASSWORD;"
        Base.ConnectionString = ConnessioneVista
        CartellaLocale = Cartella
        PathAllegati = Cartella & "\Allegati"
        For Each Sotto In {"", "\Filexml", "\Filezip", "\Filefirmati"}
            Directory.CreateDirectory((PathAllegati & Sotto).Replace("\", "/"))
        Next
        Base.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        Base.Open()
        VerificaProgrammaFirma()
        Assert.True(Conversioni())
    End Sub

    ''' <summary>Runs a statement or query on the database with the sqlite3 tool; returns its output.</summary>
    Public Shared Function Sqlite(ByVal File As String, ByVal Comando As String) As String
        Return Ambiente.Comando("sqlite3", """" & File & """ """ & Comando.Replace("""", "\""") & """")
    End Function

    Public Function Sql(ByVal Comando As String) As String
        Return Sqlite(Db, Comando)
    End Function

    ''' <summary>Pumps messages until the condition holds (at most 20 s).</summary>
    Public Shared Sub Attendi(ByVal Condizione As Func(Of Boolean))
        Dim Limite As Date = Now.AddSeconds(20)
        While Not Condizione()
            Assert.True(Now < Limite, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Public Shared Function Controllo(Of T As Control)(ByVal Modulo As Form, ByVal Nome As String) As T
        Return CType(Modulo.Controls.Find(Nome, True)(0), T)
    End Function

    ''' <summary>The program's default form instances (My.Forms).</summary>
    Friend Shared ReadOnly Property F As Global.Esterometro2021.My.MyProject.MyForms
        Get
            Return Global.Esterometro2021.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Calls a (private) method of the object, as its event does.</summary>
    Public Shared Function Invoca(ByVal Oggetto As Object, ByVal Metodo As String, ParamArray Argomenti() As Object) As Object
        Return Oggetto.GetType().GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Oggetto, Argomenti)
    End Function

    ''' <summary>Runs the action on the window of type T once it is shown (the caller then opens it modally). A window
    ''' not shown within 20 s, or still shown 20 s after the action, fails the test: the dialogs then open are closed so
    ''' that the caller goes on, and Dispose reports it.</summary>
    Public Shared Sub QuandoAperto(Of T As Form)(ByVal Azione As Action(Of T), Optional ByVal Quale As Func(Of T, Boolean) = Nothing)
        Dim Limite As Date = Now.AddSeconds(20)
        Dim Aperto As T = Nothing
        Dim Orologio As New Timer With {.Interval = 50}
        AddHandler Orologio.Tick, Sub()
                                      If Aperto Is Nothing Then
                                          Aperto = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso (Quale Is Nothing OrElse Quale(x)))
                                          If Aperto Is Nothing AndAlso Now < Limite Then Return
                                          If Aperto Is Nothing Then Scaduti.Add(GetType(T).Name & " not shown") : ChiudiDialoghi(Orologio) : Return
                                          Orologio.Stop()
                                          Try
                                              Azione(Aperto)
                                          Finally
                                              Limite = Now.AddSeconds(20)
                                              Orologio.Start()
                                          End Try
                                      ElseIf Aperto.IsDisposed OrElse Not Aperto.Visible OrElse Not Aperto.Modal Then
                                          Orologio.Dispose()
                                      ElseIf Now > Limite Then
                                          Scaduti.Add(Aperto.Text & " still open")
                                          ChiudiDialoghi(Orologio)
                                      End If
                                  End Sub
        Attese.Add(Orologio)
        Orologio.Start()
    End Sub

    ' Ends the waiting: closes the dialogs open, so that their callers go on.
    Private Shared Sub ChiudiDialoghi(ByVal Orologio As Timer)
        Orologio.Dispose()
        For Each D As Form In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Modal).ToList()
            D.Close()
        Next
    End Sub

    ' Mono's file dialog: gets the file and is confirmed.
    Public Shared Function Scegli(ByVal File As String) As Action(Of Form)
        Return Sub(Fm)
                   Dim Dlg As Object = Campo(Fm, "owner")
                   CType(Campo(Dlg, "fileNameComboBox"), ComboBox).Text = File
                   CType(Campo(Dlg, "openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    Private Shared Function Campo(ByVal O As Object, ByVal Nome As String) As Object
        Dim T As Type = O.GetType()
        While T.GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            T = T.BaseType
        End While
        Return T.GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(O)
    End Function

    ' The pages the form's print document makes (what its print preview shows).
    Public Shared Function Pagine(ByVal f As Form) As Integer
        Dim Documento = CType(f.GetType().GetProperty("printDocument", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Drawing.Printing.PrintDocument)
        Dim Anteprima As New Drawing.Printing.PreviewPrintController
        Documento.PrintController = Anteprima
        Documento.Print()
        Return Anteprima.GetPreviewPageInfo().Length
    End Function

    ''' <summary>"Stampa" of the print preview, the printer dialog confirmed: the text of the PDF that the printer (CUPS-PDF,
    ''' in the PDF folder of the user's home) makes of the job.</summary>
    Public Shared Function Stampa(ByVal Anteprima As Form) As String
        Dim Cartella As String = Path.Combine(File.ReadAllLines("/etc/passwd").Select(Function(r) r.Split(":"c)).First(Function(c) c(0) = Environment.UserName)(5), "PDF")
        Dim Prima As String() = If(Directory.Exists(Cartella), Directory.GetFiles(Cartella, "*.pdf"), {})
        Dim Pdf As String = Nothing
        QuandoAperto(Of Form)(Sub(Fm) CType(Fm.AcceptButton, Button).PerformClick(), Function(Fm) Fm.GetType().Name = "DialogForm" AndAlso TypeOf Campo(Fm, "owner") Is PrintDialog)
        Dim Barra = CType(Anteprima.Controls.Find("ToolStrip1", True)(0), ToolStrip)
        Invoca(Anteprima, "ToolStrip1_ItemClicked", Barra, New ToolStripItemClickedEventArgs(Barra.Items("tsbStampa")))
        Attendi(Function()
                    Pdf = If(Directory.Exists(Cartella), Directory.GetFiles(Cartella, "*.pdf").Except(Prima).FirstOrDefault(), Nothing)
                    Return Pdf IsNot Nothing AndAlso Comando("lpstat", "-o") = ""
                End Function)
        Return Comando("pdftotext", "-layout """ & Pdf & """ -")
    End Function

    ''' <summary>Runs a program; returns its output.</summary>
    Private Shared Function Comando(ByVal Programma As String, ByVal Argomenti As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(Programma, Argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Testo As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Testo.Trim()
        End Using
    End Function

    Private Sub Orologio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Orologio.Tick
        For Each F As Form In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Messaggi.Add(F.Text & ": " & CStr(F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)))
            If Risposte.Count > 0 Then
                F.DialogResult = Risposte.Dequeue()
            Else
                F.Close()
            End If
        Next
    End Sub

    Private Shared Sub ChiudiBase()
        Try
            Base.Close()
        Catch
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Orologio.Dispose()
        For Each Attesa As Timer In Attese
            Attesa.Dispose()
        Next
        Attese.Clear()
        For Each F As Form In Application.OpenForms.OfType(Of Form)().ToList()
            F.Dispose()
        Next
        ChiudiBase()
        SaveSetting("Esterometro2021", "Costanti", "Connessione", ConnessionePrima)
        Try
            Directory.Delete(Cartella, True)
        Catch
        End Try
        Assert.True(Scaduti.Count = 0, String.Join(", ", Scaduti) & " (messages: " & String.Join(" | ", Messaggi) & ")")
    End Sub
End Class
