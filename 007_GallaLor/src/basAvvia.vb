Imports System.IO
''' <summary>
''' Backup and restore of the data folder of the program chosen by Programma, with paths and
''' versions read from the registry.
''' </summary>
Module basAvvia
    ''' <summary>
    ''' One Chilkat.Zip object serves backup, restore and the extra extraction. WithEvents lets
    ''' zip_OnPercentDone receive its progress events.
    ''' </summary>
    Private WithEvents zip As New Chilkat.Zip
    ''' <summary>
    ''' Set by AvviaBKP and AvviaRipristino before any zip work, so the progress handler can reach
    ''' the form's bar.
    ''' </summary>
    Private FrmA As frmStart
    ''' <summary>
    ''' Program code the caller sets before calling AvviaBKP or AvviaRipristino. It picks the
    ''' registry application name, and a value matching no case leaves the defaults in place.
    ''' </summary>
    Public Programma As String
    ''' <summary>
    ''' Zips the program's data folder into a file the user chooses, then records the start time
    ''' under UltimoBKP. Cancelling the dialog ends the application, and so does a successful
    ''' backup. Errors show a message and return.
    ''' </summary>
    Public Sub AvviaBKP(ByVal FormP As frmStart)

        ' The End statements inside this Try stop the process outright instead of raising an
        ' exception, so this Catch never intercepts them. It sees only real exceptions from the
        ' registry, path, dialog or zip calls.
        Try

            ' When FormP is Nothing, the PBar access on the next line raises
            ' NullReferenceException. That lands in the outer Catch before any dialog or zip work
            ' starts.
            FrmA = FormP
            ' The Maximum of 100 pairs with the handler's one-step increments. Value is not reset
            ' here, so the bar continues from where a previous operation left it.
            FrmA.PBar.Maximum = 100
            ' The dialog is set up and shown only after the source folder and the suggested
            ' archive name are worked out, so the name it offers already carries the version and
            ' the time stamp.
            Dim saveFileDialog1 As New SaveFileDialog()
            ' "000000" survives only when Programma matches no case. Otherwise a missing Versione
            ' gives "", and the archive name simply has no version part.
            Dim VersioneDB As String = "000000"
            ' Short date and short time follow the current culture and are joined with no
            ' separator. The result has minute resolution, so two backups in the same minute get
            ' the same file name.
            Dim DtOggi As String = FormatDateTime(Now, DateFormat.ShortDate) & FormatDateTime(Now, DateFormat.ShortTime)
            ' The startup folder is the fallback source. When Programma matches no case, strRete
            ' stays empty and this folder exists, so the whole tree under the startup folder is
            ' what gets zipped.
            Dim PathDAtaBase As String = Application.StartupPath

            ' In VB.NET one As clause applies to every name in the list, so both variables here
            ' are String.
            Dim Stringa2, strRete As String
            ' Taken once at the start, so UltimoBKP records when the backup began, not when it
            ' finished. It uses the culture's default date-time format.
            Stringa2 = Now.ToString
            ' Starting empty means that, unless F or P reads a non-empty RETE, the path taken from
            ' Connessione decides where the data come from.
            strRete = ""
            ' F and P keep Connessione as it is and also read RETE. Every other code treats
            ' Connessione as a file path and keeps only its folder. GetSetting reads under
            ' HKEY_CURRENT_USER\Software\VB and VBA Program Settings and returns "" for a missing
            ' key.
            Select Case Programma
                ' The same code-to-name mapping appears here, in the UltimoBKP block below and in
                ' both Select blocks of AvviaRipristino. Adding or renaming a program code means
                ' changing all of them together, or the backup, the record of its time and the
                ' restore will disagree.
                Case "F"
                    ' The version is used only to build the suggested archive name. Nothing in the
                    ' backup compares it with the archive content or with a later restore.
                    VersioneDB = GetSetting("Fatturazione", "Costanti", "Versione", "")
                    ' For F the stored value is taken as is. If it names a file rather than a
                    ' folder, the Directory.Exists check after this Select replaces it with its
                    ' parent.
                    PathDAtaBase = GetSetting("Fatturazione", "Costanti", "Connessione", "")
                    ' RETE is only read here. Whether it wins over Connessione is decided after
                    ' the Select, by its length alone.
                    strRete = GetSetting("Fatturazione", "Costanti", "RETE", "")
                Case "P"
                    VersioneDB = GetSetting("Parcellazione", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("Parcellazione", "Costanti", "Connessione", "")
                    strRete = GetSetting("Parcellazione", "Costanti", "RETE", "")
                Case "PA"
                    VersioneDB = GetSetting("FatturaPA", "Costanti", "Versione", "")
                    ' PA is the first code in this Select that trims Connessione to its folder
                    ' straight away, unlike F and P.
                    PathDAtaBase = GetSetting("FatturaPA", "Costanti", "Connessione", "")
                    ' An empty Connessione makes Path.GetDirectoryName raise ArgumentException,
                    ' which the outer Catch reports.
                    PathDAtaBase = Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "TS"
                    ' TS reads the application name with no year. The TS codes that follow each
                    ' read their own year-suffixed name.
                    VersioneDB = GetSetting("TesseraSanitariaMA", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TesseraSanitariaMA", "Costanti", "Connessione", "")
                    ' Example: a Connessione of C:\Prog\Dati.mdb becomes C:\Prog, which then
                    ' passes the Directory.Exists check unchanged.
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "TS2017"
                    VersioneDB = GetSetting("TesseraSanitariaMA2017", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TesseraSanitariaMA2017", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "TS2018"
                    VersioneDB = GetSetting("TesseraSanitariaMA2018", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TesseraSanitariaMA2018", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "TS2019"
                    VersioneDB = GetSetting("TesseraSanitariaMA2019", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TesseraSanitariaMA2019", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "TS2020"
                    VersioneDB = GetSetting("TesseraSanitariaMA2020", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TesseraSanitariaMA2020", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "TS2021"
                    VersioneDB = GetSetting("TesseraSanitariaMA2021", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TesseraSanitariaMA2021", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                ' The IVAP codes map to IVAPeriodica names with the same year and trim the path
                ' the same way as the TS codes.
                Case "IVAP2017"
                    VersioneDB = GetSetting("IVAPeriodica2017", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("IVAPeriodica2017", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "IVAP2018"
                    VersioneDB = GetSetting("IVAPeriodica2018", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("IVAPeriodica2018", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "IVAP2019"
                    VersioneDB = GetSetting("IVAPeriodica2019", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("IVAPeriodica2019", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "IVAP2020"
                    VersioneDB = GetSetting("IVAPeriodica2020", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("IVAPeriodica2020", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "IVAP2021"
                    VersioneDB = GetSetting("IVAPeriodica2021", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("IVAPeriodica2021", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                ' CDF2017 and CDF2018 read TrasmissioneDatiFatture names, while the later CDF
                ' codes read Esterometro names. The code prefix alone does not tell which registry
                ' name is used.
                Case "CDF2017"
                    VersioneDB = GetSetting("TrasmissioneDatiFatture2017", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TrasmissioneDatiFatture2017", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "CDF2018"
                    VersioneDB = GetSetting("TrasmissioneDatiFatture2018", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TrasmissioneDatiFatture2018", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""

                ' From this code on, the CDF prefix maps to Esterometro names. The UltimoBKP block
                ' and AvviaRipristino use the same names for these codes.
                Case "CDF2019"
                    VersioneDB = GetSetting("Esterometro2019", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("Esterometro2019", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "CDF2020"
                    VersioneDB = GetSetting("Esterometro2020", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("Esterometro2020", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "CDF2021"
                    VersioneDB = GetSetting("Esterometro2021", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("Esterometro2021", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""

                ' For TDC2019, the CU codes and IMPCORXML, the registry application name is
                ' exactly the program code.
                Case "TDC2019"
                    VersioneDB = GetSetting("TDC2019", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("TDC2019", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "CU2018"
                    VersioneDB = GetSetting("CU2018", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("CU2018", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "CU2019"
                    VersioneDB = GetSetting("CU2019", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("CU2019", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "CU2020"
                    VersioneDB = GetSetting("CU2020", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("CU2020", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
                Case "CU2021"
                    VersioneDB = GetSetting("CU2021", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("CU2021", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""

                Case "IMPCORXML"
                    VersioneDB = GetSetting("IMPCORXML", "Costanti", "Versione", "")
                    PathDAtaBase = GetSetting("IMPCORXML", "Costanti", "Connessione", "")
                    PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
                    strRete = ""
            End Select
            ' A non-empty RETE replaces the local path. Only F and P can set it, because every
            ' other case clears strRete.
            If Len(strRete) > 0 Then
                ' RETE is assigned as stored. If it names a file, the check that follows trims it
                ' to its folder, just as it would Connessione.
                PathDAtaBase = strRete
            End If
            ' A path that is not an existing folder is taken as a file path, and its parent is
            ' used. Only one level is removed; if the parent does not exist either, AppendFiles
            ' fails below.
            If System.IO.Directory.Exists(PathDAtaBase) = False Then
                ' Example: for F with Connessione C:\Prog\DatiNet.mdb and no RETE, that path is
                ' not a folder, so C:\Prog is what gets zipped.
                PathDAtaBase = System.IO.Path.GetDirectoryName(PathDAtaBase)
            End If
            ' Strips the separators a culture may use in its short date and time so the stamp is
            ' file-name safe. A dd/MM/yyyy date with an HH:mm time becomes ddMMyyyyHHmm.
            DtOggi = Replace(DtOggi, " ", "")
            ' Each removed character would break a file name: slashes and backslashes would be
            ' read as folder separators, and a colon is not allowed in Windows file names.
            ' Characters outside this list, such as the hyphens of a yyyy-MM-dd short date, stay
            ' in the stamp.
            DtOggi = Replace(DtOggi, "/", "")
            DtOggi = Replace(DtOggi, "\", "")
            DtOggi = Replace(DtOggi, ".", "")
            DtOggi = Replace(DtOggi, ":", "")
            ' The desktop is only the starting folder. The user may pick any folder, and the full
            ' path chosen is what NewZip receives.
            saveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            ' Only .zip files are offered, and the suggested name already ends in .zip.
            saveFileDialog1.Filter = "File zip | *.zip"
            ' Example: version "000000" with the stamp above gives
            ' "ZallaFen000000ddMMyyyyHHmm.zip".
            saveFileDialog1.FileName = "ZallaFen" & VersioneDB & DtOggi & ".zip"

            ' Cancelling ends the whole application through End, not just this call.
            If saveFileDialog1.ShowDialog = DialogResult.OK Then
            Else
                End
            End If
            ' The wait cursor is set back to Default only after WriteZipAndClose returns. The Exit
            ' Sub after a failed unlock or AppendFiles leaves without touching it.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Without EnableEvents, OnPercentDone is not raised and the bar does not move.
            zip.EnableEvents = True
            ' Holds the result of each zip call in turn. Every false result shows LastErrorText
            ' and leaves the method with the application still open.
            Dim success As Boolean
            ' UnlockComponent has to succeed before any other zip call. A failure shows
            ' LastErrorText and returns with the application still open.
            success = zip.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If (success = False) Then
                MsgBox(zip.LastErrorText, MsgBoxStyle.Information, "Controllo:")
                Exit Sub
            End If

            ' NewZip only prepares an archive for this file name. Nothing is written to disk until
            ' WriteZipAndClose.
            zip.NewZip(saveFileDialog1.FileName)
            ' True makes AppendFiles recurse into subfolders, so the whole data tree goes into the
            ' archive.
            success = zip.AppendFiles(PathDAtaBase, True)
            ' Because nothing is written before WriteZipAndClose, a failed AppendFiles leaves no
            ' archive file behind at the chosen path.
            If (success = False) Then
                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                Exit Sub
            End If
            ' Only this call writes the archive to disk, under the name taken from the dialog.
            ' After it the zip object is closed, so the next operation starts again from NewZip or
            ' OpenZip.
            success = zip.WriteZipAndClose()
            ' The cursor goes back to Default before any message box, so the user sees a normal
            ' pointer whether the write failed or succeeded.
            Cursor.Current = Cursors.Default
            If (success = False) Then
                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                Exit Sub
            Else
                ' The success message is modal, so UltimoBKP is written only after the user closes
                ' it.
                MsgBox("Backup terminato con successo", MsgBoxStyle.Information, "Controllo:")
                ' UltimoBKP is written only after WriteZipAndClose has succeeded. The End that
                ' follows closes the application.
                If Len(Stringa2) > 0 Then
                    ' Each case writes UltimoBKP under the same registry name that the version and
                    ' folder were read from at the start. A code with no case here writes nothing
                    ' and still reaches End.
                    Select Case Programma
                        Case "F"
                            SaveSetting("Fatturazione", "Costanti", "UltimoBKP", Stringa2)
                        Case "P"
                            SaveSetting("Parcellazione", "Costanti", "UltimoBKP", Stringa2)
                        Case "PA"
                            SaveSetting("FatturaPA", "Costanti", "UltimoBKP", Stringa2)
                        Case "TS"
                            SaveSetting("TesseraSanitariaMA", "Costanti", "UltimoBKP", Stringa2)
                        Case "TS2017"
                            SaveSetting("TesseraSanitariaMA2017", "Costanti", "UltimoBKP", Stringa2)
                        Case "TS2018"
                            SaveSetting("TesseraSanitariaMA2018", "Costanti", "UltimoBKP", Stringa2)
                        Case "TS2019"
                            SaveSetting("TesseraSanitariaMA2019", "Costanti", "UltimoBKP", Stringa2)
                        Case "TS2020"
                            SaveSetting("TesseraSanitariaMA2020", "Costanti", "UltimoBKP", Stringa2)
                        Case "TS2021"
                            SaveSetting("TesseraSanitariaMA2021", "Costanti", "UltimoBKP", Stringa2)
                        Case "IVAP2017"
                            SaveSetting("IVAPeriodica2017", "Costanti", "UltimoBKP", Stringa2)
                        Case "IVAP2018"
                            SaveSetting("IVAPeriodica2018", "Costanti", "UltimoBKP", Stringa2)
                        Case "IVAP2019"
                            SaveSetting("IVAPeriodica2019", "Costanti", "UltimoBKP", Stringa2)
                        Case "IVAP2020"
                            SaveSetting("IVAPeriodica2020", "Costanti", "UltimoBKP", Stringa2)
                        Case "IVAP2021"
                            SaveSetting("IVAPeriodica2021", "Costanti", "UltimoBKP", Stringa2)
                        Case "CDF2017"
                            SaveSetting("TrasmissioneDatiFatture2017", "Costanti", "UltimoBKP", Stringa2)
                        Case "CDF2018"
                            SaveSetting("TrasmissioneDatiFatture2018", "Costanti", "UltimoBKP", Stringa2)
                        ' As when reading, these CDF codes write under Esterometro names, not
                        ' TrasmissioneDatiFatture names.
                        Case "CDF2019"
                            SaveSetting("Esterometro2019", "Costanti", "UltimoBKP", Stringa2)
                        Case "CDF2020"
                            SaveSetting("Esterometro2020", "Costanti", "UltimoBKP", Stringa2)
                        Case "CDF2021"
                            SaveSetting("Esterometro2021", "Costanti", "UltimoBKP", Stringa2)
                        Case "TDC2019"
                            SaveSetting("TDC2019", "Costanti", "UltimoBKP", Stringa2)
                        Case "CU2018"
                            SaveSetting("CU2018", "Costanti", "UltimoBKP", Stringa2)
                        Case "CU2019"
                            SaveSetting("CU2019", "Costanti", "UltimoBKP", Stringa2)
                        Case "CU2020"
                            SaveSetting("CU2020", "Costanti", "UltimoBKP", Stringa2)
                        Case "CU2021"
                            SaveSetting("CU2021", "Costanti", "UltimoBKP", Stringa2)
                    End Select
                End If
                End
            End If
        Catch ex As Exception
            ' An exception anywhere in the backup shows its message, and the application is not
            ' ended here.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Controllo:")
        End Try
    End Sub
    ''' <summary>
    ''' The handler ignores the percentage carried by the event and adds one per event. With Maximum
    ''' at 100, the event that would push Value past 100 raises ArgumentOutOfRangeException. The
    ''' catch then resets the bar to 0, so on long jobs the bar wraps around.
    ''' </summary>
    Private Sub zip_OnPercentDone(ByVal sender As Object, ByVal args As Chilkat.PercentDoneEventArgs) Handles zip.OnPercentDone
        Try
            ' Worked numbers: from 0, the hundredth event sets Value to 100. The next one fails
            ' into the Catch, which puts the bar back at 0 to count again.
            FrmA.PBar.Value = FrmA.PBar.Value + 1
        Catch ex As Exception
            Try
                ' The nested Try covers FrmA being Nothing or its form being disposed. In that
                ' case the reset fails too and is ignored, so progress errors never leave this
                ' handler.
                FrmA.PBar.Value = 0
            Catch ex1 As Exception
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Restores the data folder from an archive the user chooses. The steps run in order: open the
    ''' archive, rename the current folder to PathTemp, recreate it empty, extract, and check for
    ''' the expected database file. Reaching the end, including after a rollback, ends the
    ''' application.
    ''' </summary>
    Public Sub AvviaRipristino(ByVal FormP As frmStart)
        ' As in AvviaBKP, the End statements inside this Try stop the process directly and are
        ' never caught by it.
        Try
            ' A Nothing FormP raises NullReferenceException on the next line, before the registry
            ' or the data folder is touched.
            FrmA = FormP
            FrmA.PBar.Maximum = 100
            Dim openfileDialog1 As New OpenFileDialog()
            Dim VersioneDB As String = "000000"
            ' The stamp is taken once at entry, before the dialog opens. However long the user
            ' takes to choose a file, PathTemp carries the minute the restore began.
            Dim DtOggi As String = FormatDateTime(Now, DateFormat.ShortDate) & FormatDateTime(Now, DateFormat.ShortTime)
            ' Falls back to the startup folder when Programma matches no case. Such a code also
            ' has no case in the verification Select below, so after extraction no database file
            ' is checked and End follows.
            Dim PathDataBase As String = Application.StartupPath
            ' Stays empty until the archive has opened. Only then is it built from PathDataBase
            ' and the stamp.
            Dim PathTemp As String = ""

            Select Case Programma
                Case "F"
                    VersioneDB = GetSetting("Fatturazione", "Costanti", "Versione", "")
                    ' For F and P, Connessione is used unchanged as the folder, and a non-empty
                    ' RETE replaces it, as in AvviaBKP, so the data go back where they were saved.
                    PathDataBase = GetSetting("Fatturazione", "Costanti", "Connessione", "")
                    ' RETE is read twice, once for the length test and once for the value. Unlike
                    ' AvviaBKP, no Directory.Exists trim follows, so for F and P the value is used
                    ' exactly as stored.
                    If Len(GetSetting("Fatturazione", "Costanti", "RETE", "")) > 0 Then PathDataBase = GetSetting("Fatturazione", "Costanti", "RETE", "")
                Case "P"
                    VersioneDB = GetSetting("Parcellazione", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("Parcellazione", "Costanti", "Connessione", "")
                    If Len(GetSetting("Parcellazione", "Costanti", "RETE", "")) > 0 Then PathDataBase = GetSetting("Parcellazione", "Costanti", "RETE", "")
                Case "PA"
                    VersioneDB = GetSetting("FatturaPA", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("FatturaPA", "Costanti", "Connessione", "")
                    ' PA lowercases the whole path before removing the file name, so the stored
                    ' spelling does not matter. PathDataBase is then left in lower case.
                    PathDataBase = Replace(PathDataBase.ToLower, "\dati.mdb", "")
                Case "TS"
                    VersioneDB = GetSetting("TesseraSanitariaMA", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TesseraSanitariaMA", "Costanti", "Connessione", "")
                    ' Replace compares case-sensitively here, so the stored path must spell the
                    ' file name exactly as written. Otherwise nothing is removed.
                    PathDataBase = Replace(PathDataBase, "\Dati.mdb", "")
                Case "TS2017"
                    VersioneDB = GetSetting("TesseraSanitariaMA2017", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TesseraSanitariaMA2017", "Costanti", "Connessione", "")
                    ' Example: C:\Prog\Dati.mdb becomes C:\Prog, while C:\Prog\dati.mdb stays
                    ' whole because the case of the file name differs.
                    PathDataBase = Replace(PathDataBase, "\Dati.mdb", "")
                Case "TS2018"
                    VersioneDB = GetSetting("TesseraSanitariaMA2018", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TesseraSanitariaMA2018", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati.mdb", "")
                Case "TS2019"
                    VersioneDB = GetSetting("TesseraSanitariaMA2019", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TesseraSanitariaMA2019", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati.mdb", "")
                Case "TS2020"
                    VersioneDB = GetSetting("TesseraSanitariaMA2020", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TesseraSanitariaMA2020", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati.mdb", "")
                Case "TS2021"
                    VersioneDB = GetSetting("TesseraSanitariaMA2021", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TesseraSanitariaMA2021", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati.mdb", "")
                Case "IVAP2017"
                    VersioneDB = GetSetting("IVAPeriodica2017", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("IVAPeriodica2017", "Costanti", "Connessione", "")
                    ' The removed name carries the year, so a Connessione naming another year's
                    ' file is left untouched. The full path, file name included, then becomes
                    ' PathDataBase.
                    PathDataBase = Replace(PathDataBase, "\Dati2017.mdb", "")
                Case "IVAP2018"
                    VersioneDB = GetSetting("IVAPeriodica2018", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("IVAPeriodica2018", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati2018.mdb", "")
                Case "IVAP2019"
                    VersioneDB = GetSetting("IVAPeriodica2019", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("IVAPeriodica2019", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati2019.mdb", "")
                Case "IVAP2020"
                    VersioneDB = GetSetting("IVAPeriodica2020", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("IVAPeriodica2020", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati2020.mdb", "")
                Case "IVAP2021"
                    VersioneDB = GetSetting("IVAPeriodica2021", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("IVAPeriodica2021", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati2021.mdb", "")
                Case "CDF2017"
                    VersioneDB = GetSetting("TrasmissioneDatiFatture2017", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TrasmissioneDatiFatture2017", "Costanti", "Connessione", "")
                    ' CDF2017 strips the same file name as IVAP2017 but reads it from the
                    ' TrasmissioneDatiFatture2017 settings.
                    PathDataBase = Replace(PathDataBase, "\Dati2017.mdb", "")
                Case "CDF2018"
                    VersioneDB = GetSetting("TrasmissioneDatiFatture2018", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TrasmissioneDatiFatture2018", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati2018.mdb", "")
                Case "CDF2019"
                    VersioneDB = GetSetting("Esterometro2019", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("Esterometro2019", "Costanti", "Connessione", "")
                    ' From CDF2019 on, Connessione comes from the Esterometro names, and the
                    ' stripped file name still follows the code's year.
                    PathDataBase = Replace(PathDataBase, "\Dati2019.mdb", "")
                Case "CDF2020"
                    VersioneDB = GetSetting("Esterometro2020", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("Esterometro2020", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati2020.mdb", "")
                Case "CDF2021"
                    VersioneDB = GetSetting("Esterometro2021", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("Esterometro2021", "Costanti", "Connessione", "")
                    PathDataBase = Replace(PathDataBase, "\Dati2021.mdb", "")

                Case "TDC2019"
                    VersioneDB = GetSetting("TDC2019", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("TDC2019", "Costanti", "Connessione", "")
                    ' TDC2019 strips its own DatiTDC2019.mdb name, with the same case-sensitive
                    ' matching as the TS and IVAP codes.
                    PathDataBase = Replace(PathDataBase, "\DatiTDC2019.mdb", "")
                Case "CU2018"
                    VersioneDB = GetSetting("CU2018", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("CU2018", "Costanti", "Connessione", "")
                    ' GetDirectoryName drops whatever file name is stored, so CU and IMPCORXML do
                    ' not depend on how it is spelled.
                    PathDataBase = System.IO.Path.GetDirectoryName(PathDataBase)
                Case "CU2019"
                    VersioneDB = GetSetting("CU2019", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("CU2019", "Costanti", "Connessione", "")
                    PathDataBase = System.IO.Path.GetDirectoryName(PathDataBase)
                Case "CU2020"
                    VersioneDB = GetSetting("CU2020", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("CU2020", "Costanti", "Connessione", "")
                    PathDataBase = System.IO.Path.GetDirectoryName(PathDataBase)
                Case "CU2021"
                    VersioneDB = GetSetting("CU2021", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("CU2021", "Costanti", "Connessione", "")
                    PathDataBase = System.IO.Path.GetDirectoryName(PathDataBase)

                Case "IMPCORXML"
                    VersioneDB = GetSetting("IMPCORXML", "Costanti", "Versione", "")
                    PathDataBase = GetSetting("IMPCORXML", "Costanti", "Connessione", "")
                    PathDataBase = System.IO.Path.GetDirectoryName(PathDataBase)
            End Select
            ' The same stamp as in AvviaBKP; here it names PathTemp.
            DtOggi = Replace(DtOggi, " ", "")
            DtOggi = Replace(DtOggi, "/", "")
            DtOggi = Replace(DtOggi, "\", "")
            DtOggi = Replace(DtOggi, ".", "")
            DtOggi = Replace(DtOggi, ":", "")
            ' The restore dialog starts on the desktop, the same folder where AvviaBKP first
            ' offers to save archives.
            openfileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            openfileDialog1.Filter = "File zip | *.zip"
            ' An empty FileName opens the dialog with nothing preselected. The restore has no
            ' suggested name to build, so the stamp serves only PathTemp.
            openfileDialog1.FileName = ""
            ' As in AvviaBKP, cancelling ends the application.
            If openfileDialog1.ShowDialog = DialogResult.OK Then
            Else
                End
            End If
            ' Set before UnlockComponent, so the pointer shows activity through opening, moving
            ' and extracting.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' As in AvviaBKP, Value is not reset at the start, so the bar goes on from wherever
            ' the last operation left it.
            zip.EnableEvents = True
            Dim success As Boolean

            ' The unlock is repeated on every call. A failure returns before the archive is opened
            ' or any folder is moved.
            success = zip.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If (success = False) Then
                MsgBox(zip.LastErrorText, MsgBoxStyle.Information, "Controllo:")
                Exit Sub
            End If
            ' The archive is opened before the data folder is touched, so an unreadable or wrong
            ' file aborts with the existing data still in place.
            success = zip.OpenZip(openfileDialog1.FileName)
            ' An OpenZip failure returns with the data folder untouched and no PathTemp created.
            If (success = False) Then
                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                Exit Sub
            End If
            ' Only -1 counts as failure. An archive with no files extracts 0, passes this test,
            ' and then fails the database-file check, which rolls back.
            Dim num As Integer
            ' The stamp is appended to the folder path itself, which makes a sibling folder:
            ' "...\Dati" becomes "...\DatiddMMyyyyHHmm". PathDataBase must not end with a
            ' separator, or PathTemp would name a folder inside the one being moved.
            PathTemp = PathDataBase & DtOggi
            ' The move and the folder creation each have their own Try. Their failures end the
            ' application with a short message instead of reaching the outer Catch.
            Try
                ' The current data folder is renamed aside, not deleted, so RipristinaErrore can
                ' move it back. Directory.Move raises if PathTemp already exists, for example on a
                ' second restore within the same minute. The application then ends before anything
                ' has changed.
                Directory.Move(PathDataBase, PathTemp)
            Catch ex As Exception
                ' The message carries no title, and End follows. Because the move did not
                ' complete, the data folder has not been renamed to PathTemp.
                MsgBox(ex.Message)
                End
            End Try
            Try
                ' An empty folder is recreated so the archive is extracted into a clean tree
                ' instead of being merged with the old files.
                System.IO.Directory.CreateDirectory(PathDataBase)
            Catch ex As Exception
                ' Reaching here means the move succeeded. When End runs, the previous data are
                ' only under PathTemp, and RipristinaErrore is not called on this path.
                MsgBox(ex.Message)
                End
            End Try

            ' Unzip returns the number of files extracted, or -1 on failure. On -1 the error text
            ' is shown and RipristinaErrore puts the previous folder back.
            num = zip.Unzip(PathDataBase)
            ' Extraction goes into the freshly created folder, so a -1 result can leave a partial
            ' tree there. RipristinaErrore moves that tree aside together with anything else in
            ' it.
            If (num = -1) Then
                MsgBox(zip.LastErrorText)
                ' After RipristinaErrore returns, control falls through to the cursor reset and
                ' End below.
                RipristinaErrore(PathDataBase, PathTemp)
            Else
                ' Only the presence of the expected database file at the folder root is checked,
                ' not its content. When the file is missing, RipristinaErrore puts the previous
                ' folder back.
                Select Case Programma
                    Case "F"
                        ' DatiNet.mdb must sit directly in the restored folder. A file found only
                        ' in a subfolder does not count, and the restore is rolled back.
                        If System.IO.File.Exists(PathDataBase & "\DatiNet.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\DatiNet.mdb", MsgBoxStyle.Critical, "Controllo:")
                            ' After the rollback, control leaves the Select and reaches the cursor
                            ' reset and End.
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            ' The same zip object is reused, and opening this archive replaces the
                            ' user's archive opened earlier.
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            ' A failure here returns with the user's archive already extracted and
                            ' the previous data still under PathTemp. Like the Unzip failure
                            ' below, it skips both the rollback and End.
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            ' The extra archive goes into the same folder as the user's archive.
                            ' It is extracted only after the database file has been checked, so it
                            ' cannot make a missing database file pass.
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                ' At this point the user's archive is already extracted. Exit Sub
                                ' skips both the rollback and the End below, so the application
                                ' stays open.
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            ' Success is reported only after both extractions. The same message
                            ' follows when there is no extra archive.
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    ' P, and every later code with a Redis\tmp.zip branch, repeats F's three
                    ' branches with its own file name, so the notes on F apply to each.
                    Case "P"
                        If System.IO.File.Exists(PathDataBase & "\DatiParcNET.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\DatiParcNET.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    ' PathDataBase is lower case for PA. File.Exists still finds Dati.mdb because
                    ' Windows file names are not case-sensitive, but the message shows the lowered
                    ' path.
                    Case "PA"
                        If System.IO.File.Exists(PathDataBase & "\Dati.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    ' TS and every TS year code look for the same Dati.mdb name.
                    Case "TS"
                        If System.IO.File.Exists(PathDataBase & "\Dati.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "TS2017"
                        If System.IO.File.Exists(PathDataBase & "\Dati.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "TS2018"
                        If System.IO.File.Exists(PathDataBase & "\Dati.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "TS2019"
                        If System.IO.File.Exists(PathDataBase & "\Dati.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "TS2020"
                        If System.IO.File.Exists(PathDataBase & "\Dati.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "TS2021"
                        If System.IO.File.Exists(PathDataBase & "\Dati.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    ' The IVAP and CDF codes look for a file named after the year in the code, so
                    ' IVAP2017 and CDF2017 both expect Dati2017.mdb.
                    Case "IVAP2017"
                        If System.IO.File.Exists(PathDataBase & "\Dati2017.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2017.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "IVAP2018"
                        If System.IO.File.Exists(PathDataBase & "\Dati2018.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2018.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "IVAP2019"
                        If System.IO.File.Exists(PathDataBase & "\Dati2019.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2019.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "IVAP2020"
                        If System.IO.File.Exists(PathDataBase & "\Dati2020.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2020.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "IVAP2021"
                        If System.IO.File.Exists(PathDataBase & "\Dati2021.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2021.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "CDF2017"
                        If System.IO.File.Exists(PathDataBase & "\Dati2017.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2017.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "CDF2018"
                        If System.IO.File.Exists(PathDataBase & "\Dati2018.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2018.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "CDF2019"
                        If System.IO.File.Exists(PathDataBase & "\Dati2019.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2019.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "CDF2020"
                        If System.IO.File.Exists(PathDataBase & "\Dati2020.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2020.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "CDF2021"
                        If System.IO.File.Exists(PathDataBase & "\Dati2021.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\Dati2021.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If

                    ' TDC2019 expects DatiTDC2019.mdb, the same name its path step stripped.
                    Case "TDC2019"
                        If System.IO.File.Exists(PathDataBase & "\DatiTDC2019.mdb") = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\DatiTDC2019.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "CU2018"
                        ' CU2018 accepts either a .mdb or a .mdf database file.
                        Dim TrovatoCU As Boolean = False
                        ' The .mdb name is tried first, and the .mdf name is checked only when no
                        ' .mdb is found. Either one is enough.
                        TrovatoCU = System.IO.File.Exists(PathDataBase & "\DatiCU2018.mdb")
                        If TrovatoCU = False Then
                            TrovatoCU = System.IO.File.Exists(PathDataBase & "\DatiCU2018.mdf")
                        End If
                        If TrovatoCU = False Then
                            ' The message names both accepted files, because neither was found.
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & PathDataBase & "\DatiCU2018.mdf o DatiCU2018.mdb", MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        ElseIf IO.File.Exists(Application.StartupPath & "\Redis\tmp.zip") Then
                            success = zip.OpenZip(Application.StartupPath & "\Redis\tmp.zip")
                            If (success = False) Then
                                MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            num = zip.Unzip(PathDataBase)
                            If (num = -1) Then
                                MsgBox(zip.LastErrorText)
                                MsgBox("Ripristino temporaneo non effettuato, reinstallare l'aggiornamento", MsgBoxStyle.Critical, "Controllo:")
                                Exit Sub
                            End If
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                    Case "CU2019", "CU2020", "CU2021", "IMPCORXML"
                        ' These keep the database file's own name in Connessione.
                        Dim FileDB As String = PathDataBase & "\" & System.IO.Path.GetFileName(GetSetting(Programma, "Costanti", "Connessione", ""))
                        ' These four codes have no Redis\tmp.zip step, so the outcome rests on
                        ' FileDB alone.
                        If System.IO.File.Exists(FileDB) = False Then
                            MsgBox("Ripristino non effettuato, impossibile trovare il file " & FileDB, MsgBoxStyle.Critical, "Controllo:")
                            RipristinaErrore(PathDataBase, PathTemp)
                        Else
                            MsgBox("Ripristino terminato correttamente.", MsgBoxStyle.Information, "Controllo:")
                        End If
                End Select
            End If
            ' The cursor is reset only on this path. End then closes the application whatever the
            ' outcome above.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End
        Catch ex As Exception
            ' Exceptions in the restore show their message and leave the application open. By then
            ' the data folder may already have been moved to PathTemp.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Controllo:")
        End Try
    End Sub
    ''' <summary>
    ''' Rolls back a restore whose expected database file is missing. The freshly extracted folder
    ''' is moved aside to a name ending in "err", then PathRipristino is moved back to CartellaDtb.
    ''' The order matters: Directory.Move fails when the destination exists, so CartellaDtb must be
    ''' vacated first.
    ''' </summary>
    Private Sub RipristinaErrore(ByVal CartellaDtb As String, PathRipristino As String)
        'Lascio spazio al DB corrotto, per una eventuale analisi

        Dim Stringa As String = FormatDateTime(Now, DateFormat.ShortDate) & FormatDateTime(Now, DateFormat.ShortTime)
        ' Uses the same stamp steps as the two public methods, taken fresh here, so CartellaErrore
        ' carries the minute of the rollback, not of the restore start.
        Stringa = Replace(Stringa, " ", "")
        Stringa = Replace(Stringa, "/", "")
        Stringa = Replace(Stringa, "\", "")
        Stringa = Replace(Stringa, ".", "")
        Stringa = Replace(Stringa, ":", "")
        ' Example: "...\Dati" becomes "...\DatiddMMyyyyHHmmerr". The "err" suffix keeps this name
        ' distinct from PathTemp even when both are made in the same minute.
        Dim CartellaErrore As String = CartellaDtb & Stringa & "err"
        ' Starts at 0 and is counted only inside the loop. When CartellaErrore is free at once,
        ' the loop body never runs.
        Dim Conta As Integer
        ' The loop only checks and rebuilds a name. No folder is moved until the next Try.
        Try
            ' The stamp has minute resolution, so a new name appears only when the clock passes
            ' into the next minute. After 101 tries the loop stops with the name it has. If that
            ' folder still exists, the move below raises and the application ends.
            Do While Directory.Exists(CartellaErrore) = True
                Stringa = FormatDateTime(Now, DateFormat.ShortDate) & FormatDateTime(Now, DateFormat.ShortTime)
                Stringa = Replace(Stringa, " ", "")
                Stringa = Replace(Stringa, "/", "")
                Stringa = Replace(Stringa, "\", "")
                Stringa = Replace(Stringa, ".", "")
                Stringa = Replace(Stringa, ":", "")
                CartellaErrore = CartellaDtb & Stringa & "err"
                Conta += 1
                If Conta > 100 Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ' The suffixes (0), (1) and (2) tell which step of the rollback failed.
            MsgBox(ex.Message & "(0)")
            End
        End Try
        ' Each of the three steps ends the application on failure. A rollback either completes
        ' both moves or stops at the step its message names.
        Try
            Directory.Move(CartellaDtb, CartellaErrore)
        Catch ex As Exception
            ' If this move fails, the restored folder is still at CartellaDtb and the previous
            ' data stay under PathRipristino.
            MsgBox(ex.Message & "(1)")
            End
        End Try
        Try
            ' When this succeeds, CartellaDtb again holds the pre-restore data and PathRipristino
            ' no longer exists. The method then returns, and the caller goes on to End.
            Directory.Move(PathRipristino, CartellaDtb)
        Catch ex As Exception
            ' If this move fails, CartellaDtb no longer exists and the previous data remain only
            ' under PathRipristino.
            MsgBox(ex.Message & "(2)")
            End
        End Try
    End Sub
End Module
