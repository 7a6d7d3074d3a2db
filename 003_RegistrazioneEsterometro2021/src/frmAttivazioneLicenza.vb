' Drives a three-panel license activation wizard: grp1 offers a trial, activation or purchase,
' grp2 offers online or telephone activation, and grp3 takes a code read out by an operator.
' cmdNext acts on whichever panel is visible, and cmdPrev steps back. The Load handler reads any
' stored license through Licenza and preselects an option. CreaLicenza30GG builds a trial code
' from the installation date kept in an Access database and from the machine code. Each finishing
' path sets shared flags such as Uscita, then closes and disposes the form, and the successful
' ones save through Licenza first.
#Region "Imports"
Imports System.Security.Cryptography
Imports ADODB
Imports SKeyLicenzaEsterometro2021
Imports System.IO
#End Region
Public Class frmAttivazioneLicenza

#Region "Form Load"
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione.
        InitializeComponent()
        ' When paprika.cfg sits in the application folder, the form shows the alternate logo,
        ' points step one at support instead of a number and hides the purchase option. cmdNext
        ' checks the same file to choose its message text.
        If IO.File.Exists(AppPath + "\paprika.cfg") Then
            PictureBoxLogo.Visible = False
            PictureBoxLogoPaprika.Visible = True
            lblStep1.Text = "1 - Chiamare il supporto"
            optAcquista.Visible = False
        End If

    End Sub


#Region "Button label"


    Private Sub optAttivazione_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAttivazione.CheckedChanged
        AbilitaCampiAttivazione(True)
    End Sub
    ''' <summary>
    ''' All three first-panel options call this, and it clears txtLicenza on every call, so any text
    ''' in it is lost whenever one of these options changes state.
    ''' </summary>
    Private Sub AbilitaCampiAttivazione(ByVal Abilita As Boolean)
        lblAttivaLicenza.Enabled = Abilita
        txtLicenza.Enabled = Abilita
        txtLicenza.Text = ""
    End Sub

    Private Sub optTipoLicenza30_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTipoLicenza30.CheckedChanged
        AbilitaCampiAttivazione(False)
    End Sub

    Private Sub optAcquista_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAcquista.CheckedChanged
        AbilitaCampiAttivazione(False)
    End Sub

    ''' <summary>
    ''' Acts only on the visible panel. On grp1 it finishes the trial or purchase path, or moves on
    ''' to grp2. On grp2 it tries online activation, or moves to grp3 showing the values to read to
    ''' the operator. On grp3 it validates and saves the operator's code.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim mLicenza As New Licenza, mStato As Integer
        Dim Link As String

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Appended to every online-failure message; the support wording replaces it when
        ' paprika.cfg exists.
        Dim LineaMessaggio As String = "Chiamare il numero 01.23.45.67.89."
        If IO.File.Exists(AppPath + "\paprika.cfg") Then
            LineaMessaggio = "Chiamare il supporto"
        End If

        If grp1.Visible = True Then
            If optTipoLicenza30.Checked Then
                'Creazione nuova licenza 30 gg
                If optTipoLicenza30.Text = ("Modalità dimostrativa valida 15 giorni") Then
                    ' Runs only while the caption still reads the fifteen-day text. Load replaces
                    ' that caption whenever a stored trial is found, so continuing a trial keeps
                    ' the existing code instead of generating a new one.
                    Call CreaLicenza30GG()
                End If
                Uscita = True
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Me.Close()
                Me.Dispose()
            ElseIf optAttivazione.Checked Then
                grp1.Visible = False
                cmdPrev.Visible = True
                grp2.Visible = True
            ElseIf optAcquista.Checked Then

                'apre il link del listino

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                Link = "https://www.shop.example/prodotti/esterometro/listino.aspx"
                Call ApriLink(Link)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                ' Purchase ends the wizard with the same flags as cmdExit, including
                ' LicenzaCorretta set to false.
                StoUscendo = True
                Uscita = True
                LicenzaCorretta = False
                Me.Close()
                Me.Dispose()
            End If
        ElseIf grp2.Visible = True Then

            If optAttivazioneOnline.Checked Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Dim mOn As New WebServiceServizioAttivazioni.ServiceEsterometro2021, mCM As String, mGUID As String

                Dim IRet As Integer = 999 'Errore Sconosciuto

                ' Under On Error Resume Next, a failing call leaves its target unchanged. If the
                ' service cannot be reached, IRet stays 999 and the Case Else branch reports an
                ' unknown error.
                On Error Resume Next
                mCM = mLicenza.CodiceMacchinaRilevato()
                On Error Resume Next
                mGUID = mOn.CodiceAttivazione(mCM, txtLicenza.Text)
                On Error Resume Next
                IRet = mOn.AttivaLicenza(mCM, mGUID, txtLicenza.Text, Now, True)
                ' On 0 the returned GUID is saved as the license. Codes 1, 2 and 3 (refused,
                ' already activated, invalid) and any other value switch the choice to telephone
                ' activation, so the next cmdNext click opens grp3.
                Select Case IRet
                    Case 0
                        MsgBox("Licenza attivata correttamente.", vbInformation, Me.Text)
                        mLicenza.NLicenza = mGUID
                        mLicenza.SalvaLicenza()
                        Uscita = True
                        Me.Close()
                        Me.Dispose()
                    Case 1
                        MsgBox("Impossibile attivare la licenza." + LineaMessaggio, vbExclamation, Me.Text + " Stato 1")
                        optAttivazioneOnline.Checked = False


                        optAttivazioneTel.Checked = True
                    Case 2
                        MsgBox("La licenza già attivata." + LineaMessaggio, vbExclamation, Me.Text + " Stato 2")
                        optAttivazioneOnline.Checked = False


                        optAttivazioneTel.Checked = True
                    Case 3
                        MsgBox("La licenza non valida." + LineaMessaggio, vbExclamation, Me.Text + " Stato 3")
                        optAttivazioneOnline.Checked = False


                        optAttivazioneTel.Checked = True
                    Case Else
                        MsgBox("Si è verificato un errore sconosciuto durante l'attivazione." + LineaMessaggio, vbExclamation, Me.Text + " Stato sconoscito")
                        optAttivazioneOnline.Checked = False


                        optAttivazioneTel.Checked = True
                End Select
                On Error GoTo 0
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ElseIf optAttivazioneTel.Checked Then
                cmdPrev.Visible = True
                grp2.Visible = False
                grp3.Visible = True
                ' lblGUID repeats the typed key and lblCM shows the detected machine code: the two
                ' values read out over the phone.
                lblGUID.Text = txtLicenza.Text
                lblCM.Text = mLicenza.CodiceMacchinaRilevato()
            End If
        ElseIf grp3.Visible Then
            mLicenza.NLicenza = txtCodiceLicenzaOperatore.Text
            ' VerificaNumeroLicenza checks the code just assigned to NLicenza. Only a passing code
            ' is saved; otherwise the panel stays open for another try.
            If Not mLicenza.VerificaNumeroLicenza Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox("Licenza NON valida.", vbCritical, Me.Text)
            Else
                mLicenza.NLicenza = txtCodiceLicenzaOperatore.Text
                mLicenza.SalvaLicenza()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox("Codice licenza attivato.", vbExclamation, Me.Text)
                Uscita = True
                Me.Close()
                Me.Dispose()
            End If

        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

