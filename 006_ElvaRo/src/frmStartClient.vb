Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Net.Mail
Imports System.Windows.Forms.Clipboard
Imports System.Data
Imports System.Data.OleDb
Imports System.Math
Imports System.Management
Public Class frmStartClient
    Dim NomeProgramma As String
    Dim AutoVerAggiornamento As String
    Dim RelProgramma As String
    Dim Priorita As String
    Dim URLAggiornamento As String
    Dim CMacchina As String


    ''' <summary>
    ''' Hides the tray icon when the form closes, so that no icon is left behind in the notification
    ''' area after the process ends.
    ''' </summary>
    Private Sub frmStartClient_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Disabilito l'icona nella System Tray
        NotifyIcon.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the whole update check at startup. If a newer release is found, the form stays alive so
    ''' its tray icon can be used. On every other path, including errors, End stops the application.
    ''' </summary>
    Private Sub frmStartClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim NomeProgrammaSM As String
        Me.TopMost = True

        ' Settings are read with GetSetting under the ElvaRo key. If the program name or release
        ' is empty, no web call is made and the application ends.
        NomeProgramma = GetSetting("ElvaRo", "InfoProgramma", "NomeProgramma", "")
        RelProgramma = GetSetting("ElvaRo", "InfoProgramma", "RelProgramma", "")
        AutoVerAggiornamento = GetSetting("ElvaRo", "InfoProgramma", "AutoVerAggiornamento", "Si")

        NomeProgrammaSM = NomeProgramma
        ' Maps the stored internal program name to the name shown to the user. Names not listed
        ' here are shown unchanged.
        Select Case NomeProgramma
            Case "FatturazioneNet"
                NomeProgrammaSM = "ZallaFen Gestionale"
            Case "GMO"
                NomeProgrammaSM = "Genera Movimenti per Cliente Alfa"
            Case "ImportBilanci"
                NomeProgrammaSM = "Gestione Import Bilanci per Studio Beta"
            Case "ParcellazioneNET"
                NomeProgrammaSM = "Parcellazione"
            Case "RiclassificazioneBilancio"
                NomeProgrammaSM = "Riclassificazione Bilancio"
            Case "Abaco4"
                NomeProgrammaSM = "Abaco Enterprise"
        End Select

        'Ciclo di controllo della priorita'. Gli aggiornamenti sono istantanei, ma comunque hanno una priorita' contenuta
        'in un range da 2 a 10 associata ad ogni programma.
        If NomeProgramma <> "" Then

            ' Priority is stored per program. The query below sees only releases whose Priorita is
            ' at least this value, so a lower stored number receives more releases.
            Priorita = GetSetting("ElvaRo", NomeProgramma, "Priorità", "")

            If Priorita = "" Then
                Randomize()
                ' Rnd returns a value in [0,1), so 9*Rnd()+2 lies in [2,11) and Int gives a whole
                ' number from 2 to 10. For example, Rnd()=0.95 gives Int(10.55)=10.
                Dim p As Integer = Int((9 * Rnd()) + 2)
                Priorita = p
                'Al primo avvio darò una priorita' generata in modo casuale
                SaveSetting("ElvaRo", NomeProgramma, "Priorità", Priorita)
            End If

        End If

        If NomeProgramma <> "" Then
            If RelProgramma <> "" Then

                Dim WSRelease As New WebServiceLiveUpdate.ServizioLiveUpdate

                ' From here on, any runtime error jumps to Errore and ends the program. This
                ' covers a failed web call and a non-numeric RelProgramma in CLng.
                On Error GoTo Errore
                Dim dsRelease As New DataSet
                Dim dwRelease As DataRow

                Dim CreaAggiornamento As Boolean = False

                ' Uses the current date in MM/dd/yyyy form between # signs, and doubles single
                ' quotes in the program name. Because rows are sorted by RelDisponibile
                ' descending, row 0 is the newest eligible release.
                dsRelease = WSRelease.RestituisciDataset("SELECT * FROM Release WHERE NomeProgramma='" & Replace(NomeProgramma, "'", "''") & "'" & " AND DataInizioValidita<=#" & Format(Now, "MM/dd/yyyy") & "# AND Priorita>=" & CLng(Val(Priorita)) & " ORDER BY RelDisponibile DESC;", "Release")
                If dsRelease.Tables("Release").Rows.Count > 0 Then
                    dwRelease = dsRelease.Tables("Release").Rows(0)

                    ' Release numbers are compared as integers, so a larger RelDisponibile than
                    ' the installed one means an update is available.
                    If CLng(RelProgramma) < dwRelease("RelDisponibile") Then
                        'E' disponibile un nuovo aggiornamento

                        CreaAggiornamento = True

                        ' Splits RelDisponibile into major, minor and build numbers. The last six
                        ' digits form two three-digit groups, and CInt drops their leading zeros.
                        ' For example, 2012003 has length 7, giving "2", "012"→12 and "003"→3,
                        ' which displays as 2.12.3.
                        lblMessaggio.Text = NomeProgrammaSM & " Versione " & Mid(dwRelease("RelDisponibile"), 1, Len(CStr(dwRelease("RelDisponibile"))) - 6) & "." & CStr(CInt((Mid(dwRelease("RelDisponibile"), 1 + Len(CStr(dwRelease("RelDisponibile"))) - 6, 3)))) & "." & CStr(CInt((Mid(dwRelease("RelDisponibile"), 4 + Len(CStr(dwRelease("RelDisponibile"))) - 6, 3))))

                        URLAggiornamento = dwRelease("URLAggiornamento")

                    End If

                End If

                dsRelease.Clear()
                dsRelease.Dispose()

                If CreaAggiornamento = True Then

                    Me.NotifyIcon.BalloonTipTitle = NomeProgrammaSM
                    ' Truncates to 63 characters so the tooltip text stays within the length
                    ' NotifyIcon accepts.
                    Me.NotifyIcon.Text = Strings.Left("Aggiornamento " & NomeProgrammaSM & " disponibile", 63)
                    Me.NotifyIcon.Visible = True
                    Me.NotifyIcon.ShowBalloonTip(1)
                    ' Returns without End, so the form and its tray icon remain available for the
                    ' user to download.
                    Exit Sub
                Else

                    ' A "No" setting marks a check the user asked for explicitly, so the absence
                    ' of an update is reported with a balloon and a message box before the program
                    ' ends.
                    If AutoVerAggiornamento = "No" Then
                        Me.NotifyIcon.BalloonTipTitle = NomeProgrammaSM
                        Me.NotifyIcon.Text = Strings.Left("Nessun aggiornamento " & NomeProgrammaSM & " disponibile", 63)
                        Me.NotifyIcon.Visible = True
                        Me.NotifyIcon.BalloonTipText = "Nessun aggiornamento " & NomeProgrammaSM & " disponibile"
                        Me.NotifyIcon.ShowBalloonTip(1)

                        MsgBox("Nessun aggiornamento " & NomeProgrammaSM & " disponibile", MsgBoxStyle.Information, NomeProgrammaSM)

                    End If
                End If

                End

            End If

            End
        End If

        End
        Exit Sub

