<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRicerca
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose dalla classe base.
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRicerca))
        Dim rptcListaCerca_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim UiStatusBarPanel1 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UiStatusBarPanel2 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument()
        Me.rptcListaCerca = New Janus.Windows.GridEX.GridEX()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.chkAnaAnnoPrec = New Janus.Windows.EditControls.UICheckBox()
        Me.chkAttivaFiltro = New Janus.Windows.EditControls.UICheckBox()
        Me.txtFiltro = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.fraPiede = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmdStampa = New Janus.Windows.EditControls.UIButton()
        Me.cmdCancel = New Janus.Windows.EditControls.UIButton()
        Me.cmdOk = New Janus.Windows.EditControls.UIButton()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.UiStatusBar = New Janus.Windows.UI.StatusBar.UIStatusBar()
        CType(Me.rptcListaCerca, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        CType(Me.fraPiede, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPiede.SuspendLayout()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'printDocument
        '
        Me.printDocument.CardColumnsPerPage = 7
        Me.printDocument.ExpandFarColumn = False
        Me.printDocument.FitColumns = Janus.Windows.GridEX.FitColumnsMode.SizingColumns
        Me.printDocument.GridEX = Me.rptcListaCerca
        Me.printDocument.PrintCellBackground = False
        '
        'rptcListaCerca
        '
        Me.rptcListaCerca.AccessibleRole = System.Windows.Forms.AccessibleRole.Document
        Me.rptcListaCerca.AllowColumnDrag = False
        Me.rptcListaCerca.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcListaCerca.AlternatingColors = True
        Me.rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.rptcListaCerca.BuiltInTextsData = resources.GetString("rptcListaCerca.BuiltInTextsData")
        Me.rptcListaCerca.ColumnAutoResize = True
        rptcListaCerca_DesignTimeLayout.LayoutString = resources.GetString("rptcListaCerca_DesignTimeLayout.LayoutString")
        Me.rptcListaCerca.DesignTimeLayout = rptcListaCerca_DesignTimeLayout
        Me.rptcListaCerca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rptcListaCerca.DynamicFiltering = True
        Me.rptcListaCerca.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.ExitCell
        Me.rptcListaCerca.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcListaCerca.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcListaCerca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaCerca.GroupByBoxVisible = False
        Me.rptcListaCerca.Location = New System.Drawing.Point(3, 8)
        Me.rptcListaCerca.Name = "rptcListaCerca"
        Me.rptcListaCerca.RecordNavigator = True
        Me.rptcListaCerca.SettingsKey = "rptcListaCerca"
        Me.rptcListaCerca.Size = New System.Drawing.Size(915, 391)
        Me.rptcListaCerca.TabIndex = 0
        Me.rptcListaCerca.UseCompatibleTextRendering = True
        Me.rptcListaCerca.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox2.BackColor = System.Drawing.Color.White
        Me.UiGroupBox2.Controls.Add(Me.chkAnaAnnoPrec)
        Me.UiGroupBox2.Controls.Add(Me.chkAttivaFiltro)
        Me.UiGroupBox2.Controls.Add(Me.txtFiltro)
        Me.UiGroupBox2.Location = New System.Drawing.Point(3, 9)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(921, 52)
        Me.UiGroupBox2.TabIndex = 4
        Me.UiGroupBox2.Text = "Cerca..."
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'chkAnaAnnoPrec
        '
        Me.chkAnaAnnoPrec.AutoSize = True
        Me.chkAnaAnnoPrec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAnaAnnoPrec.Location = New System.Drawing.Point(354, 23)
        Me.chkAnaAnnoPrec.Name = "chkAnaAnnoPrec"
        Me.chkAnaAnnoPrec.Size = New System.Drawing.Size(257, 17)
        Me.chkAnaAnnoPrec.TabIndex = 58
        Me.chkAnaAnnoPrec.Text = "Ricerca anagrafiche da Esterometro 2020"
        Me.chkAnaAnnoPrec.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkAttivaFiltro
        '
        Me.chkAttivaFiltro.AutoSize = True
        Me.chkAttivaFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttivaFiltro.Location = New System.Drawing.Point(237, 23)
        Me.chkAttivaFiltro.Name = "chkAttivaFiltro"
        Me.chkAttivaFiltro.Size = New System.Drawing.Size(111, 17)
        Me.chkAttivaFiltro.TabIndex = 57
        Me.chkAttivaFiltro.Text = "Attiva filtro colonna"
        Me.chkAttivaFiltro.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'txtFiltro
        '
        Me.txtFiltro.Location = New System.Drawing.Point(9, 20)
        Me.txtFiltro.Name = "txtFiltro"
        Me.txtFiltro.Size = New System.Drawing.Size(216, 20)
        Me.txtFiltro.TabIndex = 0
        Me.txtFiltro.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'fraPiede
        '
        Me.fraPiede.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPiede.Controls.Add(Me.cmdStampa)
        Me.fraPiede.Controls.Add(Me.cmdCancel)
        Me.fraPiede.Controls.Add(Me.cmdOk)
        Me.fraPiede.Location = New System.Drawing.Point(3, 472)
        Me.fraPiede.Name = "fraPiede"
        Me.fraPiede.Size = New System.Drawing.Size(921, 51)
        Me.fraPiede.TabIndex = 5
        Me.fraPiede.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'cmdStampa
        '
        Me.cmdStampa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStampa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStampa.Image = CType(resources.GetObject("cmdStampa.Image"), System.Drawing.Image)
        Me.cmdStampa.Location = New System.Drawing.Point(807, 11)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(106, 31)
        Me.cmdStampa.TabIndex = 7
        Me.cmdStampa.Text = "Stampa elenco"
        Me.cmdStampa.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(122, 11)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(106, 31)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Annulla"
        Me.cmdCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(10, 11)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(106, 31)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "&Ok"
        Me.cmdOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.Controls.Add(Me.rptcListaCerca)
        Me.UiGroupBox1.Location = New System.Drawing.Point(3, 64)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(921, 402)
        Me.UiGroupBox1.TabIndex = 3
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'UiStatusBar
        '
        Me.UiStatusBar.Location = New System.Drawing.Point(0, 525)
        Me.UiStatusBar.Name = "UiStatusBar"
        UiStatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        UiStatusBarPanel1.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel1.Key = "lblAzienda"
        UiStatusBarPanel1.ProgressBarValue = 0
        UiStatusBarPanel1.Text = "Azienda:"
        UiStatusBarPanel1.Width = 905
        UiStatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        UiStatusBarPanel2.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel2.Key = "pgbTempo"
        UiStatusBarPanel2.PanelType = Janus.Windows.UI.StatusBar.StatusBarPanelType.ProgressBar
        UiStatusBarPanel2.ProgressBarValue = 0
        UiStatusBarPanel2.Visible = False
        Me.UiStatusBar.Panels.AddRange(New Janus.Windows.UI.StatusBar.UIStatusBarPanel() {UiStatusBarPanel1, UiStatusBarPanel2})
        Me.UiStatusBar.Size = New System.Drawing.Size(926, 23)
        Me.UiStatusBar.TabIndex = 6
        Me.UiStatusBar.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'frmRicerca
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(926, 548)
        Me.Controls.Add(Me.UiGroupBox2)
        Me.Controls.Add(Me.fraPiede)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Controls.Add(Me.UiStatusBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRicerca"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ricerca"
        CType(Me.rptcListaCerca, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.UiGroupBox2.PerformLayout()
        CType(Me.fraPiede, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPiede.ResumeLayout(False)
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents fraPiede As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cmdCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents rptcListaCerca As Janus.Windows.GridEX.GridEX
    Friend WithEvents txtFiltro As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmdStampa As Janus.Windows.EditControls.UIButton
    Friend WithEvents chkAttivaFiltro As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiStatusBar As Janus.Windows.UI.StatusBar.UIStatusBar
    Friend WithEvents chkAnaAnnoPrec As Janus.Windows.EditControls.UICheckBox
End Class