#Region "Apertura in modalita windows del link proveniente da internet"
    ''' <summary>
    ''' Opens the link through the shell, which hands a URL to the default browser. If that throws,
    ''' it falls back to the Windows Open With dialog through rundll32. Disposing the Process object
    ''' only releases its handle and does not close the opened program.
    ''' </summary>
    Public Sub ApriLink(ByVal ILink As String)
        Dim proc = New Process()
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.System)

        Try
            proc.StartInfo.FileName = ILink
            proc.StartInfo.Arguments = ""
            proc.StartInfo.UseShellExecute = True
            proc.Start()

        Catch ex As Exception

            proc.StartInfo.FileName = "rundll32.exe"
            proc.StartInfo.Arguments = "shell32.dll,OpenAs_RunDLL " & ILink
            proc.Start()
        Finally
            proc.Dispose()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Forces the thread culture to Italian with explicit separators, which the date digits built
    ''' in CreaLicenza30GG rely on, then preselects an option from the stored state. With no
    ''' license, purchase is selected. With a stored GUID, activation is selected and the GUID is
    ''' filled in. A plain license is checked for trial status and full licensing.
    ''' </summary>
    Private Sub frmAttivazioneLicenza_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mLicenza As New Licenza, mLic As String, mgUid As String

        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("it-IT")
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyGroupSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "/"
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.TimeSeparator = ":"

        ' StoUscendo is cleared on each load and set only by the purchase and exit paths.
        StoUscendo = False

        mLic = mLicenza.RecuperaLicenza
        mgUid = mLicenza.RecuperaGUID

        If mLic <> "" Then
            'Se esiste licenza verificarne validità
            If mgUid = "" Then
                mLicenza.NLicenza = mLic
                mLicenza.ControlloLicenza()
                If mLicenza.RestuisciM15GG Then
                    Dim mData As Date
                    mData = mLicenza.RestituiscimDataAttivazione
                    Dim gg As Int16
                    ' Days left until fifteen days after activation. With activation three days
                    ' ago, the target is twelve days ahead, so gg is 12 and the caption shows 13
                    ' to count today. A negative value, or more than 15 (a future date), marks the
                    ' trial as over.
                    gg = DateDiff(DateInterval.Day, Now, DateAdd(DateInterval.Day, 15, mData))
                    If gg < 0 Or gg > 15 Then
                        gg = 0
                        optTipoLicenza30.Enabled = False
                        optTipoLicenza30.Text = "Periodo di valutazione prodotto scaduta."
                    Else
                        optTipoLicenza30.Text = "Continua valutazione prodotto.  Scadenza tra " + CStr(gg + 1) + " giorni."
                    End If
                    optAttivazione.Checked = False
                    optTipoLicenza30.Checked = False
                    optAcquista.Checked = True
                End If
                If mLicenza.mLicenza Then
                    optAttivazione.Checked = True
                    optTipoLicenza30.Checked = False
                    optTipoLicenza30.Enabled = False
                    optAcquista.Checked = False
                End If
                ' This final check overrides the choices above. If the trial option is still
                ' enabled, it is selected; otherwise purchase is. So a full license, which
                ' disables the trial option, ends with optAcquista checked.
                If optTipoLicenza30.Enabled Then
                    optAttivazione.Checked = False
                    optAcquista.Checked = False
                    optTipoLicenza30.Checked = True
                Else
                    optAttivazione.Checked = False
                    optTipoLicenza30.Checked = False
                    optAcquista.Checked = True
                End If
            Else
                txtLicenza.Text = mgUid
                optAcquista.Checked = False
                optTipoLicenza30.Checked = False
                optAttivazione.Checked = True
            End If
        Else
            optAttivazione.Checked = False
            optTipoLicenza30.Checked = False
            optAcquista.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Builds and saves a trial code from the digits 919999, the eight-digit installation date and
    ''' the machine code converted from hex to decimal. It relies on the culture set in Load:
    ''' ShortDate must give day, month and year separated by slashes or dots for stripping them to
    ''' leave only digits.
    ''' </summary>
    Private Sub CreaLicenza30GG()
        Dim X As Integer
        Dim parola = ""
        Dim CodiceUtente As String
        Dim mChiave(15) As String
        Dim DataInstallazione As String, DataInstallazioneCodiciso As String, AttivazioneDB As String
        Dim mLicenza As New Licenza
        Dim Connessione As String, PercorsoDB As String
        Dim Connection As New Connection
        Dim Recordset As New Recordset
        Dim Percorso As String, Hx As String, tmp As String

        For X = 1 To 14
            mChiave(X) = "9"
        Next X
        mChiave(2) = "1"
        Dim IHex As String
        Dim ImDec As String
        Percorso = (My.Application.Info.DirectoryPath + "\")
        DataInstallazione = Replace(FormatDateTime(Now, DateFormat.ShortDate), "/", "")
        DataInstallazione = Replace(DataInstallazione, ".", "")

        'Metodo rilevazione data installazione su database
        Connessione = GetSetting("Esterometro2021", "Costanti", "Connessione", "")
        ' The setting holds a database path, and when it is empty a default under the common
        ' application data folder is stored. If that file is missing, only a message is shown,
        ' Connessione stays empty, the database step is skipped and today's date is used.
        If Len(Connessione) = 0 Then
            PercorsoDB = GetSetting("Esterometro2021", "Costanti", "Connessione", "")
            If Trim(PercorsoDB) = "" Then
                PercorsoDB = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                PercorsoDB = PercorsoDB + "\ZallaFen\Esterometro2021\Dati2021.mdb"
                SaveSetting("Esterometro2021", "Costanti", "Connessione", PercorsoDB)
            End If
            If File.Exists(PercorsoDB) Then
                Connessione = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + PercorsoDB + ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=<DB_PASSWORD>;"
                Connection.ConnectionString = Connessione
            Else
                MsgBox("Imossibile trovare il database Dati2021.mdb", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Controllo:")
            End If
        Else
            ' A non-empty setting is taken as the database file path and wrapped in the same Jet
            ' connection string, without checking that the file exists.
            Connessione = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Connessione + ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=<DB_PASSWORD>;"
        End If
        If Connessione <> "" Then
            Connection.ConnectionString = Connessione
            Connection.Open()
            ' Only the first row matters. An existing date replaces today's, so repeated trial
            ' creation keeps the first installation date. An empty table gets today's date
            ' inserted, which later runs then reuse.
            Recordset.Open("SELECT AttivazioneDB FROM _AttivazioneDB", Connection, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            If Not Recordset.EOF Then
                If Not IsDBNull(Recordset("AttivazioneDB").Value) Then
                    DataInstallazione = Replace(FormatDateTime(CDate(Recordset("AttivazioneDB").Value), DateFormat.ShortDate), "/", "")
                    DataInstallazione = Replace(DataInstallazione, ".", "")
                End If
            Else
                Recordset.AddNew()
                Recordset("AttivazioneDB").Value = Now
                Recordset.Update()
                DataInstallazione = Replace(FormatDateTime(CDate(Recordset("AttivazioneDB").Value), DateFormat.ShortDate), "/", "")
                DataInstallazione = Replace(DataInstallazione, ".", "")
            End If
            'Chiusura 
            Recordset.Close()
            Connection.Close()
            Connection = Nothing
            Recordset = Nothing
        End If

        ' mChiave(1) to mChiave(6) hold 9, 1, 9, 9, 9, 9, so ImDec starts as 919999 and, with the
        ' date appended, becomes 919999 followed by ddMMyyyy: fourteen digits.
        ImDec = ""
        For X = 1 To 6
            ImDec += mChiave(X)
        Next X

        ImDec += DataInstallazione
        IHex = mLicenza.CodiceMacchinaRilevato
        IHex = Hex2Dec(IHex)
        ' Keeps the last 14 decimal digits of the machine code and pads shorter values with zeros
        ' on the right. A 10-digit value gains four trailing zeros, which multiplies it by 10,000.
        DataInstallazioneCodiciso = Microsoft.VisualBasic.Right(IHex, 14)
        Dim contatore_zeri_mancanti As Integer = 14 - Len(DataInstallazioneCodiciso)
        For X = 1 To contatore_zeri_mancanti
            DataInstallazioneCodiciso += "0"
        Next

        ' Both 14-digit strings are added as Double together with a fixed constant, and Hex turns
        ' the sum into the uppercase hex text saved as the license number. Integer sums of this
        ' size are still exact in a Double.
        ImDec = CDbl(DataInstallazioneCodiciso) + CDbl(ImDec) + 12021971 'aggiungere valore constante
        ImDec = Hex(ImDec)

        mLicenza.NLicenza = ImDec
        mLicenza.SalvaLicenza()
    End Sub
    ''' <summary>
    ''' Converts uppercase hex text to a decimal string. For each digit it multiplies the running
    ''' total by 16 and adds the digit's position in 0123456789ABCDEF minus one: for 1F, the total
    ''' is 1, then 1*16+15 = 31.
    ''' </summary>
    Private Function Hex2Dec(ByVal numero) As String
        Dim mCar As Object, X As Object 'conta posizioni stringa
        Dim Investiga As Object = Len(numero)      'lunghezza stringa
        Dim Home As Object = 0

        For X = 1 To Investiga
            Home = Home * 16
            mCar = Mid(numero, X, 1) 'prende un carattere dalla stringa X = posizione
            Home = Home + InStr("0123456789ABCDEF", mCar) - 1

        Next

        Hex2Dec = CStr(Home)
    End Function

    ''' <summary>
    ''' Reverses cmdNext: grp3 returns to grp2, and grp2 returns to grp1 and hides cmdPrev, since no
    ''' earlier panel exists.
    ''' </summary>
    Private Sub cmdPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        If grp3.Visible Then
            grp3.Visible = False
            grp1.Visible = False
            grp2.Visible = True
        ElseIf grp2.Visible Then
            grp3.Visible = False
            cmdPrev.Visible = False
            grp1.Visible = True
            grp2.Visible = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Leaving without activating sets StoUscendo and Uscita and leaves LicenzaCorretta false,
    ''' exactly as the purchase path does.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        StoUscendo = True
        Uscita = True
        LicenzaCorretta = False
        Me.Close()
        Me.Dispose()

    End Sub
End Class
