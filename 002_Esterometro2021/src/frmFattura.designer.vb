Partial Class frmFattura
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim rptcListaCormpo_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim SuperTipSettings1 As Janus.Windows.Common.SuperTipSettings = New Janus.Windows.Common.SuperTipSettings
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFattura))
        Me.UiTabFattura = New Janus.Windows.UI.Tab.UITab
        Me.UiTabPage0 = New Janus.Windows.UI.Tab.UITabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblPeriodo = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCF_Sede_Nazione = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtCF_Sede_Comune = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCF_Sede_NumeroCivico = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtCF_Sede_Indirizzo = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblCognome = New System.Windows.Forms.Label
        Me.txtCF_Cognome = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblNome = New System.Windows.Forms.Label
        Me.txtCF_Nome = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCF_IdFiscaleIVA_IdPaese = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCF_IdFiscaleIVA_IdCodice = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblDenominazione = New System.Windows.Forms.Label
        Me.txtCF_Denominazione = New Janus.Windows.GridEX.EditControls.EditBox
        Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtCF_StabileOrganizzazione_Nazione = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCF_StabileOrganizzazione_Indirizzo = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtCF_StabileOrganizzazione_NumeroCivico = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCF_StabileOrganizzazione_Provincia = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCF_StabileOrganizzazione_CAP = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtCF_StabileOrganizzazione_Comune = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtCF_RappresentanteFiscale_Cognome = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtCF_RappresentanteFiscale_Nome = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCF_RappresentanteFiscale_IdPaese = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCF_RappresentanteFiscale_IdCodice = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtCF_RappresentanteFiscale_Denominazione = New Janus.Windows.GridEX.EditControls.EditBox
        Me.TabPageAnn = New Janus.Windows.UI.Tab.UITabPage
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtIDInvio = New Janus.Windows.GridEX.EditControls.EditBox
        Me.cmdRettifica = New Janus.Windows.EditControls.UIButton
        Me.txtRettifica_Posizione = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtRettifica_IdFile = New Janus.Windows.GridEX.EditControls.EditBox
        Me.cmdNuovo = New Janus.Windows.EditControls.UIGroupBox
        Me.dtpDataReg = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.dtpData = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.lblDataRegistrazione = New System.Windows.Forms.Label
        Me.rptcListaCormpo = New Janus.Windows.GridEX.GridEX
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtNumero = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbTipoDocumento = New Janus.Windows.EditControls.UIComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.smallImageListStandard = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New Janus.Windows.EditControls.UIButton
        Me.cmdOK = New Janus.Windows.EditControls.UIButton
        Me.uiCommandManagerStandard = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.UiContextMenuRigheFatture = New Janus.Windows.UI.CommandBars.UIContextMenu
        Me.cmdInserisci1 = New Janus.Windows.UI.CommandBars.UICommand("cmdInserisci")
        Me.cmdElimina1 = New Janus.Windows.UI.CommandBars.UICommand("cmdElimina")
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.cmdElimina = New Janus.Windows.UI.CommandBars.UICommand("cmdElimina")
        Me.cmdInserisci = New Janus.Windows.UI.CommandBars.UICommand("cmdInserisci")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.JanusSuperTipGreigliaScadenze = New Janus.Windows.Common.JanusSuperTip(Me.components)
        CType(Me.UiTabFattura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTabFattura.SuspendLayout()
        Me.UiTabPage0.SuspendLayout()
        Me.UiTabPage1.SuspendLayout()
        Me.UiTabPage2.SuspendLayout()
        Me.TabPageAnn.SuspendLayout()
        CType(Me.cmdNuovo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmdNuovo.SuspendLayout()
        CType(Me.rptcListaCormpo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiCommandManagerStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiContextMenuRigheFatture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UiTabFattura
        '
        Me.UiTabFattura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiTabFattura.Location = New System.Drawing.Point(0, 0)
        Me.UiTabFattura.Name = "UiTabFattura"
        Me.UiTabFattura.Size = New System.Drawing.Size(632, 259)
        Me.UiTabFattura.TabIndex = 0
        Me.UiTabFattura.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage0, Me.UiTabPage1, Me.UiTabPage2, Me.TabPageAnn})
        Me.UiTabFattura.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2007
        '
        'UiTabPage0
        '
        Me.UiTabPage0.Controls.Add(Me.Label5)
        Me.UiTabPage0.Controls.Add(Me.lblPeriodo)
        Me.UiTabPage0.Controls.Add(Me.Label1)
        Me.UiTabPage0.Controls.Add(Me.txtCF_Sede_Nazione)
        Me.UiTabPage0.Controls.Add(Me.Label2)
        Me.UiTabPage0.Controls.Add(Me.Label3)
        Me.UiTabPage0.Controls.Add(Me.txtCF_Sede_Comune)
        Me.UiTabPage0.Controls.Add(Me.txtCF_Sede_NumeroCivico)
        Me.UiTabPage0.Controls.Add(Me.Label9)
        Me.UiTabPage0.Controls.Add(Me.txtCF_Sede_Indirizzo)
        Me.UiTabPage0.Controls.Add(Me.lblCognome)
        Me.UiTabPage0.Controls.Add(Me.txtCF_Cognome)
        Me.UiTabPage0.Controls.Add(Me.lblNome)
        Me.UiTabPage0.Controls.Add(Me.txtCF_Nome)
        Me.UiTabPage0.Controls.Add(Me.txtCF_IdFiscaleIVA_IdPaese)
        Me.UiTabPage0.Controls.Add(Me.txtCF_IdFiscaleIVA_IdCodice)
        Me.UiTabPage0.Controls.Add(Me.Label12)
        Me.UiTabPage0.Controls.Add(Me.lblDenominazione)
        Me.UiTabPage0.Controls.Add(Me.txtCF_Denominazione)
        Me.UiTabPage0.Key = "UiTabPage0"
        Me.UiTabPage0.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage0.Name = "UiTabPage0"
        Me.UiTabPage0.Size = New System.Drawing.Size(630, 237)
        Me.UiTabPage0.TabStop = True
        Me.UiTabPage0.Text = "Dati identificativi"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(163, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(451, 26)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "NB: Per i paesi UE indicare codice stato e partita IVA." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per i paesi extra UE indicare " & _
            "codice stato e partita IVA ""99999999999"""
        '
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = True
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.Location = New System.Drawing.Point(488, 20)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(113, 13)
        Me.lblPeriodo.TabIndex = 4
        Me.lblPeriodo.Text = "Secondo Semestre"
        Me.lblPeriodo.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(507, 190)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Nazione"
        '
        'txtCF_Sede_Nazione
        '
        Me.txtCF_Sede_Nazione.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.txtCF_Sede_Nazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCF_Sede_Nazione.Location = New System.Drawing.Point(507, 206)
        Me.txtCF_Sede_Nazione.MaxLength = 2
        Me.txtCF_Sede_Nazione.Name = "txtCF_Sede_Nazione"
        Me.txtCF_Sede_Nazione.Size = New System.Drawing.Size(45, 20)
        Me.txtCF_Sede_Nazione.TabIndex = 20
        Me.txtCF_Sede_Nazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(589, 191)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Nr."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Comune"
        '
        'txtCF_Sede_Comune
        '
        Me.txtCF_Sede_Comune.Location = New System.Drawing.Point(8, 206)
        Me.txtCF_Sede_Comune.MaxLength = 60
        Me.txtCF_Sede_Comune.Name = "txtCF_Sede_Comune"
        Me.txtCF_Sede_Comune.Size = New System.Drawing.Size(483, 20)
        Me.txtCF_Sede_Comune.TabIndex = 18
        Me.txtCF_Sede_Comune.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCF_Sede_NumeroCivico
        '
        Me.txtCF_Sede_NumeroCivico.Location = New System.Drawing.Point(583, 207)
        Me.txtCF_Sede_NumeroCivico.MaxLength = 8
        Me.txtCF_Sede_NumeroCivico.Name = "txtCF_Sede_NumeroCivico"
        Me.txtCF_Sede_NumeroCivico.Size = New System.Drawing.Size(34, 20)
        Me.txtCF_Sede_NumeroCivico.TabIndex = 16
        Me.txtCF_Sede_NumeroCivico.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(8, 153)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Indirizzo"
        '
        'txtCF_Sede_Indirizzo
        '
        Me.txtCF_Sede_Indirizzo.Location = New System.Drawing.Point(8, 169)
        Me.txtCF_Sede_Indirizzo.MaxLength = 60
        Me.txtCF_Sede_Indirizzo.Name = "txtCF_Sede_Indirizzo"
        Me.txtCF_Sede_Indirizzo.Size = New System.Drawing.Size(563, 20)
        Me.txtCF_Sede_Indirizzo.TabIndex = 14
        Me.txtCF_Sede_Indirizzo.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblCognome
        '
        Me.lblCognome.AutoSize = True
        Me.lblCognome.BackColor = System.Drawing.Color.Transparent
        Me.lblCognome.Location = New System.Drawing.Point(316, 114)
        Me.lblCognome.Name = "lblCognome"
        Me.lblCognome.Size = New System.Drawing.Size(52, 13)
        Me.lblCognome.TabIndex = 11
        Me.lblCognome.Text = "Cognome"
        '
        'txtCF_Cognome
        '
        Me.txtCF_Cognome.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.txtCF_Cognome.Location = New System.Drawing.Point(316, 130)
        Me.txtCF_Cognome.MaxLength = 60
        Me.txtCF_Cognome.Name = "txtCF_Cognome"
        Me.txtCF_Cognome.Size = New System.Drawing.Size(301, 20)
        Me.txtCF_Cognome.TabIndex = 12
        Me.txtCF_Cognome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.BackColor = System.Drawing.Color.Transparent
        Me.lblNome.Location = New System.Drawing.Point(8, 114)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(35, 13)
        Me.lblNome.TabIndex = 9
        Me.lblNome.Text = "Nome"
        '
        'txtCF_Nome
        '
        Me.txtCF_Nome.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.txtCF_Nome.Location = New System.Drawing.Point(8, 130)
        Me.txtCF_Nome.MaxLength = 60
        Me.txtCF_Nome.Name = "txtCF_Nome"
        Me.txtCF_Nome.Size = New System.Drawing.Size(301, 20)
        Me.txtCF_Nome.TabIndex = 10
        Me.txtCF_Nome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCF_IdFiscaleIVA_IdPaese
        '
        Me.txtCF_IdFiscaleIVA_IdPaese.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCF_IdFiscaleIVA_IdPaese.Location = New System.Drawing.Point(8, 49)
        Me.txtCF_IdFiscaleIVA_IdPaese.MaxLength = 2
        Me.txtCF_IdFiscaleIVA_IdPaese.Name = "txtCF_IdFiscaleIVA_IdPaese"
        Me.txtCF_IdFiscaleIVA_IdPaese.Size = New System.Drawing.Size(20, 20)
        Me.txtCF_IdFiscaleIVA_IdPaese.TabIndex = 1
        Me.txtCF_IdFiscaleIVA_IdPaese.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtCF_IdFiscaleIVA_IdPaese.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCF_IdFiscaleIVA_IdCodice
        '
        Me.txtCF_IdFiscaleIVA_IdCodice.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.txtCF_IdFiscaleIVA_IdCodice.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCF_IdFiscaleIVA_IdCodice.Location = New System.Drawing.Point(34, 49)
        Me.txtCF_IdFiscaleIVA_IdCodice.MaxLength = 28
        Me.txtCF_IdFiscaleIVA_IdCodice.Name = "txtCF_IdFiscaleIVA_IdCodice"
        Me.txtCF_IdFiscaleIVA_IdCodice.Size = New System.Drawing.Size(123, 20)
        Me.txtCF_IdFiscaleIVA_IdCodice.TabIndex = 2
        Me.txtCF_IdFiscaleIVA_IdCodice.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(8, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 26)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Identificativo IVA" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(codice stato - partita IVA)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDenominazione
        '
        Me.lblDenominazione.AutoSize = True
        Me.lblDenominazione.BackColor = System.Drawing.Color.Transparent
        Me.lblDenominazione.Location = New System.Drawing.Point(8, 75)
        Me.lblDenominazione.Name = "lblDenominazione"
        Me.lblDenominazione.Size = New System.Drawing.Size(80, 13)
        Me.lblDenominazione.TabIndex = 7
        Me.lblDenominazione.Text = "Denominazione"
        '
        'txtCF_Denominazione
        '
        Me.txtCF_Denominazione.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.txtCF_Denominazione.Location = New System.Drawing.Point(8, 91)
        Me.txtCF_Denominazione.MaxLength = 80
        Me.txtCF_Denominazione.Name = "txtCF_Denominazione"
        Me.txtCF_Denominazione.Size = New System.Drawing.Size(612, 20)
        Me.txtCF_Denominazione.TabIndex = 8
        Me.txtCF_Denominazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiTabPage1
        '
        Me.UiTabPage1.Controls.Add(Me.Label13)
        Me.UiTabPage1.Controls.Add(Me.Label14)
        Me.UiTabPage1.Controls.Add(Me.txtCF_StabileOrganizzazione_Nazione)
        Me.UiTabPage1.Controls.Add(Me.txtCF_StabileOrganizzazione_Indirizzo)
        Me.UiTabPage1.Controls.Add(Me.Label15)
        Me.UiTabPage1.Controls.Add(Me.txtCF_StabileOrganizzazione_NumeroCivico)
        Me.UiTabPage1.Controls.Add(Me.txtCF_StabileOrganizzazione_Provincia)
        Me.UiTabPage1.Controls.Add(Me.txtCF_StabileOrganizzazione_CAP)
        Me.UiTabPage1.Controls.Add(Me.Label16)
        Me.UiTabPage1.Controls.Add(Me.txtCF_StabileOrganizzazione_Comune)
        Me.UiTabPage1.Controls.Add(Me.Label17)
        Me.UiTabPage1.Controls.Add(Me.Label18)
        Me.UiTabPage1.Key = "UiTabPage1"
        Me.UiTabPage1.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage1.Name = "UiTabPage1"
        Me.UiTabPage1.Size = New System.Drawing.Size(630, 274)
        Me.UiTabPage1.TabStop = True
        Me.UiTabPage1.Text = "Stabile organizzazione"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(569, 52)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Nazione"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(10, 13)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Indirizzo"
        '
        'txtCF_StabileOrganizzazione_Nazione
        '
        Me.txtCF_StabileOrganizzazione_Nazione.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.txtCF_StabileOrganizzazione_Nazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCF_StabileOrganizzazione_Nazione.Location = New System.Drawing.Point(574, 68)
        Me.txtCF_StabileOrganizzazione_Nazione.MaxLength = 2
        Me.txtCF_StabileOrganizzazione_Nazione.Name = "txtCF_StabileOrganizzazione_Nazione"
        Me.txtCF_StabileOrganizzazione_Nazione.Size = New System.Drawing.Size(45, 20)
        Me.txtCF_StabileOrganizzazione_Nazione.TabIndex = 11
        Me.txtCF_StabileOrganizzazione_Nazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCF_StabileOrganizzazione_Indirizzo
        '
        Me.txtCF_StabileOrganizzazione_Indirizzo.Location = New System.Drawing.Point(13, 29)
        Me.txtCF_StabileOrganizzazione_Indirizzo.MaxLength = 60
        Me.txtCF_StabileOrganizzazione_Indirizzo.Name = "txtCF_StabileOrganizzazione_Indirizzo"
        Me.txtCF_StabileOrganizzazione_Indirizzo.Size = New System.Drawing.Size(561, 20)
        Me.txtCF_StabileOrganizzazione_Indirizzo.TabIndex = 1
        Me.txtCF_StabileOrganizzazione_Indirizzo.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(543, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Pr."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtCF_StabileOrganizzazione_NumeroCivico
        '
        Me.txtCF_StabileOrganizzazione_NumeroCivico.Location = New System.Drawing.Point(582, 29)
        Me.txtCF_StabileOrganizzazione_NumeroCivico.MaxLength = 8
        Me.txtCF_StabileOrganizzazione_NumeroCivico.Name = "txtCF_StabileOrganizzazione_NumeroCivico"
        Me.txtCF_StabileOrganizzazione_NumeroCivico.Size = New System.Drawing.Size(30, 20)
        Me.txtCF_StabileOrganizzazione_NumeroCivico.TabIndex = 3
        Me.txtCF_StabileOrganizzazione_NumeroCivico.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCF_StabileOrganizzazione_Provincia
        '
        Me.txtCF_StabileOrganizzazione_Provincia.Location = New System.Drawing.Point(543, 68)
        Me.txtCF_StabileOrganizzazione_Provincia.MaxLength = 2
        Me.txtCF_StabileOrganizzazione_Provincia.Name = "txtCF_StabileOrganizzazione_Provincia"
        Me.txtCF_StabileOrganizzazione_Provincia.Size = New System.Drawing.Size(20, 20)
        Me.txtCF_StabileOrganizzazione_Provincia.TabIndex = 9
        Me.txtCF_StabileOrganizzazione_Provincia.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCF_StabileOrganizzazione_CAP
        '
        Me.txtCF_StabileOrganizzazione_CAP.Location = New System.Drawing.Point(484, 68)
        Me.txtCF_StabileOrganizzazione_CAP.MaxLength = 5
        Me.txtCF_StabileOrganizzazione_CAP.Name = "txtCF_StabileOrganizzazione_CAP"
        Me.txtCF_StabileOrganizzazione_CAP.Size = New System.Drawing.Size(53, 20)
        Me.txtCF_StabileOrganizzazione_CAP.TabIndex = 7
        Me.txtCF_StabileOrganizzazione_CAP.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(484, 52)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 13)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "CAP"
        '
        'txtCF_StabileOrganizzazione_Comune
        '
        Me.txtCF_StabileOrganizzazione_Comune.Location = New System.Drawing.Point(13, 68)
        Me.txtCF_StabileOrganizzazione_Comune.MaxLength = 60
        Me.txtCF_StabileOrganizzazione_Comune.Name = "txtCF_StabileOrganizzazione_Comune"
        Me.txtCF_StabileOrganizzazione_Comune.Size = New System.Drawing.Size(465, 20)
        Me.txtCF_StabileOrganizzazione_Comune.TabIndex = 5
        Me.txtCF_StabileOrganizzazione_Comune.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(584, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(21, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Nr."
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(3, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(46, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Comune"
        '
        'UiTabPage2
        '
        Me.UiTabPage2.Controls.Add(Me.Label19)
        Me.UiTabPage2.Controls.Add(Me.txtCF_RappresentanteFiscale_Cognome)
        Me.UiTabPage2.Controls.Add(Me.Label20)
        Me.UiTabPage2.Controls.Add(Me.txtCF_RappresentanteFiscale_Nome)
        Me.UiTabPage2.Controls.Add(Me.txtCF_RappresentanteFiscale_IdPaese)
        Me.UiTabPage2.Controls.Add(Me.txtCF_RappresentanteFiscale_IdCodice)
        Me.UiTabPage2.Controls.Add(Me.Label21)
        Me.UiTabPage2.Controls.Add(Me.Label22)
        Me.UiTabPage2.Controls.Add(Me.txtCF_RappresentanteFiscale_Denominazione)
        Me.UiTabPage2.Key = "UiTabPage2"
        Me.UiTabPage2.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage2.Name = "UiTabPage2"
        Me.UiTabPage2.Size = New System.Drawing.Size(630, 274)
        Me.UiTabPage2.TabStop = True
        Me.UiTabPage2.Text = "Rappresentante fiscale"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(305, 91)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(52, 13)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Cognome"
        '
        'txtCF_RappresentanteFiscale_Cognome
        '
        Me.txtCF_RappresentanteFiscale_Cognome.Location = New System.Drawing.Point(309, 107)
        Me.txtCF_RappresentanteFiscale_Cognome.MaxLength = 60
        Me.txtCF_RappresentanteFiscale_Cognome.Name = "txtCF_RappresentanteFiscale_Cognome"
        Me.txtCF_RappresentanteFiscale_Cognome.Size = New System.Drawing.Size(300, 20)
        Me.txtCF_RappresentanteFiscale_Cognome.TabIndex = 8
        Me.txtCF_RappresentanteFiscale_Cognome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(6, 91)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 13)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "Nome"
        '
        'txtCF_RappresentanteFiscale_Nome
        '
        Me.txtCF_RappresentanteFiscale_Nome.Location = New System.Drawing.Point(9, 107)
        Me.txtCF_RappresentanteFiscale_Nome.MaxLength = 60
        Me.txtCF_RappresentanteFiscale_Nome.Name = "txtCF_RappresentanteFiscale_Nome"
        Me.txtCF_RappresentanteFiscale_Nome.Size = New System.Drawing.Size(294, 20)
        Me.txtCF_RappresentanteFiscale_Nome.TabIndex = 6
        Me.txtCF_RappresentanteFiscale_Nome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCF_RappresentanteFiscale_IdPaese
        '
        Me.txtCF_RappresentanteFiscale_IdPaese.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCF_RappresentanteFiscale_IdPaese.Location = New System.Drawing.Point(8, 29)
        Me.txtCF_RappresentanteFiscale_IdPaese.MaxLength = 2
        Me.txtCF_RappresentanteFiscale_IdPaese.Name = "txtCF_RappresentanteFiscale_IdPaese"
        Me.txtCF_RappresentanteFiscale_IdPaese.Size = New System.Drawing.Size(20, 20)
        Me.txtCF_RappresentanteFiscale_IdPaese.TabIndex = 1
        Me.txtCF_RappresentanteFiscale_IdPaese.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtCF_RappresentanteFiscale_IdPaese.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCF_RappresentanteFiscale_IdCodice
        '
        Me.txtCF_RappresentanteFiscale_IdCodice.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCF_RappresentanteFiscale_IdCodice.Location = New System.Drawing.Point(34, 29)
        Me.txtCF_RappresentanteFiscale_IdCodice.MaxLength = 11
        Me.txtCF_RappresentanteFiscale_IdCodice.Name = "txtCF_RappresentanteFiscale_IdCodice"
        Me.txtCF_RappresentanteFiscale_IdCodice.Size = New System.Drawing.Size(110, 20)
        Me.txtCF_RappresentanteFiscale_IdCodice.TabIndex = 2
        Me.txtCF_RappresentanteFiscale_IdCodice.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(5, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Partita IVA:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(5, 52)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 13)
        Me.Label22.TabIndex = 3
        Me.Label22.Text = "Denominazione"
        '
        'txtCF_RappresentanteFiscale_Denominazione
        '
        Me.txtCF_RappresentanteFiscale_Denominazione.Location = New System.Drawing.Point(8, 68)
        Me.txtCF_RappresentanteFiscale_Denominazione.MaxLength = 80
        Me.txtCF_RappresentanteFiscale_Denominazione.Name = "txtCF_RappresentanteFiscale_Denominazione"
        Me.txtCF_RappresentanteFiscale_Denominazione.Size = New System.Drawing.Size(601, 20)
        Me.txtCF_RappresentanteFiscale_Denominazione.TabIndex = 4
        Me.txtCF_RappresentanteFiscale_Denominazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TabPageAnn
        '
        Me.TabPageAnn.Controls.Add(Me.Label23)
        Me.TabPageAnn.Controls.Add(Me.txtIDInvio)
        Me.TabPageAnn.Controls.Add(Me.cmdRettifica)
        Me.TabPageAnn.Controls.Add(Me.txtRettifica_Posizione)
        Me.TabPageAnn.Controls.Add(Me.Label10)
        Me.TabPageAnn.Controls.Add(Me.Label8)
        Me.TabPageAnn.Controls.Add(Me.txtRettifica_IdFile)
        Me.TabPageAnn.Location = New System.Drawing.Point(1, 21)
        Me.TabPageAnn.Name = "TabPageAnn"
        Me.TabPageAnn.Size = New System.Drawing.Size(630, 274)
        Me.TabPageAnn.TabStop = True
        Me.TabPageAnn.Text = "Dati invio per rettifica o annullamento"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(11, 67)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 13)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Id Invio:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIDInvio
        '
        Me.txtIDInvio.Location = New System.Drawing.Point(68, 66)
        Me.txtIDInvio.MaxLength = 18
        Me.txtIDInvio.Name = "txtIDInvio"
        Me.txtIDInvio.Size = New System.Drawing.Size(280, 20)
        Me.txtIDInvio.TabIndex = 6
        Me.txtIDInvio.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmdRettifica
        '
        Me.cmdRettifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRettifica.Location = New System.Drawing.Point(432, 68)
        Me.cmdRettifica.Name = "cmdRettifica"
        Me.cmdRettifica.Size = New System.Drawing.Size(91, 21)
        Me.cmdRettifica.TabIndex = 4
        Me.cmdRettifica.Text = "&Crea rettifica"
        Me.cmdRettifica.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtRettifica_Posizione
        '
        Me.txtRettifica_Posizione.DecimalDigits = 0
        Me.txtRettifica_Posizione.Location = New System.Drawing.Point(68, 40)
        Me.txtRettifica_Posizione.Name = "txtRettifica_Posizione"
        Me.txtRettifica_Posizione.ReadOnly = True
        Me.txtRettifica_Posizione.Size = New System.Drawing.Size(82, 20)
        Me.txtRettifica_Posizione.TabIndex = 3
        Me.txtRettifica_Posizione.Text = "0"
        Me.txtRettifica_Posizione.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtRettifica_Posizione.Value = 0
        Me.txtRettifica_Posizione.ValueType = Janus.Windows.GridEX.NumericEditValueType.Int32
        Me.txtRettifica_Posizione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(11, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Posizione"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(11, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Nome file"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRettifica_IdFile
        '
        Me.txtRettifica_IdFile.Location = New System.Drawing.Point(68, 14)
        Me.txtRettifica_IdFile.MaxLength = 18
        Me.txtRettifica_IdFile.Name = "txtRettifica_IdFile"
        Me.txtRettifica_IdFile.ReadOnly = True
        Me.txtRettifica_IdFile.Size = New System.Drawing.Size(280, 20)
        Me.txtRettifica_IdFile.TabIndex = 1
        Me.txtRettifica_IdFile.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmdNuovo
        '
        Me.cmdNuovo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNuovo.Controls.Add(Me.dtpDataReg)
        Me.cmdNuovo.Controls.Add(Me.dtpData)
        Me.cmdNuovo.Controls.Add(Me.lblDataRegistrazione)
        Me.cmdNuovo.Controls.Add(Me.rptcListaCormpo)
        Me.cmdNuovo.Controls.Add(Me.Label6)
        Me.cmdNuovo.Controls.Add(Me.txtNumero)
        Me.cmdNuovo.Controls.Add(Me.Label4)
        Me.cmdNuovo.Controls.Add(Me.cmbTipoDocumento)
        Me.cmdNuovo.Controls.Add(Me.Label26)
        Me.cmdNuovo.Location = New System.Drawing.Point(3, 265)
        Me.cmdNuovo.Name = "cmdNuovo"
        Me.cmdNuovo.Size = New System.Drawing.Size(619, 203)
        Me.cmdNuovo.TabIndex = 0
        Me.cmdNuovo.Text = "Documento"
        Me.cmdNuovo.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'dtpDataReg
        '
        Me.dtpDataReg.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.dtpDataReg.Location = New System.Drawing.Point(527, 19)
        Me.dtpDataReg.Name = "dtpDataReg"
        Me.dtpDataReg.Size = New System.Drawing.Size(85, 20)
        Me.dtpDataReg.TabIndex = 7
        Me.dtpDataReg.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        '
        'dtpData
        '
        Me.dtpData.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.dtpData.Location = New System.Drawing.Point(261, 19)
        Me.dtpData.Name = "dtpData"
        Me.dtpData.Size = New System.Drawing.Size(85, 20)
        Me.dtpData.TabIndex = 3
        Me.dtpData.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        '
        'lblDataRegistrazione
        '
        Me.lblDataRegistrazione.AutoSize = True
        Me.lblDataRegistrazione.BackColor = System.Drawing.Color.Transparent
        Me.lblDataRegistrazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataRegistrazione.Location = New System.Drawing.Point(467, 23)
        Me.lblDataRegistrazione.Name = "lblDataRegistrazione"
        Me.lblDataRegistrazione.Size = New System.Drawing.Size(54, 13)
        Me.lblDataRegistrazione.TabIndex = 6
        Me.lblDataRegistrazione.Text = "Data reg.:"
        Me.lblDataRegistrazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rptcListaCormpo
        '
        Me.rptcListaCormpo.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.rptcListaCormpo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rptcListaCormpo.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.rptcListaCormpo.CenterSingleCard = False
        Me.rptcListaCormpo.ColumnAutoResize = True
        Me.uiCommandManagerStandard.SetContextMenu(Me.rptcListaCormpo, Me.UiContextMenuRigheFatture)
        Me.rptcListaCormpo.Cursor = System.Windows.Forms.Cursors.Arrow
        rptcListaCormpo_DesignTimeLayout.LayoutString = resources.GetString("rptcListaCormpo_DesignTimeLayout.LayoutString")
        Me.rptcListaCormpo.DesignTimeLayout = rptcListaCormpo_DesignTimeLayout
        Me.rptcListaCormpo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaCormpo.GroupByBoxVisible = False
        Me.rptcListaCormpo.Location = New System.Drawing.Point(9, 49)
        Me.rptcListaCormpo.Name = "rptcListaCormpo"
        Me.rptcListaCormpo.SettingsKey = "rptcListaModelli"
        Me.rptcListaCormpo.Size = New System.Drawing.Size(604, 148)
        SuperTipSettings1.HeaderImage = CType(resources.GetObject("SuperTipSettings1.HeaderImage"), System.Drawing.Image)
        SuperTipSettings1.HeaderText = "Dettagli documento"
        SuperTipSettings1.ImageListProvider = Nothing
        SuperTipSettings1.Text = "- Doppio click per inserire una nuova riga" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Tasto destro del" & _
            " mouse per menu Elimina/Inserisci"
        Me.JanusSuperTipGreigliaScadenze.SetSuperTip(Me.rptcListaCormpo, SuperTipSettings1)
        Me.rptcListaCormpo.TabIndex = 8
        Me.rptcListaCormpo.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.rptcListaCormpo.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.rptcListaCormpo.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
        Me.rptcListaCormpo.UseCompatibleTextRendering = True
        Me.rptcListaCormpo.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(352, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Numero:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNumero
        '
        Me.txtNumero.Location = New System.Drawing.Point(405, 19)
        Me.txtNumero.MaxLength = 20
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(54, 20)
        Me.txtNumero.TabIndex = 5
        Me.txtNumero.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(225, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Data:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbTipoDocumento
        '
        Me.cmbTipoDocumento.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbTipoDocumento.Location = New System.Drawing.Point(43, 19)
        Me.cmbTipoDocumento.Name = "cmbTipoDocumento"
        Me.cmbTipoDocumento.Size = New System.Drawing.Size(175, 20)
        Me.cmbTipoDocumento.TabIndex = 1
        Me.cmbTipoDocumento.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 23)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(31, 13)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Tipo:"
        '
        'smallImageListStandard
        '
        Me.smallImageListStandard.ImageStream = CType(resources.GetObject("smallImageListStandard.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.smallImageListStandard.TransparentColor = System.Drawing.Color.Transparent
        Me.smallImageListStandard.Images.SetKeyName(0, "delete.ico")
        Me.smallImageListStandard.Images.SetKeyName(1, "edit.ico")
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(427, 479)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 21)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Annulla"
        Me.cmdCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(524, 479)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 21)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&Ok"
        Me.cmdOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'uiCommandManagerStandard
        '
        Me.uiCommandManagerStandard.BottomRebar = Me.BottomRebar1
        Me.uiCommandManagerStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdElimina, Me.cmdInserisci})
        Me.uiCommandManagerStandard.ContainerControl = Me
        Me.uiCommandManagerStandard.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.UiContextMenuRigheFatture})
        Me.uiCommandManagerStandard.EditContextMenu.Key = ""
        Me.uiCommandManagerStandard.Id = New System.Guid("a954a9b9-f7a5-4b1d-b682-7a2f90c2b978")
        Me.uiCommandManagerStandard.ImageList = Me.smallImageListStandard
        Me.uiCommandManagerStandard.LeftRebar = Me.LeftRebar1
        Me.uiCommandManagerStandard.RightRebar = Me.RightRebar1
        Me.uiCommandManagerStandard.TopRebar = Me.TopRebar1
        Me.uiCommandManagerStandard.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'UiContextMenuRigheFatture
        '
        Me.UiContextMenuRigheFatture.CommandManager = Me.uiCommandManagerStandard
        Me.UiContextMenuRigheFatture.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdInserisci1, Me.cmdElimina1})
        Me.UiContextMenuRigheFatture.Key = "UiContextMenuRigheFatture"
        '
        'cmdInserisci1
        '
        Me.cmdInserisci1.Key = "cmdInserisci"
        Me.cmdInserisci1.Name = "cmdInserisci1"
        '
        'cmdElimina1
        '
        Me.cmdElimina1.Key = "cmdElimina"
        Me.cmdElimina1.Name = "cmdElimina1"
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.uiCommandManagerStandard
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'cmdElimina
        '
        Me.cmdElimina.ImageIndex = 0
        Me.cmdElimina.Key = "cmdElimina"
        Me.cmdElimina.Name = "cmdElimina"
        Me.cmdElimina.Text = "Elimina rigo"
        '
        'cmdInserisci
        '
        Me.cmdInserisci.ImageIndex = 1
        Me.cmdInserisci.Key = "cmdInserisci"
        Me.cmdInserisci.Name = "cmdInserisci"
        Me.cmdInserisci.Text = "Nuovo rigo"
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
        Me.TopRebar1.CommandManager = Me.uiCommandManagerStandard
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(630, 0)
        '
        'JanusSuperTipGreigliaScadenze
        '
        Me.JanusSuperTipGreigliaScadenze.AutoPopDelay = 10000
        Me.JanusSuperTipGreigliaScadenze.BodyWidth = 300
        Me.JanusSuperTipGreigliaScadenze.ImageList = Nothing
        '
        'frmFattura
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(630, 512)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdNuovo)
        Me.Controls.Add(Me.UiTabFattura)
        Me.Controls.Add(Me.TopRebar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFattura"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fattura"
        CType(Me.UiTabFattura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiTabFattura.ResumeLayout(False)
        Me.UiTabPage0.ResumeLayout(False)
        Me.UiTabPage0.PerformLayout()
        Me.UiTabPage1.ResumeLayout(False)
        Me.UiTabPage1.PerformLayout()
        Me.UiTabPage2.ResumeLayout(False)
        Me.UiTabPage2.PerformLayout()
        Me.TabPageAnn.ResumeLayout(False)
        Me.TabPageAnn.PerformLayout()
        CType(Me.cmdNuovo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmdNuovo.ResumeLayout(False)
        Me.cmdNuovo.PerformLayout()
        CType(Me.rptcListaCormpo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiCommandManagerStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiContextMenuRigheFatture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
