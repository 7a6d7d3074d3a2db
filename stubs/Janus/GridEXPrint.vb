' Stand-in for Janus.Windows.GridEX.GridEXPrintDocument and GridEX.Export.GridEXExporter: print and export a grid's rows.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Janus.Windows.GridEX

    ' Prints the visible columns and the rows shown by the grid, page after page, with header and footer text.
    Public Class GridEXPrintDocument
        Inherits PrintDocument

        Public Property GridEX As GridEX
        Public Property PageHeaderCenter As String = ""
        Public Property PageFooterCenter As String = ""
        ''' <summary>
        ''' PrintCellBackground, CardColumnsPerPage and ExpandFarColumn are stored but never read by
        ''' this print code, unlike Janus, where PrintCellBackground decides whether cell
        ''' backgrounds are printed.
        ''' </summary>
        Public Property PrintCellBackground As Boolean
        Public Property FitColumns As FitColumnsMode = FitColumnsMode.SizingColumns
        Public Property CardColumnsPerPage As Integer = 1
        Public Property ExpandFarColumn As Boolean

        Private _prossima As Integer
        Private _pagina As Integer

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            _prossima = 0
            _pagina = 0
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            _pagina += 1
            Dim m As Rectangle = e.MarginBounds
            Dim g As Graphics = e.Graphics
            ' Keeps to the page actually drawn on (a preview may give a portrait page for a landscape setting).
            Dim vis As RectangleF = g.VisibleClipBounds
            If vis.Width > 0 AndAlso m.Right > vis.Right Then m.Width = Math.Max(100, CInt(vis.Right) - 2 * m.Left)
            If vis.Height > 0 AndAlso m.Bottom > vis.Bottom Then m.Height = Math.Max(100, CInt(vis.Bottom) - 2 * m.Top)
            Using f As New Font("Arial", 8), fb As New Font("Arial", 8, FontStyle.Bold), ft As New Font("Arial", 11, FontStyle.Bold)
                Dim y As Single = m.Top
                Scrivi(g, PageHeaderCenter, ft, Brushes.Black, New RectangleF(m.Left, y, m.Width, ft.Height + 2), StringAlignment.Center)
                y += ft.Height + 10
                If GridEX Is Nothing Then e.HasMorePages = False : Return

                Dim cols As New List(Of GridEXColumn)
                Dim totale As Integer = 0
                For Each c As GridEXColumn In GridEX.RootTable.Columns
                    If c.Visible Then cols.Add(c) : totale += Math.Max(c.Width, 1)
                Next
                Dim scala As Single = 1
                If totale > 0 AndAlso (FitColumns <> FitColumnsMode.NoFit OrElse totale > m.Width) Then scala = CSng(m.Width / totale)
                Dim alt As Single = f.Height + 4
                Dim x As Single = m.Left
                For Each c As GridEXColumn In cols
                    Dim w As Single = Math.Max(c.Width, 1) * scala
                    g.DrawRectangle(Pens.Gray, x, y, w, alt)
                    Scrivi(g, c.Caption, fb, Brushes.Black, New RectangleF(x + 2, y + 2, w - 4, alt - 2))
                    x += w
                Next
                y += alt
                Dim righe() As GridEXRow = GridEX.GetRows()
                While _prossima < righe.Length AndAlso y + alt <= m.Bottom - f.Height - 6
                    x = m.Left
                    For Each c As GridEXColumn In cols
                        Dim w As Single = Math.Max(c.Width, 1) * scala
                        Dim cella As GridEXCell = righe(_prossima).Cells(GridEX.RootTable.Columns.IndexOf(c))
                        Dim st As GridEXFormatStyle = cella.FormatStyle
                        g.DrawRectangle(Pens.LightGray, x, y, w, alt)
                        Using b As New SolidBrush(If(st IsNot Nothing AndAlso st.ForeColor <> Color.Empty, st.ForeColor, Color.Black))
                            Dim testo As String = cella.Text
                            If c.Kind = "check" OrElse c.Kind = "selector" Then testo = If(testo.ToLowerInvariant = "true" OrElse testo = "1", "X", "")
                            Scrivi(g, testo, f, b, New RectangleF(x + 2, y + 2, w - 4, alt - 2), If(c.Kind = "number", StringAlignment.Far, StringAlignment.Near))
                        End Using
                        x += w
                    Next
                    y += alt
                    _prossima += 1
                End While
                Scrivi(g, PageFooterCenter & "    " & _pagina, f, Brushes.Black, New RectangleF(m.Left, m.Bottom - f.Height, m.Width, f.Height + 2), StringAlignment.Center)
                e.HasMorePages = _prossima < righe.Length
            End Using
        End Sub

        ' Mono's printing drops text drawn in a layout rectangle: the text goes at a point, cut to the width and aligned in it.
        ' On the printer it places text as if its coordinates were points: there the text goes in points (the page's
        ' hundredths of an inch converted); the preview's page places it right as it is.
        Private Sub Scrivi(ByVal g As Graphics, ByVal testo As String, ByVal f As Font, ByVal b As Brush, ByVal r As RectangleF, Optional ByVal allineamento As StringAlignment = StringAlignment.Near)
            Dim unita As GraphicsUnit = g.PageUnit
            If Not PrintController.IsPreview Then
                g.PageUnit = GraphicsUnit.Point
                r = New RectangleF(r.X * 0.72F, r.Y * 0.72F, r.Width * 0.72F, r.Height * 0.72F)
            End If
            While testo.Length > 0 AndAlso g.MeasureString(testo, f).Width > r.Width
                testo = testo.Substring(0, testo.Length - 1)
            End While
            Dim x As Single = r.X + If(allineamento = StringAlignment.Center, r.Width / 2, If(allineamento = StringAlignment.Far, r.Width, 0))
            g.DrawString(testo, f, b, New PointF(x, r.Y), New StringFormat() With {.Alignment = allineamento})
            g.PageUnit = unita
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.GridEX.Export

    ' Writes the grid's visible columns and shown rows as an Excel XML spreadsheet.
    Public Class GridEXExporter
        Inherits Component

        Public Property GridEX As Janus.Windows.GridEX.GridEX

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Sub Export(ByVal stream As IO.Stream)
            Dim ns As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim cols As New List(Of Janus.Windows.GridEX.GridEXColumn)
            For Each c As Janus.Windows.GridEX.GridEXColumn In GridEX.RootTable.Columns
                If c.Visible Then cols.Add(c)
            Next
            Dim tabella As New XElement(ns + "Table")
            Dim intest As New XElement(ns + "Row")
            For Each c In cols
                intest.Add(New XElement(ns + "Cell", New XElement(ns + "Data", New XAttribute(ns + "Type", "String"), c.Caption)))
            Next
            tabella.Add(intest)
            For Each r As Janus.Windows.GridEX.GridEXRow In GridEX.GetRows()
                Dim riga As New XElement(ns + "Row")
                For Each c In cols
                    Dim v As Object = r.Cells(GridEX.RootTable.Columns.IndexOf(c)).Value
                    Dim numero As Boolean = v IsNot Nothing AndAlso (TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Single OrElse TypeOf v Is Short)
                    Dim testo As String = If(numero, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), r.Cells(GridEX.RootTable.Columns.IndexOf(c)).Text)
                    riga.Add(New XElement(ns + "Cell", New XElement(ns + "Data", New XAttribute(ns + "Type", If(numero, "Number", "String")), testo)))
                Next
                tabella.Add(riga)
            Next
            Dim doc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
                New XProcessingInstruction("mso-application", "progid=""Excel.Sheet"""),
                New XElement(ns + "Workbook", New XAttribute(XNamespace.Xmlns + "ss", ns.NamespaceName),
                    New XElement(ns + "Worksheet", New XAttribute(ns + "Name", "Foglio1"), tabella)))
            doc.Save(stream)
        End Sub
    End Class

End Namespace
