' Shows a receipt file whose path is in lblFile, for printing or opening in another program. The
' file is read once into a Static buffer kept across PrintPage calls. Each page's characters are
' cut from its front, and the file is reloaded after the last page so the next print starts over.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Public Class frmRicevuta

    Private Sub cmdStampa_Click(sender As System.Object, e As System.EventArgs) Handles cmdStampa.Click
        PrintDocument1.Print()
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Static strContent As String = File.ReadAllText(lblFile.Text)

        Dim printFont As Font = New Font("Arial", 12,
            FontStyle.Regular)

        ' Figure out how many lines will fit on a page.
        Dim charactersOnPage As Integer = 0
        Dim linesPerPage As Integer = 0

        ' The margins in points (from hundredths of an inch): Mono's printing places text as if its
        ' coordinates were points.
        e.Graphics.PageUnit = GraphicsUnit.Point
        ' Multiplying by 0.72 turns hundredths of an inch into points, so a 100-unit margin
        ' becomes 72 points.
        Dim printArea As New RectangleF(e.MarginBounds.X * 0.72F, e.MarginBounds.Y * 0.72F, e.MarginBounds.Width * 0.72F, e.MarginBounds.Height * 0.72F)

        ' The count of characters that fit in printArea sets where the Substring below cuts.
        e.Graphics.MeasureString(strContent, printFont,
            New SizeF(printArea.Width, printArea.Height),
            StringFormat.GenericTypographic,
            charactersOnPage, linesPerPage)

        e.Graphics.DrawString(strContent, printFont, Brushes.Black,
            printArea, StringFormat.GenericTypographic)

        strContent = strContent.Substring(charactersOnPage)

        ' If there is more text, prepare to print on a new page.

        If strContent <> "" Then
            e.HasMorePages = True

        Else
            e.HasMorePages = False
            strContent = File.ReadAllText(lblFile.Text)

        End If
    End Sub

    Private Sub cmdApri_Click(sender As System.Object, e As System.EventArgs) Handles cmdApri.Click
        Try
            ' When WordPad is missing, only the file path goes to ApriLink.
            Dim strWordPad As String = Environment.GetEnvironmentVariable("ProgramFiles") + "\Windows NT\Accessories\Wordpad.exe"

            If File.Exists(strWordPad) Then
                Call ApriLink(strWordPad, lblFile.Text)
            Else
                Call ApriLink(lblFile.Text, "")
            End If
        Catch ex As Exception
            ' Any failure falls back to the file path alone, and a second failure is ignored.
            Try
                Call ApriLink(lblFile.Text, "")
            Catch
            End Try
        End Try
    End Sub
End Class
