<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTabellaStatiEsteri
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim rptcListaTabella_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTabellaStatiEsteri))
        Me.uiCommandManagerStandard = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBarMenu = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.File1 = New Janus.Windows.UI.CommandBars.UICommand("File")
        Me.UiCommandBarBottoni = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.cmdSalva2 = New Janus.Windows.UI.CommandBars.UICommand("cmdSalva")
        Me.cmdAnnulla2 = New Janus.Windows.UI.CommandBars.UICommand("cmdAnnulla")
        Me.cmdElimina2 = New Janus.Windows.UI.CommandBars.UICommand("cmdElimina")
        Me.cmdStampa2 = New Janus.Windows.UI.CommandBars.UICommand("cmdStampa")
        Me.File = New Janus.Windows.UI.CommandBars.UICommand("File")
        Me.cmdSalva1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSalva")
        Me.cmdAnnulla1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAnnulla")
        Me.cmdElimina1 = New Janus.Windows.UI.CommandBars.UICommand("cmdElimina")
        Me.cmdStampa1 = New Janus.Windows.UI.CommandBars.UICommand("cmdStampa")
        Me.cmdSalva = New Janus.Windows.UI.CommandBars.UICommand("cmdSalva")
        Me.cmdAnnulla = New Janus.Windows.UI.CommandBars.UICommand("cmdAnnulla")
        Me.cmdElimina = New Janus.Windows.UI.CommandBars.UICommand("cmdElimina")
        Me.cmdStampa = New Janus.Windows.UI.CommandBars.UICommand("cmdStampa")
        Me.smallImageListStandard = New System.Windows.Forms.ImageList(Me.components)
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument()
        Me.rptcListaTabella = New Janus.Windows.GridEX.GridEX()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSIGLA = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSTATO = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtSIGLAESTESA = New Janus.Windows.GridEX.EditControls.EditBox()
        CType(Me.uiCommandManagerStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBarMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBarBottoni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.rptcListaTabella, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'uiCommandManagerStandard
        '
        Me.uiCommandManagerStandard.BottomRebar = Me.BottomRebar1
        Me.uiCommandManagerStandard.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBarMenu, Me.UiCommandBarBottoni})
        Me.uiCommandManagerStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.File, Me.cmdSalva, Me.cmdAnnulla, Me.cmdElimina, Me.cmdStampa})
        Me.uiCommandManagerStandard.ContainerControl = Me
        Me.uiCommandManagerStandard.EditContextMenu.Key = ""
        Me.uiCommandManagerStandard.Id = New System.Guid("a954a9b9-f7a5-4b1d-b682-7a2f90c2b978")
        Me.uiCommandManagerStandard.ImageList = Me.smallImageListStandard
        Me.uiCommandManagerStandard.LeftRebar = Me.LeftRebar1
        Me.uiCommandManagerStandard.RightRebar = Me.RightRebar1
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
        Me.UiCommandBarMenu.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.File1})
        Me.UiCommandBarMenu.Key = "Menu"
        Me.UiCommandBarMenu.Location = New System.Drawing.Point(0, 0)
        Me.UiCommandBarMenu.Name = "UiCommandBarMenu"
        Me.UiCommandBarMenu.RowIndex = 0
        Me.UiCommandBarMenu.Size = New System.Drawing.Size(576, 22)
        Me.UiCommandBarMenu.Text = "Menu"
        Me.UiCommandBarMenu.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'File1
        '
        Me.File1.Key = "File"
        Me.File1.Name = "File1"
        '
        'UiCommandBarBottoni
        '
        Me.UiCommandBarBottoni.AllowClose = Janus.Windows.UI.InheritableBoolean.[False]
        Me.UiCommandBarBottoni.CommandManager = Me.uiCommandManagerStandard
        Me.UiCommandBarBottoni.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSalva2, Me.cmdAnnulla2, Me.cmdElimina2, Me.cmdStampa2})
        Me.UiCommandBarBottoni.CommandsStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageAndText
        Me.UiCommandBarBottoni.Key = "Bottoni"
        Me.UiCommandBarBottoni.Location = New System.Drawing.Point(0, 22)
        Me.UiCommandBarBottoni.Name = "UiCommandBarBottoni"
        Me.UiCommandBarBottoni.RowIndex = 1
        Me.UiCommandBarBottoni.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.[False]
        Me.UiCommandBarBottoni.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.[False]
        Me.UiCommandBarBottoni.Size = New System.Drawing.Size(277, 28)
        Me.UiCommandBarBottoni.Text = "Bottoni"
        Me.UiCommandBarBottoni.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdSalva2
        '
        Me.cmdSalva2.Key = "cmdSalva"
        Me.cmdSalva2.Name = "cmdSalva2"
        Me.cmdSalva2.ToolTipText = "Salva"
        '
        'cmdAnnulla2
        '
        Me.cmdAnnulla2.Key = "cmdAnnulla"
        Me.cmdAnnulla2.Name = "cmdAnnulla2"
        Me.cmdAnnulla2.ToolTipText = "Annulla"
        '
        'cmdElimina2
        '
        Me.cmdElimina2.Key = "cmdElimina"
        Me.cmdElimina2.Name = "cmdElimina2"
        Me.cmdElimina2.ToolTipText = "Elimina"
        '
        'cmdStampa2
        '
        Me.cmdStampa2.Key = "cmdStampa"
        Me.cmdStampa2.Name = "cmdStampa2"
        Me.cmdStampa2.ToolTipText = "Stampa"
        '
        'File
        '
        Me.File.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSalva1, Me.cmdAnnulla1, Me.cmdElimina1, Me.cmdStampa1})
        Me.File.CommandType = Janus.Windows.UI.CommandBars.CommandType.Container
        Me.File.Key = "File"
        Me.File.Name = "File"
        Me.File.Text = "&File"
        '
        'cmdSalva1
        '
        Me.cmdSalva1.Key = "cmdSalva"
        Me.cmdSalva1.Name = "cmdSalva1"
        '
        'cmdAnnulla1
        '
        Me.cmdAnnulla1.Key = "cmdAnnulla"
        Me.cmdAnnulla1.Name = "cmdAnnulla1"
        '
        'cmdElimina1
        '
        Me.cmdElimina1.Key = "cmdElimina"
        Me.cmdElimina1.Name = "cmdElimina1"
        '
        'cmdStampa1
        '
        Me.cmdStampa1.Key = "cmdStampa"
        Me.cmdStampa1.Name = "cmdStampa1"
        '
        'cmdSalva
        '
        Me.cmdSalva.ImageIndex = 0
        Me.cmdSalva.Key = "cmdSalva"
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.cmdSalva.Text = "&Salva"
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.ImageIndex = 1
        Me.cmdAnnulla.Key = "cmdAnnulla"
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Text = "&Annulla"
        '
        'cmdElimina
        '
        Me.cmdElimina.ImageIndex = 2
        Me.cmdElimina.Key = "cmdElimina"
        Me.cmdElimina.Name = "cmdElimina"
        Me.cmdElimina.Text = "&Elimina"
        '
        'cmdStampa
        '
        Me.cmdStampa.ImageIndex = 3
        Me.cmdStampa.Key = "cmdStampa"
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Text = "&Stampa"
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
        Me.TopRebar1.Size = New System.Drawing.Size(576, 50)
        Me.TopRebar1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'printDocument
        '
        Me.printDocument.CardColumnsPerPage = 1
        Me.printDocument.FitColumns = Janus.Windows.GridEX.FitColumnsMode.SizingColumns
        Me.printDocument.GridEX = Me.rptcListaTabella
        Me.printDocument.PrintCellBackground = False
        '
        'rptcListaTabella
        '
        Me.rptcListaTabella.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcListaTabella.AlternatingColors = True
        Me.rptcListaTabella.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rptcListaTabella.ColumnAutoResize = True
        rptcListaTabella_DesignTimeLayout.LayoutString = resources.GetString("rptcListaTabella_DesignTimeLayout.LayoutString")
        Me.rptcListaTabella.DesignTimeLayout = rptcListaTabella_DesignTimeLayout
        Me.rptcListaTabella.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcListaTabella.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaTabella.GroupByBoxVisible = False
        Me.rptcListaTabella.Location = New System.Drawing.Point(8, 153)
        Me.rptcListaTabella.Name = "rptcListaTabella"
        Me.rptcListaTabella.RecordNavigator = True
        Me.rptcListaTabella.SettingsKey = "rptcListaTabella"
        Me.rptcListaTabella.Size = New System.Drawing.Size(556, 291)
        Me.rptcListaTabella.TabIndex = 1
        Me.rptcListaTabella.UseCompatibleTextRendering = True
        Me.rptcListaTabella.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox2.Controls.Add(Me.Label4)
        Me.UiGroupBox2.Controls.Add(Me.txtSIGLA)
        Me.UiGroupBox2.Controls.Add(Me.Label2)
        Me.UiGroupBox2.Controls.Add(Me.Label1)
        Me.UiGroupBox2.Controls.Add(Me.txtSTATO)
        Me.UiGroupBox2.Controls.Add(Me.txtSIGLAESTESA)
        Me.UiGroupBox2.Location = New System.Drawing.Point(8, 56)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(556, 91)
        Me.UiGroupBox2.TabIndex = 0
        Me.UiGroupBox2.Text = "Stato Estero"
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(123, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Sigla:"
        '
        'txtSIGLA
        '
        Me.txtSIGLA.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSIGLA.Location = New System.Drawing.Point(162, 19)
        Me.txtSIGLA.MaxLength = 2
        Me.txtSIGLA.Name = "txtSIGLA"
        Me.txtSIGLA.Size = New System.Drawing.Size(25, 20)
        Me.txtSIGLA.TabIndex = 11
        Me.txtSIGLA.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Stato:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sigla estesa :"
        '
        'txtSTATO
        '
        Me.txtSTATO.Location = New System.Drawing.Point(82, 45)
        Me.txtSTATO.MaxLength = 100
        Me.txtSTATO.Multiline = True
        Me.txtSTATO.Name = "txtSTATO"
        Me.txtSTATO.Size = New System.Drawing.Size(461, 34)
        Me.txtSTATO.TabIndex = 3
        Me.txtSTATO.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtSIGLAESTESA
        '
        Me.txtSIGLAESTESA.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSIGLAESTESA.Location = New System.Drawing.Point(82, 19)
        Me.txtSIGLAESTESA.MaxLength = 3
        Me.txtSIGLAESTESA.Name = "txtSIGLAESTESA"
        Me.txtSIGLAESTESA.Size = New System.Drawing.Size(35, 20)
        Me.txtSIGLAESTESA.TabIndex = 1
        Me.txtSIGLAESTESA.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'frmTabellaStatiEsteri
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(576, 456)
        Me.Controls.Add(Me.UiGroupBox2)
        Me.Controls.Add(Me.rptcListaTabella)
        Me.Controls.Add(Me.TopRebar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTabellaStatiEsteri"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stati Esteri"
        CType(Me.uiCommandManagerStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBarMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBarBottoni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.rptcListaTabella, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.UiGroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents uiCommandManagerStandard As Janus.Windows.UI.CommandBars.UICommandManager
	Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
	Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
	Friend WithEvents smallImageListStandard As System.Windows.Forms.ImageList
	Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
	Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
	Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument
	Friend WithEvents UiCommandBarMenu As Janus.Windows.UI.CommandBars.UICommandBar
	Friend WithEvents File1 As Janus.Windows.UI.CommandBars.UICommand
	Friend WithEvents UiCommandBarBottoni As Janus.Windows.UI.CommandBars.UICommandBar
	Friend WithEvents cmdSalva2 As Janus.Windows.UI.CommandBars.UICommand
	Friend WithEvents cmdAnnulla2 As Janus.Windows.UI.CommandBars.UICommand
	Friend WithEvents cmdElimina2 As Janus.Windows.UI.CommandBars.UICommand
	Friend WithEvents cmdStampa2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents File As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSalva1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdAnnulla1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdElimina1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdStampa1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSalva As Janus.Windows.UI.CommandBars.UICommand
	Friend WithEvents cmdAnnulla As Janus.Windows.UI.CommandBars.UICommand
	Friend WithEvents cmdElimina As Janus.Windows.UI.CommandBars.UICommand
	Friend WithEvents cmdStampa As Janus.Windows.UI.CommandBars.UICommand
	Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents txtSTATO As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents txtSIGLAESTESA As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents rptcListaTabella As Janus.Windows.GridEX.GridEX
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSIGLA As Janus.Windows.GridEX.EditControls.EditBox
End Class
