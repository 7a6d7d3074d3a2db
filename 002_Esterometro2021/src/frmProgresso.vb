Imports System.IO

''' <summary>
''' Attesa della firma: resta aperta finché il programma di firma non ha scritto il file firmato
''' (OK), oppure finché l'utente annulla (Abort).
''' </summary>
Public Class frmProgresso

    Private NomeFileAtteso As String = ""

    Public Sub PrendiNomeFile(ByVal NomeFile As String)
        NomeFileAtteso = NomeFile
        lblFile.Text = Path.GetFileName(NomeFile)
    End Sub

    Private Sub frmProgresso_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If Not File.Exists(NomeFileAtteso) Then Exit Sub
        ' Il file conta come scritto solo quando il programma di firma lo ha chiuso.
        Try
            Using fs As New FileStream(NomeFileAtteso, FileMode.Open, FileAccess.Read, FileShare.None)
            End Using
        Catch ex As IOException
            Exit Sub
        End Try
        Timer1.Enabled = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdAnnulla_Click(sender As Object, e As EventArgs) Handles cmdAnnulla.Click
        Timer1.Enabled = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

End Class
