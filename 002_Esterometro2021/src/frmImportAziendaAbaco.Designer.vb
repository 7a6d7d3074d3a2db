<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportAziendaAbaco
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
        Dim rptcListaAziende_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportAziendaAbaco))
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.rptcListaAziende = New Janus.Windows.GridEX.GridEX()
        Me.cmdCreaNuova = New Janus.Windows.EditControls.UIButton()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.rptcListaAziende, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.Controls.Add(Me.rptcListaAziende)
        Me.UiGroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(677, 248)
        Me.UiGroupBox1.TabIndex = 1
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'rptcListaAziende
        '
        Me.rptcListaAziende.AccessibleRole = System.Windows.Forms.AccessibleRole.Document
        Me.rptcListaAziende.AllowColumnDrag = False
        Me.rptcListaAziende.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.rptcListaAziende.AlternatingColors = True
        Me.rptcListaAziende.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
        Me.rptcListaAziende.ColumnAutoResize = True
        rptcListaAziende_DesignTimeLayout.LayoutString = resources.GetString("rptcListaAziende_DesignTimeLayout.LayoutString")
        Me.rptcListaAziende.DesignTimeLayout = rptcListaAziende_DesignTimeLayout
        Me.rptcListaAziende.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rptcListaAziende.DynamicFiltering = True
        Me.rptcListaAziende.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.MoveToNewRow
        Me.rptcListaAziende.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcListaAziende.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcListaAziende.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaAziende.GroupByBoxVisible = False
        Me.rptcListaAziende.Location = New System.Drawing.Point(3, 8)
        Me.rptcListaAziende.Name = "rptcListaAziende"
        Me.rptcListaAziende.SettingsKey = "rptcListaModelli"
        Me.rptcListaAziende.Size = New System.Drawing.Size(671, 237)
        Me.rptcListaAziende.TabIndex = 2
        Me.rptcListaAziende.UseCompatibleTextRendering = True
        Me.rptcListaAziende.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'cmdCreaNuova
        '
        Me.cmdCreaNuova.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCreaNuova.Image = CType(resources.GetObject("cmdCreaNuova.Image"), System.Drawing.Image)
        Me.cmdCreaNuova.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.cmdCreaNuova.Location = New System.Drawing.Point(15, 266)
        Me.cmdCreaNuova.Name = "cmdCreaNuova"
        Me.cmdCreaNuova.Size = New System.Drawing.Size(169, 24)
        Me.cmdCreaNuova.TabIndex = 2
        Me.cmdCreaNuova.Text = "Importa aziende selezionate"
        Me.cmdCreaNuova.TextHorizontalAlignment = Janus.Windows.EditControls.TextAlignment.Near
        Me.cmdCreaNuova.ToolTipText = "Importa aziende selezionate"
        Me.cmdCreaNuova.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'frmImportAziendaAbaco
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(701, 302)
        Me.Controls.Add(Me.cmdCreaNuova)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmImportAziendaAbaco"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Importa Azienda da Abaco Enterprise"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.rptcListaAziende, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cmdCreaNuova As Janus.Windows.EditControls.UIButton
    Friend WithEvents rptcListaAziende As Janus.Windows.GridEX.GridEX
End Class