Errore:

        End

    End Sub

    ''' <summary>
    ''' Clicking the tray icon brings the hidden or minimized form back into view.
    ''' </summary>
    Private Sub NotifyIcon_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon.MouseClick
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Opens the update URL found during Load, then removes the tray icon and ends the application.
    ''' </summary>
    Private Sub cmbScarica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbScarica.Click
        ApriLink(URLAggiornamento)
        NotifyIcon.Visible = False
        End
    End Sub

    ''' <summary>
    ''' Only absolute http or https URLs are opened, and anything else is silently ignored. The
    ''' shell opens the link with its default handler. If that start throws, the Windows "Open with"
    ''' dialog is shown for the same link.
    ''' </summary>
    Private Sub ApriLink(ByVal ILink As String)
        Dim myproc As New Process()
        Dim cartella As String
        Dim uriLink As Uri = Nothing
        If Not Uri.TryCreate(ILink, UriKind.Absolute, uriLink) OrElse _
           (uriLink.Scheme <> Uri.UriSchemeHttp AndAlso uriLink.Scheme <> Uri.UriSchemeHttps) Then
            Exit Sub
        End If
        ILink = uriLink.AbsoluteUri
        cartella = Environment.GetFolderPath(Environment.SpecialFolder.System)
        Try
            myproc.StartInfo.FileName = ILink
            myproc.StartInfo.Arguments = ""
            myproc.StartInfo.UseShellExecute = True
            myproc.Start()
        Catch ex As Exception
            myproc.StartInfo.FileName = "rundll32.exe"

            myproc.StartInfo.Arguments = "shell32.dll,OpenAs_RunDLL " & ILink
            myproc.Start()
        Finally
            myproc.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Queries WMI for Win32_Processor and returns the ProcessorID of the last processor
    ''' enumerated. It returns an empty string if no processor is returned.
    ''' </summary>
    Private Function CodiceMacchinaRilevato() As String

        Dim moSearcher As New ManagementObjectSearcher("Select * From Win32_Processor")
        Dim moReturn As ManagementObjectCollection = moSearcher.Get()
        Dim moItem As ManagementObject
        CodiceMacchinaRilevato = ""

        For Each moItem In moReturn
            CodiceMacchinaRilevato = moItem("ProcessorID")
        Next moItem
    End Function

    Private Sub NotifyIcon_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon.MouseDoubleClick

    End Sub
End Class
