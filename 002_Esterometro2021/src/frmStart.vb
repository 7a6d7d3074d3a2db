' Splash form that starts the program and fades out. The first click or the first Timer1 tick runs
' EseguiProgramma. It fixes the thread's Italian culture, finds the database path in the saved
' settings or asks for it, and creates the attachment folders beside the database. It then waits
' for the licence check, opens the shared connection and checks that the archive year matches
' AnnoModello. Only when Conversioni succeeds does it open frmInputAzienda and close itself.
' Timer2 lowers the opacity meanwhile.
Imports System.Globalization
Imports RegistrazioneEsterometro2021
Imports System.io

Public NotInheritable Class frmStart

    ''' <summary>
    ''' Current opacity of the form, lowered by 0.05 on each Timer2 tick.
    ''' </summary>
    Dim ValoreOP As Double
    Private Sub frmStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the Italian culture with explicit separators, so numbers, currency and dates use
        ' "," for decimals, "." for thousands and "/" for dates on this thread.
        System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyGroupSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "/"
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.TimeSeparator = ":"

        Version.Text = "Versione: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
        Copyright.Text = My.Application.Info.Copyright
        Timer1.Enabled = True
        Timer2.Enabled = True
        ValoreOP = 1.0
        ' True only on a machine where this exact solution file exists.
        AmbienteDITest = File.Exists("C:\Lavori\ZallaFen\Esterometro2021\Esterometro2021.sln")
    End Sub
    Private Sub Form_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick, ApplicationTitle.MouseClick, Copyright.MouseClick, Version.MouseClick, PictureBoxLogo.MouseClick
        EseguiProgramma()
    End Sub

    Private Sub EseguiProgramma()
        ' Two forms of the same version are saved: "Rel" with dots, e.g. "1.2.3", and "Versione"
        ' with the parts joined, e.g. "123".
        SaveSetting("Esterometro2021", "Costanti", "Rel", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision)
        SaveSetting("Esterometro2021", "Costanti", "Versione", My.Application.Info.Version.Major & My.Application.Info.Version.Minor & My.Application.Info.Version.Revision)

        ' Errors from the access log are ignored, so a logging failure never stops start-up.
        On Error Resume Next
        LanciaLogDiAccesso()
        On Error GoTo 0


        On Error GoTo GestioneErr


        ' Turns off both timers and the form before any waiting. Without this, the DoEvents loop
        ' in PrimoControlloLicenza could run EseguiProgramma again from a tick or a click.
        Timer1.Enabled = False
        Timer2.Enabled = False
        Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' An empty setting falls back to Dati2021.mdb under the common application data folder,
        ' and that path is saved for later runs.
        CartellaDtb = GetSetting("Esterometro2021", "Costanti", "Connessione", "")
        If Trim(CartellaDtb) = "" Then
            CartellaDtb = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            CartellaDtb = CartellaDtb + "\ZallaFen\Esterometro2021\Dati2021.mdb"
            SaveSetting("Esterometro2021", "Costanti", "Connessione", CartellaDtb)
        End If

        If File.Exists(CartellaDtb) Then
            ConnessioneVista = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & CartellaDtb & ";" & "Mode=ReadWrite|Share Deny None;" & "Persist Security Info=False;" & "Jet OLEDB:Database Password=DATABASE_PASSWORD;"
            Base.ConnectionString = ConnessioneVista
        Else
            Enabled = True
            openfiledialogDatabase.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            openfiledialogDatabase.ShowDialog()
            Enabled = False
            ' If the dialog returns the bare name "Dati2021.mdb", the program ends. Any other file
            ' name becomes the saved database path.
            If Not openfiledialogDatabase.FileName = "Dati2021.mdb" Then
                SaveSetting("Esterometro2021", "Costanti", "Connessione", openfiledialogDatabase.FileName)
                CartellaDtb = openfiledialogDatabase.FileName
                ConnessioneVista = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & CartellaDtb & ";" & "Mode=ReadWrite|Share Deny None;" & "Persist Security Info=False;" & "Jet OLEDB:Database Password=DATABASE_PASSWORD;"
                Base.ConnectionString = ConnessioneVista
            Else
                End
            End If
        End If
        ' This strips the file name whatever it is, in the same way as the saved CartellaLocale,
        ' which also uses GetDirectoryName.
        CartellaLocale = Path.GetDirectoryName(CartellaDtb)
        SaveSetting("Esterometro2021", "Costanti", "CartellaLocale", Path.GetDirectoryName(CartellaDtb))
        ' The attachment tree, with its Filexml, Filezip and Filefirmati subfolders, is created
        ' next to the database file if it is missing.
        PathAllegati = Path.GetDirectoryName(CartellaDtb) + "\Allegati"
        If Not Directory.Exists(PathAllegati) Then
            Directory.CreateDirectory(PathAllegati)
        End If
        If Not Directory.Exists(PathAllegati & "\Filexml") Then
            Directory.CreateDirectory(PathAllegati & "\Filexml")
        End If
        If Not Directory.Exists(PathAllegati & "\Filezip") Then
            Directory.CreateDirectory(PathAllegati & "\Filezip")
        End If
        If Not Directory.Exists(PathAllegati & "\Filefirmati") Then
            Directory.CreateDirectory(PathAllegati & "\Filefirmati")
        End If
        PrimoControlloLicenza()

        ' The cursor location must be set before Open for it to apply to this connection.
        Base.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        Base.Open()
        Call VerificaProgrammaFirma()

        Dim rs As New ADODB.Recordset
        rs.Open("SELECT ANNO FROM _COSTANTI", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF Then
            ' A _COSTANTI table with no rows, or a year different from AnnoModello, ends the
            ' program.
            If (rs.Fields("ANNO").Value <> CStr(AnnoModello)) Then
                MsgBox("L'archivio selezionato non è compatibile con il programma in esecuzione. Il programma verrà chiuso.", MsgBoxStyle.Exclamation, "Controllo")
                rs.Close()
                End
            Else
                rs.Close()
                lblConversioni.Visible = True
                If Conversioni() Then
                    lblConversioni.Visible = False
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Enabled = True
                    frmInputAzienda.Show()
                    Me.Close()
                    Me.Dispose()
                End If
            End If
        Else
            MsgBox("L'archivio selezionato non è compatibile con il programma in esecuzione. Il programma verrà chiuso.", MsgBoxStyle.Exclamation, "Controllo")
            rs.Close()
            End
        End If

        Exit Sub

GestioneErr:
        ' When GestioneERRORE answers anything other than "N", execution resumes after the failing
        ' statement; "N" ends the program.
        If GestioneERRORE(Err.Number, Err.Description, "EseguiProgramma", False) <> "N" Then
            Resume Next
        Else
            End
        End If
    End Sub

    ''' <summary>
    ''' Starts activation and keeps pumping messages until FinitoAttivazione reports completion;
    ''' without a licence the application ends.
    ''' </summary>
    Private Sub PrimoControlloLicenza()
        Dim cReg = New clsRegistrazioneEsterometro2021
        cReg.ControlloAttivazione(False, Application.StartupPath)
        Cursor.Current = Cursors.Default
        While Not cReg.FinitoAttivazione()
            Application.DoEvents()
        End While
        If Not cReg.PresenzaLicenza() Then End
        cReg = Nothing
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        EseguiProgramma()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' From 1.0, twenty ticks bring the opacity to about zero.
        ValoreOP = ValoreOP - 0.05
        Opacity = ValoreOP
    End Sub
End Class
