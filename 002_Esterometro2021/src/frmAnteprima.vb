''' <summary>
''' Shows a document in a web browser control, with toolbar commands to reload it from
''' NomeFileXmlAnt or print it.
''' </summary>
Public Class frmAnteprima

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        Try
            ' Buttons are matched by caption, including the ampersand access-key marker, so
            ' renaming a caption silently disables its action.
            Select Case e.ClickedItem.Text
                Case "&Aggiorna"
                    wbAnteprima.Navigate(NomeFileXmlAnt)
                Case "&Stampa"
                    wbAnteprima.ShowPrintDialog()
            End Select
        Catch ex As Exception
        End Try
    End Sub
End Class
