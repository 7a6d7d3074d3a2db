''' <summary>
''' Offers a link that opens a fixed web page about the CSV file.
''' </summary>
Public Class frmImportaFile


    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' ApriLink receives a fixed address.
        ApriLink("https://www.fornitore-software.example/prodotti/esterometro/filecsv.aspx")
    End Sub
 End Class
