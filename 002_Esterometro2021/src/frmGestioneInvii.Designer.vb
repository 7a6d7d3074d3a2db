<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmGestioneInvii
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGestioneInvii))
        Dim rptcListaModelli_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbCF = New Janus.Windows.EditControls.UIComboBox()
        Me.cmbAggiorna = New Janus.Windows.EditControls.UIButton()
        Me.cmbVerifica = New Janus.Windows.EditControls.UIButton()
        Me.rptcListaModelli = New Janus.Windows.GridEX.GridEX()
        Me.cmdStampa = New Janus.Windows.EditControls.UIButton()
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument()
        Me.UiCommandManager1 = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.CDESTRO = New Janus.Windows.UI.CommandBars.UIContextMenu()
        Me.UiCommand2 = New Janus.Windows.UI.CommandBars.UICommand("Esporta file XML")
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommand1 = New Janus.Windows.UI.CommandBars.UICommand("Esporta file XML")
        Me.ELIMINAF = New Janus.Windows.UI.CommandBars.UICommand("ELIMINAF")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        CType(Me.rptcListaModelli, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CDESTRO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(166, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Codice fiscale soggetto che invia:"
        '
        'cmbCF
        '
        Me.cmbCF.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbCF.Location = New System.Drawing.Point(15, 25)
        Me.cmbCF.Name = "cmbCF"
        Me.cmbCF.Size = New System.Drawing.Size(280, 20)
        Me.cmbCF.TabIndex = 16
        Me.cmbCF.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmbAggiorna
        '
        Me.cmbAggiorna.Image = CType(resources.GetObject("cmbAggiorna.Image"), System.Drawing.Image)
        Me.cmbAggiorna.Location = New System.Drawing.Point(301, 17)
        Me.cmbAggiorna.Name = "cmbAggiorna"
        Me.cmbAggiorna.Size = New System.Drawing.Size(93, 28)
        Me.cmbAggiorna.TabIndex = 17
        Me.cmbAggiorna.Text = "Aggiorna"
        Me.cmbAggiorna.ToolTipText = "Aggiorna"
        Me.cmbAggiorna.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmbVerifica
        '
        Me.cmbVerifica.Image = CType(resources.GetObject("cmbVerifica.Image"), System.Drawing.Image)
        Me.cmbVerifica.Location = New System.Drawing.Point(400, 17)
        Me.cmbVerifica.Name = "cmbVerifica"
        Me.cmbVerifica.Size = New System.Drawing.Size(130, 28)
        Me.cmbVerifica.TabIndex = 18
        Me.cmbVerifica.Text = "Verifica"
        Me.cmbVerifica.ToolTipText = "Verifica"
        Me.cmbVerifica.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'rptcListaModelli
        '
        Me.rptcListaModelli.AllowColumnDrag = False
        Me.rptcListaModelli.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcListaModelli.AlternatingColors = True
        Me.rptcListaModelli.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.rptcListaModelli.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.rptcListaModelli.ColumnAutoResize = True
        Me.UiCommandManager1.SetContextMenu(Me.rptcListaModelli, Me.CDESTRO)
        rptcListaModelli_DesignTimeLayout.LayoutString = resources.GetString("rptcListaModelli_DesignTimeLayout.LayoutString")
        Me.rptcListaModelli.DesignTimeLayout = rptcListaModelli_DesignTimeLayout
        Me.rptcListaModelli.DynamicFiltering = True
        Me.rptcListaModelli.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.ToolbarEditing
        Me.rptcListaModelli.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcListaModelli.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcListaModelli.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaModelli.GroupByBoxVisible = False
        Me.rptcListaModelli.Hierarchical = True
        Me.rptcListaModelli.Location = New System.Drawing.Point(12, 51)
        Me.rptcListaModelli.Name = "rptcListaModelli"
        Me.rptcListaModelli.RecordNavigator = True
        Me.rptcListaModelli.Size = New System.Drawing.Size(1082, 656)
        Me.rptcListaModelli.TabIndex = 21
        Me.rptcListaModelli.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmdStampa
        '
        Me.cmdStampa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStampa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStampa.Image = CType(resources.GetObject("cmdStampa.Image"), System.Drawing.Image)
        Me.cmdStampa.Location = New System.Drawing.Point(960, 17)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(130, 28)
        Me.cmdStampa.TabIndex = 22
        Me.cmdStampa.Text = "Stampa elenco"
        Me.cmdStampa.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'printDocument
        '
        Me.printDocument.CardColumnsPerPage = 7
        Me.printDocument.ExpandFarColumn = False
        Me.printDocument.FitColumns = Janus.Windows.GridEX.FitColumnsMode.FitWithRowPreview
        Me.printDocument.GridEX = Me.rptcListaModelli
        Me.printDocument.PrintCellBackground = False
        '
        'UiCommandManager1
        '
        Me.UiCommandManager1.BottomRebar = Me.BottomRebar1
        Me.UiCommandManager1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.UiCommand1, Me.ELIMINAF})
        Me.UiCommandManager1.ContainerControl = Me
        Me.UiCommandManager1.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.CDESTRO})
        Me.UiCommandManager1.EditContextMenu.Key = ""
        Me.UiCommandManager1.Id = New System.Guid("fcf8fd77-38d1-4a7c-ad52-7528390efdc9")
        Me.UiCommandManager1.LeftRebar = Me.LeftRebar1
        Me.UiCommandManager1.RightRebar = Me.RightRebar1
        Me.UiCommandManager1.TopRebar = Me.TopRebar1
        '
        'CDESTRO
        '
        Me.CDESTRO.CommandManager = Me.UiCommandManager1
        Me.CDESTRO.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.UiCommand2})
        Me.CDESTRO.Key = "CDESTRO"
        '
        'UiCommand2
        '
        Me.UiCommand2.Key = "Esporta file XML"
        Me.UiCommand2.Name = "UiCommand2"
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.UiCommandManager1
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 729)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(1008, 0)
        '
        'UiCommand1
        '
        Me.UiCommand1.Key = "Esporta file XML"
        Me.UiCommand1.Name = "UiCommand1"
        Me.UiCommand1.Text = "Esporta file XML"
        '
        'ELIMINAF
        '
        Me.ELIMINAF.Key = "ELIMINAF"
        Me.ELIMINAF.Name = "ELIMINAF"
        Me.ELIMINAF.Text = "Riporta lo stato  a 'Comunicazioni da creare (XML)'"
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.UiCommandManager1
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 729)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.UiCommandManager1
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(1008, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 729)
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandManager = Me.UiCommandManager1
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(1105, 0)
        '
        'frmGestioneInvii
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1105, 729)
        Me.Controls.Add(Me.cmdStampa)
        Me.Controls.Add(Me.rptcListaModelli)
        Me.Controls.Add(Me.cmbVerifica)
        Me.Controls.Add(Me.cmbAggiorna)
        Me.Controls.Add(Me.cmbCF)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TopRebar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGestioneInvii"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Esito invii"
        CType(Me.rptcListaModelli, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CDESTRO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbCF As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents cmbAggiorna As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmbVerifica As Janus.Windows.EditControls.UIButton
    Friend WithEvents rptcListaModelli As Janus.Windows.GridEX.GridEX
    Friend WithEvents cmdStampa As Janus.Windows.EditControls.UIButton
    Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument
    Friend WithEvents UiCommandManager1 As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents UiCommand1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents CDESTRO As Janus.Windows.UI.CommandBars.UIContextMenu
    Friend WithEvents UiCommand2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ELIMINAF As Janus.Windows.UI.CommandBars.UICommand
End Class
