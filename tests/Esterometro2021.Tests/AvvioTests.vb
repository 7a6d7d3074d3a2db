Imports Xunit

Public Class AvvioTests
    <Fact>
    Public Sub DopoIlControlloLicenzaLArchivioEDel2021EMostraLElencoAziende()
        Using A As New Ambiente
            Assert.Equal("2021", A.Sql("SELECT ANNO FROM _COSTANTI"))
            Dim f = Global.Esterometro2021.My.MyProject.Forms.frmInputAzienda
            f.Show()
            Ambiente.Attendi(Function() f.Visible)
            Assert.Equal(0, Ambiente.Controllo(Of Janus.Windows.GridEX.GridEX)(f, "rptcLista").RecordCount)
        End Using
    End Sub
End Class
