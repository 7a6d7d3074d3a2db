''' <summary>
''' Edits two stored settings in the Esterometro2021 section: a command string and an on/off flag.
''' On load, an empty command defaults to SH_F and checks the matching option. Clicking either
''' option writes its fixed command into the text box. OK saves whatever the box holds, so a typed
''' custom command is kept too.
''' </summary>
Public Class frmDike6

    Private Sub frmDike6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sCmd As String, sOpz As String
        sCmd = GetSetting("Esterometro2021", "Costanti", "ComandoDike6", "")
        sOpz = GetSetting("Esterometro2021", "Costanti", "FozeDicke6", "")
        If Len(sCmd) = 0 Then sCmd = "SH_F"
        Select Case sCmd
            Case "SH_F"
                optSC.Checked = True
            Case "SH_FR"
                OptRemota.Checked = True
            ' Any other stored command clears both options, leaving only the text box to show it.
            Case Else
                OptRemota.Checked = False
                optSC.Checked = False
        End Select
        txtComando.Text = sCmd
        ' Any non-empty stored flag checks the box; OK writes back SI or an empty string.
        If Len(sOpz) > 0 Then chk6.Checked = True
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        SaveSetting("Esterometro2021", "Costanti", "ComandoDike6", txtComando.Text)
        If chk6.Checked Then
            SaveSetting("Esterometro2021", "Costanti", "FozeDicke6", "SI")
        Else
            SaveSetting("Esterometro2021", "Costanti", "FozeDicke6", "")
        End If
        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub optSC_MouseClick(sender As Object, e As MouseEventArgs) Handles optSC.MouseClick
        txtComando.Text = "SH_F"
    End Sub

    Private Sub OptRemota_MouseClick(sender As Object, e As MouseEventArgs) Handles OptRemota.MouseClick
        txtComando.Text = "SH_FR"
    End Sub
End Class
