Public Class frmAbout

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' A hidden slider never overwrites the stored level.
        If sldPriorita.Visible Then SaveSetting("ElvaRo", "Esterometro2021", "Priorità", sldPriorita.Value.ToString)

        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub frmAbout_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If (e.KeyCode = Keys.F10) Then
            If Not sldPriorita.Visible Then
                sldPriorita.Visible = True
            Else
                sldPriorita.Visible = False
            End If
        End If
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sk As String

        sk = GetSetting("ElvaRo", "Esterometro2021", "Priorità", "")
        ' A missing setting comes back as an empty string and falls back to level 10.
        If sk = "" Then sk = "10"
        sldPriorita.Value = CInt(sk)

        ' Setting the slider value above may raise ValueChanged, so the full version text is built
        ' here afterwards.
        Version.Text = "Versione: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
        Version.Text = Version.Text & " - Livello: " & sk
        Copyright.Text = My.Application.Info.Copyright
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
                               Handles LinkLabel1.LinkClicked

        ApriLink("https://www.zallafen.it")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
                               Handles LinkLabel2.LinkClicked

        ApriLink("mailto:info@zallafen.it")
    End Sub
    Private Sub PushButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInformazioni.Click
        ApriLink("https://www.zallafen.it")
    End Sub

    Private Sub sldPriorita_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles sldPriorita.ValueChanged
        ' The rebuilt text drops the revision: for version 1.2.3 at level 7 it reads "Versione:
        ' 1.2 - Livello: 7".
        Version.Text = "Versione: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
        Version.Text = Version.Text & " - Livello: " & sldPriorita.Value
    End Sub
End Class
