<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStampa
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStampa))
        Dim rptcLista_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.rptcLista = New Janus.Windows.GridEX.GridEX
        Me.UiGroupBox7 = New Janus.Windows.EditControls.UIGroupBox
        Me.cmdEsporta = New Janus.Windows.EditControls.UIButton
        Me.cmdStampa = New Janus.Windows.EditControls.UIButton
        Me.cmdAddCol = New Janus.Windows.EditControls.UIButton
        Me.chkAttivaFiltro = New Janus.Windows.EditControls.UICheckBox
        Me.txtFiltro = New Janus.Windows.GridEX.EditControls.EditBox
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument
        Me.GridEXExporterLista = New Janus.Windows.GridEX.Export.GridEXExporter(Me.components)
        CType(Me.rptcLista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'rptcLista
        '
        Me.rptcLista.AccessibleRole = System.Windows.Forms.AccessibleRole.Document
        Me.rptcLista.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcLista.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.rptcLista.AlternatingColors = True
        Me.rptcLista.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.rptcLista.BuiltInTextsData = resources.GetString("rptcLista.BuiltInTextsData")
        Me.rptcLista.ColumnAutoResize = True
        rptcLista_DesignTimeLayout.LayoutString = resources.GetString("rptcLista_DesignTimeLayout.LayoutString")
        Me.rptcLista.DesignTimeLayout = rptcLista_DesignTimeLayout
        Me.rptcLista.DynamicFiltering = True
        Me.rptcLista.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.MoveToExplicitNextCell
        Me.rptcLista.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcLista.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcLista.GroupTotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.rptcLista.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.rptcLista.Location = New System.Drawing.Point(12, 69)
        Me.rptcLista.Name = "rptcLista"
        Me.rptcLista.RecordNavigator = True
        Me.rptcLista.SettingsKey = "rptcLista"
        Me.rptcLista.Size = New System.Drawing.Size(947, 480)
        Me.rptcLista.TabIndex = 4
        Me.rptcLista.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.rptcLista.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.rptcLista.UseCompatibleTextRendering = True
        Me.rptcLista.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'UiGroupBox7
        '
        Me.UiGroupBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.UiGroupBox7.Controls.Add(Me.cmdEsporta)
        Me.UiGroupBox7.Controls.Add(Me.cmdStampa)
        Me.UiGroupBox7.Controls.Add(Me.cmdAddCol)
        Me.UiGroupBox7.Controls.Add(Me.chkAttivaFiltro)
        Me.UiGroupBox7.Controls.Add(Me.txtFiltro)
        Me.UiGroupBox7.Location = New System.Drawing.Point(12, 12)
        Me.UiGroupBox7.Name = "UiGroupBox7"
        Me.UiGroupBox7.Size = New System.Drawing.Size(947, 51)
        Me.UiGroupBox7.TabIndex = 20
        Me.UiGroupBox7.Text = "Cerca..."
        Me.UiGroupBox7.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'cmdEsporta
        '
        Me.cmdEsporta.Image = CType(resources.GetObject("cmdEsporta.Image"), System.Drawing.Image)
        Me.cmdEsporta.Location = New System.Drawing.Point(478, 19)
        Me.cmdEsporta.Name = "cmdEsporta"
        Me.cmdEsporta.Size = New System.Drawing.Size(127, 22)
        Me.cmdEsporta.TabIndex = 34
        Me.cmdEsporta.Text = "&Esporta elenco"
        Me.cmdEsporta.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdStampa
        '
        Me.cmdStampa.Image = CType(resources.GetObject("cmdStampa.Image"), System.Drawing.Image)
        Me.cmdStampa.Location = New System.Drawing.Point(611, 19)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(127, 22)
        Me.cmdStampa.TabIndex = 33
        Me.cmdStampa.Text = "&Stampa elenco"
        Me.cmdStampa.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdAddCol
        '
        Me.cmdAddCol.Image = CType(resources.GetObject("cmdAddCol.Image"), System.Drawing.Image)
        Me.cmdAddCol.Location = New System.Drawing.Point(345, 18)
        Me.cmdAddCol.Name = "cmdAddCol"
        Me.cmdAddCol.Size = New System.Drawing.Size(127, 22)
        Me.cmdAddCol.TabIndex = 35
        Me.cmdAddCol.Text = "&Aggiungi colonne"
        Me.cmdAddCol.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkAttivaFiltro
        '
        Me.chkAttivaFiltro.AutoSize = True
        Me.chkAttivaFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttivaFiltro.Location = New System.Drawing.Point(228, 19)
        Me.chkAttivaFiltro.Name = "chkAttivaFiltro"
        Me.chkAttivaFiltro.Size = New System.Drawing.Size(111, 17)
        Me.chkAttivaFiltro.TabIndex = 4
        Me.chkAttivaFiltro.Text = "Attiva filtro colonne"
        Me.chkAttivaFiltro.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtFiltro
        '
        Me.txtFiltro.Location = New System.Drawing.Point(6, 19)
        Me.txtFiltro.Name = "txtFiltro"
        Me.txtFiltro.Size = New System.Drawing.Size(216, 20)
        Me.txtFiltro.TabIndex = 0
        Me.txtFiltro.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'printDocument
        '
        Me.printDocument.FitColumns = Janus.Windows.GridEX.FitColumnsMode.SizingColumns
        Me.printDocument.GridEX = Me.rptcLista
        Me.printDocument.PrintCellBackground = False
        '
        'GridEXExporterLista
        '
        Me.GridEXExporterLista.GridEX = Me.rptcLista
        '
        'frmStampa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(971, 561)
        Me.Controls.Add(Me.UiGroupBox7)
        Me.Controls.Add(Me.rptcLista)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStampa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stampa"
        CType(Me.rptcLista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox7.ResumeLayout(False)
        Me.UiGroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rptcLista As Janus.Windows.GridEX.GridEX
    Friend WithEvents UiGroupBox7 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chkAttivaFiltro As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents txtFiltro As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmdStampa As Janus.Windows.EditControls.UIButton
    Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument
    Friend WithEvents GridEXExporterLista As Janus.Windows.GridEX.Export.GridEXExporter
    Friend WithEvents cmdEsporta As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdAddCol As Janus.Windows.EditControls.UIButton
End Class
