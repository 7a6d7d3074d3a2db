<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGestioneModello
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim rptcListaComunicazione_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGestioneModello))
        Me.txtIdFiscaleIVA_IdCodice = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCodiceFiscale = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtDenominazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDenominazione = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UiGroupBox5 = New Janus.Windows.EditControls.UIGroupBox()
        Me.rptcListaComunicazione = New Janus.Windows.GridEX.GridEX()
        Me.cmdCambioAzienda = New Janus.Windows.EditControls.UIButton()
        Me.JanusSuperTip1 = New Janus.Windows.Common.JanusSuperTip(Me.components)
        Me.cmdNuovo = New Janus.Windows.EditControls.UIButton()
        Me.UiTab1 = New Janus.Windows.UI.Tab.UITab()
        Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSede_Nazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSede_Provincia = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSede_Comune = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtSede_CAP = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtSede_NumeroCivico = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSede_Indirizzo = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblCognome = New System.Windows.Forms.Label()
        Me.txtCognome = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.txtNome = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtIdFiscaleIVA_IdPaese = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtStabileOrganizzazione_Nazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtStabileOrganizzazione_Indirizzo = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtStabileOrganizzazione_NumeroCivico = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtStabileOrganizzazione_Provincia = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtStabileOrganizzazione_CAP = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtStabileOrganizzazione_Comune = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.UiTabPage3 = New Janus.Windows.UI.Tab.UITabPage()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtRappresentanteFiscale_Cognome = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtRappresentanteFiscale_Nome = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtRappresentanteFiscale_IdPaese = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtRappresentanteFiscale_IdCodice = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtRappresentanteFiscale_Denominazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.UiTBT = New Janus.Windows.UI.Tab.UITabPage()
        Me.cmdSalva = New Janus.Windows.EditControls.UIButton()
        Me.txtProgressivoInvio = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.lblProg = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtCfTrasmittente = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.UiCommandManager1 = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.MDESTRO = New Janus.Windows.UI.CommandBars.UIContextMenu()
        Me.ANNULLAMENTO1 = New Janus.Windows.UI.CommandBars.UICommand("ANNULLAMENTO")
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.ANNULLAMENTO = New Janus.Windows.UI.CommandBars.UICommand("ANNULLAMENTO")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        CType(Me.UiGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox5.SuspendLayout()
        CType(Me.rptcListaComunicazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTab1.SuspendLayout()
        Me.UiTabPage1.SuspendLayout()
        Me.UiTabPage2.SuspendLayout()
        Me.UiTabPage3.SuspendLayout()
        Me.UiTBT.SuspendLayout()
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MDESTRO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtIdFiscaleIVA_IdCodice
        '
        Me.txtIdFiscaleIVA_IdCodice.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIdFiscaleIVA_IdCodice.Location = New System.Drawing.Point(200, 29)
        Me.txtIdFiscaleIVA_IdCodice.MaxLength = 11
        Me.txtIdFiscaleIVA_IdCodice.Name = "txtIdFiscaleIVA_IdCodice"
        Me.txtIdFiscaleIVA_IdCodice.Size = New System.Drawing.Size(110, 20)
        Me.txtIdFiscaleIVA_IdCodice.TabIndex = 4
        Me.txtIdFiscaleIVA_IdCodice.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(5, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Codice fiscale"
        '
        'txtCodiceFiscale
        '
        Me.txtCodiceFiscale.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCodiceFiscale.Location = New System.Drawing.Point(5, 29)
        Me.txtCodiceFiscale.MaxLength = 16
        Me.txtCodiceFiscale.Name = "txtCodiceFiscale"
        Me.txtCodiceFiscale.Size = New System.Drawing.Size(160, 20)
        Me.txtCodiceFiscale.TabIndex = 1
        Me.txtCodiceFiscale.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtDenominazione
        '
        Me.txtDenominazione.Location = New System.Drawing.Point(5, 67)
        Me.txtDenominazione.MaxLength = 80
        Me.txtDenominazione.Name = "txtDenominazione"
        Me.txtDenominazione.Size = New System.Drawing.Size(743, 20)
        Me.txtDenominazione.TabIndex = 6
        Me.txtDenominazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblDenominazione
        '
        Me.lblDenominazione.AutoSize = True
        Me.lblDenominazione.BackColor = System.Drawing.Color.Transparent
        Me.lblDenominazione.Location = New System.Drawing.Point(2, 51)
        Me.lblDenominazione.Name = "lblDenominazione"
        Me.lblDenominazione.Size = New System.Drawing.Size(80, 13)
        Me.lblDenominazione.TabIndex = 5
        Me.lblDenominazione.Text = "Denominazione"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(171, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Partita IVA:"
        '
        'UiGroupBox5
        '
        Me.UiGroupBox5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox5.Controls.Add(Me.rptcListaComunicazione)
        Me.UiGroupBox5.Location = New System.Drawing.Point(0, 273)
        Me.UiGroupBox5.Name = "UiGroupBox5"
        Me.UiGroupBox5.Size = New System.Drawing.Size(765, 250)
        Me.UiGroupBox5.TabIndex = 1
        Me.UiGroupBox5.Text = "Elenco comunicazioni esistenti"
        Me.UiGroupBox5.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'rptcListaComunicazione
        '
        Me.rptcListaComunicazione.AcceptsEscape = False
        Me.rptcListaComunicazione.AllowColumnDrag = False
        Me.rptcListaComunicazione.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.rptcListaComunicazione.AlternatingColors = True
        Me.rptcListaComunicazione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rptcListaComunicazione.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.rptcListaComunicazione.CenterSingleCard = False
        Me.rptcListaComunicazione.ColumnAutoResize = True
        Me.UiCommandManager1.SetContextMenu(Me.rptcListaComunicazione, Me.MDESTRO)
        rptcListaComunicazione_DesignTimeLayout.LayoutString = resources.GetString("rptcListaComunicazione_DesignTimeLayout.LayoutString")
        Me.rptcListaComunicazione.DesignTimeLayout = rptcListaComunicazione_DesignTimeLayout
        Me.rptcListaComunicazione.DynamicFiltering = True
        Me.rptcListaComunicazione.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.AddNewLine
        Me.rptcListaComunicazione.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionalOperatorDropDown
        Me.rptcListaComunicazione.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcListaComunicazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaComunicazione.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.rptcListaComunicazione.Location = New System.Drawing.Point(3, 16)
        Me.rptcListaComunicazione.Name = "rptcListaComunicazione"
        Me.rptcListaComunicazione.SettingsKey = "rptcLista"
        Me.rptcListaComunicazione.Size = New System.Drawing.Size(759, 231)
        Me.rptcListaComunicazione.TabIndex = 0
        Me.rptcListaComunicazione.UseCompatibleTextRendering = True
        Me.rptcListaComunicazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmdCambioAzienda
        '
        Me.cmdCambioAzienda.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCambioAzienda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCambioAzienda.Image = CType(resources.GetObject("cmdCambioAzienda.Image"), System.Drawing.Image)
        Me.cmdCambioAzienda.Location = New System.Drawing.Point(12, 529)
        Me.cmdCambioAzienda.Name = "cmdCambioAzienda"
        Me.cmdCambioAzienda.Size = New System.Drawing.Size(132, 24)
        Me.cmdCambioAzienda.TabIndex = 0
        Me.cmdCambioAzienda.Text = "Elenco Aziende"
        Me.cmdCambioAzienda.ToolTipText = "Elenco Aziende"
        Me.cmdCambioAzienda.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'JanusSuperTip1
        '
        Me.JanusSuperTip1.AutoPopDelay = 2000
        Me.JanusSuperTip1.ImageList = Nothing
        '
        'cmdNuovo
        '
        Me.cmdNuovo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNuovo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNuovo.Image = CType(resources.GetObject("cmdNuovo.Image"), System.Drawing.Image)
        Me.cmdNuovo.Location = New System.Drawing.Point(558, 529)
        Me.cmdNuovo.Name = "cmdNuovo"
        Me.cmdNuovo.Size = New System.Drawing.Size(193, 24)
        Me.cmdNuovo.TabIndex = 1
        Me.cmdNuovo.Text = "Nuova comunicazione"
        Me.cmdNuovo.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'UiTab1
        '
        Me.UiTab1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiTab1.Location = New System.Drawing.Point(-1, -3)
        Me.UiTab1.Name = "UiTab1"
        Me.UiTab1.Size = New System.Drawing.Size(767, 274)
        Me.UiTab1.TabIndex = 4
        Me.UiTab1.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage1, Me.UiTabPage2, Me.UiTabPage3, Me.UiTBT})
        Me.UiTab1.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2003
        '
        'UiTabPage1
        '
        Me.UiTabPage1.Controls.Add(Me.Label8)
        Me.UiTabPage1.Controls.Add(Me.txtSede_Nazione)
        Me.UiTabPage1.Controls.Add(Me.Label7)
        Me.UiTabPage1.Controls.Add(Me.txtSede_Provincia)
        Me.UiTabPage1.Controls.Add(Me.Label5)
        Me.UiTabPage1.Controls.Add(Me.Label4)
        Me.UiTabPage1.Controls.Add(Me.Label3)
        Me.UiTabPage1.Controls.Add(Me.txtSede_Comune)
        Me.UiTabPage1.Controls.Add(Me.txtSede_CAP)
        Me.UiTabPage1.Controls.Add(Me.txtSede_NumeroCivico)
        Me.UiTabPage1.Controls.Add(Me.Label2)
        Me.UiTabPage1.Controls.Add(Me.txtSede_Indirizzo)
        Me.UiTabPage1.Controls.Add(Me.lblCognome)
        Me.UiTabPage1.Controls.Add(Me.txtCognome)
        Me.UiTabPage1.Controls.Add(Me.lblNome)
        Me.UiTabPage1.Controls.Add(Me.txtNome)
        Me.UiTabPage1.Controls.Add(Me.txtIdFiscaleIVA_IdPaese)
        Me.UiTabPage1.Controls.Add(Me.txtIdFiscaleIVA_IdCodice)
        Me.UiTabPage1.Controls.Add(Me.Label6)
        Me.UiTabPage1.Controls.Add(Me.Label1)
        Me.UiTabPage1.Controls.Add(Me.txtCodiceFiscale)
        Me.UiTabPage1.Controls.Add(Me.lblDenominazione)
        Me.UiTabPage1.Controls.Add(Me.txtDenominazione)
        Me.UiTabPage1.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage1.Name = "UiTabPage1"
        Me.UiTabPage1.Size = New System.Drawing.Size(765, 252)
        Me.UiTabPage1.TabStop = True
        Me.UiTabPage1.Text = "Dati identificativi"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(649, 207)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Nazione"
        '
        'txtSede_Nazione
        '
        Me.txtSede_Nazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSede_Nazione.Location = New System.Drawing.Point(663, 223)
        Me.txtSede_Nazione.MaxLength = 2
        Me.txtSede_Nazione.Name = "txtSede_Nazione"
        Me.txtSede_Nazione.Size = New System.Drawing.Size(20, 20)
        Me.txtSede_Nazione.TabIndex = 22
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
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Pr."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtSede_Provincia
        '
        Me.txtSede_Provincia.Location = New System.Drawing.Point(626, 223)
        Me.txtSede_Provincia.MaxLength = 2
        Me.txtSede_Provincia.Name = "txtSede_Provincia"
        Me.txtSede_Provincia.Size = New System.Drawing.Size(20, 20)
        Me.txtSede_Provincia.TabIndex = 20
        Me.txtSede_Provincia.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(652, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "CAP"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(609, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Nr."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(5, 207)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Comune"
        '
        'txtSede_Comune
        '
        Me.txtSede_Comune.Location = New System.Drawing.Point(7, 223)
        Me.txtSede_Comune.MaxLength = 60
        Me.txtSede_Comune.Name = "txtSede_Comune"
        Me.txtSede_Comune.Size = New System.Drawing.Size(600, 20)
        Me.txtSede_Comune.TabIndex = 18
        Me.txtSede_Comune.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtSede_CAP
        '
        Me.txtSede_CAP.Location = New System.Drawing.Point(652, 184)
        Me.txtSede_CAP.MaxLength = 5
        Me.txtSede_CAP.Name = "txtSede_CAP"
        Me.txtSede_CAP.Size = New System.Drawing.Size(50, 20)
        Me.txtSede_CAP.TabIndex = 16
        Me.txtSede_CAP.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtSede_NumeroCivico
        '
        Me.txtSede_NumeroCivico.Location = New System.Drawing.Point(612, 184)
        Me.txtSede_NumeroCivico.MaxLength = 8
        Me.txtSede_NumeroCivico.Name = "txtSede_NumeroCivico"
        Me.txtSede_NumeroCivico.Size = New System.Drawing.Size(34, 20)
        Me.txtSede_NumeroCivico.TabIndex = 14
        Me.txtSede_NumeroCivico.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(2, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Indirizzo"
        '
        'txtSede_Indirizzo
        '
        Me.txtSede_Indirizzo.Location = New System.Drawing.Point(6, 184)
        Me.txtSede_Indirizzo.MaxLength = 60
        Me.txtSede_Indirizzo.Name = "txtSede_Indirizzo"
        Me.txtSede_Indirizzo.Size = New System.Drawing.Size(600, 20)
        Me.txtSede_Indirizzo.TabIndex = 12
        Me.txtSede_Indirizzo.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblCognome
        '
        Me.lblCognome.AutoSize = True
        Me.lblCognome.BackColor = System.Drawing.Color.Transparent
        Me.lblCognome.Location = New System.Drawing.Point(2, 129)
        Me.lblCognome.Name = "lblCognome"
        Me.lblCognome.Size = New System.Drawing.Size(52, 13)
        Me.lblCognome.TabIndex = 9
        Me.lblCognome.Text = "Cognome"
        '
        'txtCognome
        '
        Me.txtCognome.Location = New System.Drawing.Point(6, 145)
        Me.txtCognome.MaxLength = 60
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(600, 20)
        Me.txtCognome.TabIndex = 10
        Me.txtCognome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.BackColor = System.Drawing.Color.Transparent
        Me.lblNome.Location = New System.Drawing.Point(3, 90)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(35, 13)
        Me.lblNome.TabIndex = 7
        Me.lblNome.Text = "Nome"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(6, 106)
        Me.txtNome.MaxLength = 60
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(600, 20)
        Me.txtNome.TabIndex = 8
        Me.txtNome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtIdFiscaleIVA_IdPaese
        '
        Me.txtIdFiscaleIVA_IdPaese.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIdFiscaleIVA_IdPaese.Location = New System.Drawing.Point(174, 29)
        Me.txtIdFiscaleIVA_IdPaese.MaxLength = 2
        Me.txtIdFiscaleIVA_IdPaese.Name = "txtIdFiscaleIVA_IdPaese"
        Me.txtIdFiscaleIVA_IdPaese.Size = New System.Drawing.Size(20, 20)
        Me.txtIdFiscaleIVA_IdPaese.TabIndex = 3
        Me.txtIdFiscaleIVA_IdPaese.Text = "IT"
        Me.txtIdFiscaleIVA_IdPaese.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiTabPage2
        '
        Me.UiTabPage2.Controls.Add(Me.Label9)
        Me.UiTabPage2.Controls.Add(Me.Label14)
        Me.UiTabPage2.Controls.Add(Me.txtStabileOrganizzazione_Nazione)
        Me.UiTabPage2.Controls.Add(Me.txtStabileOrganizzazione_Indirizzo)
        Me.UiTabPage2.Controls.Add(Me.Label10)
        Me.UiTabPage2.Controls.Add(Me.txtStabileOrganizzazione_NumeroCivico)
        Me.UiTabPage2.Controls.Add(Me.txtStabileOrganizzazione_Provincia)
        Me.UiTabPage2.Controls.Add(Me.txtStabileOrganizzazione_CAP)
        Me.UiTabPage2.Controls.Add(Me.Label11)
        Me.UiTabPage2.Controls.Add(Me.txtStabileOrganizzazione_Comune)
        Me.UiTabPage2.Controls.Add(Me.Label12)
        Me.UiTabPage2.Controls.Add(Me.Label13)
        Me.UiTabPage2.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage2.Name = "UiTabPage2"
        Me.UiTabPage2.Size = New System.Drawing.Size(765, 252)
        Me.UiTabPage2.TabStop = True
        Me.UiTabPage2.Text = "Stabile organizzazione"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(652, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Nazione"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(5, 13)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Indirizzo"
        '
        'txtStabileOrganizzazione_Nazione
        '
        Me.txtStabileOrganizzazione_Nazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtStabileOrganizzazione_Nazione.Location = New System.Drawing.Point(665, 68)
        Me.txtStabileOrganizzazione_Nazione.MaxLength = 2
        Me.txtStabileOrganizzazione_Nazione.Name = "txtStabileOrganizzazione_Nazione"
        Me.txtStabileOrganizzazione_Nazione.Size = New System.Drawing.Size(20, 20)
        Me.txtStabileOrganizzazione_Nazione.TabIndex = 11
        Me.txtStabileOrganizzazione_Nazione.Text = "IT"
        Me.txtStabileOrganizzazione_Nazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtStabileOrganizzazione_Indirizzo
        '
        Me.txtStabileOrganizzazione_Indirizzo.Location = New System.Drawing.Point(9, 29)
        Me.txtStabileOrganizzazione_Indirizzo.MaxLength = 60
        Me.txtStabileOrganizzazione_Indirizzo.Name = "txtStabileOrganizzazione_Indirizzo"
        Me.txtStabileOrganizzazione_Indirizzo.Size = New System.Drawing.Size(600, 20)
        Me.txtStabileOrganizzazione_Indirizzo.TabIndex = 1
        Me.txtStabileOrganizzazione_Indirizzo.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(629, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Pr."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtStabileOrganizzazione_NumeroCivico
        '
        Me.txtStabileOrganizzazione_NumeroCivico.Location = New System.Drawing.Point(615, 29)
        Me.txtStabileOrganizzazione_NumeroCivico.MaxLength = 8
        Me.txtStabileOrganizzazione_NumeroCivico.Name = "txtStabileOrganizzazione_NumeroCivico"
        Me.txtStabileOrganizzazione_NumeroCivico.Size = New System.Drawing.Size(34, 20)
        Me.txtStabileOrganizzazione_NumeroCivico.TabIndex = 3
        Me.txtStabileOrganizzazione_NumeroCivico.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtStabileOrganizzazione_Provincia
        '
        Me.txtStabileOrganizzazione_Provincia.Location = New System.Drawing.Point(629, 68)
        Me.txtStabileOrganizzazione_Provincia.MaxLength = 2
        Me.txtStabileOrganizzazione_Provincia.Name = "txtStabileOrganizzazione_Provincia"
        Me.txtStabileOrganizzazione_Provincia.Size = New System.Drawing.Size(20, 20)
        Me.txtStabileOrganizzazione_Provincia.TabIndex = 9
        Me.txtStabileOrganizzazione_Provincia.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtStabileOrganizzazione_CAP
        '
        Me.txtStabileOrganizzazione_CAP.Location = New System.Drawing.Point(655, 29)
        Me.txtStabileOrganizzazione_CAP.MaxLength = 5
        Me.txtStabileOrganizzazione_CAP.Name = "txtStabileOrganizzazione_CAP"
        Me.txtStabileOrganizzazione_CAP.Size = New System.Drawing.Size(50, 20)
        Me.txtStabileOrganizzazione_CAP.TabIndex = 5
        Me.txtStabileOrganizzazione_CAP.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(655, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "CAP"
        '
        'txtStabileOrganizzazione_Comune
        '
        Me.txtStabileOrganizzazione_Comune.Location = New System.Drawing.Point(10, 68)
        Me.txtStabileOrganizzazione_Comune.MaxLength = 60
        Me.txtStabileOrganizzazione_Comune.Name = "txtStabileOrganizzazione_Comune"
        Me.txtStabileOrganizzazione_Comune.Size = New System.Drawing.Size(600, 20)
        Me.txtStabileOrganizzazione_Comune.TabIndex = 7
        Me.txtStabileOrganizzazione_Comune.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(612, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Nr."
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(8, 52)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Comune"
        '
        'UiTabPage3
        '
        Me.UiTabPage3.Controls.Add(Me.Label15)
        Me.UiTabPage3.Controls.Add(Me.txtRappresentanteFiscale_Cognome)
        Me.UiTabPage3.Controls.Add(Me.Label16)
        Me.UiTabPage3.Controls.Add(Me.txtRappresentanteFiscale_Nome)
        Me.UiTabPage3.Controls.Add(Me.txtRappresentanteFiscale_IdPaese)
        Me.UiTabPage3.Controls.Add(Me.txtRappresentanteFiscale_IdCodice)
        Me.UiTabPage3.Controls.Add(Me.Label17)
        Me.UiTabPage3.Controls.Add(Me.Label18)
        Me.UiTabPage3.Controls.Add(Me.txtRappresentanteFiscale_Denominazione)
        Me.UiTabPage3.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage3.Name = "UiTabPage3"
        Me.UiTabPage3.Size = New System.Drawing.Size(765, 252)
        Me.UiTabPage3.TabStop = True
        Me.UiTabPage3.Text = "Rappresentante fiscale"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(5, 130)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 13)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "Cognome"
        '
        'txtRappresentanteFiscale_Cognome
        '
        Me.txtRappresentanteFiscale_Cognome.Location = New System.Drawing.Point(9, 146)
        Me.txtRappresentanteFiscale_Cognome.MaxLength = 60
        Me.txtRappresentanteFiscale_Cognome.Name = "txtRappresentanteFiscale_Cognome"
        Me.txtRappresentanteFiscale_Cognome.Size = New System.Drawing.Size(600, 20)
        Me.txtRappresentanteFiscale_Cognome.TabIndex = 8
        Me.txtRappresentanteFiscale_Cognome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(6, 91)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 13)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Nome"
        '
        'txtRappresentanteFiscale_Nome
        '
        Me.txtRappresentanteFiscale_Nome.Location = New System.Drawing.Point(9, 107)
        Me.txtRappresentanteFiscale_Nome.MaxLength = 60
        Me.txtRappresentanteFiscale_Nome.Name = "txtRappresentanteFiscale_Nome"
        Me.txtRappresentanteFiscale_Nome.Size = New System.Drawing.Size(600, 20)
        Me.txtRappresentanteFiscale_Nome.TabIndex = 6
        Me.txtRappresentanteFiscale_Nome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtRappresentanteFiscale_IdPaese
        '
        Me.txtRappresentanteFiscale_IdPaese.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRappresentanteFiscale_IdPaese.Location = New System.Drawing.Point(8, 29)
        Me.txtRappresentanteFiscale_IdPaese.MaxLength = 2
        Me.txtRappresentanteFiscale_IdPaese.Name = "txtRappresentanteFiscale_IdPaese"
        Me.txtRappresentanteFiscale_IdPaese.Size = New System.Drawing.Size(20, 20)
        Me.txtRappresentanteFiscale_IdPaese.TabIndex = 1
        Me.txtRappresentanteFiscale_IdPaese.Text = "IT"
        Me.txtRappresentanteFiscale_IdPaese.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtRappresentanteFiscale_IdCodice
        '
        Me.txtRappresentanteFiscale_IdCodice.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRappresentanteFiscale_IdCodice.Location = New System.Drawing.Point(34, 29)
        Me.txtRappresentanteFiscale_IdCodice.MaxLength = 11
        Me.txtRappresentanteFiscale_IdCodice.Name = "txtRappresentanteFiscale_IdCodice"
        Me.txtRappresentanteFiscale_IdCodice.Size = New System.Drawing.Size(110, 20)
        Me.txtRappresentanteFiscale_IdCodice.TabIndex = 2
        Me.txtRappresentanteFiscale_IdCodice.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(5, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Partita IVA:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(5, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 13)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Denominazione"
        '
        'txtRappresentanteFiscale_Denominazione
        '
        Me.txtRappresentanteFiscale_Denominazione.Location = New System.Drawing.Point(8, 68)
        Me.txtRappresentanteFiscale_Denominazione.MaxLength = 80
        Me.txtRappresentanteFiscale_Denominazione.Name = "txtRappresentanteFiscale_Denominazione"
        Me.txtRappresentanteFiscale_Denominazione.Size = New System.Drawing.Size(743, 20)
        Me.txtRappresentanteFiscale_Denominazione.TabIndex = 4
        Me.txtRappresentanteFiscale_Denominazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiTBT
        '
        Me.UiTBT.Controls.Add(Me.cmdSalva)
        Me.UiTBT.Controls.Add(Me.txtProgressivoInvio)
        Me.UiTBT.Controls.Add(Me.lblProg)
        Me.UiTBT.Controls.Add(Me.Label19)
        Me.UiTBT.Controls.Add(Me.txtCfTrasmittente)
        Me.UiTBT.Location = New System.Drawing.Point(1, 21)
        Me.UiTBT.Name = "UiTBT"
        Me.UiTBT.Size = New System.Drawing.Size(765, 252)
        Me.UiTBT.TabStop = True
        Me.UiTBT.Text = "Dati trasmissione"
        '
        'cmdSalva
        '
        Me.cmdSalva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSalva.Image = CType(resources.GetObject("cmdSalva.Image"), System.Drawing.Image)
        Me.cmdSalva.Location = New System.Drawing.Point(177, 78)
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Size = New System.Drawing.Size(28, 20)
        Me.cmdSalva.TabIndex = 4
        Me.cmdSalva.ToolTipText = "Salva"
        Me.cmdSalva.Visible = False
        Me.cmdSalva.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtProgressivoInvio
        '
        Me.txtProgressivoInvio.Location = New System.Drawing.Point(14, 78)
        Me.txtProgressivoInvio.Name = "txtProgressivoInvio"
        Me.txtProgressivoInvio.Size = New System.Drawing.Size(157, 20)
        Me.txtProgressivoInvio.TabIndex = 3
        Me.txtProgressivoInvio.Text = "0"
        Me.txtProgressivoInvio.Value = 0
        Me.txtProgressivoInvio.ValueType = Janus.Windows.GridEX.NumericEditValueType.[Integer]
        Me.txtProgressivoInvio.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblProg
        '
        Me.lblProg.AutoSize = True
        Me.lblProg.BackColor = System.Drawing.Color.Transparent
        Me.lblProg.Location = New System.Drawing.Point(11, 61)
        Me.lblProg.Name = "lblProg"
        Me.lblProg.Size = New System.Drawing.Size(130, 13)
        Me.lblProg.TabIndex = 2
        Me.lblProg.Text = "Ultimo progressivo inviato:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(11, 13)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(349, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Codice fiscale (identificativo univoco del responsabile della trasmissione):"
        '
        'txtCfTrasmittente
        '
        Me.txtCfTrasmittente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCfTrasmittente.Location = New System.Drawing.Point(11, 28)
        Me.txtCfTrasmittente.MaxLength = 16
        Me.txtCfTrasmittente.Name = "txtCfTrasmittente"
        Me.txtCfTrasmittente.Size = New System.Drawing.Size(160, 20)
        Me.txtCfTrasmittente.TabIndex = 1
        Me.txtCfTrasmittente.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiCommandManager1
        '
        Me.UiCommandManager1.BottomRebar = Me.BottomRebar1
        Me.UiCommandManager1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.ANNULLAMENTO})
        Me.UiCommandManager1.ContainerControl = Me
        Me.UiCommandManager1.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.MDESTRO})
        Me.UiCommandManager1.EditContextMenu.Key = ""
        Me.UiCommandManager1.Id = New System.Guid("dd1fab02-b40b-40e8-92bf-a289f74cffae")
        Me.UiCommandManager1.LeftRebar = Me.LeftRebar1
        Me.UiCommandManager1.RightRebar = Me.RightRebar1
        Me.UiCommandManager1.TopRebar = Me.TopRebar1
        '
        'MDESTRO
        '
        Me.MDESTRO.CommandManager = Me.UiCommandManager1
        Me.MDESTRO.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.ANNULLAMENTO1})
        Me.MDESTRO.Key = "MDESTRO"
        '
        'ANNULLAMENTO1
        '
        Me.ANNULLAMENTO1.Key = "ANNULLAMENTO"
        Me.ANNULLAMENTO1.Name = "ANNULLAMENTO1"
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.UiCommandManager1
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 565)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(763, 0)
        '
        'ANNULLAMENTO
        '
        Me.ANNULLAMENTO.Key = "ANNULLAMENTO"
        Me.ANNULLAMENTO.Name = "ANNULLAMENTO"
        Me.ANNULLAMENTO.Text = "Creazione e gestione file per procedura di  Annullamento"
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.UiCommandManager1
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 565)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.UiCommandManager1
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(763, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 565)
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandManager = Me.UiCommandManager1
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(763, 0)
        '
        'frmGestioneModello
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(763, 565)
        Me.Controls.Add(Me.UiTab1)
        Me.Controls.Add(Me.cmdCambioAzienda)
        Me.Controls.Add(Me.cmdNuovo)
        Me.Controls.Add(Me.UiGroupBox5)
        Me.Controls.Add(Me.LeftRebar1)
        Me.Controls.Add(Me.RightRebar1)
        Me.Controls.Add(Me.TopRebar1)
        Me.Controls.Add(Me.BottomRebar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmGestioneModello"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Esterometro 2021"
        CType(Me.UiGroupBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox5.ResumeLayout(False)
        CType(Me.rptcListaComunicazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiTab1.ResumeLayout(False)
        Me.UiTabPage1.ResumeLayout(False)
        Me.UiTabPage1.PerformLayout()
        Me.UiTabPage2.ResumeLayout(False)
        Me.UiTabPage2.PerformLayout()
        Me.UiTabPage3.ResumeLayout(False)
        Me.UiTabPage3.PerformLayout()
        Me.UiTBT.ResumeLayout(False)
        Me.UiTBT.PerformLayout()
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MDESTRO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox5 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblDenominazione As System.Windows.Forms.Label
    Friend WithEvents cmdCambioAzienda As Janus.Windows.EditControls.UIButton
    Friend WithEvents JanusSuperTip1 As Janus.Windows.Common.JanusSuperTip
    Friend WithEvents cmdNuovo As Janus.Windows.EditControls.UIButton
    Friend WithEvents rptcListaComunicazione As Janus.Windows.GridEX.GridEX
    Friend WithEvents txtDenominazione As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCodiceFiscale As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtIdFiscaleIVA_IdCodice As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents UiTab1 As Janus.Windows.UI.Tab.UITab
    Friend WithEvents UiTabPage1 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents UiTabPage2 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents UiTabPage3 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents txtIdFiscaleIVA_IdPaese As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblCognome As System.Windows.Forms.Label
    Friend WithEvents txtCognome As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents txtNome As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSede_Nazione As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSede_Provincia As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSede_Comune As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtSede_CAP As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtSede_NumeroCivico As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSede_Indirizzo As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtStabileOrganizzazione_Nazione As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtStabileOrganizzazione_Indirizzo As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtStabileOrganizzazione_NumeroCivico As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtStabileOrganizzazione_Provincia As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtStabileOrganizzazione_CAP As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtStabileOrganizzazione_Comune As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtRappresentanteFiscale_Cognome As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtRappresentanteFiscale_Nome As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtRappresentanteFiscale_IdPaese As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtRappresentanteFiscale_IdCodice As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtRappresentanteFiscale_Denominazione As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents UiTBT As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents txtProgressivoInvio As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblProg As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtCfTrasmittente As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents UiCommandManager1 As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents ANNULLAMENTO As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents MDESTRO As Janus.Windows.UI.CommandBars.UIContextMenu
    Friend WithEvents ANNULLAMENTO1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSalva As Janus.Windows.EditControls.UIButton
End Class
