' Builds invoice-data XML files from database records and imports such files back into the
' database. The two directions share state kept in basCostanti: the ADO connection, the loaded
' XmlDocument and its file name. To build a file, a caller runs InizializzaDLL, then CreaFile to
' write and load a bare root document, then CreaFileFattureXMLDTE, CreaFileFattureXMLDTR or
' CreaFileAnnullamento, which fill it through basCreaXMLFile, prune empty elements and save it
' over the same file. To import, ImportazioneDichiarazione picks an .xml or .zip file, unpacks
' archives into a temp folder and passes each XML file to ImportaFileXmlVendite, which hands files
' without an issuer section to ImportaFileXmlAcquisti. Both importers write one FRONTESPIZIO row
' per file, one testata row per document and one corpo row per summary line.
Imports ADODB
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports Chilkat
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' Holds the Chilkat zip component and the progress form used while importing; everything else it
''' reads or writes goes through basCostanti, so two instances still share one connection and one
''' document.
''' </summary>
Public Class clsFIleFattureXml
    ''' <summary>
    ''' Declared WithEvents so zip_OnPercentDone handles its progress events; one instance is reused
    ''' for every archive imported through this object.
    ''' </summary>
    Private WithEvents zip As New Chilkat.Zip


    ''' <summary>
    ''' Stores the connection and the path settings in basCostanti for all later calls. It must run
    ''' before CreaFile, the Crea* methods and the importers, because each of them reads
    ''' basCostanti.Base or the stored values.
    ''' </summary>
    Public Sub InizializzaDLL(ByVal mBaseConnStr As String, ByVal mCodAnaAzienda As String, ByVal mCartellaDtb As String _
                              , ByVal mPathAlllegati As String, ByVal mCartellaProgramma As String, ByVal mANNOMDELLO As String)
        Try
            ' This inner Try swallows any failure to create or open the connection, so the
            ' settings below are still stored; basCostanti.Base is then left unopened and later
            ' queries fail inside their own handlers.
            Try
                ' The old connection reference is dropped and a new one is built from
                ' mBaseConnStr, so each call starts from a fresh connection.
                basCostanti.Base = Nothing
                basCostanti.Base = New ADODB.Connection
                basCostanti.Base.ConnectionString = mBaseConnStr
                basCostanti.Base.Open()
                ' Set after Open, so recordsets opened later on this connection use server-side
                ' cursors unless they choose otherwise.
                basCostanti.Base.CursorLocation = CursorLocationEnum.adUseServer

            Catch s As Exception

            End Try
            basCostanti.CodAnaAzienda = mCodAnaAzienda
            basCostanti.BaseConnStr = mBaseConnStr
            ' Only the folder part of mCartellaDtb is kept, so callers pass a file path:
            ' "C:\dati\archivio.mdb" is stored as "C:\dati", and a bare file name with no folder
            ' is stored as an empty string.
            basCostanti.CartellaDtb = Path.GetDirectoryName(mCartellaDtb)
            basCostanti.PathAlllegati = mPathAlllegati
            basCostanti.CartellaProgramma = mCartellaProgramma
            basCostanti.ANNOMDELLO = mANNOMDELLO

        Catch ex As Exception
            ' Only errors from the assignments above reach this handler, because connection errors
            ' are already caught by the inner Try.
            GestioneErroreNet(0, ex.Message, "InizializzaDLL", False)
        End Try
    End Sub


    ''' <summary>
    ''' Writes a skeleton file to NomeFile holding only the XML declaration and an empty DatiFattura
    ''' root. It then loads that file into basCostanti.docXMLFatture and stores the name in
    ''' basCostanti.NomeFileXml. The Crea* methods build on that loaded document and save back to
    ''' that name, so this call must come before them.
    ''' </summary>
    Public Sub CreaFile(ByVal NrProgressivo As Long, ByVal ConStile As Boolean, ByVal NomeFile As String)

        Try
            ' Only decides here whether an extra line is written; the flag is also kept in
            ' basCostanti.FoglioStile for other code to read.
            basCostanti.FoglioStile = ConStile
            Dim Strliquidazioni As String = ""
            Dim StrIntestazione As String = ""
            Dim StrFooter As String = ""
            ' Str12, StrAttivitaVar and StrTagFine stay empty. They only add blank lines between
            ' the declaration, the start tag and the end tag, so the root has no child elements
            ' until basCreaXMLFile adds them.
            Dim Str12 As String = ""
            Dim StrAttivitaVar As String = ""
            Dim StrFine As String = ""
            Dim StrTagFine As String = ""
            Dim StrTagAttivita As String = ""


            StrIntestazione = "<?xml version=""1.0"" encoding=""UTF-8""?>"
            StrTagFine = ""
            ' The start and end tags use the same ns2 prefix, so the text is well-formed and the
            ' XmlDocument.Load below accepts it.
            StrTagAttivita = "<ns2:DatiFattura versione=""DAT20"" xmlns:ns2=""http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v2.0"">"
            StrFine = "</ns2:DatiFattura>"
            ' The two branches differ only by the empty StrTagFine line before the root start tag;
            ' the loaded document has the same elements either way.
            If ConStile Then
                Strliquidazioni = StrIntestazione & Environment.NewLine & StrTagFine & Environment.NewLine & StrTagAttivita & Environment.NewLine & Str12 & Environment.NewLine & StrAttivitaVar & Environment.NewLine & StrFine
            Else
                Strliquidazioni = StrIntestazione & Environment.NewLine & StrTagAttivita & Environment.NewLine & Str12 & Environment.NewLine & StrAttivitaVar & Environment.NewLine & StrFine
            End If
            ' File.CreateText replaces any existing file and writes UTF-8 without a byte-order
            ' mark, which matches the encoding named in the declaration.
            Dim file1 As StreamWriter = File.CreateText(NomeFile)
            file1.WriteLine(Strliquidazioni)
            file1.Flush()
            file1.Close()
            ' If writing fails, docXMLFatture and NomeFileXml keep their previous values. If only
            ' Load fails, docXMLFatture is a new empty document and NomeFileXml still holds the
            ' old name.
            basCostanti.docXMLFatture = New System.Xml.XmlDocument()
            basCostanti.docXMLFatture.Load(NomeFile)
            basCostanti.NomeFileXml = NomeFile
        Catch ex As Exception
            GestioneErroreNet(0, ex.Message, "CreaFile", False)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the document loaded by CreaFile with the header and the body of a communication of
    ''' TIPO 'DTE', optionally adds a correction block, removes empty elements and saves over
    ''' basCostanti.NomeFileXml. The order matters: the header and body must exist before
    ''' CreaRettifica adds to them, and pruning runs last so any element a builder left empty is
    ''' dropped before saving.
    ''' </summary>
    Public Sub CreaFileFattureXMLDTE(ByVal NrProgressivo As Long, ByVal IDCOMUNCAZIONE As Long, ByVal ValidazioneFile As Boolean, ByVal Rettifica As Boolean)


        Try
            Dim Rs As ADODB.Recordset = New ADODB.Recordset
            Dim IDInvio As String = ""
            ' basCreaXMLFile writes into basCostanti.docXMLFatture in memory; nothing reaches the
            ' disk until the Save below.
            basCreaXMLFile.CreaIntestazione12DTE(NrProgressivo, IDCOMUNCAZIONE)
            basCreaXMLFile.CreaCorpo12DTE(NrProgressivo, IDCOMUNCAZIONE, Rettifica)
            ' Correction data comes from two tables: the IDINVIOSINGOLO of this communication's
            ' FRONTESPIZIO row with TIPO 'DTE', and Rettifica_Posizione from its VENDITE_TESTATA
            ' rows.
            If Rettifica Then
                Rs = New ADODB.Recordset
                Rs.Open("SELECT * From FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNCAZIONE & " AND TIPO='DTE'", basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                ' With no matching FRONTESPIZIO row IDInvio stays empty, and it is still passed on
                ' when a testata row exists.
                If Rs.EOF = False Then
                    IDInvio = Rs.Fields("IDINVIOSINGOLO").Value
                End If
                Rs.Close()
                Rs = Nothing
                Rs = New ADODB.Recordset
                Rs.Open("SELECT * From VENDITE_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNCAZIONE & "" _
                   , basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                ' Only the first VENDITE_TESTATA row of the communication supplies the position;
                ' if the communication has no testata rows, no correction block is added.
                If Rs.EOF = False Then
                    basCreaXMLFile.CreaRettifica(IDInvio, Rs.Fields("Rettifica_Posizione").Value, NrProgressivo, IDCOMUNCAZIONE)
                End If
                Rs.Close()
                Rs = Nothing
            End If
            ' Pruning just before Save means optional elements the builders created but left empty
            ' never reach the file.
            CancellaNodiVuoti()
            basCostanti.docXMLFatture.Save(basCostanti.NomeFileXml)
            ValidazioneFile = False
            If ValidazioneFile = True Then
                basCostanti.ValidaFile(basCostanti.NomeFileXml)
            End If
        Catch ex As Exception
            ' Every failure ends here, including calling this before CreaFile when docXMLFatture
            ' is still Nothing; the file on disk then keeps whatever was last saved to it.
            GestioneErroreNet(0, ex.Message, "CreaFileFattureXMLDTE", False)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as CreaFileFattureXMLDTE, using the DTR header and body builders. It reads
    ''' IDINVIOSINGOLO from the FRONTESPIZIO row with TIPO 'DTR' and Rettifica_Posizione from
    ''' ACQUISTI_TESTATA.
    ''' </summary>
    Public Sub CreaFileFattureXMLDTR(ByVal NrProgressivo As Long, ByVal IDCOMUNCAZIONE As Long, ByVal ValidazioneFile As Boolean, ByVal Rettifica As Boolean)


        Try
            Dim Rs As ADODB.Recordset = New ADODB.Recordset
            Dim IDInvio As String = ""
            basCreaXMLFile.CreaIntestazione12DTR(NrProgressivo, IDCOMUNCAZIONE)
            basCreaXMLFile.CreaCorpo12DTR(NrProgressivo, IDCOMUNCAZIONE, Rettifica)

            ' As in the DTE method, IDInvio stays empty without a FRONTESPIZIO row, and
            ' CreaRettifica runs only when the communication has at least one ACQUISTI_TESTATA
            ' row.
            If Rettifica Then
                Rs = New ADODB.Recordset
                Rs.Open("SELECT * From FRONTESPIZIO WHERE IDCOMUNICAZIONE=" & IDCOMUNCAZIONE & " AND TIPO='DTR'", basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Rs.EOF = False Then
                    IDInvio = Rs.Fields("IDINVIOSINGOLO").Value
                End If
                Rs.Close()
                Rs = Nothing
                Rs = New ADODB.Recordset
                ' Only the first row returned gives the position, even when the communication
                ' holds several documents.
                Rs.Open("SELECT * From ACQUISTI_TESTATA WHERE IDCOMUNICAZIONE=" & IDCOMUNCAZIONE & "" _
                   , basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Rs.EOF = False Then
                    basCreaXMLFile.CreaRettifica(IDInvio, Rs.Fields("Rettifica_Posizione").Value, NrProgressivo, IDCOMUNCAZIONE)
                End If
                Rs.Close()
                Rs = Nothing
            End If
            ' Empty elements are removed before saving, as in the DTE method.
            CancellaNodiVuoti()
            basCostanti.docXMLFatture.Save(basCostanti.NomeFileXml)
            ValidazioneFile = False
            If ValidazioneFile = True Then
                basCostanti.ValidaFile(basCostanti.NomeFileXml)
            End If
        Catch ex As Exception
            GestioneErroreNet(0, ex.Message, "CreaFileFattureXMLDTR", False)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a cancellation block that refers to file IDFile at position Posizione, prunes empty
    ''' elements and saves. Like the other builders it works on the document CreaFile loaded, so
    ''' CreaFile must run first.
    ''' </summary>
    Public Sub CreaFileAnnullamento(ByVal NrProgressivo As Long, ByVal IDCOMUNCAZIONE As Long, ByVal IDFile As String _
                                    , ByVal Posizione As Long)


        Try
            ' No header or body builder runs here, so the saved file holds only what
            ' CreaAnnullamento adds under the root.
            basCreaXMLFile.CreaAnnullamento(IDFile, Posizione, NrProgressivo, IDCOMUNCAZIONE)
            CancellaNodiVuoti()
            basCostanti.docXMLFatture.Save(basCostanti.NomeFileXml)
        Catch ex As Exception
            GestioneErroreNet(0, ex.Message, "CreaFileFattureXMLDTR", False)
        End Try
    End Sub

    ''' <summary>
    ''' Removes each element that has no child nodes and no text, repeating full passes until a pass
    ''' removes nothing. Removing a leaf can leave its parent empty, and the next pass catches the
    ''' parent: if A holds only an empty B, pass one removes B, pass two removes A, and pass three
    ''' finds nothing and ends the loop. The nested loops reach ten levels, from the document's top
    ''' nodes (ChildNode) down to l8; deeper nodes are never checked.
    ''' </summary>
    Private Sub CancellaNodiVuoti()
        Dim Trovato As Boolean = False
        Try
            ' Trovato means "nothing removed in this pass". Each removal sets it back to False, so
            ' the loop ends only after a complete pass with no removals.
            While Not Trovato
                Trovato = True
                For Each ChildNode As XmlNode In basCostanti.docXMLFatture.ChildNodes
                    ' Every level uses the same test: zero child nodes and an empty InnerText.
                    ' Attributes are not looked at, so an element that has attributes but no
                    ' content also counts as empty and is removed.
                    If ChildNode.ChildNodes.Count = 0 And Len(ChildNode.InnerText) = 0 Then
                        basCostanti.docXMLFatture.RemoveChild(ChildNode)
                        Trovato = False
                    End If
                    For Each L0 As XmlNode In ChildNode.ChildNodes
                        If L0.ChildNodes.Count = 0 And Len(L0.InnerText) = 0 Then
                            ChildNode.RemoveChild(L0)
                            Trovato = False
                        End If
                        For Each l1 As XmlNode In L0.ChildNodes
                            If l1.ChildNodes.Count = 0 And Len(l1.InnerText) = 0 Then
                                L0.RemoveChild(l1)
                                Trovato = False
                            End If
                            For Each l2 As XmlNode In l1.ChildNodes
                                If l2.ChildNodes.Count = 0 And Len(l2.InnerText) = 0 Then
                                    l1.RemoveChild(l2)
                                    Trovato = False
                                End If
                                For Each l3 As XmlNode In l2.ChildNodes
                                    If l3.ChildNodes.Count = 0 And Len(l3.InnerText) = 0 Then
                                        l2.RemoveChild(l3)
                                        Trovato = False
                                    End If
                                    For Each l4 As XmlNode In l3.ChildNodes
                                        If l4.ChildNodes.Count = 0 And Len(l4.InnerText) = 0 Then
                                            l3.RemoveChild(l4)
                                            Trovato = False
                                        End If
                                        For Each l5 As XmlNode In l4.ChildNodes
                                            If l5.ChildNodes.Count = 0 And Len(l5.InnerText) = 0 Then
                                                l4.RemoveChild(l5)
                                                Trovato = False
                                            End If
                                            For Each l6 As XmlNode In l5.ChildNodes
                                                If l6.ChildNodes.Count = 0 And Len(l6.InnerText) = 0 Then
                                                    l5.RemoveChild(l6)
                                                    Trovato = False
                                                End If
                                                For Each l7 As XmlNode In l6.ChildNodes
                                                    If l7.ChildNodes.Count = 0 And Len(l7.InnerText) = 0 Then
                                                        l6.RemoveChild(l7)
                                                        Trovato = False
                                                    End If
                                                    For Each l8 As XmlNode In l7.ChildNodes
                                                        If l8.ChildNodes.Count = 0 And Len(l8.InnerText) = 0 Then
                                                            l7.RemoveChild(l8)
                                                            Trovato = False
                                                        End If
                                                    Next
                                                Next
                                            Next
                                        Next
                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
            End While
        Catch ex As Exception
            ' An error stops the pruning and is reported here. The document keeps whatever was
            ' removed before the error, and the calling method still saves it.
            GestioneErroreNet(0, ex.Message, "CancellaNodiVuoti", False)
        End Try
    End Sub

    ''' <summary>
    ''' A field rather than a local because zip_OnPercentDone also moves its bar; it stays Nothing
    ''' when a single .xml file is imported.
    ''' </summary>
    Private frmA As frmImportZIP
    ''' <summary>
    ''' Lets the user pick one .xml or .zip file and imports it, remembering the chosen folder for
    ''' the next time. A single XML file goes straight to ImportaFileXmlVendite. Any other file is
    ''' opened as a zip archive and unpacked into the Mafatturexml folder under TEMP, and each .xml
    ''' file found there is imported in turn. FormPade is used only as the owner of the progress
    ''' window.
    ''' </summary>
    Public Sub ImportazioneDichiarazione(Optional ByVal FormPade As Object = Nothing)

        Try

            ' GetSetting and SaveSetting keep this value in the Visual Basic application settings
            ' area of the registry; an empty result leaves the dialog at its default start folder.
            Dim UltimaPath As String = GetSetting("Esterometro2021", "Costanti", "UltimaPath", "")
            Dim F As OpenFileDialog
            Dim newDir As String = System.Environment.GetEnvironmentVariable("TEMP")
            Dim success As Boolean
            Dim success2 As Boolean
            Dim Folder As String = newDir & "\Mafatturexml\"
            Dim files As Integer
            Dim filesarray() As String
            ' Becomes False if any imported file fails, and picks the completion message shown at
            ' the end.
            Dim RitornoFile As Boolean = True
            Dim HaESS As Boolean = False
            F = New OpenFileDialog
            F.Filter = "File xml|*.xml|File zip|*.zip"
            If Len(UltimaPath) > 0 Then F.InitialDirectory = UltimaPath
            If F.ShowDialog() = DialogResult.OK Then
                ' Only the extension decides the branch. LCase makes ".XML" count as XML here;
                ' every other extension goes to the archive branch.
                If LCase(Path.GetExtension(F.FileName)) = ".xml" Then
                    RitornoFile = ImportaFileXmlVendite(F.FileName)
                Else
                    frmA = New frmImportZIP
                    frmA.Pbar.Maximum = 100
                    frmA.Show(FormPade)
                    ' Setting TopMost to True and straight back to False brings the progress
                    ' window to the front once without keeping it above other windows.
                    frmA.TopMost = True
                    frmA.TopMost = False
                    ' .xml files left by an earlier import are deleted first, so the import loop
                    ' below sees only this archive's files. The extension test here is
                    ' case-sensitive and files with other extensions are left in the folder.
                    If System.IO.Directory.Exists(Folder) = True Then
                        filesarray = System.IO.Directory.GetFiles(Folder)
                        ' The bar gets one step per file plus two spare, so the increments below
                        ' stay within Maximum; progress-bar errors are swallowed so they cannot
                        ' stop the cleanup.
                        frmA.Pbar.Maximum = filesarray.Count + 2
                        For i = 0 To filesarray.Count - 1
                            If Path.GetExtension(filesarray(i)) = ".xml" Then
                                System.IO.File.Delete(filesarray(i))
                            End If
                            Try
                                frmA.Pbar.Value = frmA.Pbar.Value + 1
                                frmA.Pbar.Refresh()
                                frmA.Refresh()
                            Catch ex As Exception

                            End Try
                        Next
                    End If
                    ' Reset to 100 for the unzip phase, where zip_OnPercentDone moves the bar one
                    ' step per progress event.
                    frmA.Pbar.Maximum = 100
                    ' CreateDirectory does nothing when the folder already exists, so this serves
                    ' both the first use and later imports.
                    System.IO.Directory.CreateDirectory(Folder)
                    ' Must be on for OnPercentDone to fire during Unzip.
                    zip.EnableEvents = True
                    ' Unlock, open and unzip are checked in turn. Each failure shows Chilkat's
                    ' LastErrorText, closes the progress window and leaves the method without
                    ' importing, so the connection reset at the end does not run on these paths.
                    success = zip.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
                    If (success <> True) Then
                        MsgBox(zip.LastErrorText, MsgBoxStyle.Information, "Controllo:")
                        frmA.Close()
                        Exit Sub
                    End If
                    success2 = zip.OpenZip(F.FileName)
                    If (success2 <> True) Then
                        MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
                        frmA.Close()
                        Exit Sub
                    End If
                    ' Unzip returns the number of files extracted or -1 on failure. An empty
                    ' archive returns 0, is not treated as an error and simply imports nothing.
                    files = zip.Unzip(Folder)
                    If files = -1 Then
                        MsgBox(zip.LastErrorText, MsgBoxStyle.Information, "Controllo:")
                        frmA.Close()
                        Exit Sub
                    End If
                    ' The folder is listed again after extraction. GetFiles reads only the top
                    ' level, so files extracted into subfolders are not imported.
                    filesarray = System.IO.Directory.GetFiles(Folder)
                    frmA.Pbar.Maximum = filesarray.Count + 2
                    Try
                        ' Value goes back to Minimum before the import loop, which adds one step
                        ' per XML file.
                        frmA.Pbar.Value = frmA.Pbar.Minimum
                        frmA.Pbar.Refresh()
                    Catch ex As Exception

                    End Try
                    ' Files are imported in the order GetFiles returns them. A failed file only
                    ' clears RitornoFile and the loop moves on, so files imported before it stay
                    ' in the database.
                    For i = 0 To filesarray.Count - 1
                        If Path.GetExtension(filesarray(i)) = ".xml" Then
                            If ImportaFileXmlVendite(filesarray(i)) = False Then
                                RitornoFile = False
                            End If
                            Try
                                frmA.Pbar.Value = frmA.Pbar.Value + 1
                                frmA.Pbar.Refresh()
                                frmA.Refresh()
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If
                ' Fails harmlessly when frmA was never created on the XML path, or was already
                ' closed; the exception is ignored.
                Try
                    frmA.Close()
                    frmA.Dispose()
                Catch ex As Exception

                End Try
                ' The folder is remembered even when the import reported errors.
                SaveSetting("Esterometro2021", "Costanti", "UltimaPath", Path.GetDirectoryName(F.FileName))
                If RitornoFile = True Then
                    MsgBox("Import terminato", MsgBoxStyle.Information, "Controllo:")
                Else
                    MsgBox("Import terminato con errori", MsgBoxStyle.Information, "Controllo:")
                End If
                ' The shared connection is closed and reopened after every completed import; if
                ' either call fails, the outer handler reports it.
                basCostanti.Base.Close()
                basCostanti.Base.Open()
            End If
        Catch ex As Exception
            GestioneErroreNet(0, ex.Message, "ImportazioneFatture", False)
        End Try

        ' A second close in its own Try, so the progress window also goes away when the main block
        ' ended in its handler; if the form is Nothing or already disposed, the error is ignored.
        Try
            frmA.Close()
            frmA.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Moves the progress bar one step per Chilkat progress event. When Value would pass Maximum
    ''' the ProgressBar throws, and the handler sets it back to 0, so during a long unzip the bar
    ''' wraps round instead of stopping. It depends on frmA, which ImportazioneDichiarazione creates
    ''' before OpenZip.
    ''' </summary>
    Private Sub zip_OnPercentDone(ByVal sender As System.Object, ByVal args As Chilkat.PercentDoneEventArgs) Handles zip.OnPercentDone
        Try
            frmA.Pbar.Value = frmA.Pbar.Value + 1
        Catch ex As Exception
            frmA.Pbar.Value = 0
        End Try

    End Sub
    ''' <summary>
    ''' Imports a file whose body has the CessionarioCommittenteDTR and CedentePrestatoreDTR
    ''' sections. It stores the CessionarioCommittenteDTR party through basCostanti.SalvaAZIENDE and
    ''' adds one FRONTESPIZIO row of TIPO 'DTR'. For each CedentePrestatoreDTR it then adds one
    ''' ACQUISTI_TESTATA row per document and one ACQUISTI_CORPO row per summary line. It returns
    ''' False when the CessionarioCommittenteDTR section is absent or when an error other than 9 or
    ''' 91 reaches gesterr, and True otherwise.
    ''' </summary>
    Public Function ImportaFileXmlAcquisti(ByVal NomeFileXml As String) As Boolean
        Dim RitornoFile As Boolean = True
        ' This handler covers the whole function. Errors 9 and 91 are resumed at the next
        ' statement, which is how absent optional elements are tolerated; other errors end the
        ' import.
        On Error GoTo gesterr
        Dim Rs As ADODB.Recordset = New ADODB.Recordset
        Dim Cmd As ADODB.Command
        Dim NomAnacom As String
        Dim IdPaese As String = ""
        Dim NumeroDocumento As String
        Dim CodiceFiscale As String
        Dim TipoDocumento As String
        Dim Nome As String
        Dim Cognome As String
        Dim Nazione As String
        Dim Indirizzo As String
        Dim NumeroCivico As String
        Dim Denominazione As String
        Dim CAP As String
        Dim Comune As String
        Dim Provincia As String
        Dim StabileOrganizzazione_Indirizzo As String
        Dim StabileOrganizzazione_NumeroCivico As String
        Dim StabileOrganizzazione_CAP As String
        Dim StabileOrganizzazione_Comune As String
        Dim StabileOrganizzazione_Provincia As String
        Dim StabileOrganizzazione_Nazione As String
        Dim RappresentanteFiscale_IdPaese As String
        Dim RappresentanteFiscale_IdCodice As String
        Dim RappresentanteFiscale_Denominazione As String
        Dim RappresentanteFiscale_Nome As String
        Dim RappresentanteFiscale_Cognome As String
        Dim IDContatore As Long
        Dim CodiceAZ As String = ""
        Dim DTR As DatiFatturaType
        Dim CedentePrestatoreDTR() As CedentePrestatoreDTRType
        Dim CedentePrestatore As CedentePrestatoreDTRType
        Dim CessionarioCommittenteDTR As CessionarioCommittenteDTRType
        Dim xmlReader As StreamReader
        Dim xmlSerialzer As XmlSerializer
        Dim IdCodice As String
        Dim DatiFatturaBodyDTR() As DatiFatturaBodyDTRType
        ' Documents are numbered from 1 across the whole file, not per supplier; IDCorpo starts
        ' again at 0 for each document.
        Dim IDTESTATA As Long = 1
        Dim CodiceFiscaleCF As String = ""
        Dim IdPaeseCF1 As String = ""
        Dim IdCodiceCF1 As String = ""
        Dim DenominazioneCF As String = ""
        Dim NomeCF As String = ""
        Dim CognomeCF As String = ""
        Dim IndirizzoCF As String = ""
        Dim NumeroCivicoCF As String = ""
        Dim CAPCF As String = ""
        Dim ComuneCF As String = ""
        Dim ProvinciaCF As String = ""
        Dim NazioneCF As String = ""
        Dim StabileOrganizzazione_IndirizzoCF As String = ""
        Dim StabileOrganizzazione_NumeroCivicoCF As String = ""
        Dim StabileOrganizzazione_CAPCF As String = ""
        Dim StabileOrganizzazione_ComuneCF As String = ""
        Dim StabileOrganizzazione_ProvinciaCF As String = ""
        Dim StabileOrganizzazione_NazioneCF As String = ""
        Dim RappresentanteFiscale_IdPaeseCF As String = ""
        Dim RappresentanteFiscale_IdCodiceCF As String = ""
        Dim RappresentanteFiscale_DenominazioneCF As String = ""
        Dim RappresentanteFiscale_NomeCF As String = ""
        Dim RappresentanteFiscale_CognomeCF As String = ""


        Dim REDocumento As DatiFatturaBodyDTRType
        Dim DataReg As Date = Now
        Dim Data As Date = Now
        Dim DocRettifica_IdFile As String = ""
        Dim DocRettifica_Posizione As Long = 0
        Dim Errori As Boolean = False
        Dim Periodissimo As String = ""
        Dim RIIM_Imponibile As Decimal = 0
        Dim RIIM_Imposta As Decimal = 0
        Dim RIIM_Aliquota As Decimal = 0
        Dim RIIM_Natura As String = ""
        Dim RIIM_Deducibile As Decimal = 0
        Dim RIIM_del As Boolean = True
        Dim esigIVA As String = 0
        Dim DatiRiepilogoArr() As DatiRiepilogoType
        Dim DatiRiepilogo As DatiRiepilogoType
        Dim frmProgresso As frmImportZIP
        ' If the file cannot be opened, the error goes to gesterr's Case Else branch and the
        ' function returns False before anything is written.
        xmlReader = New StreamReader(NomeFileXml)
        xmlSerialzer = New XmlSerializer(GetType(DatiFatturaType))
        CodiceAZ = ""
        Dim NomeFile As String = Path.GetFileName(NomeFileXml)
        ' Drops the first two characters of the file name, then everything from the first
        ' underscore on. For example, "ABXYZ123_00001.xml" becomes "XYZ123_00001.xml" and then
        ' "XYZ123". Without an underscore the extension stays: "ABXYZ.xml" gives "XYZ.xml". The
        ' result is passed to SalvaAZIENDE.
        NomeFile = Trim(Mid(NomeFile, 3, Len(NomeFile)))
        Dim PosTrattino As Int16 = InStr(1, NomeFile, "_")
        If PosTrattino > 0 Then
            NomeFile = Mid(NomeFile, 1, PosTrattino - 1)
        End If
        ' Deserialize returns Object, which is converted to DatiFatturaType on assignment; a file
        ' that does not fit that type fails here and goes to gesterr before any database write.
        DTR = xmlSerialzer.Deserialize(xmlReader)
        Dim TipoInvio As String = DTR.DatiFatturaHeader.Dichiarante.Carica
        Dim CFD As String = DTR.DatiFatturaHeader.Dichiarante.CodiceFiscale

        xmlReader.Close()
        ' The read runs under Resume Next, so a failure leaves CessionarioCommittenteDTR as
        ' Nothing instead of jumping to gesterr. Err.Number = 0 clears the error before the normal
        ' handler is restored.
        On Error Resume Next
        CessionarioCommittenteDTR = DTR.Item.CessionarioCommittenteDTR
        Err.Number = 0
        On Error GoTo gesterr
        ' This is the only layout check. A file without the section shows the specification
        ' message and returns False before anything is written.
        If IsNothing(CessionarioCommittenteDTR) = True Then
            RitornoFile = False
            MsgBox("File xml non conforme alle specifiche tecniche Dati delle fatture emesse e ricevute, ex articolo 1, comma3, d.Lgs. 127/2015", MsgBoxStyle.Critical, "Controllo:")
            Return RitornoFile
        End If
        ' From here on, an absent sub-element raises error 91, which gesterr resumes. The
        ' statement is skipped and its variable keeps its earlier value; for variables declared
        ' without a value, such as Indirizzo, that value is Nothing.
        IdCodice = CessionarioCommittenteDTR.IdentificativiFiscali.IdFiscaleIVA.IdCodice
        IdPaese = CessionarioCommittenteDTR.IdentificativiFiscali.IdFiscaleIVA.IdPaese.ToString

        Cmd = New ADODB.Command
        Cmd.ActiveConnection = basCostanti.Base
        Cmd.CommandText = "SELECT * FROM AZIENDE WHERE IdFiscaleIVA_IdCodice=?"
        ' The AZIENDE lookup uses a parameter. Its size is at least 1, so an empty IdCodice gives
        ' size 1 rather than 0, and "" & IdCodice turns Nothing into an empty string. With no
        ' matching row, CodiceAZ stays "".
        Cmd.Parameters.Append(Cmd.CreateParameter("IdCodice", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(IdCodice)), "" & IdCodice))
        Rs = New ADODB.Recordset
        Rs.Open(Cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        If Not Rs.EOF Then
            CodiceAZ = Rs.Fields("CodiceAz").Value
        End If
        Rs.Close()
        Rs = Nothing

        CodiceFiscale = CessionarioCommittenteDTR.IdentificativiFiscali.CodiceFiscale.ToString()
        Denominazione = ""
        Nome = ""
        Cognome = ""

        ' Denominazione and Nome/Cognome never both hold values. A non-empty Denominazione clears
        ' the personal names; otherwise the names are read and Denominazione is empty. The same
        ' rule applies to the fiscal representative and to every supplier in the loop.
        If Len(CessionarioCommittenteDTR.AltriDatiIdentificativi.Denominazione) > 0 Then
            Denominazione = CessionarioCommittenteDTR.AltriDatiIdentificativi.Denominazione
            Nome = ""
            Cognome = ""
        Else
            Denominazione = ""
            Nome = CessionarioCommittenteDTR.AltriDatiIdentificativi.Nome
            Cognome = CessionarioCommittenteDTR.AltriDatiIdentificativi.Cognome
        End If

        Indirizzo = CessionarioCommittenteDTR.AltriDatiIdentificativi.Sede.Indirizzo.ToString()
        NumeroCivico = CessionarioCommittenteDTR.AltriDatiIdentificativi.Sede.NumeroCivico.ToString()
        CAP = CessionarioCommittenteDTR.AltriDatiIdentificativi.Sede.CAP.ToString()
        Comune = CessionarioCommittenteDTR.AltriDatiIdentificativi.Sede.Comune.ToString()
        Provincia = CessionarioCommittenteDTR.AltriDatiIdentificativi.Sede.Provincia.ToString()
        Nazione = CessionarioCommittenteDTR.AltriDatiIdentificativi.Sede.Nazione.ToString()
        StabileOrganizzazione_Indirizzo = CessionarioCommittenteDTR.AltriDatiIdentificativi.StabileOrganizzazione.Indirizzo.ToString()
        StabileOrganizzazione_NumeroCivico = CessionarioCommittenteDTR.AltriDatiIdentificativi.StabileOrganizzazione.NumeroCivico.ToString()
        StabileOrganizzazione_CAP = CessionarioCommittenteDTR.AltriDatiIdentificativi.StabileOrganizzazione.CAP.ToString()
        StabileOrganizzazione_Comune = CessionarioCommittenteDTR.AltriDatiIdentificativi.StabileOrganizzazione.Comune.ToString()
        StabileOrganizzazione_Provincia = CessionarioCommittenteDTR.AltriDatiIdentificativi.StabileOrganizzazione.Provincia.ToString()
        StabileOrganizzazione_Nazione = CessionarioCommittenteDTR.AltriDatiIdentificativi.StabileOrganizzazione.Nazione.ToString()
        RappresentanteFiscale_IdPaese = CessionarioCommittenteDTR.AltriDatiIdentificativi.RappresentanteFiscale.IdFiscaleIVA.IdPaese.ToString
        RappresentanteFiscale_IdCodice = CessionarioCommittenteDTR.AltriDatiIdentificativi.RappresentanteFiscale.IdFiscaleIVA.IdCodice.ToString()
        RappresentanteFiscale_Denominazione = ""
        RappresentanteFiscale_Nome = ""
        RappresentanteFiscale_Cognome = ""

        If Len(CessionarioCommittenteDTR.AltriDatiIdentificativi.RappresentanteFiscale.Denominazione) > 0 Then
            RappresentanteFiscale_Denominazione = CessionarioCommittenteDTR.AltriDatiIdentificativi.RappresentanteFiscale.Denominazione
            RappresentanteFiscale_Nome = ""
            RappresentanteFiscale_Cognome = ""
        Else
            RappresentanteFiscale_Denominazione = ""
            RappresentanteFiscale_Nome = CessionarioCommittenteDTR.AltriDatiIdentificativi.RappresentanteFiscale.Nome
            RappresentanteFiscale_Cognome = CessionarioCommittenteDTR.AltriDatiIdentificativi.RappresentanteFiscale.Cognome
        End If

        ' Receives every identity field plus NomeFile and the CodiceAZ found above. Its return
        ' value, NomAnacom, goes into the CodiceAZ column of every row this import creates.
        NomAnacom = basCostanti.SalvaAZIENDE(CodiceFiscale, IdPaese, IdCodice, Denominazione, Nome, Cognome, Indirizzo _
                                             , NumeroCivico, CAP, Comune, Provincia, Nazione, StabileOrganizzazione_Indirizzo _
                                             , StabileOrganizzazione_NumeroCivico, StabileOrganizzazione_CAP, StabileOrganizzazione_Comune _
                                             , StabileOrganizzazione_Provincia, StabileOrganizzazione_Nazione, RappresentanteFiscale_IdPaese _
                                             , RappresentanteFiscale_IdCodice, RappresentanteFiscale_Denominazione, RappresentanteFiscale_Nome _
                                             , RappresentanteFiscale_Cognome, False, False, False, "", NomeFile, 0, CodiceAZ)

        Rs = New ADODB.Recordset
        ' The filter on -1 is meant to match no existing row; the recordset only serves to AddNew
        ' one FRONTESPIZIO row.
        Rs.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=-1", basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        Rs.AddNew()
        ' IDContatore is still 0 at this point, so TrovaIDContatore supplies the ID that ties this
        ' file's header, testata and corpo rows together.
        If IDContatore = 0 Then
            IDContatore = basCostanti.TrovaIDContatore()
        End If
        Rs.Fields("DataCreazione").Value = Now
        Rs.Fields("IDCOMUNICAZIONE").Value = IDContatore

        Rs.Fields("CodiceAZ").Value = NomAnacom
        Rs.Fields("Dichiarante_CodiceFiscale").Value = CFD
        Rs.Fields("Dichiarante_Carica").Value = TipoInvio
        Rs.Fields("CodiceFiscale").Value = CodiceFiscale
        Rs.Fields("IdFiscaleIVA_IdPaese").Value = IdPaese
        Rs.Fields("IdFiscaleIVA_IdCodice").Value = IdCodice
        Rs.Fields("Denominazione").Value = Denominazione
        Rs.Fields("Nome").Value = Nome
        Rs.Fields("Cognome").Value = Cognome

        Rs.Fields("Sede_Indirizzo").Value = Indirizzo
        Rs.Fields("Sede_NumeroCivico").Value = NumeroCivico
        Rs.Fields("Sede_CAP").Value = CAP
        Rs.Fields("Sede_Comune").Value = Comune
        Rs.Fields("Sede_Provincia").Value = Provincia
        Rs.Fields("Sede_Nazione").Value = Nazione
        Rs.Fields("StabileOrganizzazione_Indirizzo").Value = StabileOrganizzazione_Indirizzo
        Rs.Fields("StabileOrganizzazione_NumeroCivico").Value = StabileOrganizzazione_NumeroCivico
        Rs.Fields("StabileOrganizzazione_CAP").Value = StabileOrganizzazione_CAP
        Rs.Fields("StabileOrganizzazione_Comune").Value = StabileOrganizzazione_Comune
        Rs.Fields("StabileOrganizzazione_Provincia").Value = StabileOrganizzazione_Provincia
        Rs.Fields("StabileOrganizzazione_Nazione").Value = StabileOrganizzazione_Nazione
        Rs.Fields("RappresentanteFiscale_IdPaese").Value = RappresentanteFiscale_IdPaese
        Rs.Fields("RappresentanteFiscale_IdCodice").Value = RappresentanteFiscale_IdCodice
        Rs.Fields("RappresentanteFiscale_Denominazione").Value = RappresentanteFiscale_Denominazione
        Rs.Fields("RappresentanteFiscale_Nome").Value = RappresentanteFiscale_Nome
        Rs.Fields("RappresentanteFiscale_Cognome").Value = RappresentanteFiscale_Cognome

        Rs.Fields("INTERMEDIARIO_CF").Value = ""
        Rs.Fields("TIPO_IMPEGNO").Value = 1

        ' Today's date, stored as text in the short date format of the current regional settings.
        Rs.Fields("DATAIMPEGNO").Value = FormatDateTime(Now, DateFormat.ShortDate)
        Rs.Fields("INVIATO").Value = False
        Rs.Fields("TIPO").Value = "DTR"
        Rs.Fields("errori").Value = 0
        ' Starts empty; the UPDATE inside the document loop fills it in.
        Rs.Fields("periodo").Value = ""
        Rs.Update()
        Rs.Close()
        Rs = Nothing
        CedentePrestatoreDTR = DTR.Item.CedentePrestatoreDTR
        frmProgresso = New frmImportZIP
        frmProgresso.Show()
        frmProgresso.TopMost = True
        frmProgresso.Pbar.Visible = True
        ' One step per supplier plus ten spare, so the per-supplier increments stay within
        ' Maximum.
        frmProgresso.Pbar.Maximum = CedentePrestatoreDTR.Length + 10
        For Each CedentePrestatore In CedentePrestatoreDTR
            ' Every supplier field is reset to "" first, so a field absent for this supplier
            ' (error 91, resumed) is stored as empty and does not carry over the previous
            ' supplier's value.
            IdPaeseCF1 = ""
            IdCodiceCF1 = ""
            CodiceFiscaleCF = ""
            DenominazioneCF = ""
            NomeCF = ""
            CognomeCF = ""
            IndirizzoCF = ""
            NumeroCivicoCF = ""
            CAPCF = ""
            ComuneCF = ""
            ProvinciaCF = ""
            NazioneCF = ""
            StabileOrganizzazione_IndirizzoCF = ""
            StabileOrganizzazione_NumeroCivicoCF = ""
            StabileOrganizzazione_CAPCF = ""
            StabileOrganizzazione_ComuneCF = ""
            StabileOrganizzazione_ProvinciaCF = ""
            StabileOrganizzazione_NazioneCF = ""
            RappresentanteFiscale_IdPaeseCF = ""
            RappresentanteFiscale_IdCodiceCF = ""
            RappresentanteFiscale_DenominazioneCF = ""
            RappresentanteFiscale_NomeCF = ""
            RappresentanteFiscale_CognomeCF = ""

            IdPaeseCF1 = CedentePrestatore.IdentificativiFiscali.IdFiscaleIVA.IdPaese.ToString()
            IdCodiceCF1 = CedentePrestatore.IdentificativiFiscali.IdFiscaleIVA.IdCodice.ToString()

            CodiceFiscaleCF = CedentePrestatore.IdentificativiFiscali.CodiceFiscale.ToString()

            If Len(CedentePrestatore.AltriDatiIdentificativi.Denominazione) > 0 Then
                DenominazioneCF = CedentePrestatore.AltriDatiIdentificativi.Denominazione
                NomeCF = ""
                CognomeCF = ""
            Else
                DenominazioneCF = ""
                NomeCF = CedentePrestatore.AltriDatiIdentificativi.Nome
                CognomeCF = CedentePrestatore.AltriDatiIdentificativi.Cognome
            End If

            IndirizzoCF = CedentePrestatore.AltriDatiIdentificativi.Sede.Indirizzo.ToString()
            NumeroCivicoCF = CedentePrestatore.AltriDatiIdentificativi.Sede.NumeroCivico.ToString()
            CAPCF = CedentePrestatore.AltriDatiIdentificativi.Sede.CAP.ToString()
            ComuneCF = CedentePrestatore.AltriDatiIdentificativi.Sede.Comune.ToString()
            ProvinciaCF = CedentePrestatore.AltriDatiIdentificativi.Sede.Provincia.ToString()
            NazioneCF = CedentePrestatore.AltriDatiIdentificativi.Sede.Nazione.ToString()

            StabileOrganizzazione_IndirizzoCF = CedentePrestatore.AltriDatiIdentificativi.StabileOrganizzazione.Indirizzo.ToString()
            StabileOrganizzazione_NumeroCivicoCF = CedentePrestatore.AltriDatiIdentificativi.StabileOrganizzazione.NumeroCivico.ToString()
            StabileOrganizzazione_CAPCF = CedentePrestatore.AltriDatiIdentificativi.StabileOrganizzazione.CAP.ToString()
            StabileOrganizzazione_ComuneCF = CedentePrestatore.AltriDatiIdentificativi.StabileOrganizzazione.Comune.ToString()
            StabileOrganizzazione_ProvinciaCF = CedentePrestatore.AltriDatiIdentificativi.StabileOrganizzazione.Provincia.ToString()
            StabileOrganizzazione_NazioneCF = CedentePrestatore.AltriDatiIdentificativi.StabileOrganizzazione.Nazione.ToString()
            RappresentanteFiscale_IdPaeseCF = CedentePrestatore.AltriDatiIdentificativi.RappresentanteFiscale.IdFiscaleIVA.IdPaese.ToString
            RappresentanteFiscale_IdCodiceCF = CedentePrestatore.AltriDatiIdentificativi.RappresentanteFiscale.IdFiscaleIVA.IdCodice.ToString

            If Len(CedentePrestatore.AltriDatiIdentificativi.RappresentanteFiscale.Denominazione) > 0 Then
                RappresentanteFiscale_DenominazioneCF = CedentePrestatore.AltriDatiIdentificativi.RappresentanteFiscale.Denominazione
                RappresentanteFiscale_NomeCF = ""
                RappresentanteFiscale_CognomeCF = ""
            Else
                RappresentanteFiscale_DenominazioneCF = ""
                RappresentanteFiscale_NomeCF = CedentePrestatore.AltriDatiIdentificativi.RappresentanteFiscale.Nome
                RappresentanteFiscale_CognomeCF = CedentePrestatore.AltriDatiIdentificativi.RappresentanteFiscale.Cognome
            End If

            ' A supplier's documents become consecutive testata rows, and IDTESTATA keeps counting
            ' across suppliers: suppliers with 2 and 1 documents give IDTESTATA 1, 2 and 3.
            DatiFatturaBodyDTR = CedentePrestatore.DatiFatturaBodyDTR
            For Each REDocumento In DatiFatturaBodyDTR


                TipoDocumento = ""
                DataReg = Now
                Data = Now
                NumeroDocumento = ""
                DocRettifica_IdFile = ""
                DocRettifica_Posizione = 0
                Errori = False
                Periodissimo = ""

                ' In this layout the registration date is read as well, and the period below is
                ' computed from it rather than from Data.
                TipoDocumento = REDocumento.DatiGenerali.TipoDocumento.ToString
                Data = REDocumento.DatiGenerali.Data
                NumeroDocumento = REDocumento.DatiGenerali.Numero.ToString()
                DataReg = REDocumento.DatiGenerali.DataRegistrazione

                ' On import the correction fields are always written as "" and 0, and the errori
                ' flag as False.
                DocRettifica_IdFile = ""
                DocRettifica_Posizione = 0
                Errori = False

                Rs = New ADODB.Recordset
                Rs.Open("SELECT * FROM ACQUISTI_TESTATA WHERE IDTESTATA=-1", basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                Rs.AddNew()
                Rs.Fields("IDCOMUNICAZIONE").Value = IDContatore
                Rs.Fields("CodiceAZ").Value = NomAnacom
                Rs.Fields("IDTESTATA").Value = IDTESTATA

                ' Country codes are cut to 2 characters and the supplier's seat postal code to 5
                ' before storing; for example "001234" is stored as "00123". The other fields are
                ' stored at full length.
                Rs.Fields("CF_IdFiscaleIVA_IdPaese").Value = Mid(IdPaeseCF1, 1, 2)
                Rs.Fields("CF_IdFiscaleIVA_IdCodice").Value = IdCodiceCF1
                Rs.Fields("CF_CodiceFiscale").Value = CodiceFiscaleCF
                Rs.Fields("CF_Denominazione").Value = DenominazioneCF
                Rs.Fields("CF_Nome").Value = NomeCF
                Rs.Fields("CF_Cognome").Value = CognomeCF

                Rs.Fields("CF_Sede_Indirizzo").Value = IndirizzoCF
                Rs.Fields("CF_Sede_NumeroCivico").Value = NumeroCivicoCF
                Rs.Fields("CF_Sede_CAP").Value = Mid(CAPCF, 1, 5)
                Rs.Fields("CF_Sede_Comune").Value = ComuneCF
                Rs.Fields("CF_Sede_Provincia").Value = ProvinciaCF
                Rs.Fields("CF_Sede_Nazione").Value = Mid(NazioneCF, 1, 2)

                Rs.Fields("CF_StabileOrganizzazione_Indirizzo").Value = StabileOrganizzazione_IndirizzoCF
                Rs.Fields("CF_StabileOrganizzazione_NumeroCivico").Value = StabileOrganizzazione_NumeroCivicoCF
                Rs.Fields("CF_StabileOrganizzazione_CAP").Value = StabileOrganizzazione_CAPCF
                Rs.Fields("CF_StabileOrganizzazione_Comune").Value = StabileOrganizzazione_ComuneCF
                Rs.Fields("CF_StabileOrganizzazione_Provincia").Value = StabileOrganizzazione_ProvinciaCF
                Rs.Fields("CF_StabileOrganizzazione_Nazione").Value = StabileOrganizzazione_NazioneCF

                Rs.Fields("CF_RappresentanteFiscale_IdPaese").Value = RappresentanteFiscale_IdPaeseCF
                Rs.Fields("CF_RappresentanteFiscale_IdCodice").Value = RappresentanteFiscale_IdCodiceCF
                Rs.Fields("CF_RappresentanteFiscale_Denominazione").Value = RappresentanteFiscale_DenominazioneCF
                Rs.Fields("CF_RappresentanteFiscale_Nome").Value = RappresentanteFiscale_NomeCF
                Rs.Fields("CF_RappresentanteFiscale_Cognome").Value = RappresentanteFiscale_CognomeCF

                Rs.Fields("TipoDocumento").Value = TipoDocumento
                Rs.Fields("Data").Value = Data
                Rs.Fields("DataRegistrazione").Value = DataReg
                Rs.Fields("Numero").Value = NumeroDocumento
                Rs.Fields("Rettifica_IdFile").Value = DocRettifica_IdFile
                Rs.Fields("Rettifica_Posizione").Value = DocRettifica_Posizione
                Rs.Fields("errori").Value = Errori
                Rs.Update()
                Rs.Close()

                Rs = Nothing
                ' Periodissimo is reset to "" at the top of each document, so this UPDATE runs for
                ' every document. FRONTESPIZIO.periodo therefore ends up with the value
                ' PeriodoStringa gives for the last document's registration date.
                If Len(Periodissimo) = 0 Then


                    Periodissimo = PeriodoStringa(DataReg)
                    basCostanti.Base.Execute("UPDATE FRONTESPIZIO SET PERIODO='" & Periodissimo & "' WHERE IDCOMUNICAZIONE=" & IDContatore)
                End If
                DatiRiepilogoArr = REDocumento.DatiRiepilogo
                ' One corpo row per DatiRiepilogo entry, numbered from 0: a document with three
                ' summary lines gives IDCORPO 0, 1 and 2 under the same IDTESTATA.
                For IDCorpo As Integer = 0 To DatiRiepilogoArr.Length - 1

                    RIIM_Imponibile = 0
                    RIIM_Imposta = 0
                    RIIM_Aliquota = 0
                    RIIM_Natura = ""
                    RIIM_Deducibile = 0
                    RIIM_del = False
                    esigIVA = ""
                    DatiRiepilogo = DatiRiepilogoArr(IDCorpo)
                    RIIM_Imponibile = DatiRiepilogo.ImponibileImporto
                    RIIM_Imposta = DatiRiepilogo.DatiIVA.Imposta


                    RIIM_Aliquota = DatiRiepilogo.DatiIVA.Aliquota
                    ' Natura goes through ConvertiNatura only when present, otherwise the column
                    ' gets "". Detraibile is stored as 0 when absent.
                    If DatiRiepilogo.NaturaSpecified = True Then
                        RIIM_Natura = ConvertiNatura(DatiRiepilogo.Natura.ToString())
                    End If

                    If DatiRiepilogo.DetraibileSpecified = True Then
                        RIIM_Deducibile = DatiRiepilogo.Detraibile
                    End If
                    ' The Deducibile column records only whether the element was present in the
                    ' file, as True or False, and not its content.
                    RIIM_del = DatiRiepilogo.DeducibileSpecified
                    If DatiRiepilogo.EsigibilitaIVASpecified = True Then
                        esigIVA = DatiRiepilogo.EsigibilitaIVA.ToString
                    End If

                    Rs = New ADODB.Recordset
                    Rs.Open("SELECT * FROM ACQUISTI_CORPO WHERE IDTESTATA=-1", basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                    Rs.AddNew()
                    Rs.Fields("IDCOMUNICAZIONE").Value = IDContatore
                    Rs.Fields("IDTESTATA").Value = IDTESTATA
                    Rs.Fields("IDCORPO").Value = IDCorpo
                    Rs.Fields("CodiceAZ").Value = NomAnacom
                    Rs.Fields("ImponibileImporto").Value = RIIM_Imponibile
                    Rs.Fields("Imposta").Value = RIIM_Imposta
                    Rs.Fields("Aliquota").Value = RIIM_Aliquota


                    Rs.Fields("Natura").Value = RIIM_Natura
                    Rs.Fields("Detraibile").Value = RIIM_Deducibile
                    Rs.Fields("Deducibile").Value = RIIM_del
                    Rs.Fields("esigibilitaiva").Value = esigIVA


                    Rs.Update()
                    Rs.Close()
                    Rs = Nothing
                Next
                ' Moves on once per document, after all of its corpo rows are written.
                IDTESTATA = IDTESTATA + 1
            Next
            ' Progress moves once per supplier, not once per document.
            frmProgresso.Pbar.Value = frmProgresso.Pbar.Value + 1
            frmProgresso.Pbar.Refresh()
        Next

        xmlReader.Close()
        frmProgresso.Close()
        frmProgresso.Dispose()
        Return RitornoFile
' Errors 9 (subscript out of range) and 91 (object variable not set) come from absent arrays or
' elements. They are cleared and execution continues after the failing statement. Error 5 also
' shows the specification message, and it and every other error are reported through
' GestioneErroreNet. In those cases the function closes the progress form if it exists and returns
' False; rows already written stay in the database.
gesterr:
        Select Case Err.Number
            Case 9, 91
                Err.Number = 0
                Resume Next
            Case 5
                MsgBox("File xml non conforme alle specifiche tecniche Dati delle fatture emesse e ricevute, ex articolo 1, comma3, d.Lgs. 127/2015", MsgBoxStyle.Critical, "Controllo:")
                GestioneErroreNet(Err.Number, Err.Description & " ", "ImportaFileXml", True)
                Err.Number = 0
                RitornoFile = False
            Case Else
                GestioneErroreNet(Err.Number, Err.Description, "ImportaFileXml", False)
                Err.Number = 0
                RitornoFile = False
        End Select
        If frmProgresso IsNot Nothing Then
            frmProgresso.Close()
            frmProgresso.Dispose()
        End If
        Return RitornoFile

    End Function
    ''' <summary>
    ''' Imports a file whose body has the CedentePrestatoreDTE and CessionarioCommittenteDTE
    ''' sections. It stores the CedentePrestatoreDTE party and adds one FRONTESPIZIO row of TIPO
    ''' 'DTE'. For each CessionarioCommittenteDTE it then adds one VENDITE_TESTATA row per document
    ''' and one VENDITE_CORPO row per summary line. Numbering, field rules and error handling match
    ''' ImportaFileXmlAcquisti.
    ''' </summary>
    Public Function ImportaFileXmlVendite(ByVal NomeFileXml As String) As Boolean
        Dim RitornoFile As Boolean = True
        On Error GoTo gesterr
        Dim Rs As ADODB.Recordset = New ADODB.Recordset
        Dim Cmd As ADODB.Command
        Dim NomAnacom As String
        Dim IdPaese As String = ""
        Dim NumeroDocumento As String
        Dim CodiceFiscale As String
        Dim TipoDocumento As String
        Dim Nome As String
        Dim Cognome As String
        Dim Nazione As String
        Dim Indirizzo As String
        Dim NumeroCivico As String
        Dim Denominazione As String
        Dim CAP As String
        Dim Comune As String
        Dim Provincia As String
        Dim StabileOrganizzazione_Indirizzo As String
        Dim StabileOrganizzazione_NumeroCivico As String
        Dim StabileOrganizzazione_CAP As String
        Dim StabileOrganizzazione_Comune As String
        Dim StabileOrganizzazione_Provincia As String
        Dim StabileOrganizzazione_Nazione As String
        Dim RappresentanteFiscale_IdPaese As String
        Dim RappresentanteFiscale_IdCodice As String
        Dim RappresentanteFiscale_Denominazione As String
        Dim RappresentanteFiscale_Nome As String
        Dim RappresentanteFiscale_Cognome As String
        Dim IDContatore As Long
        Dim CodiceAZ As String = ""
        Dim DTR As DatiFatturaType
        Dim CedentePrestatoreDTE As CedentePrestatoreDTEType
        Dim CommittenteDTE As CessionarioCommittenteDTEType
        Dim Committente() As CessionarioCommittenteDTEType
        Dim xmlReader As StreamReader
        Dim xmlSerialzer As XmlSerializer
        Dim IdCodice As String
        Dim DatiFatturaBodyDTE() As DatiFatturaBodyDTEType
        Dim IDTESTATA As Long = 1
        Dim CodiceFiscaleCF As String = ""
        Dim IdPaeseCF1 As String = ""
        Dim IdCodiceCF1 As String = ""
        Dim DenominazioneCF As String = ""
        Dim NomeCF As String = ""
        Dim CognomeCF As String = ""
        Dim IndirizzoCF As String = ""
        Dim NumeroCivicoCF As String = ""
        Dim CAPCF As String = ""
        Dim ComuneCF As String = ""
        Dim ProvinciaCF As String = ""
        Dim NazioneCF As String = ""
        Dim StabileOrganizzazione_IndirizzoCF As String = ""
        Dim StabileOrganizzazione_NumeroCivicoCF As String = ""
        Dim StabileOrganizzazione_CAPCF As String = ""
        Dim StabileOrganizzazione_ComuneCF As String = ""
        Dim StabileOrganizzazione_ProvinciaCF As String = ""
        Dim StabileOrganizzazione_NazioneCF As String = ""
        Dim RappresentanteFiscale_IdPaeseCF As String = ""
        Dim RappresentanteFiscale_IdCodiceCF As String = ""
        Dim RappresentanteFiscale_DenominazioneCF As String = ""
        Dim RappresentanteFiscale_NomeCF As String = ""
        Dim RappresentanteFiscale_CognomeCF As String = ""


        Dim REDocumento As DatiFatturaBodyDTEType
        Dim Data As Date = Now
        Dim DocRettifica_IdFile As String = ""
        Dim DocRettifica_Posizione As Long = 0
        Dim Errori As Boolean = False
        Dim Periodissimo As String = ""
        Dim RIIM_Imponibile As Decimal = 0
        Dim RIIM_Imposta As Decimal = 0
        Dim RIIM_Aliquota As Decimal = 0
        Dim RIIM_Natura As String = ""
        Dim RIIM_Deducibile As Decimal = 0
        Dim RIIM_del As Boolean = True
        Dim esigIVA As String = ""
        Dim DatiRiepilogoArr() As DatiRiepilogoType
        Dim DatiRiepilogo As DatiRiepilogoType
        Dim frmProgresso As frmImportZIP
        ' Failing to open the file sends control to gesterr, and the function returns False before
        ' anything is written.
        xmlReader = New StreamReader(NomeFileXml)
        xmlSerialzer = New XmlSerializer(GetType(DatiFatturaType))
        CodiceAZ = ""
        ' Same name trimming as in ImportaFileXmlAcquisti: the first two characters and everything
        ' from the first underscore on are dropped, and the result goes to SalvaAZIENDE.
        Dim NomeFile As String = Path.GetFileName(NomeFileXml)
        NomeFile = Trim(Mid(NomeFile, 3, Len(NomeFile)))
        Dim PosTrattino As Int16 = InStr(1, NomeFile, "_")
        If PosTrattino > 0 Then
            NomeFile = Mid(NomeFile, 1, PosTrattino - 1)
        End If
        DTR = xmlSerialzer.Deserialize(xmlReader)
        Dim TipoInvio As String = DTR.DatiFatturaHeader.Dichiarante.Carica
        Dim CFD As String = DTR.DatiFatturaHeader.Dichiarante.CodiceFiscale

        xmlReader.Close()
        ' Guarded read as in ImportaFileXmlAcquisti: when the member cannot be read,
        ' CedentePrestatoreDTE stays Nothing and decides the branch below.
        On Error Resume Next
        CedentePrestatoreDTE = DTR.Item.CedentePrestatoreDTE
        Err.Number = 0
        On Error GoTo gesterr
        ' A file without this section goes to ImportaFileXmlAcquisti, which reads it again from
        ' disk and returns its own result; this function has not written anything yet.
        ' ImportazioneDichiarazione calls only this function, so this is the path by which DTR
        ' files get imported.
        If IsNothing(CedentePrestatoreDTE) = True Then
            RitornoFile = ImportaFileXmlAcquisti(NomeFileXml)
            Return RitornoFile
        End If
        ' Here the CedentePrestatoreDTE party plays the role the CessionarioCommittenteDTR party
        ' plays in the other import: it is looked up in AZIENDE, saved through SalvaAZIENDE and
        ' copied onto the FRONTESPIZIO row.
        IdCodice = CedentePrestatoreDTE.IdentificativiFiscali.IdFiscaleIVA.IdCodice
        IdPaese = CedentePrestatoreDTE.IdentificativiFiscali.IdFiscaleIVA.IdPaese.ToString

        Cmd = New ADODB.Command
        Cmd.ActiveConnection = basCostanti.Base
        Cmd.CommandText = "SELECT * FROM AZIENDE WHERE IdFiscaleIVA_IdCodice=?"
        ' The parameter size is kept at least 1 and Nothing becomes "", as in
        ' ImportaFileXmlAcquisti; with no match, CodiceAZ stays "".
        Cmd.Parameters.Append(Cmd.CreateParameter("IdCodice", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(IdCodice)), "" & IdCodice))
        Rs = New ADODB.Recordset
        Rs.Open(Cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        If Not Rs.EOF Then
            CodiceAZ = Rs.Fields("CodiceAz").Value
        End If
        Rs.Close()
        Rs = Nothing

        CodiceFiscale = CedentePrestatoreDTE.IdentificativiFiscali.CodiceFiscale.ToString()
        Denominazione = ""
        Nome = ""
        Cognome = ""

        ' Either Denominazione or Nome/Cognome is kept, never both, following the same rule as the
        ' other import.
        If Len(CedentePrestatoreDTE.AltriDatiIdentificativi.Denominazione) > 0 Then
            Denominazione = CedentePrestatoreDTE.AltriDatiIdentificativi.Denominazione
            Nome = ""
            Cognome = ""
        Else
            Denominazione = ""
            Nome = CedentePrestatoreDTE.AltriDatiIdentificativi.Nome
            Cognome = CedentePrestatoreDTE.AltriDatiIdentificativi.Cognome
        End If

        Indirizzo = CedentePrestatoreDTE.AltriDatiIdentificativi.Sede.Indirizzo.ToString()
        NumeroCivico = CedentePrestatoreDTE.AltriDatiIdentificativi.Sede.NumeroCivico.ToString()
        CAP = CedentePrestatoreDTE.AltriDatiIdentificativi.Sede.CAP.ToString()
        Comune = CedentePrestatoreDTE.AltriDatiIdentificativi.Sede.Comune.ToString()
        Provincia = CedentePrestatoreDTE.AltriDatiIdentificativi.Sede.Provincia.ToString()
        Nazione = CedentePrestatoreDTE.AltriDatiIdentificativi.Sede.Nazione.ToString()
        StabileOrganizzazione_Indirizzo = CedentePrestatoreDTE.AltriDatiIdentificativi.StabileOrganizzazione.Indirizzo.ToString()
        StabileOrganizzazione_NumeroCivico = CedentePrestatoreDTE.AltriDatiIdentificativi.StabileOrganizzazione.NumeroCivico.ToString()
        StabileOrganizzazione_CAP = CedentePrestatoreDTE.AltriDatiIdentificativi.StabileOrganizzazione.CAP.ToString()
        StabileOrganizzazione_Comune = CedentePrestatoreDTE.AltriDatiIdentificativi.StabileOrganizzazione.Comune.ToString()
        StabileOrganizzazione_Provincia = CedentePrestatoreDTE.AltriDatiIdentificativi.StabileOrganizzazione.Provincia.ToString()
        StabileOrganizzazione_Nazione = CedentePrestatoreDTE.AltriDatiIdentificativi.StabileOrganizzazione.Nazione.ToString()
        RappresentanteFiscale_IdPaese = CedentePrestatoreDTE.AltriDatiIdentificativi.RappresentanteFiscale.IdFiscaleIVA.IdPaese.ToString
        RappresentanteFiscale_IdCodice = CedentePrestatoreDTE.AltriDatiIdentificativi.RappresentanteFiscale.IdFiscaleIVA.IdCodice.ToString()
        RappresentanteFiscale_Denominazione = ""
        RappresentanteFiscale_Nome = ""
        RappresentanteFiscale_Cognome = ""

        If Len(CedentePrestatoreDTE.AltriDatiIdentificativi.RappresentanteFiscale.Denominazione) > 0 Then
            RappresentanteFiscale_Denominazione = CedentePrestatoreDTE.AltriDatiIdentificativi.RappresentanteFiscale.Denominazione
            RappresentanteFiscale_Nome = ""
            RappresentanteFiscale_Cognome = ""
        Else
            RappresentanteFiscale_Denominazione = ""
            RappresentanteFiscale_Nome = CedentePrestatoreDTE.AltriDatiIdentificativi.RappresentanteFiscale.Nome
            RappresentanteFiscale_Cognome = CedentePrestatoreDTE.AltriDatiIdentificativi.RappresentanteFiscale.Cognome
        End If

        NomAnacom = basCostanti.SalvaAZIENDE(CodiceFiscale, IdPaese, IdCodice, Denominazione, Nome, Cognome, Indirizzo _
                                             , NumeroCivico, CAP, Comune, Provincia, Nazione, StabileOrganizzazione_Indirizzo _
                                             , StabileOrganizzazione_NumeroCivico, StabileOrganizzazione_CAP, StabileOrganizzazione_Comune _
                                             , StabileOrganizzazione_Provincia, StabileOrganizzazione_Nazione, RappresentanteFiscale_IdPaese _
                                             , RappresentanteFiscale_IdCodice, RappresentanteFiscale_Denominazione, RappresentanteFiscale_Nome _
                                             , RappresentanteFiscale_Cognome, False, False, False, "", NomeFile, 0, CodiceAZ)

        Rs = New ADODB.Recordset
        ' The -1 filter is meant to match no row; it gives an empty recordset used only to add the
        ' FRONTESPIZIO row.
        Rs.Open("SELECT * FROM FRONTESPIZIO WHERE IDCOMUNICAZIONE=-1", basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        Rs.AddNew()
        ' IDContatore is still 0 here, so TrovaIDContatore supplies the communication ID shared by
        ' every row of this file.
        If IDContatore = 0 Then
            IDContatore = basCostanti.TrovaIDContatore()
        End If
        Rs.Fields("DataCreazione").Value = Now
        Rs.Fields("IDCOMUNICAZIONE").Value = IDContatore

        Rs.Fields("CodiceAZ").Value = NomAnacom
        Rs.Fields("Dichiarante_CodiceFiscale").Value = CFD
        Rs.Fields("Dichiarante_Carica").Value = TipoInvio
        Rs.Fields("CodiceFiscale").Value = CodiceFiscale
        Rs.Fields("IdFiscaleIVA_IdPaese").Value = IdPaese
        Rs.Fields("IdFiscaleIVA_IdCodice").Value = IdCodice
        Rs.Fields("Denominazione").Value = Denominazione
        Rs.Fields("Nome").Value = Nome
        Rs.Fields("Cognome").Value = Cognome

        Rs.Fields("Sede_Indirizzo").Value = Indirizzo
        Rs.Fields("Sede_NumeroCivico").Value = NumeroCivico
        Rs.Fields("Sede_CAP").Value = CAP
        Rs.Fields("Sede_Comune").Value = Comune
        Rs.Fields("Sede_Provincia").Value = Provincia
        Rs.Fields("Sede_Nazione").Value = Nazione
        Rs.Fields("StabileOrganizzazione_Indirizzo").Value = StabileOrganizzazione_Indirizzo
        Rs.Fields("StabileOrganizzazione_NumeroCivico").Value = StabileOrganizzazione_NumeroCivico
        Rs.Fields("StabileOrganizzazione_CAP").Value = StabileOrganizzazione_CAP
        Rs.Fields("StabileOrganizzazione_Comune").Value = StabileOrganizzazione_Comune
        Rs.Fields("StabileOrganizzazione_Provincia").Value = StabileOrganizzazione_Provincia
        Rs.Fields("StabileOrganizzazione_Nazione").Value = StabileOrganizzazione_Nazione
        Rs.Fields("RappresentanteFiscale_IdPaese").Value = RappresentanteFiscale_IdPaese
        Rs.Fields("RappresentanteFiscale_IdCodice").Value = RappresentanteFiscale_IdCodice
        Rs.Fields("RappresentanteFiscale_Denominazione").Value = RappresentanteFiscale_Denominazione
        Rs.Fields("RappresentanteFiscale_Nome").Value = RappresentanteFiscale_Nome
        Rs.Fields("RappresentanteFiscale_Cognome").Value = RappresentanteFiscale_Cognome

        Rs.Fields("INTERMEDIARIO_CF").Value = ""
        Rs.Fields("TIPO_IMPEGNO").Value = 1

        Rs.Fields("DATAIMPEGNO").Value = FormatDateTime(Now, DateFormat.ShortDate)
        Rs.Fields("INVIATO").Value = False
        Rs.Fields("TIPO").Value = "DTE"
        Rs.Fields("errori").Value = 0
        Rs.Fields("periodo").Value = ""
        Rs.Update()
        Rs.Close()
        Rs = Nothing
        ' Each CessionarioCommittenteDTE entry is a counterpart followed by its documents; the bar
        ' gets one step per entry plus ten spare.
        Committente = DTR.Item.CessionarioCommittenteDTE
        frmProgresso = New frmImportZIP
        frmProgresso.Show()
        frmProgresso.TopMost = True
        frmProgresso.Pbar.Visible = True
        frmProgresso.Pbar.Maximum = Committente.Length + 10
        For Each CommittenteDTE In Committente
            ' Reset to "" for each counterpart, so an absent field is stored as empty instead of
            ' keeping the previous counterpart's value.
            IdPaeseCF1 = ""
            IdCodiceCF1 = ""
            CodiceFiscaleCF = ""
            DenominazioneCF = ""
            NomeCF = ""
            CognomeCF = ""
            IndirizzoCF = ""
            NumeroCivicoCF = ""
            CAPCF = ""
            ComuneCF = ""
            ProvinciaCF = ""
            NazioneCF = ""
            StabileOrganizzazione_IndirizzoCF = ""
            StabileOrganizzazione_NumeroCivicoCF = ""
            StabileOrganizzazione_CAPCF = ""
            StabileOrganizzazione_ComuneCF = ""
            StabileOrganizzazione_ProvinciaCF = ""
            StabileOrganizzazione_NazioneCF = ""
            RappresentanteFiscale_IdPaeseCF = ""
            RappresentanteFiscale_IdCodiceCF = ""
            RappresentanteFiscale_DenominazioneCF = ""
            RappresentanteFiscale_NomeCF = ""
            RappresentanteFiscale_CognomeCF = ""

            IdPaeseCF1 = CommittenteDTE.IdentificativiFiscali.IdFiscaleIVA.IdPaese.ToString()
            IdCodiceCF1 = CommittenteDTE.IdentificativiFiscali.IdFiscaleIVA.IdCodice.ToString()

            CodiceFiscaleCF = CommittenteDTE.IdentificativiFiscali.CodiceFiscale.ToString()

            If Len(CommittenteDTE.AltriDatiIdentificativi.Denominazione) > 0 Then
                DenominazioneCF = CommittenteDTE.AltriDatiIdentificativi.Denominazione
                NomeCF = ""
                CognomeCF = ""
            Else
                DenominazioneCF = ""
                NomeCF = CommittenteDTE.AltriDatiIdentificativi.Nome
                CognomeCF = CommittenteDTE.AltriDatiIdentificativi.Cognome
            End If

            IndirizzoCF = CommittenteDTE.AltriDatiIdentificativi.Sede.Indirizzo.ToString()
            NumeroCivicoCF = CommittenteDTE.AltriDatiIdentificativi.Sede.NumeroCivico.ToString()
            CAPCF = CommittenteDTE.AltriDatiIdentificativi.Sede.CAP.ToString()
            ComuneCF = CommittenteDTE.AltriDatiIdentificativi.Sede.Comune.ToString()
            ProvinciaCF = CommittenteDTE.AltriDatiIdentificativi.Sede.Provincia.ToString()
            NazioneCF = CommittenteDTE.AltriDatiIdentificativi.Sede.Nazione.ToString()

            StabileOrganizzazione_IndirizzoCF = CommittenteDTE.AltriDatiIdentificativi.StabileOrganizzazione.Indirizzo.ToString()
            StabileOrganizzazione_NumeroCivicoCF = CommittenteDTE.AltriDatiIdentificativi.StabileOrganizzazione.NumeroCivico.ToString()
            StabileOrganizzazione_CAPCF = CommittenteDTE.AltriDatiIdentificativi.StabileOrganizzazione.CAP.ToString()
            StabileOrganizzazione_ComuneCF = CommittenteDTE.AltriDatiIdentificativi.StabileOrganizzazione.Comune.ToString()
            StabileOrganizzazione_ProvinciaCF = CommittenteDTE.AltriDatiIdentificativi.StabileOrganizzazione.Provincia.ToString()
            StabileOrganizzazione_NazioneCF = CommittenteDTE.AltriDatiIdentificativi.StabileOrganizzazione.Nazione.ToString()
            RappresentanteFiscale_IdPaeseCF = CommittenteDTE.AltriDatiIdentificativi.RappresentanteFiscale.IdFiscaleIVA.IdPaese.ToString
            RappresentanteFiscale_IdCodiceCF = CommittenteDTE.AltriDatiIdentificativi.RappresentanteFiscale.IdFiscaleIVA.IdCodice.ToString

            If Len(CommittenteDTE.AltriDatiIdentificativi.RappresentanteFiscale.Denominazione) > 0 Then
                RappresentanteFiscale_DenominazioneCF = CommittenteDTE.AltriDatiIdentificativi.RappresentanteFiscale.Denominazione
                RappresentanteFiscale_NomeCF = ""
                RappresentanteFiscale_CognomeCF = ""
            Else
                RappresentanteFiscale_DenominazioneCF = ""
                RappresentanteFiscale_NomeCF = CommittenteDTE.AltriDatiIdentificativi.RappresentanteFiscale.Nome
                RappresentanteFiscale_CognomeCF = CommittenteDTE.AltriDatiIdentificativi.RappresentanteFiscale.Cognome
            End If

            ' IDTESTATA continues across counterparts, so documents are numbered 1, 2, 3 and so on
            ' through the whole file.
            DatiFatturaBodyDTE = CommittenteDTE.DatiFatturaBodyDTE
            For Each REDocumento In DatiFatturaBodyDTE


                TipoDocumento = ""
                Data = Now
                NumeroDocumento = ""
                DocRettifica_IdFile = ""
                DocRettifica_Posizione = 0
                Errori = False
                Periodissimo = ""

                ' This layout has no registration date; both the stored Data and the period below
                ' come from DatiGenerali.Data.
                TipoDocumento = REDocumento.DatiGenerali.TipoDocumento.ToString
                Data = REDocumento.DatiGenerali.Data
                NumeroDocumento = REDocumento.DatiGenerali.Numero.ToString()

                Rs = New ADODB.Recordset
                Rs.Open("SELECT * FROM VENDITE_TESTATA WHERE IDTESTATA=-1", basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                Rs.AddNew()
                Rs.Fields("IDCOMUNICAZIONE").Value = IDContatore
                Rs.Fields("CodiceAZ").Value = NomAnacom
                Rs.Fields("IDTESTATA").Value = IDTESTATA

                ' Country codes are cut to 2 characters and the seat postal code to 5, as in the
                ' other import.
                Rs.Fields("CF_IdFiscaleIVA_IdPaese").Value = Mid(IdPaeseCF1, 1, 2)
                Rs.Fields("CF_IdFiscaleIVA_IdCodice").Value = IdCodiceCF1
                Rs.Fields("CF_CodiceFiscale").Value = CodiceFiscaleCF
                Rs.Fields("CF_Denominazione").Value = DenominazioneCF
                Rs.Fields("CF_Nome").Value = NomeCF
                Rs.Fields("CF_Cognome").Value = CognomeCF

                Rs.Fields("CF_Sede_Indirizzo").Value = IndirizzoCF
                Rs.Fields("CF_Sede_NumeroCivico").Value = NumeroCivicoCF
                Rs.Fields("CF_Sede_CAP").Value = Mid(CAPCF, 1, 5)
                Rs.Fields("CF_Sede_Comune").Value = ComuneCF
                Rs.Fields("CF_Sede_Provincia").Value = ProvinciaCF
                Rs.Fields("CF_Sede_Nazione").Value = Mid(NazioneCF, 1, 2)

                Rs.Fields("CF_StabileOrganizzazione_Indirizzo").Value = StabileOrganizzazione_IndirizzoCF
                Rs.Fields("CF_StabileOrganizzazione_NumeroCivico").Value = StabileOrganizzazione_NumeroCivicoCF
                Rs.Fields("CF_StabileOrganizzazione_CAP").Value = StabileOrganizzazione_CAPCF
                Rs.Fields("CF_StabileOrganizzazione_Comune").Value = StabileOrganizzazione_ComuneCF
                Rs.Fields("CF_StabileOrganizzazione_Provincia").Value = StabileOrganizzazione_ProvinciaCF
                Rs.Fields("CF_StabileOrganizzazione_Nazione").Value = StabileOrganizzazione_NazioneCF

                Rs.Fields("CF_RappresentanteFiscale_IdPaese").Value = RappresentanteFiscale_IdPaeseCF
                Rs.Fields("CF_RappresentanteFiscale_IdCodice").Value = RappresentanteFiscale_IdCodiceCF
                Rs.Fields("CF_RappresentanteFiscale_Denominazione").Value = RappresentanteFiscale_DenominazioneCF
                Rs.Fields("CF_RappresentanteFiscale_Nome").Value = RappresentanteFiscale_NomeCF
                Rs.Fields("CF_RappresentanteFiscale_Cognome").Value = RappresentanteFiscale_CognomeCF

                Rs.Fields("TipoDocumento").Value = TipoDocumento
                Rs.Fields("Data").Value = Data
                Rs.Fields("Numero").Value = NumeroDocumento
                Rs.Fields("Rettifica_IdFile").Value = DocRettifica_IdFile
                Rs.Fields("Rettifica_Posizione").Value = DocRettifica_Posizione
                Rs.Fields("errori").Value = Errori
                Rs.Update()
                Rs.Close()

                Rs = Nothing
                ' Periodissimo is cleared at the start of each document, so this UPDATE runs every
                ' time and periodo ends with the last document's period.
                If Len(Periodissimo) = 0 Then


                    Periodissimo = PeriodoStringa(Data)
                    basCostanti.Base.Execute("UPDATE FRONTESPIZIO SET PERIODO='" & Periodissimo & "' WHERE IDCOMUNICAZIONE=" & IDContatore)
                End If
                DatiRiepilogoArr = REDocumento.DatiRiepilogo
                ' One corpo row per summary line, with IDCORPO counted from 0 within each
                ' document.
                For IDCorpo As Integer = 0 To DatiRiepilogoArr.Length - 1

                    RIIM_Imponibile = 0
                    RIIM_Imposta = 0
                    RIIM_Aliquota = 0
                    RIIM_Natura = ""
                    RIIM_Deducibile = 0
                    RIIM_del = False
                    esigIVA = ""
                    DatiRiepilogo = DatiRiepilogoArr(IDCorpo)
                    RIIM_Imponibile = DatiRiepilogo.ImponibileImporto
                    RIIM_Imposta = DatiRiepilogo.DatiIVA.Imposta


                    RIIM_Aliquota = DatiRiepilogo.DatiIVA.Aliquota
                    ' Natura goes through ConvertiNatura only when present; Detraibile stays 0
                    ' when absent.
                    If DatiRiepilogo.NaturaSpecified = True Then
                        RIIM_Natura = ConvertiNatura(DatiRiepilogo.Natura.ToString())
                    End If

                    If DatiRiepilogo.DetraibileSpecified = True Then
                        RIIM_Deducibile = DatiRiepilogo.Detraibile
                    End If
                    ' Stores only whether Deducibile appeared in the file, not its content.
                    RIIM_del = DatiRiepilogo.DeducibileSpecified
                    If DatiRiepilogo.EsigibilitaIVASpecified = True Then
                        esigIVA = DatiRiepilogo.EsigibilitaIVA.ToString
                    End If

                    Rs = New ADODB.Recordset
                    Rs.Open("SELECT * FROM VENDITE_CORPO WHERE IDTESTATA=-1", basCostanti.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                    Rs.AddNew()
                    Rs.Fields("IDCOMUNICAZIONE").Value = IDContatore
                    Rs.Fields("IDTESTATA").Value = IDTESTATA
                    Rs.Fields("IDCORPO").Value = IDCorpo
                    Rs.Fields("CodiceAZ").Value = NomAnacom
                    Rs.Fields("ImponibileImporto").Value = RIIM_Imponibile
                    Rs.Fields("Imposta").Value = RIIM_Imposta
                    Rs.Fields("Aliquota").Value = RIIM_Aliquota

                    Rs.Fields("Natura").Value = RIIM_Natura
                    Rs.Fields("Detraibile").Value = RIIM_Deducibile
                    Rs.Fields("Deducibile").Value = RIIM_del
                    Rs.Fields("esigibilitaiva").Value = esigIVA

                    Rs.Update()
                    Rs.Close()
                    Rs = Nothing
                Next
                IDTESTATA = IDTESTATA + 1
            Next
            ' One step per counterpart.
            frmProgresso.Pbar.Value = frmProgresso.Pbar.Value + 1
            frmProgresso.Pbar.Refresh()
        Next

        xmlReader.Close()
        frmProgresso.Close()
        frmProgresso.Dispose()
        Return RitornoFile
' Same rules as the other import: errors 9 and 91 are cleared and skipped past, error 5 shows the
' specification message, and every other error is reported. The function then returns False and
' keeps the rows already written.
gesterr:
        Select Case Err.Number
            Case 9, 91
                Err.Number = 0
                Resume Next
            Case 5
                MsgBox("File xml non conforme alle specifiche tecniche Dati delle fatture emesse e ricevute, ex articolo 1, comma3, d.Lgs. 127/2015", MsgBoxStyle.Critical, "Controllo:")
                GestioneErroreNet(Err.Number, Err.Description & " ", "ImportaFileXml", True)
                Err.Number = 0
                RitornoFile = False
            Case Else
                GestioneErroreNet(Err.Number, Err.Description & " ", "ImportaFileXml", False)
                Err.Number = 0
                RitornoFile = False
        End Select
        ' Closes the reader when the error came before the Close that follows deserializing.
        If xmlReader IsNot Nothing Then xmlReader.Close()
        If frmProgresso IsNot Nothing Then
            frmProgresso.Close()
            frmProgresso.Dispose()
        End If
        Return RitornoFile

    End Function
    ''' <summary>
    ''' Puts a dot before the last character of a three-character code: "N22" becomes "N2.2", from
    ''' the first two characters, a dot and then the third. Codes of any other length, such as "N1",
    ''' come back unchanged.
    ''' </summary>
    Private Function ConvertiNatura(ByVal NAT As String) As String
        Dim Ritorno As String = NAT
        If Len(NAT) = 3 Then
            Ritorno = Mid(NAT, 1, 2) & "." & Mid(NAT, 3, 1)
        End If
        Return Ritorno
    End Function
End Class
