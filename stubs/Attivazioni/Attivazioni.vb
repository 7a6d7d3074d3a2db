' Stand-in for the licence activation web service (SOAP, ServiceEsterometro2021): it knows no licence, so it gives no activation code and refuses every activation.
Imports System.IO
Imports System.Net
Imports System.Text

Module Attivazioni
    Private Const NsServizio As String = "http://tempuri.org/"
    Private Const NsSoap As String = "http://schemas.xmlsoap.org/soap/envelope/"

    ' Uso: Attivazioni.exe [porta] (default 8733); ascolta su http://127.0.0.1:porta/
    Sub Main(ByVal args() As String)
        Dim Porta As Integer = If(args.Length > 0, CInt(args(0)), 8733)
        Dim Ascolto As New HttpListener
        Ascolto.Prefixes.Add("http://127.0.0.1:" & Porta & "/")
        Ascolto.Start()
        Console.WriteLine("Servizio attivazioni su http://127.0.0.1:" & Porta & "/")
        Do
            Rispondi(Ascolto.GetContext())
        Loop
    End Sub

    Private Sub Rispondi(ByVal Ctx As HttpListenerContext)
        Dim Operazione As XElement, Risultato As String = Nothing, Testo As String
        Try
            Using Lettore As New StreamReader(Ctx.Request.InputStream)
                Operazione = XDocument.Parse(Lettore.ReadToEnd()).Descendants(XName.Get("Body", NsSoap)).Elements().First()
            End Using
            Dim Campo = Function(Nome As String) CStr(Operazione.Element(XName.Get(Nome, NsServizio)))
            Console.WriteLine(Now & " " & Operazione.Name.LocalName & " macchina=" & Campo("CodiceMacchina") & " licenza=" & Campo("Licenza"))
            Select Case Operazione.Name.LocalName
                Case "CodiceAttivazione"
                    ' The licence is not among the service's licences: no activation code.
                    Risultato = ""
                Case "AttivaLicenza"
                    ' 3 = licenza non valida
                    Risultato = "3"
            End Select
        Catch ex As Exception
            Console.WriteLine("Richiesta non leggibile: " & ex.Message)
        End Try
        If Risultato Is Nothing Then
            Ctx.Response.StatusCode = 500
            Testo = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Operazione sconosciuta</faultstring></soap:Fault>"
        Else
            Testo = New XElement(XName.Get(Operazione.Name.LocalName & "Response", NsServizio),
                                 New XElement(XName.Get(Operazione.Name.LocalName & "Result", NsServizio), Risultato)).ToString()
        End If
        Dim Corpo = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & NsSoap & """><soap:Body>" & Testo & "</soap:Body></soap:Envelope>")
        Ctx.Response.ContentType = "text/xml; charset=utf-8"
        Ctx.Response.ContentLength64 = Corpo.Length
        Ctx.Response.OutputStream.Write(Corpo, 0, Corpo.Length)
        Ctx.Response.Close()
    End Sub
End Module
