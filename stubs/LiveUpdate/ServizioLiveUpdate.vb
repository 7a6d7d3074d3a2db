' Stand-in for the live-update web service (ServizioLiveUpdate, SOAP at http://tempuri.org/): answers RestituisciDataset from its own Release table.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace LiveUpdate

    ' The service: its Release table is loaded from a tab-separated file (header line with the column names
    ' NomeProgramma, RelDisponibile, URLAggiornamento, DataInizioValidita yyyy-MM-dd, Priorita).
    Public Class ServizioLiveUpdate
        Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
        Private Const TempuriNs As String = "http://tempuri.org/"
        Private ReadOnly _release As DataTable
        Private ReadOnly _listener As New HttpListener()

        Public Sub New(ByVal fileRelease As String)
            _release = New DataTable("Release")
            _release.Columns.Add("NomeProgramma", GetType(String))
            _release.Columns.Add("RelDisponibile", GetType(Long))
            _release.Columns.Add("URLAggiornamento", GetType(String))
            _release.Columns.Add("DataInizioValidita", GetType(Date))
            _release.Columns.Add("Priorita", GetType(Integer))
            Dim righe() As String = IO.File.ReadAllLines(fileRelease)
            Dim nomi() As String = righe(0).Split(ControlChars.Tab)
            For i As Integer = 1 To righe.Length - 1
                If righe(i).Trim = "" Then Continue For
                Dim campi() As String = righe(i).Split(ControlChars.Tab)
                Dim dr As DataRow = _release.NewRow()
                For c As Integer = 0 To Math.Min(nomi.Length, campi.Length) - 1
                    Dim col As DataColumn = _release.Columns(nomi(c).Trim)
                    If col.DataType Is GetType(Date) Then
                        dr(col) = Date.ParseExact(campi(c).Trim, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                    Else
                        dr(col) = Convert.ChangeType(campi(c).Trim, col.DataType, Globalization.CultureInfo.InvariantCulture)
                    End If
                Next
                _release.Rows.Add(dr)
            Next
        End Sub

        Public Sub Avvia(ByVal porta As Integer)
            _listener.Prefixes.Add("http://127.0.0.1:" & porta & "/")
            _listener.Start()
            _listener.BeginGetContext(AddressOf Richiesta, Nothing)
        End Sub

        Public Sub Ferma()
            _listener.Close()
        End Sub

        Private Sub Richiesta(ByVal ar As IAsyncResult)
            Dim ctx As HttpListenerContext
            Try
                ctx = _listener.EndGetContext(ar)
                _listener.BeginGetContext(AddressOf Richiesta, Nothing)
            Catch
                Return
            End Try
            Dim risposta As String
            Try
                Dim doc As New XmlDocument()
                doc.Load(ctx.Request.InputStream)
                Dim ns As New XmlNamespaceManager(doc.NameTable)
                ns.AddNamespace("t", TempuriNs)
                Dim op As XmlNode = doc.SelectSingleNode("//t:RestituisciDataset", ns)
                If op Is Nothing Then Throw New InvalidOperationException("Operazione non gestita")
                Dim ds As DataSet = RestituisciDataset(op.SelectSingleNode("t:Qry", ns).InnerText, op.SelectSingleNode("t:Tabella", ns).InnerText)
                risposta = Busta(Sub(xw)
                                     xw.WriteStartElement("RestituisciDatasetResponse", TempuriNs)
                                     xw.WriteStartElement("RestituisciDatasetResult", TempuriNs)
                                     ds.WriteXmlSchema(xw)
                                     ds.WriteXml(xw, XmlWriteMode.DiffGram)
                                     xw.WriteEndElement()
                                     xw.WriteEndElement()
                                 End Sub)
                ctx.Response.StatusCode = 200
            Catch ex As Exception
                risposta = Busta(Sub(xw)
                                     xw.WriteStartElement("soap", "Fault", SoapNs)
                                     xw.WriteElementString("faultcode", "soap:Server")
                                     xw.WriteElementString("faultstring", ex.Message)
                                     xw.WriteEndElement()
                                 End Sub)
                ctx.Response.StatusCode = 500
            End Try
            Dim b() As Byte = Encoding.UTF8.GetBytes(risposta)
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.ContentLength64 = b.Length
            ctx.Response.OutputStream.Write(b, 0, b.Length)
            ctx.Response.Close()
        End Sub

        Private Shared Function Busta(ByVal corpo As Action(Of XmlWriter)) As String
            Dim sb As New StringBuilder()
            Using xw As XmlWriter = XmlWriter.Create(sb, New XmlWriterSettings() With {.OmitXmlDeclaration = True})
                xw.WriteStartElement("soap", "Envelope", SoapNs)
                xw.WriteStartElement("soap", "Body", SoapNs)
                corpo(xw)
                xw.WriteEndElement()
                xw.WriteEndElement()
            End Using
            Return "<?xml version=""1.0"" encoding=""utf-8""?>" & sb.ToString()
        End Function

        ' Runs "SELECT * FROM Release [WHERE <condition>] [ORDER BY <columns>]" on the Release table; the condition
        ' is read as an ADO.NET expression (strings in '', dates in #MM/dd/yyyy#, AND/OR, comparisons).
        Private Function RestituisciDataset(ByVal Qry As String, ByVal Tabella As String) As DataSet
            Dim m As Match = Regex.Match(Qry, "^\s*SELECT\s+\*\s+FROM\s+(\w+)(?:\s+WHERE\s+(.*?))?(?:\s+ORDER\s+BY\s+(.*?))?\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New ArgumentException("Query non gestita: " & Qry)
            If Not String.Equals(m.Groups(1).Value, _release.TableName, StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("Tabella sconosciuta: " & m.Groups(1).Value)
            Dim ds As New DataSet("NewDataSet")
            Dim t As DataTable = _release.Clone()
            t.TableName = Tabella
            For Each dr As DataRow In _release.Select(m.Groups(2).Value, m.Groups(3).Value)
                t.ImportRow(dr)
            Next
            t.AcceptChanges()
            ds.Tables.Add(t)
            Return ds
        End Function
    End Class

    Module Programma
        ' LiveUpdate.exe [port (8086)] [release file (Release.txt beside the program)]
        Sub Main(ByVal args() As String)
            Dim porta As Integer = If(args.Length > 0, CInt(args(0)), 8086)
            Dim file As String = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Release.txt"))
            Dim s As New ServizioLiveUpdate(file)
            s.Avvia(porta)
            Console.WriteLine("ServizioLiveUpdate: http://127.0.0.1:" & porta & "/ServizioLiveUpdate.asmx")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Sub
    End Module

End Namespace
