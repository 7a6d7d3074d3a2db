' Launches the available import sources. On load, each external-program button is enabled only if
' that program's setting exists in the registry. XML import hands the shared connection, company,
' folder and year values to an external component; the other buttons open dedicated import forms
' modally.
Imports System.Data.SqlClient
Imports System.ServiceModel

Public Class frmImportGenerale

    Private Sub frmImportGenerale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' GetSetting returns the "" default when the key is missing, so an unconfigured program
        ' leaves its button unchanged.
        If GetSetting("AbaAziendale", "Costanti", "CartellaProgramma", "") <> "" Then
            cmdImportaAbaco.Enabled = True
        End If

        If GetSetting("Fatturazione", "Costanti", "Connessione", "") <> "" Then
            cmdImportFatturazione.Enabled = True
        End If

        If GetSetting("Parcellazione", "Costanti", "Connessione", "") <> "" Then
            cmdImportParcellazione.Enabled = True
        End If

    End Sub

    Private Sub txtImportCEE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportCEE.Click

        ImportDaXml()

    End Sub

    Private Sub ImportDaXml()
        Try

            Dim DLL As New clsFilexmlFatture.clsFIleFattureXml

            ' Initialization comes before the import call so the component works on the current
            ' company and model year.
            DLL.InizializzaDLL(ConnessioneVista, CodiceAz, CartellaDtb, PathAllegati, Application.StartupPath, CStr(AnnoModello))

            DLL.ImportazioneDichiarazione(Me)

            DLL = Nothing
        Catch ex As Exception
            ' Any failure goes to the common error handler with only its message.
            GestioneERRORE(0, ex.Message, "ImportDaXml", False)
        End Try
    End Sub

    Private Sub cmdImportaAbaco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportaAbaco.Click
        ' The dialog is modal, so this launcher closes only after it returns, unlike the CSV path,
        ' which keeps it open.
        frmImportAziendaAbaco.ShowDialog()
        Me.Close()
    End Sub

    Private Sub cmdCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCSV.Click
        Using f As New frmImportaFile

            f.ShowDialog()
        End Using
    End Sub

    Private Sub cmdImportFatturazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportFatturazione.Click
        frmImportAziendaFatturazione.ShowDialog()
        Me.Close()
    End Sub

    Private Sub cmdImportParcellazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportParcellazione.Click
        frmImportAziendaParcellazione.ShowDialog()
        Me.Close()
    End Sub

End Class
