Imports System.Drawing.Printing

''' <summary>
''' Anteprima di stampa di un documento (le stampe degli elenchi a griglia): pagine, zoom, stampa.
''' </summary>
Public Class frmPrintPreview

    Public Overloads Sub Show(ByVal Documento As PrintDocument, ByVal Proprietario As Form, ByVal Titolo As String)
        Me.Text = "Anteprima di stampa - " & Titolo
        PrintPreviewControl1.Document = Documento
        MyBase.Show(Proprietario)
    End Sub

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        With PrintPreviewControl1
            Select Case e.ClickedItem.Name
                Case "tsbStampa"
                    Dim dlg As New PrintDialog
                    dlg.Document = .Document
                    dlg.UseEXDialog = True
                    If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        ' The preview leaves its own controller on the document (Mono): the print goes through a plain one.
                        Dim Anteprima As PrintController = .Document.PrintController
                        .Document.PrintController = New StandardPrintController
                        .Document.Print()
                        .Document.PrintController = Anteprima
                    End If
                Case "tsbPrecedente"
                    If .StartPage > 0 Then .StartPage -= 1
                Case "tsbSuccessiva"
                    .StartPage += 1
                Case "tsbZoomPiu"
                    .AutoZoom = False
                    .Zoom = .Zoom * 1.25
                Case "tsbZoomMeno"
                    .AutoZoom = False
                    .Zoom = .Zoom / 1.25
                Case "tsbChiudi"
                    Me.Close()
            End Select
        End With
    End Sub

End Class
