<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputAzienda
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
        Dim rptcLista_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInputAzienda))
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.rptcLista = New Janus.Windows.GridEX.GridEX()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmdFAQ = New Janus.Windows.EditControls.UIButton()
        Me.cmbImporta = New Janus.Windows.EditControls.UIButton()
        Me.cmdInvii = New Janus.Windows.EditControls.UIButton()
        Me.lblRipristino = New System.Windows.Forms.LinkLabel()
        Me.lblSalvataggio = New System.Windows.Forms.LinkLabel()
        Me.cmdTelematico = New Janus.Windows.EditControls.UIButton()
        Me.cmdEliminaAzienda = New Janus.Windows.EditControls.UIButton()
        Me.cmdHelp = New Janus.Windows.EditControls.UIButton()
        Me.cmdGestioneModello = New Janus.Windows.EditControls.UIButton()
        Me.cmdCreaNuova = New Janus.Windows.EditControls.UIButton()
        Me.cmdAnnulla = New Janus.Windows.EditControls.UIButton()
        Me.ToolTipDoppioClick = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.rptcLista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.Controls.Add(Me.rptcLista)
        Me.UiGroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(616, 291)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.Text = "Selezione Azienda Contribuente"
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'rptcLista
        '
        Me.rptcLista.AcceptsEscape = False
        Me.rptcLista.AllowColumnDrag = False
        Me.rptcLista.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcLista.AlternatingColors = True
        Me.rptcLista.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.rptcLista.CenterSingleCard = False
        Me.rptcLista.ColumnAutoResize = True
        Me.rptcLista.ColumnSetHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        rptcLista_DesignTimeLayout.LayoutString = resources.GetString("rptcLista_DesignTimeLayout.LayoutString")
        Me.rptcLista.DesignTimeLayout = rptcLista_DesignTimeLayout
        Me.rptcLista.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rptcLista.DynamicFiltering = True
        Me.rptcLista.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.None
        Me.rptcLista.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionalOperator
        Me.rptcLista.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcLista.GroupByBoxVisible = False
        Me.rptcLista.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.rptcLista.Location = New System.Drawing.Point(3, 16)
        Me.rptcLista.Name = "rptcLista"
        Me.rptcLista.SettingsKey = "rptcLista"
        Me.rptcLista.Size = New System.Drawing.Size(610, 272)
        Me.rptcLista.TabIndex = 0
        Me.rptcLista.UseCompatibleTextRendering = True
        Me.rptcLista.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox2.Controls.Add(Me.cmdFAQ)
        Me.UiGroupBox2.Controls.Add(Me.cmbImporta)
        Me.UiGroupBox2.Controls.Add(Me.cmdInvii)
        Me.UiGroupBox2.Controls.Add(Me.lblRipristino)
        Me.UiGroupBox2.Controls.Add(Me.lblSalvataggio)
        Me.UiGroupBox2.Controls.Add(Me.cmdTelematico)
        Me.UiGroupBox2.Controls.Add(Me.cmdEliminaAzienda)
        Me.UiGroupBox2.Controls.Add(Me.cmdHelp)
        Me.UiGroupBox2.Controls.Add(Me.cmdGestioneModello)
        Me.UiGroupBox2.Controls.Add(Me.cmdCreaNuova)
        Me.UiGroupBox2.Controls.Add(Me.cmdAnnulla)
        Me.UiGroupBox2.Location = New System.Drawing.Point(12, 309)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(616, 135)
        Me.UiGroupBox2.TabIndex = 1
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cmdFAQ
        '
        Me.cmdFAQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdFAQ.Image = CType(resources.GetObject("cmdFAQ.Image"), System.Drawing.Image)
        Me.cmdFAQ.Location = New System.Drawing.Point(181, 100)
        Me.cmdFAQ.Name = "cmdFAQ"
        Me.cmdFAQ.Size = New System.Drawing.Size(132, 24)
        Me.cmdFAQ.TabIndex = 19
        Me.cmdFAQ.Text = "&F.A.Q e suggerimenti"
        Me.cmdFAQ.ToolTipText = "F.A.Q e suggerimenti"
        Me.cmdFAQ.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmbImporta
        '
        Me.cmbImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbImporta.Image = CType(resources.GetObject("cmbImporta.Image"), System.Drawing.Image)
        Me.cmbImporta.Location = New System.Drawing.Point(181, 11)
        Me.cmbImporta.Name = "cmbImporta"
        Me.cmbImporta.Size = New System.Drawing.Size(132, 54)
        Me.cmbImporta.TabIndex = 18
        Me.cmbImporta.Text = "Importa dati"
        Me.cmbImporta.ToolTipText = "Importa"
        Me.cmbImporta.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdInvii
        '
        Me.cmdInvii.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInvii.Image = CType(resources.GetObject("cmdInvii.Image"), System.Drawing.Image)
        Me.cmdInvii.Location = New System.Drawing.Point(319, 70)
        Me.cmdInvii.Name = "cmdInvii"
        Me.cmdInvii.Size = New System.Drawing.Size(132, 54)
        Me.cmdInvii.TabIndex = 17
        Me.cmdInvii.Text = "Esito invii"
        Me.cmdInvii.ToolTipText = "Esito invii"
        Me.cmdInvii.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'lblRipristino
        '
        Me.lblRipristino.AutoSize = True
        Me.lblRipristino.Location = New System.Drawing.Point(551, 91)
        Me.lblRipristino.Name = "lblRipristino"
        Me.lblRipristino.Size = New System.Drawing.Size(50, 13)
        Me.lblRipristino.TabIndex = 16
        Me.lblRipristino.TabStop = True
        Me.lblRipristino.Text = "Ripristino"
        '
        'lblSalvataggio
        '
        Me.lblSalvataggio.AutoSize = True
        Me.lblSalvataggio.Location = New System.Drawing.Point(482, 91)
        Me.lblSalvataggio.Name = "lblSalvataggio"
        Me.lblSalvataggio.Size = New System.Drawing.Size(63, 13)
        Me.lblSalvataggio.TabIndex = 15
        Me.lblSalvataggio.TabStop = True
        Me.lblSalvataggio.Text = "Salvataggio"
        '
        'cmdTelematico
        '
        Me.cmdTelematico.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdTelematico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTelematico.Image = CType(resources.GetObject("cmdTelematico.Image"), System.Drawing.Image)
        Me.cmdTelematico.Location = New System.Drawing.Point(319, 11)
        Me.cmdTelematico.Name = "cmdTelematico"
        Me.cmdTelematico.Size = New System.Drawing.Size(132, 54)
        Me.cmdTelematico.TabIndex = 2
        Me.cmdTelematico.Text = "File XML"
        Me.cmdTelematico.ToolTipText = "Crea File XML"
        Me.cmdTelematico.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdEliminaAzienda
        '
        Me.cmdEliminaAzienda.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEliminaAzienda.Image = CType(resources.GetObject("cmdEliminaAzienda.Image"), System.Drawing.Image)
        Me.cmdEliminaAzienda.Location = New System.Drawing.Point(8, 100)
        Me.cmdEliminaAzienda.Name = "cmdEliminaAzienda"
        Me.cmdEliminaAzienda.Size = New System.Drawing.Size(167, 24)
        Me.cmdEliminaAzienda.TabIndex = 4
        Me.cmdEliminaAzienda.Text = "&Elimina Azienda"
        Me.cmdEliminaAzienda.ToolTipText = "Elimina Azienda"
        Me.cmdEliminaAzienda.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.Location = New System.Drawing.Point(181, 70)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(132, 24)
        Me.cmdHelp.TabIndex = 6
        Me.cmdHelp.Text = "&Help in linea"
        Me.cmdHelp.ToolTipText = "Help in linea"
        Me.cmdHelp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdGestioneModello
        '
        Me.cmdGestioneModello.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGestioneModello.Enabled = False
        Me.cmdGestioneModello.Image = CType(resources.GetObject("cmdGestioneModello.Image"), System.Drawing.Image)
        Me.cmdGestioneModello.Location = New System.Drawing.Point(8, 14)
        Me.cmdGestioneModello.Name = "cmdGestioneModello"
        Me.cmdGestioneModello.Size = New System.Drawing.Size(167, 48)
        Me.cmdGestioneModello.TabIndex = 0
        Me.cmdGestioneModello.Text = "&Gestione comunicazione"
        Me.cmdGestioneModello.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdCreaNuova
        '
        Me.cmdCreaNuova.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCreaNuova.Image = CType(resources.GetObject("cmdCreaNuova.Image"), System.Drawing.Image)
        Me.cmdCreaNuova.Location = New System.Drawing.Point(8, 70)
        Me.cmdCreaNuova.Name = "cmdCreaNuova"
        Me.cmdCreaNuova.Size = New System.Drawing.Size(167, 24)
        Me.cmdCreaNuova.TabIndex = 1
        Me.cmdCreaNuova.Text = "&Crea Nuova Azienda"
        Me.cmdCreaNuova.ToolTipText = "Crea Nuova Azienda"
        Me.cmdCreaNuova.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAnnulla.Image = CType(resources.GetObject("cmdAnnulla.Image"), System.Drawing.Image)
        Me.cmdAnnulla.Location = New System.Drawing.Point(469, 14)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(132, 48)
        Me.cmdAnnulla.TabIndex = 5
        Me.cmdAnnulla.Text = "&Esci"
        Me.cmdAnnulla.ToolTipText = "Esci"
        Me.cmdAnnulla.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'frmInputAzienda
        '
        Me.AcceptButton = Me.cmdGestioneModello
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdAnnulla
        Me.ClientSize = New System.Drawing.Size(649, 456)
        Me.ControlBox = False
        Me.Controls.Add(Me.UiGroupBox2)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(651, 447)
        Me.Name = "frmInputAzienda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Esterometro 2021"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.rptcLista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.UiGroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents rptcLista As Janus.Windows.GridEX.GridEX
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cmdCreaNuova As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdAnnulla As Janus.Windows.EditControls.UIButton
    Friend WithEvents ToolTipDoppioClick As System.Windows.Forms.ToolTip
    Friend WithEvents cmdGestioneModello As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdHelp As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdEliminaAzienda As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdTelematico As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblRipristino As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSalvataggio As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdInvii As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmbImporta As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdFAQ As Janus.Windows.EditControls.UIButton
End Class
