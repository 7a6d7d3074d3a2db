Partial Class frmModello
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModello))
        Dim rptcListaVendite_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim rptcListaAcquisti_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim UiStatusBarPanel3 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UiStatusBarPanel4 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Me.smallImageListStandard = New System.Windows.Forms.ImageList(Me.components)
        Me.uiCommandManagerStandard = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBarMenu = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.File1 = New Janus.Windows.UI.CommandBars.UICommand("File")
        Me.UiCommand3 = New Janus.Windows.UI.CommandBars.UICommand("Importa dati")
        Me.mTabelle1 = New Janus.Windows.UI.CommandBars.UICommand("mTabelle")
        Me.MenuAbout1 = New Janus.Windows.UI.CommandBars.UICommand("MenuAbout")
        Me.UiCommandBarBottoni = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.cmdCambiaModello2 = New Janus.Windows.UI.CommandBars.UICommand("cmdCambiaModello")
        Me.Separator5 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdSalva2 = New Janus.Windows.UI.CommandBars.UICommand("cmdSalva")
        Me.cmdInviaFile2 = New Janus.Windows.UI.CommandBars.UICommand("cmdInviaFile")
        Me.Separator6 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.Elimina2 = New Janus.Windows.UI.CommandBars.UICommand("Elimina")
        Me.Separator4 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdInserisciFattura1 = New Janus.Windows.UI.CommandBars.UICommand("cmdInserisciFattura")
        Me.cmdModificaFattura1 = New Janus.Windows.UI.CommandBars.UICommand("cmdModificaFattura")
        Me.cmdEliminaFattura1 = New Janus.Windows.UI.CommandBars.UICommand("cmdEliminaFattura")
        Me.mStampa1 = New Janus.Windows.UI.CommandBars.UICommand("mStampa")
        Me.Separator8 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.File = New Janus.Windows.UI.CommandBars.UICommand("File")
        Me.cmdCambiaModello1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCambiaModello")
        Me.Separator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdSalva1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSalva")
        Me.cmdInviaFile1 = New Janus.Windows.UI.CommandBars.UICommand("cmdInviaFile")
        Me.Separator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdImportDaAbaco1 = New Janus.Windows.UI.CommandBars.UICommand("ImportDaAbaco")
        Me.Separator3 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.Separator7 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.Elimina1 = New Janus.Windows.UI.CommandBars.UICommand("Elimina")
        Me.MenuAbout = New Janus.Windows.UI.CommandBars.UICommand("MenuAbout")
        Me.cmdAbout2 = New Janus.Windows.UI.CommandBars.UICommand("cmdAbout")
        Me.cmdSalva = New Janus.Windows.UI.CommandBars.UICommand("cmdSalva")
        Me.Elimina = New Janus.Windows.UI.CommandBars.UICommand("Elimina")
        Me.cmbEliminaElencoV1 = New Janus.Windows.UI.CommandBars.UICommand("cmdEliminaElencoV")
        Me.cmdEliminaElencoA1 = New Janus.Windows.UI.CommandBars.UICommand("cmdEliminaElencoA")
        Me.Separator9 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdElimina1 = New Janus.Windows.UI.CommandBars.UICommand("cmdElimina")
        Me.cmdElimina = New Janus.Windows.UI.CommandBars.UICommand("cmdElimina")
        Me.cmdEliminaElencoA = New Janus.Windows.UI.CommandBars.UICommand("cmdEliminaElencoA")
        Me.cmdEliminaElencoV = New Janus.Windows.UI.CommandBars.UICommand("cmdEliminaElencoV")
        Me.cmdCambiaModello = New Janus.Windows.UI.CommandBars.UICommand("cmdCambiaModello")
        Me.cmdInformazioniSu = New Janus.Windows.UI.CommandBars.UICommand("cmdInformazioniSu")
        Me.cmdAbout1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAbout")
        Me.cmdInviaFile = New Janus.Windows.UI.CommandBars.UICommand("cmdInviaFile")
        Me.cmdStampaModello = New Janus.Windows.UI.CommandBars.UICommand("cmdStampaModello")
        Me.cmdAbout = New Janus.Windows.UI.CommandBars.UICommand("cmdAbout")
        Me.cmdInserisci = New Janus.Windows.UI.CommandBars.UICommand("cmdInserisciFattura")
        Me.cmdModifica = New Janus.Windows.UI.CommandBars.UICommand("cmdModificaFattura")
        Me.cmdEliminaFattura = New Janus.Windows.UI.CommandBars.UICommand("cmdEliminaFattura")
        Me.cmdStampaElenco = New Janus.Windows.UI.CommandBars.UICommand("cmdStampaElenco")
        Me.RETTIFICAV = New Janus.Windows.UI.CommandBars.UICommand("RETTIFICAV")
        Me.ANNULLAV = New Janus.Windows.UI.CommandBars.UICommand("ANNULLAV")
        Me.RETTIFICAA = New Janus.Windows.UI.CommandBars.UICommand("RETTIFICAA")
        Me.ANNULLAA = New Janus.Windows.UI.CommandBars.UICommand("ANNULLAA")
        Me.UiCommand1 = New Janus.Windows.UI.CommandBars.UICommand("Esegui controllo formale")
        Me.UiCommand2 = New Janus.Windows.UI.CommandBars.UICommand("Importa dati")
        Me.UiCommand5 = New Janus.Windows.UI.CommandBars.UICommand("Importa da file CSV (Excel)")
        Me.ImportDaAbaco1 = New Janus.Windows.UI.CommandBars.UICommand("ImportDaAbaco")
        Me.ImportaFatturazione1 = New Janus.Windows.UI.CommandBars.UICommand("ImportaFatturazione")
        Me.ImportaParcellazione1 = New Janus.Windows.UI.CommandBars.UICommand("ImportaParcellazione")
        Me.UiCommand4 = New Janus.Windows.UI.CommandBars.UICommand("Importa da file CSV (Excel)")
        Me.ImportDaAbaco = New Janus.Windows.UI.CommandBars.UICommand("ImportDaAbaco")
        Me.cmdImportDaAbacoVendite1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportDaAbacoVendite")
        Me.cmdImportDaAbacoAcqusiti1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportDaAbacoAcqusiti")
        Me.cmdImportDaAbacoVendite = New Janus.Windows.UI.CommandBars.UICommand("cmdImportDaAbacoVendite")
        Me.cmdImportDaAbacoAcqusiti = New Janus.Windows.UI.CommandBars.UICommand("cmdImportDaAbacoAcqusiti")
        Me.ImportaParcellazione = New Janus.Windows.UI.CommandBars.UICommand("ImportaParcellazione")
        Me.cmdImportParcellazioneVendite1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportParcellazioneVendite")
        Me.cmdImportParcellazioneAcquisti1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportParcellazioneAcquisti")
        Me.cmdImportParcellazioneVendite = New Janus.Windows.UI.CommandBars.UICommand("cmdImportParcellazioneVendite")
        Me.cmdImportParcellazioneAcquisti = New Janus.Windows.UI.CommandBars.UICommand("cmdImportParcellazioneAcquisti")
        Me.ImportaFatturazione = New Janus.Windows.UI.CommandBars.UICommand("ImportaFatturazione")
        Me.cmdImportFatturazioneVendite1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportFatturazioneVendite")
        Me.cmdImportFatturazioneAcquisti1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportFatturazioneAcquisti")
        Me.cmdImportFatturazioneVendite = New Janus.Windows.UI.CommandBars.UICommand("cmdImportFatturazioneVendite")
        Me.cmdImportFatturazioneAcquisti = New Janus.Windows.UI.CommandBars.UICommand("cmdImportFatturazioneAcquisti")
        Me.cmdStampaElencoConDettaglio = New Janus.Windows.UI.CommandBars.UICommand("cmdStampaElencoConDettaglio")
        Me.mStampa = New Janus.Windows.UI.CommandBars.UICommand("mStampa")
        Me.cmdStampaElenco1 = New Janus.Windows.UI.CommandBars.UICommand("cmdStampaElenco")
        Me.cmdStampaElencoConDettaglio1 = New Janus.Windows.UI.CommandBars.UICommand("cmdStampaElencoConDettaglio")
        Me.mTabelle = New Janus.Windows.UI.CommandBars.UICommand("mTabelle")
        Me.cmdStatiEsteri1 = New Janus.Windows.UI.CommandBars.UICommand("cmdStatiEsteri")
        Me.cmdStatiEsteri = New Janus.Windows.UI.CommandBars.UICommand("cmdStatiEsteri")
        Me.UiContextMenuVendite = New Janus.Windows.UI.CommandBars.UIContextMenu()
        Me.cmdInserisciFattura2 = New Janus.Windows.UI.CommandBars.UICommand("cmdInserisciFattura")
        Me.cmdModificaFattura2 = New Janus.Windows.UI.CommandBars.UICommand("cmdModificaFattura")
        Me.cmdEliminaFattura2 = New Janus.Windows.UI.CommandBars.UICommand("cmdEliminaFattura")
        Me.UiContextMenuAcquisti = New Janus.Windows.UI.CommandBars.UIContextMenu()
        Me.cmdInserisciFattura3 = New Janus.Windows.UI.CommandBars.UICommand("cmdInserisciFattura")
        Me.cmdModificaFattura3 = New Janus.Windows.UI.CommandBars.UICommand("cmdModificaFattura")
        Me.cmdEliminaFattura3 = New Janus.Windows.UI.CommandBars.UICommand("cmdEliminaFattura")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.rptcListaVendite = New Janus.Windows.GridEX.GridEX()
        Me.rptcListaAcquisti = New Janus.Windows.GridEX.GridEX()
        Me.cmdElimina3 = New Janus.Windows.UI.CommandBars.UICommand("cmdElimina")
        Me.UiTabVendite = New Janus.Windows.UI.Tab.UITabPage()
        Me.UiGroupBox7 = New Janus.Windows.EditControls.UIGroupBox()
        Me.chkAttivaFiltroVendite = New Janus.Windows.EditControls.UICheckBox()
        Me.txtFiltroVendite = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tabModello = New Janus.Windows.UI.Tab.UITab()
        Me.UiTabPageDati = New Janus.Windows.UI.Tab.UITabPage()
        Me.UiGroupBox5 = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblElenco = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblPeriodo = New System.Windows.Forms.Label()
        Me.lblP = New System.Windows.Forms.Label()
        Me.UiTab1 = New Janus.Windows.UI.Tab.UITab()
        Me.UiTabPage3 = New Janus.Windows.UI.Tab.UITabPage()
        Me.UiGroupBox24 = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtINTERMEDIARIO_CF = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.optTIPO_IMPEGNO_2 = New Janus.Windows.EditControls.UIRadioButton()
        Me.optTIPO_IMPEGNO_1 = New Janus.Windows.EditControls.UIRadioButton()
        Me.txtINTERMEDIARIO_DATAIMPEGNO = New Janus.Windows.GridEX.EditControls.MaskedEditBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSede_Nazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSede_Provincia = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSede_Comune = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtSede_CAP = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtSede_NumeroCivico = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSede_Indirizzo = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblCognome = New System.Windows.Forms.Label()
        Me.txtCognome = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.txtNome = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtIdFiscaleIVA_IdPaese = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtIdFiscaleIVA_IdCodice = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCodiceFiscale = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDenominazione = New System.Windows.Forms.Label()
        Me.txtDenominazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.UiTabPage4 = New Janus.Windows.UI.Tab.UITabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtStabileOrganizzazione_Nazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtStabileOrganizzazione_Indirizzo = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtStabileOrganizzazione_NumeroCivico = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtStabileOrganizzazione_Provincia = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtStabileOrganizzazione_CAP = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtStabileOrganizzazione_Comune = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.UiTabPage5 = New Janus.Windows.UI.Tab.UITabPage()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtRappresentanteFiscale_Cognome = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtRappresentanteFiscale_Nome = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtRappresentanteFiscale_IdPaese = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtRappresentanteFiscale_IdCodice = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtRappresentanteFiscale_Denominazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cmbDichiarante_Carica = New Janus.Windows.EditControls.UIComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDichiarante_CodiceFiscale = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.UiTabAcquisti = New Janus.Windows.UI.Tab.UITabPage()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.chkAttivaFiltroAcquisti = New Janus.Windows.EditControls.UICheckBox()
        Me.txtFiltroAcquisti = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage()
        Me.stbPanelLeft = New Janus.Windows.Ribbon.LabelCommand()
        Me.LabelCommand1 = New Janus.Windows.Ribbon.LabelCommand()
        Me.JanusSuperTip = New Janus.Windows.Common.JanusSuperTip(Me.components)
        Me.stbModello = New Janus.Windows.UI.StatusBar.UIStatusBar()
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument()
        CType(Me.uiCommandManagerStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBarMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBarBottoni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiContextMenuVendite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiContextMenuAcquisti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.rptcListaVendite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rptcListaAcquisti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTabVendite.SuspendLayout()
        CType(Me.UiGroupBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox7.SuspendLayout()
        CType(Me.tabModello, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabModello.SuspendLayout()
        Me.UiTabPageDati.SuspendLayout()
        CType(Me.UiGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox5.SuspendLayout()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTab1.SuspendLayout()
        Me.UiTabPage3.SuspendLayout()
        CType(Me.UiGroupBox24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox24.SuspendLayout()
        Me.UiTabPage4.SuspendLayout()
        Me.UiTabPage5.SuspendLayout()
        Me.UiTabAcquisti.SuspendLayout()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'smallImageListStandard
        '
        Me.smallImageListStandard.ImageStream = CType(resources.GetObject("smallImageListStandard.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.smallImageListStandard.TransparentColor = System.Drawing.Color.Transparent
        Me.smallImageListStandard.Images.SetKeyName(0, "save.ico")
        Me.smallImageListStandard.Images.SetKeyName(1, "undo.ico")
        Me.smallImageListStandard.Images.SetKeyName(2, "delete.ico")
        Me.smallImageListStandard.Images.SetKeyName(3, "print.ico")
        Me.smallImageListStandard.Images.SetKeyName(4, "exit.ico")
        Me.smallImageListStandard.Images.SetKeyName(5, "filter.ico")
        Me.smallImageListStandard.Images.SetKeyName(6, "grid row insert.ico")
        Me.smallImageListStandard.Images.SetKeyName(7, "edit.ico")
        Me.smallImageListStandard.Images.SetKeyName(8, "eu1.jpg")
        Me.smallImageListStandard.Images.SetKeyName(9, "cambia_Modello.jpg")
        Me.smallImageListStandard.Images.SetKeyName(10, "grid row delete-2.ico")
        Me.smallImageListStandard.Images.SetKeyName(11, "db previous.ico")
        Me.smallImageListStandard.Images.SetKeyName(12, "invio.jpg")
        Me.smallImageListStandard.Images.SetKeyName(13, "save as pdf.ico")
        Me.smallImageListStandard.Images.SetKeyName(14, "Jalvevio4.ico")
        Me.smallImageListStandard.Images.SetKeyName(15, "excel.ico")
        Me.smallImageListStandard.Images.SetKeyName(16, "clear.ico")
        Me.smallImageListStandard.Images.SetKeyName(17, "zoom-2.ico")
        Me.smallImageListStandard.Images.SetKeyName(18, "folder options.ico")
        Me.smallImageListStandard.Images.SetKeyName(19, "file new.ico")
        Me.smallImageListStandard.Images.SetKeyName(20, "execute.ico")
        Me.smallImageListStandard.Images.SetKeyName(21, "TDF-2.ico")
        Me.smallImageListStandard.Images.SetKeyName(22, "fatturazione.ico")
        Me.smallImageListStandard.Images.SetKeyName(23, "parcellazione.ico")
        '
        'uiCommandManagerStandard
        '
        Me.uiCommandManagerStandard.BottomRebar = Me.BottomRebar1
        Me.uiCommandManagerStandard.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><AddRemoveButtons>Aggiungi Rimuovi bottoni</AddRemoveButtons></LocalizableData>"
        Me.uiCommandManagerStandard.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBarMenu, Me.UiCommandBarBottoni})
        Me.uiCommandManagerStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.File, Me.MenuAbout, Me.cmdSalva, Me.Elimina, Me.cmdElimina, Me.cmdEliminaElencoA, Me.cmdEliminaElencoV, Me.cmdCambiaModello, Me.cmdInformazioniSu, Me.cmdInviaFile, Me.cmdStampaModello, Me.cmdAbout, Me.cmdInserisci, Me.cmdModifica, Me.cmdEliminaFattura, Me.cmdStampaElenco, Me.RETTIFICAV, Me.ANNULLAV, Me.RETTIFICAA, Me.ANNULLAA, Me.UiCommand1, Me.UiCommand2, Me.UiCommand4, Me.ImportDaAbaco, Me.cmdImportDaAbacoVendite, Me.cmdImportDaAbacoAcqusiti, Me.ImportaParcellazione, Me.cmdImportParcellazioneVendite, Me.cmdImportParcellazioneAcquisti, Me.ImportaFatturazione, Me.cmdImportFatturazioneVendite, Me.cmdImportFatturazioneAcquisti, Me.cmdStampaElencoConDettaglio, Me.mStampa, Me.mTabelle, Me.cmdStatiEsteri})
        Me.uiCommandManagerStandard.ContainerControl = Me
        Me.uiCommandManagerStandard.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.UiContextMenuVendite, Me.UiContextMenuAcquisti})
        Me.uiCommandManagerStandard.EditContextMenu.Key = ""
        Me.uiCommandManagerStandard.Id = New System.Guid("a954a9b9-f7a5-4b1d-b682-7a2f90c2b978")
        Me.uiCommandManagerStandard.ImageList = Me.smallImageListStandard
        Me.uiCommandManagerStandard.LeftRebar = Me.LeftRebar1
        Me.uiCommandManagerStandard.RightRebar = Me.RightRebar1
        Me.uiCommandManagerStandard.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiCommandManagerStandard.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiCommandManagerStandard.TopRebar = Me.TopRebar1
        Me.uiCommandManagerStandard.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.uiCommandManagerStandard
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'UiCommandBarMenu
        '
        Me.UiCommandBarMenu.CommandBarType = Janus.Windows.UI.CommandBars.CommandBarType.Menu
        Me.UiCommandBarMenu.CommandManager = Me.uiCommandManagerStandard
        Me.UiCommandBarMenu.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.File1, Me.UiCommand3, Me.mTabelle1, Me.MenuAbout1})
        Me.UiCommandBarMenu.FullRow = True
        Me.UiCommandBarMenu.Key = "UiCommandBarMenu"
        Me.UiCommandBarMenu.Location = New System.Drawing.Point(0, 0)
        Me.UiCommandBarMenu.LockCommandBar = Janus.Windows.UI.InheritableBoolean.[True]
        Me.UiCommandBarMenu.Name = "UiCommandBarMenu"
        Me.UiCommandBarMenu.RowIndex = 0
        Me.UiCommandBarMenu.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.[False]
        Me.UiCommandBarMenu.ShowToolTips = Janus.Windows.UI.InheritableBoolean.[True]
        Me.UiCommandBarMenu.Size = New System.Drawing.Size(971, 22)
        Me.UiCommandBarMenu.Text = "Menu"
        '
        'File1
        '
        Me.File1.Key = "File"
        Me.File1.Name = "File1"
        '
        'UiCommand3
        '
        Me.UiCommand3.Key = "Importa dati"
        Me.UiCommand3.Name = "UiCommand3"
        '
        'mTabelle1
        '
        Me.mTabelle1.Key = "mTabelle"
        Me.mTabelle1.Name = "mTabelle1"
        '
        'MenuAbout1
        '
        Me.MenuAbout1.Key = "MenuAbout"
        Me.MenuAbout1.Name = "MenuAbout1"
        '
        'UiCommandBarBottoni
        '
        Me.UiCommandBarBottoni.AllowClose = Janus.Windows.UI.InheritableBoolean.[False]
        Me.UiCommandBarBottoni.Animation = Janus.Windows.UI.DropDownAnimation.Office
        Me.UiCommandBarBottoni.CommandManager = Me.uiCommandManagerStandard
        Me.UiCommandBarBottoni.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdCambiaModello2, Me.Separator5, Me.cmdSalva2, Me.cmdInviaFile2, Me.Separator6, Me.Elimina2, Me.Separator4, Me.cmdInserisciFattura1, Me.cmdModificaFattura1, Me.cmdEliminaFattura1, Me.mStampa1, Me.Separator8})
        Me.UiCommandBarBottoni.CommandsStyle = Janus.Windows.UI.CommandBars.CommandStyle.Text
        Me.UiCommandBarBottoni.Key = "UiCommandBarBottoni"
        Me.UiCommandBarBottoni.Location = New System.Drawing.Point(0, 22)
        Me.UiCommandBarBottoni.Name = "UiCommandBarBottoni"
        Me.UiCommandBarBottoni.RowIndex = 1
        Me.UiCommandBarBottoni.Size = New System.Drawing.Size(858, 28)
        Me.UiCommandBarBottoni.Text = "Bottoni"
        Me.UiCommandBarBottoni.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdCambiaModello2
        '
        Me.cmdCambiaModello2.Key = "cmdCambiaModello"
        Me.cmdCambiaModello2.Name = "cmdCambiaModello2"
        Me.cmdCambiaModello2.ToolTipText = "Cambia dichiarazione"
        '
        'Separator5
        '
        Me.Separator5.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator5.Key = "Separator"
        Me.Separator5.Name = "Separator5"
        '
        'cmdSalva2
        '
        Me.cmdSalva2.Key = "cmdSalva"
        Me.cmdSalva2.Name = "cmdSalva2"
        Me.cmdSalva2.ToolTipText = "Salva dichiarazione"
        '
        'cmdInviaFile2
        '
        Me.cmdInviaFile2.Key = "cmdInviaFile"
        Me.cmdInviaFile2.Name = "cmdInviaFile2"
        Me.cmdInviaFile2.ToolTipText = "Crea XML"
        '
        'Separator6
        '
        Me.Separator6.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator6.Key = "Separator"
        Me.Separator6.Name = "Separator6"
        '
        'Elimina2
        '
        Me.Elimina2.Key = "Elimina"
        Me.Elimina2.Name = "Elimina2"
        '
        'Separator4
        '
        Me.Separator4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator4.Key = "Separator"
        Me.Separator4.Name = "Separator4"
        '
        'cmdInserisciFattura1
        '
        Me.cmdInserisciFattura1.Key = "cmdInserisciFattura"
        Me.cmdInserisciFattura1.Name = "cmdInserisciFattura1"
        '
        'cmdModificaFattura1
        '
        Me.cmdModificaFattura1.Key = "cmdModificaFattura"
        Me.cmdModificaFattura1.Name = "cmdModificaFattura1"
        '
        'cmdEliminaFattura1
        '
        Me.cmdEliminaFattura1.Key = "cmdEliminaFattura"
        Me.cmdEliminaFattura1.Name = "cmdEliminaFattura1"
        '
        'mStampa1
        '
        Me.mStampa1.Key = "mStampa"
        Me.mStampa1.Name = "mStampa1"
        '
        'Separator8
        '
        Me.Separator8.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator8.Key = "Separator"
        Me.Separator8.Name = "Separator8"
        '
        'File
        '
        Me.File.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdCambiaModello1, Me.Separator1, Me.cmdSalva1, Me.cmdInviaFile1, Me.Separator2, Me.cmdImportDaAbaco1, Me.Separator3, Me.Separator7, Me.Elimina1})
        Me.File.Key = "File"
        Me.File.Name = "File"
        Me.File.Text = "&File"
        '
        'cmdCambiaModello1
        '
        Me.cmdCambiaModello1.Key = "cmdCambiaModello"
        Me.cmdCambiaModello1.Name = "cmdCambiaModello1"
        '
        'Separator1
        '
        Me.Separator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator1.Key = "Separator"
        Me.Separator1.Name = "Separator1"
        '
        'cmdSalva1
        '
        Me.cmdSalva1.Key = "cmdSalva"
        Me.cmdSalva1.Name = "cmdSalva1"
        '
        'cmdInviaFile1
        '
        Me.cmdInviaFile1.Key = "cmdInviaFile"
        Me.cmdInviaFile1.Name = "cmdInviaFile1"
        '
        'Separator2
        '
        Me.Separator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator2.Key = "Separator"
        Me.Separator2.Name = "Separator2"
        '
        'cmdImportDaAbaco1
        '
        Me.cmdImportDaAbaco1.Key = "ImportDaAbaco"
        Me.cmdImportDaAbaco1.Name = "cmdImportDaAbaco1"
        '
        'Separator3
        '
        Me.Separator3.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator3.Key = "Separator"
        Me.Separator3.Name = "Separator3"
        '
        'Separator7
        '
        Me.Separator7.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator7.Key = "Separator"
        Me.Separator7.Name = "Separator7"
        '
        'Elimina1
        '
        Me.Elimina1.Key = "Elimina"
        Me.Elimina1.Name = "Elimina1"
        '
        'MenuAbout
        '
        Me.MenuAbout.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdAbout2})
        Me.MenuAbout.Key = "MenuAbout"
        Me.MenuAbout.Name = "MenuAbout"
        Me.MenuAbout.Text = "&?"
        '
        'cmdAbout2
        '
        Me.cmdAbout2.Key = "cmdAbout"
        Me.cmdAbout2.Name = "cmdAbout2"
        '
        'cmdSalva
        '
        Me.cmdSalva.ImageIndex = 0
        Me.cmdSalva.Key = "cmdSalva"
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Text = "&Salva"
        '
        'Elimina
        '
        Me.Elimina.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmbEliminaElencoV1, Me.cmdEliminaElencoA1, Me.Separator9, Me.cmdElimina1})
        Me.Elimina.ImageIndex = 2
        Me.Elimina.Key = "Elimina"
        Me.Elimina.Name = "Elimina"
        Me.Elimina.Text = "Elimina"
        '
        'cmbEliminaElencoV1
        '
        Me.cmbEliminaElencoV1.Key = "cmdEliminaElencoV"
        Me.cmbEliminaElencoV1.Name = "cmbEliminaElencoV1"
        '
        'cmdEliminaElencoA1
        '
        Me.cmdEliminaElencoA1.Key = "cmdEliminaElencoA"
        Me.cmdEliminaElencoA1.Name = "cmdEliminaElencoA1"
        '
        'Separator9
        '
        Me.Separator9.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator9.Key = "Separator"
        Me.Separator9.Name = "Separator9"
        '
        'cmdElimina1
        '
        Me.cmdElimina1.Key = "cmdElimina"
        Me.cmdElimina1.Name = "cmdElimina1"
        '
        'cmdElimina
        '
        Me.cmdElimina.ImageIndex = 2
        Me.cmdElimina.Key = "cmdElimina"
        Me.cmdElimina.Name = "cmdElimina"
        Me.cmdElimina.Text = "&Elimina intera trasmissione"
        '
        'cmdEliminaElencoA
        '
        Me.cmdEliminaElencoA.ImageIndex = 2
        Me.cmdEliminaElencoA.Key = "cmdEliminaElencoA"
        Me.cmdEliminaElencoA.Name = "cmdEliminaElencoA"
        Me.cmdEliminaElencoA.Text = "Elimina elenco fatture ricevute"
        '
        'cmdEliminaElencoV
        '
        Me.cmdEliminaElencoV.ImageIndex = 2
        Me.cmdEliminaElencoV.Key = "cmdEliminaElencoV"
        Me.cmdEliminaElencoV.Name = "cmdEliminaElencoV"
        Me.cmdEliminaElencoV.Text = "Elimina elenco fatture emesse"
        '
        'cmdCambiaModello
        '
        Me.cmdCambiaModello.ImageIndex = 11
        Me.cmdCambiaModello.Key = "cmdCambiaModello"
        Me.cmdCambiaModello.Name = "cmdCambiaModello"
        Me.cmdCambiaModello.Text = "Torna alla scelta comunicazioni."
        '
        'cmdInformazioniSu
        '
        Me.cmdInformazioniSu.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdAbout1})
        Me.cmdInformazioniSu.Key = "cmdInformazioniSu"
        Me.cmdInformazioniSu.Name = "cmdInformazioniSu"
        Me.cmdInformazioniSu.Text = "Informazioni Su..."
        '
        'cmdAbout1
        '
        Me.cmdAbout1.Key = "cmdAbout"
        Me.cmdAbout1.Name = "cmdAbout1"
        '
        'cmdInviaFile
        '
        Me.cmdInviaFile.ImageIndex = 12
        Me.cmdInviaFile.Key = "cmdInviaFile"
        Me.cmdInviaFile.Name = "cmdInviaFile"
        Me.cmdInviaFile.Text = "Crea file XML"
        '
        'cmdStampaModello
        '
        Me.cmdStampaModello.ImageIndex = 13
        Me.cmdStampaModello.Key = "cmdStampaModello"
        Me.cmdStampaModello.Name = "cmdStampaModello"
        Me.cmdStampaModello.Text = "Stampa Comunicazione"
        '
        'cmdAbout
        '
        Me.cmdAbout.ImageIndex = 9
        Me.cmdAbout.Key = "cmdAbout"
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Text = "Informazioni su..."
        '
        'cmdInserisci
        '
        Me.cmdInserisci.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.cmdInserisci.ImageIndex = 6
        Me.cmdInserisci.Key = "cmdInserisciFattura"
        Me.cmdInserisci.Name = "cmdInserisci"
        Me.cmdInserisci.Text = "&Nuova Fattura"
        '
        'cmdModifica
        '
        Me.cmdModifica.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.cmdModifica.ImageIndex = 7
        Me.cmdModifica.Key = "cmdModificaFattura"
        Me.cmdModifica.Name = "cmdModifica"
        Me.cmdModifica.Text = "&Modifica fattura"
        '
        'cmdEliminaFattura
        '
        Me.cmdEliminaFattura.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.cmdEliminaFattura.ImageIndex = 10
        Me.cmdEliminaFattura.Key = "cmdEliminaFattura"
        Me.cmdEliminaFattura.Name = "cmdEliminaFattura"
        Me.cmdEliminaFattura.Text = "&Elimina fattura"
        '
        'cmdStampaElenco
        '
        Me.cmdStampaElenco.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.cmdStampaElenco.ImageIndex = 3
        Me.cmdStampaElenco.Key = "cmdStampaElenco"
        Me.cmdStampaElenco.Name = "cmdStampaElenco"
        Me.cmdStampaElenco.Text = "Stampa Elenco Fatture"
        '
        'RETTIFICAV
        '
        Me.RETTIFICAV.Key = "RETTIFICAV"
        Me.RETTIFICAV.Name = "RETTIFICAV"
        Me.RETTIFICAV.Text = "Rettifica"
        '
        'ANNULLAV
        '
        Me.ANNULLAV.Key = "ANNULLAV"
        Me.ANNULLAV.Name = "ANNULLAV"
        Me.ANNULLAV.Text = "Annulla invio"
        '
        'RETTIFICAA
        '
        Me.RETTIFICAA.Key = "RETTIFICAA"
        Me.RETTIFICAA.Name = "RETTIFICAA"
        Me.RETTIFICAA.Text = "Rettifica"
        '
        'ANNULLAA
        '
        Me.ANNULLAA.Key = "ANNULLAA"
        Me.ANNULLAA.Name = "ANNULLAA"
        Me.ANNULLAA.Text = "Annulla invio"
        '
        'UiCommand1
        '
        Me.UiCommand1.ImageIndex = 20
        Me.UiCommand1.Key = "Esegui controllo formale"
        Me.UiCommand1.Name = "UiCommand1"
        Me.UiCommand1.Text = "Esegui controllo formale"
        '
        'UiCommand2
        '
        Me.UiCommand2.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.UiCommand5, Me.ImportDaAbaco1, Me.ImportaFatturazione1, Me.ImportaParcellazione1})
        Me.UiCommand2.Key = "Importa dati"
        Me.UiCommand2.Name = "UiCommand2"
        Me.UiCommand2.Text = "Importa dati"
        '
        'UiCommand5
        '
        Me.UiCommand5.Key = "Importa da file CSV (Excel)"
        Me.UiCommand5.Name = "UiCommand5"
        '
        'ImportDaAbaco1
        '
        Me.ImportDaAbaco1.Key = "ImportDaAbaco"
        Me.ImportDaAbaco1.Name = "ImportDaAbaco1"
        '
        'ImportaFatturazione1
        '
        Me.ImportaFatturazione1.Key = "ImportaFatturazione"
        Me.ImportaFatturazione1.Name = "ImportaFatturazione1"
        '
        'ImportaParcellazione1
        '
        Me.ImportaParcellazione1.Key = "ImportaParcellazione"
        Me.ImportaParcellazione1.Name = "ImportaParcellazione1"
        '
        'UiCommand4
        '
        Me.UiCommand4.Key = "Importa da file CSV (Excel)"
        Me.UiCommand4.Name = "UiCommand4"
        Me.UiCommand4.Text = "Importa da file CSV (Excel)"
        '
        'ImportDaAbaco
        '
        Me.ImportDaAbaco.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdImportDaAbacoVendite1, Me.cmdImportDaAbacoAcqusiti1})
        Me.ImportDaAbaco.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.ImportDaAbaco.ImageIndex = 14
        Me.ImportDaAbaco.Key = "ImportDaAbaco"
        Me.ImportDaAbaco.Name = "ImportDaAbaco"
        Me.ImportDaAbaco.Text = "Importa da Jalvevio Enterprise"
        '
        'cmdImportDaAbacoVendite1
        '
        Me.cmdImportDaAbacoVendite1.Key = "cmdImportDaAbacoVendite"
        Me.cmdImportDaAbacoVendite1.Name = "cmdImportDaAbacoVendite1"
        '
        'cmdImportDaAbacoAcqusiti1
        '
        Me.cmdImportDaAbacoAcqusiti1.Key = "cmdImportDaAbacoAcqusiti"
        Me.cmdImportDaAbacoAcqusiti1.Name = "cmdImportDaAbacoAcqusiti1"
        '
        'cmdImportDaAbacoVendite
        '
        Me.cmdImportDaAbacoVendite.Key = "cmdImportDaAbacoVendite"
        Me.cmdImportDaAbacoVendite.Name = "cmdImportDaAbacoVendite"
        Me.cmdImportDaAbacoVendite.Text = "Jalvevio - Fatture emesse"
        '
        'cmdImportDaAbacoAcqusiti
        '
        Me.cmdImportDaAbacoAcqusiti.Key = "cmdImportDaAbacoAcqusiti"
        Me.cmdImportDaAbacoAcqusiti.Name = "cmdImportDaAbacoAcqusiti"
        Me.cmdImportDaAbacoAcqusiti.Text = "Jalvevio - Fatture ricevute"
        '
        'ImportaParcellazione
        '
        Me.ImportaParcellazione.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdImportParcellazioneVendite1, Me.cmdImportParcellazioneAcquisti1})
        Me.ImportaParcellazione.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.ImportaParcellazione.ImageIndex = 23
        Me.ImportaParcellazione.Key = "ImportaParcellazione"
        Me.ImportaParcellazione.Name = "ImportaParcellazione"
        Me.ImportaParcellazione.Text = "Importa da ZallaFen Parcellazione"
        '
        'cmdImportParcellazioneVendite1
        '
        Me.cmdImportParcellazioneVendite1.Key = "cmdImportParcellazioneVendite"
        Me.cmdImportParcellazioneVendite1.Name = "cmdImportParcellazioneVendite1"
        '
        'cmdImportParcellazioneAcquisti1
        '
        Me.cmdImportParcellazioneAcquisti1.Key = "cmdImportParcellazioneAcquisti"
        Me.cmdImportParcellazioneAcquisti1.Name = "cmdImportParcellazioneAcquisti1"
        '
        'cmdImportParcellazioneVendite
        '
        Me.cmdImportParcellazioneVendite.Key = "cmdImportParcellazioneVendite"
        Me.cmdImportParcellazioneVendite.Name = "cmdImportParcellazioneVendite"
        Me.cmdImportParcellazioneVendite.Text = "Parcellazione - Fatture emesse"
        '
        'cmdImportParcellazioneAcquisti
        '
        Me.cmdImportParcellazioneAcquisti.Key = "cmdImportParcellazioneAcquisti"
        Me.cmdImportParcellazioneAcquisti.Name = "cmdImportParcellazioneAcquisti"
        Me.cmdImportParcellazioneAcquisti.Text = "Parcellazione - Fatture ricevute"
        '
        'ImportaFatturazione
        '
        Me.ImportaFatturazione.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdImportFatturazioneVendite1, Me.cmdImportFatturazioneAcquisti1})
        Me.ImportaFatturazione.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.ImportaFatturazione.ImageIndex = 22
        Me.ImportaFatturazione.Key = "ImportaFatturazione"
        Me.ImportaFatturazione.Name = "ImportaFatturazione"
        Me.ImportaFatturazione.Text = "Importa da ZallaFen Gestionale"
        '
        'cmdImportFatturazioneVendite1
        '
        Me.cmdImportFatturazioneVendite1.Key = "cmdImportFatturazioneVendite"
        Me.cmdImportFatturazioneVendite1.Name = "cmdImportFatturazioneVendite1"
        '
        'cmdImportFatturazioneAcquisti1
        '
        Me.cmdImportFatturazioneAcquisti1.Key = "cmdImportFatturazioneAcquisti"
        Me.cmdImportFatturazioneAcquisti1.Name = "cmdImportFatturazioneAcquisti1"
        '
        'cmdImportFatturazioneVendite
        '
        Me.cmdImportFatturazioneVendite.Key = "cmdImportFatturazioneVendite"
        Me.cmdImportFatturazioneVendite.Name = "cmdImportFatturazioneVendite"
        Me.cmdImportFatturazioneVendite.Text = "Gestionale - Fatture emesse"
        '
        'cmdImportFatturazioneAcquisti
        '
        Me.cmdImportFatturazioneAcquisti.Key = "cmdImportFatturazioneAcquisti"
        Me.cmdImportFatturazioneAcquisti.Name = "cmdImportFatturazioneAcquisti"
        Me.cmdImportFatturazioneAcquisti.Text = "Gestionale - Fatture ricevute"
        '
        'cmdStampaElencoConDettaglio
        '
        Me.cmdStampaElencoConDettaglio.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.cmdStampaElencoConDettaglio.ImageIndex = 3
        Me.cmdStampaElencoConDettaglio.Key = "cmdStampaElencoConDettaglio"
        Me.cmdStampaElencoConDettaglio.Name = "cmdStampaElencoConDettaglio"
        Me.cmdStampaElencoConDettaglio.Text = "Stampa Elenco Fatture con dettaglio imponibili"
        '
        'mStampa
        '
        Me.mStampa.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdStampaElenco1, Me.cmdStampaElencoConDettaglio1})
        Me.mStampa.CommandType = Janus.Windows.UI.CommandBars.CommandType.All
        Me.mStampa.Enabled = Janus.Windows.UI.InheritableBoolean.[False]
        Me.mStampa.ImageIndex = 3
        Me.mStampa.IsEditableControl = Janus.Windows.UI.InheritableBoolean.[True]
        Me.mStampa.Key = "mStampa"
        Me.mStampa.Name = "mStampa"
        Me.mStampa.Text = "Stampa elenco"
        '
        'cmdStampaElenco1
        '
        Me.cmdStampaElenco1.Key = "cmdStampaElenco"
        Me.cmdStampaElenco1.Name = "cmdStampaElenco1"
        '
        'cmdStampaElencoConDettaglio1
        '
        Me.cmdStampaElencoConDettaglio1.Key = "cmdStampaElencoConDettaglio"
        Me.cmdStampaElencoConDettaglio1.Name = "cmdStampaElencoConDettaglio1"
        '
        'mTabelle
        '
        Me.mTabelle.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdStatiEsteri1})
        Me.mTabelle.CommandType = Janus.Windows.UI.CommandBars.CommandType.All
        Me.mTabelle.Key = "mTabelle"
        Me.mTabelle.Name = "mTabelle"
        Me.mTabelle.Text = "Tabelle"
        '
        'cmdStatiEsteri1
        '
        Me.cmdStatiEsteri1.Key = "cmdStatiEsteri"
        Me.cmdStatiEsteri1.Name = "cmdStatiEsteri1"
        '
        'cmdStatiEsteri
        '
        Me.cmdStatiEsteri.Key = "cmdStatiEsteri"
        Me.cmdStatiEsteri.Name = "cmdStatiEsteri"
        Me.cmdStatiEsteri.Text = "Stati esteri"
        '
        'UiContextMenuVendite
        '
        Me.UiContextMenuVendite.CommandManager = Me.uiCommandManagerStandard
        Me.UiContextMenuVendite.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdInserisciFattura2, Me.cmdModificaFattura2, Me.cmdEliminaFattura2})
        Me.UiContextMenuVendite.Key = "UiContextMenuVendite"
        '
        'cmdInserisciFattura2
        '
        Me.cmdInserisciFattura2.Key = "cmdInserisciFattura"
        Me.cmdInserisciFattura2.Name = "cmdInserisciFattura2"
        '
        'cmdModificaFattura2
        '
        Me.cmdModificaFattura2.Key = "cmdModificaFattura"
        Me.cmdModificaFattura2.Name = "cmdModificaFattura2"
        '
        'cmdEliminaFattura2
        '
        Me.cmdEliminaFattura2.Key = "cmdEliminaFattura"
        Me.cmdEliminaFattura2.Name = "cmdEliminaFattura2"
        '
        'UiContextMenuAcquisti
        '
        Me.UiContextMenuAcquisti.CommandManager = Me.uiCommandManagerStandard
        Me.UiContextMenuAcquisti.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdInserisciFattura3, Me.cmdModificaFattura3, Me.cmdEliminaFattura3})
        Me.UiContextMenuAcquisti.Key = "UiContextMenuAcquisti"
        '
        'cmdInserisciFattura3
        '
        Me.cmdInserisciFattura3.Key = "cmdInserisciFattura"
        Me.cmdInserisciFattura3.Name = "cmdInserisciFattura3"
        '
        'cmdModificaFattura3
        '
        Me.cmdModificaFattura3.Key = "cmdModificaFattura"
        Me.cmdModificaFattura3.Name = "cmdModificaFattura3"
        '
        'cmdEliminaFattura3
        '
        Me.cmdEliminaFattura3.Key = "cmdEliminaFattura"
        Me.cmdEliminaFattura3.Name = "cmdEliminaFattura3"
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.uiCommandManagerStandard
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.uiCommandManagerStandard
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(0, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBarMenu, Me.UiCommandBarBottoni})
        Me.TopRebar1.CommandManager = Me.uiCommandManagerStandard
        Me.TopRebar1.Controls.Add(Me.UiCommandBarMenu)
        Me.TopRebar1.Controls.Add(Me.UiCommandBarBottoni)
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(971, 50)
        Me.TopRebar1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'rptcListaVendite
        '
        Me.rptcListaVendite.AccessibleRole = System.Windows.Forms.AccessibleRole.Document
        Me.rptcListaVendite.AllowColumnDrag = False
        Me.rptcListaVendite.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcListaVendite.AlternatingColors = True
        Me.rptcListaVendite.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rptcListaVendite.BuiltInTextsData = resources.GetString("rptcListaVendite.BuiltInTextsData")
        Me.rptcListaVendite.ColumnAutoResize = True
        Me.uiCommandManagerStandard.SetContextMenu(Me.rptcListaVendite, Me.UiContextMenuVendite)
        rptcListaVendite_DesignTimeLayout.LayoutString = resources.GetString("rptcListaVendite_DesignTimeLayout.LayoutString")
        Me.rptcListaVendite.DesignTimeLayout = rptcListaVendite_DesignTimeLayout
        Me.rptcListaVendite.DynamicFiltering = True
        Me.rptcListaVendite.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.None
        Me.rptcListaVendite.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionalOperatorDropDown
        Me.rptcListaVendite.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcListaVendite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaVendite.GroupByBoxVisible = False
        Me.rptcListaVendite.Location = New System.Drawing.Point(0, 53)
        Me.rptcListaVendite.Name = "rptcListaVendite"
        Me.rptcListaVendite.RecordNavigator = True
        Me.rptcListaVendite.SettingsKey = "rptcListaModelli"
        Me.rptcListaVendite.Size = New System.Drawing.Size(969, 409)
        Me.rptcListaVendite.TabIndex = 3
        Me.rptcListaVendite.UseCompatibleTextRendering = True
        Me.rptcListaVendite.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'rptcListaAcquisti
        '
        Me.rptcListaAcquisti.AccessibleRole = System.Windows.Forms.AccessibleRole.Document
        Me.rptcListaAcquisti.AllowColumnDrag = False
        Me.rptcListaAcquisti.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcListaAcquisti.AlternatingColors = True
        Me.rptcListaAcquisti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rptcListaAcquisti.BuiltInTextsData = resources.GetString("rptcListaAcquisti.BuiltInTextsData")
        Me.rptcListaAcquisti.ColumnAutoResize = True
        Me.uiCommandManagerStandard.SetContextMenu(Me.rptcListaAcquisti, Me.UiContextMenuAcquisti)
        rptcListaAcquisti_DesignTimeLayout.LayoutString = resources.GetString("rptcListaAcquisti_DesignTimeLayout.LayoutString")
        Me.rptcListaAcquisti.DesignTimeLayout = rptcListaAcquisti_DesignTimeLayout
        Me.rptcListaAcquisti.DynamicFiltering = True
        Me.rptcListaAcquisti.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.None
        Me.rptcListaAcquisti.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionalOperatorDropDown
        Me.rptcListaAcquisti.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcListaAcquisti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaAcquisti.GroupByBoxVisible = False
        Me.rptcListaAcquisti.Location = New System.Drawing.Point(0, 53)
        Me.rptcListaAcquisti.Name = "rptcListaAcquisti"
        Me.rptcListaAcquisti.RecordNavigator = True
        Me.rptcListaAcquisti.SettingsKey = "rptcListaModelli"
        Me.rptcListaAcquisti.Size = New System.Drawing.Size(969, 409)
        Me.rptcListaAcquisti.TabIndex = 4
        Me.rptcListaAcquisti.UseCompatibleTextRendering = True
        Me.rptcListaAcquisti.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmdElimina3
        '
        Me.cmdElimina3.Key = "cmdElimina"
        Me.cmdElimina3.Name = "cmdElimina3"
        '
        'UiTabVendite
        '
        Me.UiTabVendite.Controls.Add(Me.UiGroupBox7)
        Me.UiTabVendite.Controls.Add(Me.rptcListaVendite)
        Me.UiTabVendite.Key = "UiTabVendite"
        Me.UiTabVendite.Location = New System.Drawing.Point(1, 21)
        Me.UiTabVendite.Name = "UiTabVendite"
        Me.UiTabVendite.Size = New System.Drawing.Size(969, 489)
        Me.UiTabVendite.TabStop = True
        Me.UiTabVendite.Text = "Fatture emesse"
        '
        'UiGroupBox7
        '
        Me.UiGroupBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.UiGroupBox7.Controls.Add(Me.chkAttivaFiltroVendite)
        Me.UiGroupBox7.Controls.Add(Me.txtFiltroVendite)
        Me.UiGroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.UiGroupBox7.Name = "UiGroupBox7"
        Me.UiGroupBox7.Size = New System.Drawing.Size(963, 44)
        Me.UiGroupBox7.TabIndex = 19
        Me.UiGroupBox7.Text = "Cerca..."
        Me.UiGroupBox7.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'chkAttivaFiltroVendite
        '
        Me.chkAttivaFiltroVendite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttivaFiltroVendite.Location = New System.Drawing.Point(230, 18)
        Me.chkAttivaFiltroVendite.Name = "chkAttivaFiltroVendite"
        Me.chkAttivaFiltroVendite.Size = New System.Drawing.Size(167, 20)
        Me.chkAttivaFiltroVendite.TabIndex = 4
        Me.chkAttivaFiltroVendite.Text = "Attiva filtro colonne"
        Me.chkAttivaFiltroVendite.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtFiltroVendite
        '
        Me.txtFiltroVendite.Location = New System.Drawing.Point(8, 18)
        Me.txtFiltroVendite.Name = "txtFiltroVendite"
        Me.txtFiltroVendite.Size = New System.Drawing.Size(216, 20)
        Me.txtFiltroVendite.TabIndex = 0
        Me.txtFiltroVendite.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'tabModello
        '
        Me.tabModello.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabModello.Location = New System.Drawing.Point(0, 50)
        Me.tabModello.MultiLine = True
        Me.tabModello.Name = "tabModello"
        Me.tabModello.Size = New System.Drawing.Size(971, 511)
        Me.tabModello.TabIndex = 0
        Me.tabModello.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPageDati, Me.UiTabVendite, Me.UiTabAcquisti})
        Me.tabModello.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2007
        '
        'UiTabPageDati
        '
        Me.UiTabPageDati.Controls.Add(Me.UiGroupBox5)
        Me.UiTabPageDati.Key = "UiTabPageDati"
        Me.UiTabPageDati.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPageDati.Name = "UiTabPageDati"
        Me.UiTabPageDati.Size = New System.Drawing.Size(969, 489)
        Me.UiTabPageDati.TabStop = True
        Me.UiTabPageDati.Text = "Dati generali e anagrafici dichiarazione"
        '
        'UiGroupBox5
        '
        Me.UiGroupBox5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.UiGroupBox5.Controls.Add(Me.lblElenco)
        Me.UiGroupBox5.Controls.Add(Me.Label23)
        Me.UiGroupBox5.Controls.Add(Me.lblPeriodo)
        Me.UiGroupBox5.Controls.Add(Me.lblP)
        Me.UiGroupBox5.Controls.Add(Me.UiTab1)
        Me.UiGroupBox5.Controls.Add(Me.cmbDichiarante_Carica)
        Me.UiGroupBox5.Controls.Add(Me.Label26)
        Me.UiGroupBox5.Controls.Add(Me.Label6)
        Me.UiGroupBox5.Controls.Add(Me.txtDichiarante_CodiceFiscale)
        Me.UiGroupBox5.Controls.Add(Me.Label10)
        Me.UiGroupBox5.Location = New System.Drawing.Point(10, 12)
        Me.UiGroupBox5.Name = "UiGroupBox5"
        Me.UiGroupBox5.Size = New System.Drawing.Size(948, 449)
        Me.UiGroupBox5.TabIndex = 0
        Me.UiGroupBox5.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'lblElenco
        '
        Me.lblElenco.AutoSize = True
        Me.lblElenco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElenco.Location = New System.Drawing.Point(462, 20)
        Me.lblElenco.Name = "lblElenco"
        Me.lblElenco.Size = New System.Drawing.Size(93, 13)
        Me.lblElenco.TabIndex = 22
        Me.lblElenco.Text = "Fatture emesse"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(402, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(50, 13)
        Me.Label23.TabIndex = 21
        Me.Label23.Text = "Elenco:"
        '
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = True
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.Location = New System.Drawing.Point(249, 20)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(113, 13)
        Me.lblPeriodo.TabIndex = 20
        Me.lblPeriodo.Text = "Secondo Semestre"
        '
        'lblP
        '
        Me.lblP.AutoSize = True
        Me.lblP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblP.Location = New System.Drawing.Point(189, 20)
        Me.lblP.Name = "lblP"
        Me.lblP.Size = New System.Drawing.Size(54, 13)
        Me.lblP.TabIndex = 19
        Me.lblP.Text = "Periodo:"
        '
        'UiTab1
        '
        Me.UiTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiTab1.Location = New System.Drawing.Point(4, 75)
        Me.UiTab1.Name = "UiTab1"
        Me.UiTab1.Size = New System.Drawing.Size(938, 368)
        Me.UiTab1.TabIndex = 18
        Me.UiTab1.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage3, Me.UiTabPage4, Me.UiTabPage5})
        Me.UiTab1.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2007
        '
        'UiTabPage3
        '
        Me.UiTabPage3.Controls.Add(Me.UiGroupBox24)
        Me.UiTabPage3.Controls.Add(Me.Label1)
        Me.UiTabPage3.Controls.Add(Me.txtSede_Nazione)
        Me.UiTabPage3.Controls.Add(Me.Label7)
        Me.UiTabPage3.Controls.Add(Me.txtSede_Provincia)
        Me.UiTabPage3.Controls.Add(Me.Label5)
        Me.UiTabPage3.Controls.Add(Me.Label2)
        Me.UiTabPage3.Controls.Add(Me.Label3)
        Me.UiTabPage3.Controls.Add(Me.txtSede_Comune)
        Me.UiTabPage3.Controls.Add(Me.txtSede_CAP)
        Me.UiTabPage3.Controls.Add(Me.txtSede_NumeroCivico)
        Me.UiTabPage3.Controls.Add(Me.Label9)
        Me.UiTabPage3.Controls.Add(Me.txtSede_Indirizzo)
        Me.UiTabPage3.Controls.Add(Me.lblCognome)
        Me.UiTabPage3.Controls.Add(Me.txtCognome)
        Me.UiTabPage3.Controls.Add(Me.lblNome)
        Me.UiTabPage3.Controls.Add(Me.txtNome)
        Me.UiTabPage3.Controls.Add(Me.txtIdFiscaleIVA_IdPaese)
        Me.UiTabPage3.Controls.Add(Me.txtIdFiscaleIVA_IdCodice)
        Me.UiTabPage3.Controls.Add(Me.Label11)
        Me.UiTabPage3.Controls.Add(Me.Label12)
        Me.UiTabPage3.Controls.Add(Me.txtCodiceFiscale)
        Me.UiTabPage3.Controls.Add(Me.lblDenominazione)
        Me.UiTabPage3.Controls.Add(Me.txtDenominazione)
        Me.UiTabPage3.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage3.Name = "UiTabPage3"
        Me.UiTabPage3.Size = New System.Drawing.Size(936, 346)
        Me.UiTabPage3.TabStop = True
        Me.UiTabPage3.Text = "Dati identificativi"
        '
        'UiGroupBox24
        '
        Me.UiGroupBox24.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox24.BackColor = System.Drawing.Color.Transparent
        Me.UiGroupBox24.Controls.Add(Me.txtINTERMEDIARIO_CF)
        Me.UiGroupBox24.Controls.Add(Me.optTIPO_IMPEGNO_2)
        Me.UiGroupBox24.Controls.Add(Me.optTIPO_IMPEGNO_1)
        Me.UiGroupBox24.Controls.Add(Me.txtINTERMEDIARIO_DATAIMPEGNO)
        Me.UiGroupBox24.Controls.Add(Me.Label4)
        Me.UiGroupBox24.Controls.Add(Me.Label30)
        Me.UiGroupBox24.Location = New System.Drawing.Point(773, 223)
        Me.UiGroupBox24.Name = "UiGroupBox24"
        Me.UiGroupBox24.Size = New System.Drawing.Size(96, 35)
        Me.UiGroupBox24.TabIndex = 2
        Me.UiGroupBox24.Text = "IMPEGNO ALLA PRESENTAZIONE TELEMATICA"
        Me.UiGroupBox24.Visible = False
        Me.UiGroupBox24.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'txtINTERMEDIARIO_CF
        '
        Me.txtINTERMEDIARIO_CF.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtINTERMEDIARIO_CF.Location = New System.Drawing.Point(165, 19)
        Me.txtINTERMEDIARIO_CF.MaxLength = 16
        Me.txtINTERMEDIARIO_CF.Name = "txtINTERMEDIARIO_CF"
        Me.txtINTERMEDIARIO_CF.Size = New System.Drawing.Size(160, 20)
        Me.txtINTERMEDIARIO_CF.TabIndex = 1
        Me.txtINTERMEDIARIO_CF.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'optTIPO_IMPEGNO_2
        '
        Me.optTIPO_IMPEGNO_2.Location = New System.Drawing.Point(261, 45)
        Me.optTIPO_IMPEGNO_2.Name = "optTIPO_IMPEGNO_2"
        Me.optTIPO_IMPEGNO_2.Size = New System.Drawing.Size(217, 18)
        Me.optTIPO_IMPEGNO_2.TabIndex = 8
        Me.optTIPO_IMPEGNO_2.Text = "(2) Com. predisposta da chi effettua l'invio"
        Me.optTIPO_IMPEGNO_2.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'optTIPO_IMPEGNO_1
        '
        Me.optTIPO_IMPEGNO_1.Checked = True
        Me.optTIPO_IMPEGNO_1.Location = New System.Drawing.Point(9, 45)
        Me.optTIPO_IMPEGNO_1.Name = "optTIPO_IMPEGNO_1"
        Me.optTIPO_IMPEGNO_1.Size = New System.Drawing.Size(246, 18)
        Me.optTIPO_IMPEGNO_1.TabIndex = 7
        Me.optTIPO_IMPEGNO_1.TabStop = True
        Me.optTIPO_IMPEGNO_1.Text = "(1) Comunicazione predisposta dal contribuente"
        Me.optTIPO_IMPEGNO_1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtINTERMEDIARIO_DATAIMPEGNO
        '
        Me.txtINTERMEDIARIO_DATAIMPEGNO.Location = New System.Drawing.Point(437, 16)
        Me.txtINTERMEDIARIO_DATAIMPEGNO.Mask = "00/00/0000"
        Me.txtINTERMEDIARIO_DATAIMPEGNO.MaxLength = 10
        Me.txtINTERMEDIARIO_DATAIMPEGNO.Name = "txtINTERMEDIARIO_DATAIMPEGNO"
        Me.txtINTERMEDIARIO_DATAIMPEGNO.Numeric = True
        Me.txtINTERMEDIARIO_DATAIMPEGNO.Size = New System.Drawing.Size(81, 20)
        Me.txtINTERMEDIARIO_DATAIMPEGNO.TabIndex = 3
        Me.txtINTERMEDIARIO_DATAIMPEGNO.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtINTERMEDIARIO_DATAIMPEGNO.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(340, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Data dell'impegno"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 23)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(153, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Codice fiscale dell'intermediario"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(664, 207)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Nazione"
        '
        'txtSede_Nazione
        '
        Me.txtSede_Nazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSede_Nazione.Location = New System.Drawing.Point(678, 223)
        Me.txtSede_Nazione.MaxLength = 2
        Me.txtSede_Nazione.Name = "txtSede_Nazione"
        Me.txtSede_Nazione.Size = New System.Drawing.Size(20, 20)
        Me.txtSede_Nazione.TabIndex = 19
        Me.txtSede_Nazione.Text = "IT"
        Me.txtSede_Nazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(626, 207)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Pr."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtSede_Provincia
        '
        Me.txtSede_Provincia.Location = New System.Drawing.Point(626, 223)
        Me.txtSede_Provincia.MaxLength = 2
        Me.txtSede_Provincia.Name = "txtSede_Provincia"
        Me.txtSede_Provincia.Size = New System.Drawing.Size(20, 20)
        Me.txtSede_Provincia.TabIndex = 17
        Me.txtSede_Provincia.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(698, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "CAP"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(609, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Numero Civico"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(5, 207)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Comune"
        '
        'txtSede_Comune
        '
        Me.txtSede_Comune.Location = New System.Drawing.Point(7, 223)
        Me.txtSede_Comune.MaxLength = 60
        Me.txtSede_Comune.Name = "txtSede_Comune"
        Me.txtSede_Comune.Size = New System.Drawing.Size(600, 20)
        Me.txtSede_Comune.TabIndex = 14
        Me.txtSede_Comune.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtSede_CAP
        '
        Me.txtSede_CAP.Location = New System.Drawing.Point(698, 184)
        Me.txtSede_CAP.MaxLength = 5
        Me.txtSede_CAP.Name = "txtSede_CAP"
        Me.txtSede_CAP.Size = New System.Drawing.Size(50, 20)
        Me.txtSede_CAP.TabIndex = 12
        Me.txtSede_CAP.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtSede_NumeroCivico
        '
        Me.txtSede_NumeroCivico.Location = New System.Drawing.Point(612, 184)
        Me.txtSede_NumeroCivico.MaxLength = 8
        Me.txtSede_NumeroCivico.Name = "txtSede_NumeroCivico"
        Me.txtSede_NumeroCivico.Size = New System.Drawing.Size(80, 20)
        Me.txtSede_NumeroCivico.TabIndex = 12
        Me.txtSede_NumeroCivico.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(2, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Indirizzo"
        '
        'txtSede_Indirizzo
        '
        Me.txtSede_Indirizzo.Location = New System.Drawing.Point(6, 184)
        Me.txtSede_Indirizzo.MaxLength = 60
        Me.txtSede_Indirizzo.Name = "txtSede_Indirizzo"
        Me.txtSede_Indirizzo.Size = New System.Drawing.Size(600, 20)
        Me.txtSede_Indirizzo.TabIndex = 11
        Me.txtSede_Indirizzo.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblCognome
        '
        Me.lblCognome.AutoSize = True
        Me.lblCognome.BackColor = System.Drawing.Color.Transparent
        Me.lblCognome.Location = New System.Drawing.Point(2, 129)
        Me.lblCognome.Name = "lblCognome"
        Me.lblCognome.Size = New System.Drawing.Size(52, 13)
        Me.lblCognome.TabIndex = 8
        Me.lblCognome.Text = "Cognome"
        '
        'txtCognome
        '
        Me.txtCognome.Location = New System.Drawing.Point(6, 145)
        Me.txtCognome.MaxLength = 60
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(600, 20)
        Me.txtCognome.TabIndex = 9
        Me.txtCognome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.BackColor = System.Drawing.Color.Transparent
        Me.lblNome.Location = New System.Drawing.Point(3, 90)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(35, 13)
        Me.lblNome.TabIndex = 6
        Me.lblNome.Text = "Nome"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(6, 106)
        Me.txtNome.MaxLength = 60
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(600, 20)
        Me.txtNome.TabIndex = 7
        Me.txtNome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtIdFiscaleIVA_IdPaese
        '
        Me.txtIdFiscaleIVA_IdPaese.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIdFiscaleIVA_IdPaese.Location = New System.Drawing.Point(174, 29)
        Me.txtIdFiscaleIVA_IdPaese.MaxLength = 2
        Me.txtIdFiscaleIVA_IdPaese.Name = "txtIdFiscaleIVA_IdPaese"
        Me.txtIdFiscaleIVA_IdPaese.Size = New System.Drawing.Size(20, 20)
        Me.txtIdFiscaleIVA_IdPaese.TabIndex = 1
        Me.txtIdFiscaleIVA_IdPaese.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtIdFiscaleIVA_IdCodice
        '
        Me.txtIdFiscaleIVA_IdCodice.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIdFiscaleIVA_IdCodice.Location = New System.Drawing.Point(200, 29)
        Me.txtIdFiscaleIVA_IdCodice.MaxLength = 11
        Me.txtIdFiscaleIVA_IdCodice.Name = "txtIdFiscaleIVA_IdCodice"
        Me.txtIdFiscaleIVA_IdCodice.Size = New System.Drawing.Size(110, 20)
        Me.txtIdFiscaleIVA_IdCodice.TabIndex = 1
        Me.txtIdFiscaleIVA_IdCodice.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(5, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Codice fiscale"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(171, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Partita IVA:"
        '
        'txtCodiceFiscale
        '
        Me.txtCodiceFiscale.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCodiceFiscale.Location = New System.Drawing.Point(5, 29)
        Me.txtCodiceFiscale.MaxLength = 16
        Me.txtCodiceFiscale.Name = "txtCodiceFiscale"
        Me.txtCodiceFiscale.Size = New System.Drawing.Size(160, 20)
        Me.txtCodiceFiscale.TabIndex = 3
        Me.txtCodiceFiscale.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblDenominazione
        '
        Me.lblDenominazione.AutoSize = True
        Me.lblDenominazione.BackColor = System.Drawing.Color.Transparent
        Me.lblDenominazione.Location = New System.Drawing.Point(2, 51)
        Me.lblDenominazione.Name = "lblDenominazione"
        Me.lblDenominazione.Size = New System.Drawing.Size(80, 13)
        Me.lblDenominazione.TabIndex = 4
        Me.lblDenominazione.Text = "Denominazione"
        '
        'txtDenominazione
        '
        Me.txtDenominazione.Location = New System.Drawing.Point(5, 67)
        Me.txtDenominazione.MaxLength = 80
        Me.txtDenominazione.Name = "txtDenominazione"
        Me.txtDenominazione.Size = New System.Drawing.Size(800, 20)
        Me.txtDenominazione.TabIndex = 5
        Me.txtDenominazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiTabPage4
        '
        Me.UiTabPage4.Controls.Add(Me.Label13)
        Me.UiTabPage4.Controls.Add(Me.Label14)
        Me.UiTabPage4.Controls.Add(Me.txtStabileOrganizzazione_Nazione)
        Me.UiTabPage4.Controls.Add(Me.txtStabileOrganizzazione_Indirizzo)
        Me.UiTabPage4.Controls.Add(Me.Label15)
        Me.UiTabPage4.Controls.Add(Me.txtStabileOrganizzazione_NumeroCivico)
        Me.UiTabPage4.Controls.Add(Me.txtStabileOrganizzazione_Provincia)
        Me.UiTabPage4.Controls.Add(Me.txtStabileOrganizzazione_CAP)
        Me.UiTabPage4.Controls.Add(Me.Label16)
        Me.UiTabPage4.Controls.Add(Me.txtStabileOrganizzazione_Comune)
        Me.UiTabPage4.Controls.Add(Me.Label17)
        Me.UiTabPage4.Controls.Add(Me.Label18)
        Me.UiTabPage4.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage4.Name = "UiTabPage4"
        Me.UiTabPage4.Size = New System.Drawing.Size(936, 546)
        Me.UiTabPage4.TabStop = True
        Me.UiTabPage4.Text = "Stabile organizzazione"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(667, 52)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 13)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Nazione"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(5, 13)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "Indirizzo"
        '
        'txtStabileOrganizzazione_Nazione
        '
        Me.txtStabileOrganizzazione_Nazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtStabileOrganizzazione_Nazione.Location = New System.Drawing.Point(680, 68)
        Me.txtStabileOrganizzazione_Nazione.MaxLength = 2
        Me.txtStabileOrganizzazione_Nazione.Name = "txtStabileOrganizzazione_Nazione"
        Me.txtStabileOrganizzazione_Nazione.Size = New System.Drawing.Size(20, 20)
        Me.txtStabileOrganizzazione_Nazione.TabIndex = 31
        Me.txtStabileOrganizzazione_Nazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtStabileOrganizzazione_Indirizzo
        '
        Me.txtStabileOrganizzazione_Indirizzo.Location = New System.Drawing.Point(9, 29)
        Me.txtStabileOrganizzazione_Indirizzo.MaxLength = 60
        Me.txtStabileOrganizzazione_Indirizzo.Name = "txtStabileOrganizzazione_Indirizzo"
        Me.txtStabileOrganizzazione_Indirizzo.Size = New System.Drawing.Size(600, 20)
        Me.txtStabileOrganizzazione_Indirizzo.TabIndex = 22
        Me.txtStabileOrganizzazione_Indirizzo.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(629, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 13)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Pr."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtStabileOrganizzazione_NumeroCivico
        '
        Me.txtStabileOrganizzazione_NumeroCivico.Location = New System.Drawing.Point(615, 29)
        Me.txtStabileOrganizzazione_NumeroCivico.MaxLength = 8
        Me.txtStabileOrganizzazione_NumeroCivico.Name = "txtStabileOrganizzazione_NumeroCivico"
        Me.txtStabileOrganizzazione_NumeroCivico.Size = New System.Drawing.Size(80, 20)
        Me.txtStabileOrganizzazione_NumeroCivico.TabIndex = 24
        Me.txtStabileOrganizzazione_NumeroCivico.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtStabileOrganizzazione_Provincia
        '
        Me.txtStabileOrganizzazione_Provincia.Location = New System.Drawing.Point(629, 68)
        Me.txtStabileOrganizzazione_Provincia.MaxLength = 2
        Me.txtStabileOrganizzazione_Provincia.Name = "txtStabileOrganizzazione_Provincia"
        Me.txtStabileOrganizzazione_Provincia.Size = New System.Drawing.Size(20, 20)
        Me.txtStabileOrganizzazione_Provincia.TabIndex = 29
        Me.txtStabileOrganizzazione_Provincia.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtStabileOrganizzazione_CAP
        '
        Me.txtStabileOrganizzazione_CAP.Location = New System.Drawing.Point(701, 29)
        Me.txtStabileOrganizzazione_CAP.MaxLength = 5
        Me.txtStabileOrganizzazione_CAP.Name = "txtStabileOrganizzazione_CAP"
        Me.txtStabileOrganizzazione_CAP.Size = New System.Drawing.Size(50, 20)
        Me.txtStabileOrganizzazione_CAP.TabIndex = 23
        Me.txtStabileOrganizzazione_CAP.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(701, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 13)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "CAP"
        '
        'txtStabileOrganizzazione_Comune
        '
        Me.txtStabileOrganizzazione_Comune.Location = New System.Drawing.Point(10, 68)
        Me.txtStabileOrganizzazione_Comune.MaxLength = 60
        Me.txtStabileOrganizzazione_Comune.Name = "txtStabileOrganizzazione_Comune"
        Me.txtStabileOrganizzazione_Comune.Size = New System.Drawing.Size(600, 20)
        Me.txtStabileOrganizzazione_Comune.TabIndex = 26
        Me.txtStabileOrganizzazione_Comune.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(612, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(76, 13)
        Me.Label17.TabIndex = 27
        Me.Label17.Text = "Numero Civico"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(8, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(46, 13)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Comune"
        '
        'UiTabPage5
        '
        Me.UiTabPage5.Controls.Add(Me.Label19)
        Me.UiTabPage5.Controls.Add(Me.txtRappresentanteFiscale_Cognome)
        Me.UiTabPage5.Controls.Add(Me.Label20)
        Me.UiTabPage5.Controls.Add(Me.txtRappresentanteFiscale_Nome)
        Me.UiTabPage5.Controls.Add(Me.txtRappresentanteFiscale_IdPaese)
        Me.UiTabPage5.Controls.Add(Me.txtRappresentanteFiscale_IdCodice)
        Me.UiTabPage5.Controls.Add(Me.Label21)
        Me.UiTabPage5.Controls.Add(Me.Label22)
        Me.UiTabPage5.Controls.Add(Me.txtRappresentanteFiscale_Denominazione)
        Me.UiTabPage5.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage5.Name = "UiTabPage5"
        Me.UiTabPage5.Size = New System.Drawing.Size(936, 546)
        Me.UiTabPage5.TabStop = True
        Me.UiTabPage5.Text = "Rappresentante fiscale"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(5, 130)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(52, 13)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "Cognome"
        '
        'txtRappresentanteFiscale_Cognome
        '
        Me.txtRappresentanteFiscale_Cognome.Location = New System.Drawing.Point(9, 146)
        Me.txtRappresentanteFiscale_Cognome.MaxLength = 60
        Me.txtRappresentanteFiscale_Cognome.Name = "txtRappresentanteFiscale_Cognome"
        Me.txtRappresentanteFiscale_Cognome.Size = New System.Drawing.Size(600, 20)
        Me.txtRappresentanteFiscale_Cognome.TabIndex = 18
        Me.txtRappresentanteFiscale_Cognome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(6, 91)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 13)
        Me.Label20.TabIndex = 15
        Me.Label20.Text = "Nome"
        '
        'txtRappresentanteFiscale_Nome
        '
        Me.txtRappresentanteFiscale_Nome.Location = New System.Drawing.Point(9, 107)
        Me.txtRappresentanteFiscale_Nome.MaxLength = 60
        Me.txtRappresentanteFiscale_Nome.Name = "txtRappresentanteFiscale_Nome"
        Me.txtRappresentanteFiscale_Nome.Size = New System.Drawing.Size(600, 20)
        Me.txtRappresentanteFiscale_Nome.TabIndex = 16
        Me.txtRappresentanteFiscale_Nome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtRappresentanteFiscale_IdPaese
        '
        Me.txtRappresentanteFiscale_IdPaese.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRappresentanteFiscale_IdPaese.Location = New System.Drawing.Point(8, 29)
        Me.txtRappresentanteFiscale_IdPaese.MaxLength = 2
        Me.txtRappresentanteFiscale_IdPaese.Name = "txtRappresentanteFiscale_IdPaese"
        Me.txtRappresentanteFiscale_IdPaese.Size = New System.Drawing.Size(20, 20)
        Me.txtRappresentanteFiscale_IdPaese.TabIndex = 11
        Me.txtRappresentanteFiscale_IdPaese.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtRappresentanteFiscale_IdCodice
        '
        Me.txtRappresentanteFiscale_IdCodice.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRappresentanteFiscale_IdCodice.Location = New System.Drawing.Point(34, 29)
        Me.txtRappresentanteFiscale_IdCodice.MaxLength = 11
        Me.txtRappresentanteFiscale_IdCodice.Name = "txtRappresentanteFiscale_IdCodice"
        Me.txtRappresentanteFiscale_IdCodice.Size = New System.Drawing.Size(110, 20)
        Me.txtRappresentanteFiscale_IdCodice.TabIndex = 12
        Me.txtRappresentanteFiscale_IdCodice.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(5, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 13)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "Partita IVA:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(5, 52)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 13)
        Me.Label22.TabIndex = 13
        Me.Label22.Text = "Denominazione"
        '
        'txtRappresentanteFiscale_Denominazione
        '
        Me.txtRappresentanteFiscale_Denominazione.Location = New System.Drawing.Point(8, 68)
        Me.txtRappresentanteFiscale_Denominazione.MaxLength = 80
        Me.txtRappresentanteFiscale_Denominazione.Name = "txtRappresentanteFiscale_Denominazione"
        Me.txtRappresentanteFiscale_Denominazione.Size = New System.Drawing.Size(800, 20)
        Me.txtRappresentanteFiscale_Denominazione.TabIndex = 14
        Me.txtRappresentanteFiscale_Denominazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmbDichiarante_Carica
        '
        Me.cmbDichiarante_Carica.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbDichiarante_Carica.Location = New System.Drawing.Point(340, 44)
        Me.cmbDichiarante_Carica.Name = "cmbDichiarante_Carica"
        Me.cmbDichiarante_Carica.Size = New System.Drawing.Size(380, 20)
        Me.cmbDichiarante_Carica.TabIndex = 17
        Me.cmbDichiarante_Carica.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(262, 48)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(72, 13)
        Me.Label26.TabIndex = 16
        Me.Label26.Text = "Codice carica"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Codice fiscale"
        '
        'txtDichiarante_CodiceFiscale
        '
        Me.txtDichiarante_CodiceFiscale.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDichiarante_CodiceFiscale.Location = New System.Drawing.Point(93, 44)
        Me.txtDichiarante_CodiceFiscale.MaxLength = 16
        Me.txtDichiarante_CodiceFiscale.Name = "txtDichiarante_CodiceFiscale"
        Me.txtDichiarante_CodiceFiscale.Size = New System.Drawing.Size(160, 20)
        Me.txtDichiarante_CodiceFiscale.TabIndex = 15
        Me.txtDichiarante_CodiceFiscale.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(111, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "- DICHIARANTE - "
        '
        'UiTabAcquisti
        '
        Me.UiTabAcquisti.Controls.Add(Me.UiGroupBox1)
        Me.UiTabAcquisti.Controls.Add(Me.rptcListaAcquisti)
        Me.UiTabAcquisti.Key = "UiTabAcquisti"
        Me.UiTabAcquisti.Location = New System.Drawing.Point(1, 21)
        Me.UiTabAcquisti.Name = "UiTabAcquisti"
        Me.UiTabAcquisti.Size = New System.Drawing.Size(969, 489)
        Me.UiTabAcquisti.TabStop = True
        Me.UiTabAcquisti.Text = "Fatture ricevute"
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.UiGroupBox1.Controls.Add(Me.chkAttivaFiltroAcquisti)
        Me.UiGroupBox1.Controls.Add(Me.txtFiltroAcquisti)
        Me.UiGroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(963, 44)
        Me.UiGroupBox1.TabIndex = 20
        Me.UiGroupBox1.Text = "Cerca..."
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'chkAttivaFiltroAcquisti
        '
        Me.chkAttivaFiltroAcquisti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttivaFiltroAcquisti.Location = New System.Drawing.Point(230, 18)
        Me.chkAttivaFiltroAcquisti.Name = "chkAttivaFiltroAcquisti"
        Me.chkAttivaFiltroAcquisti.Size = New System.Drawing.Size(167, 20)
        Me.chkAttivaFiltroAcquisti.TabIndex = 4
        Me.chkAttivaFiltroAcquisti.Text = "Attiva filtro colonne"
        Me.chkAttivaFiltroAcquisti.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtFiltroAcquisti
        '
        Me.txtFiltroAcquisti.Location = New System.Drawing.Point(8, 18)
        Me.txtFiltroAcquisti.Name = "txtFiltroAcquisti"
        Me.txtFiltroAcquisti.Size = New System.Drawing.Size(216, 20)
        Me.txtFiltroAcquisti.TabIndex = 0
        Me.txtFiltroAcquisti.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiTabPage1
        '
        Me.UiTabPage1.Key = "UiTabPageDati"
        Me.UiTabPage1.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage1.Name = "UiTabPage1"
        Me.UiTabPage1.Size = New System.Drawing.Size(708, 95)
        Me.UiTabPage1.TabStop = True
        Me.UiTabPage1.Text = "Dati generali e anagrafici dichiarazione"
        '
        'stbPanelLeft
        '
        Me.stbPanelLeft.ImageKey = "cambia_Modello.jpg"
        Me.stbPanelLeft.Key = "stbPanelLeft"
        Me.stbPanelLeft.Name = "stbPanelLeft"
        '
        'LabelCommand1
        '
        Me.LabelCommand1.ImageKey = "cambia_Modello.jpg"
        Me.LabelCommand1.Key = "stbPanelLeft"
        Me.LabelCommand1.Name = "stbPanelLeft"
        '
        'JanusSuperTip
        '
        Me.JanusSuperTip.AutoPopDelay = 10000
        Me.JanusSuperTip.ImageList = Nothing
        '
        'stbModello
        '
        Me.stbModello.Location = New System.Drawing.Point(0, 538)
        Me.stbModello.Name = "stbModello"
        UiStatusBarPanel3.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        UiStatusBarPanel3.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel3.FormatStyle.FontBold = Janus.Windows.UI.TriState.[True]
        UiStatusBarPanel3.FormatStyle.ForeColor = System.Drawing.Color.Red
        UiStatusBarPanel3.Image = CType(resources.GetObject("UiStatusBarPanel3.Image"), System.Drawing.Image)
        UiStatusBarPanel3.Key = "lblPresenzaDiErrori"
        UiStatusBarPanel3.ProgressBarValue = 0
        UiStatusBarPanel3.Text = "Presenza di anomalie (dati in rosso)"
        UiStatusBarPanel3.Visible = False
        UiStatusBarPanel3.Width = 456
        UiStatusBarPanel4.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        UiStatusBarPanel4.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        UiStatusBarPanel4.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel4.Key = "pgbTempo"
        UiStatusBarPanel4.PanelType = Janus.Windows.UI.StatusBar.StatusBarPanelType.ProgressBar
        UiStatusBarPanel4.ProgressBarValue = 0
        UiStatusBarPanel4.Width = 950
        Me.stbModello.Panels.AddRange(New Janus.Windows.UI.StatusBar.UIStatusBarPanel() {UiStatusBarPanel3, UiStatusBarPanel4})
        Me.stbModello.Size = New System.Drawing.Size(971, 23)
        Me.stbModello.TabIndex = 2
        Me.stbModello.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'printDocument
        '
        Me.printDocument.PrintCellBackground = False
        '
        'frmModello
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(971, 561)
        Me.Controls.Add(Me.stbModello)
        Me.Controls.Add(Me.tabModello)
        Me.Controls.Add(Me.TopRebar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmModello"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Esterometro 2021"
        CType(Me.uiCommandManagerStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBarMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBarBottoni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiContextMenuVendite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiContextMenuAcquisti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.rptcListaVendite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rptcListaAcquisti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiTabVendite.ResumeLayout(False)
        CType(Me.UiGroupBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox7.ResumeLayout(False)
        Me.UiGroupBox7.PerformLayout()
        CType(Me.tabModello, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabModello.ResumeLayout(False)
        Me.UiTabPageDati.ResumeLayout(False)
        CType(Me.UiGroupBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox5.ResumeLayout(False)
        Me.UiGroupBox5.PerformLayout()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiTab1.ResumeLayout(False)
        Me.UiTabPage3.ResumeLayout(False)
        Me.UiTabPage3.PerformLayout()
        CType(Me.UiGroupBox24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox24.ResumeLayout(False)
        Me.UiGroupBox24.PerformLayout()
        Me.UiTabPage4.ResumeLayout(False)
        Me.UiTabPage4.PerformLayout()
        Me.UiTabPage5.ResumeLayout(False)
        Me.UiTabPage5.PerformLayout()
        Me.UiTabAcquisti.ResumeLayout(False)
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
