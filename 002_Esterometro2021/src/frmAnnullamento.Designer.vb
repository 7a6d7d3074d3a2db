<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnnullamento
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
        Me.components = New System.ComponentModel.Container()
        Dim rptcListaP7M_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnnullamento))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.rptcListaP7M = New Janus.Windows.GridEX.GridEX()
        Me.lblAttesa = New System.Windows.Forms.Label()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.smallImageListStandard = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdInvia = New Janus.Windows.EditControls.UIButton()
        Me.lblTest = New System.Windows.Forms.Label()
        Me.cmdImportFirmati = New Janus.Windows.EditControls.UIButton()
        Me.cmdEsporta = New Janus.Windows.EditControls.UIButton()
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument()
        Me.FolderBrowserDialogFileTelematico = New System.Windows.Forms.FolderBrowserDialog()
        Me.MDESTRO = New Janus.Windows.UI.CommandBars.UIContextMenu()
        Me.uiCommandManagerStandard = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar1 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.File1 = New Janus.Windows.UI.CommandBars.UICommand("File")
        Me.File = New Janus.Windows.UI.CommandBars.UICommand("File")
        Me.UiCommand1 = New Janus.Windows.UI.CommandBars.UICommand("Opzioni di firma")
        Me.UiCommand2 = New Janus.Windows.UI.CommandBars.UICommand("Opzioni di firma")
        Me.ELIMINAF = New Janus.Windows.UI.CommandBars.UICommand("ELIMINAF")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.ELIMINAF1 = New Janus.Windows.UI.CommandBars.UICommand("ELIMINAF")
        Me.lblCF = New System.Windows.Forms.Label()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.rptcListaP7M, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MDESTRO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiCommandManagerStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(166, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Codice fiscale soggetto che invia:"
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.Controls.Add(Me.rptcListaP7M)
        Me.UiGroupBox1.Controls.Add(Me.lblAttesa)
        Me.UiGroupBox1.Location = New System.Drawing.Point(3, 51)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(888, 120)
        Me.UiGroupBox1.TabIndex = 13
        Me.UiGroupBox1.Text = "Dichiarazioni disponibili"
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'rptcListaP7M
        '
        Me.rptcListaP7M.AccessibleRole = System.Windows.Forms.AccessibleRole.Document
        Me.rptcListaP7M.AllowColumnDrag = False
        Me.rptcListaP7M.AlternatingColors = True
        Me.rptcListaP7M.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.rptcListaP7M.ColumnAutoResize = True
        Me.uiCommandManagerStandard.SetContextMenu(Me.rptcListaP7M, Me.MDESTRO)
        rptcListaP7M_DesignTimeLayout.LayoutString = resources.GetString("rptcListaP7M_DesignTimeLayout.LayoutString")
        Me.rptcListaP7M.DesignTimeLayout = rptcListaP7M_DesignTimeLayout
        Me.rptcListaP7M.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rptcListaP7M.DynamicFiltering = True
        Me.rptcListaP7M.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.MoveToNewRow
        Me.rptcListaP7M.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcListaP7M.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcListaP7M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaP7M.GroupByBoxVisible = False
        Me.rptcListaP7M.Location = New System.Drawing.Point(3, 16)
        Me.rptcListaP7M.Name = "rptcListaP7M"
        Me.rptcListaP7M.RecordNavigator = True
        Me.rptcListaP7M.SettingsKey = "rptcListaModelli"
        Me.rptcListaP7M.Size = New System.Drawing.Size(882, 101)
        Me.rptcListaP7M.TabIndex = 9
        Me.rptcListaP7M.UseCompatibleTextRendering = True
        Me.rptcListaP7M.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblAttesa
        '
        Me.lblAttesa.AutoSize = True
        Me.lblAttesa.Location = New System.Drawing.Point(286, -16)
        Me.lblAttesa.Name = "lblAttesa"
        Me.lblAttesa.Size = New System.Drawing.Size(171, 13)
        Me.lblAttesa.TabIndex = 7
        Me.lblAttesa.Text = "Creazione file in corso. Attendere..."
        Me.lblAttesa.Visible = False
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        '
        'smallImageListStandard
        '
        Me.smallImageListStandard.ImageStream = CType(resources.GetObject("smallImageListStandard.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.smallImageListStandard.TransparentColor = System.Drawing.Color.Transparent
        Me.smallImageListStandard.Images.SetKeyName(0, "invio.jpg")
        Me.smallImageListStandard.Images.SetKeyName(1, "pen tool.ico")
        Me.smallImageListStandard.Images.SetKeyName(2, "tick.ico")
        Me.smallImageListStandard.Images.SetKeyName(3, "undo.ico")
        '
        'cmdInvia
        '
        Me.cmdInvia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdInvia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInvia.ImageIndex = 0
        Me.cmdInvia.ImageList = Me.smallImageListStandard
        Me.cmdInvia.Location = New System.Drawing.Point(729, 186)
        Me.cmdInvia.Name = "cmdInvia"
        Me.cmdInvia.Size = New System.Drawing.Size(154, 28)
        Me.cmdInvia.TabIndex = 18
        Me.cmdInvia.Text = "Crea file XML"
        Me.cmdInvia.ToolTipText = "Crea file XML"
        Me.cmdInvia.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'lblTest
        '
        Me.lblTest.AutoSize = True
        Me.lblTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTest.Location = New System.Drawing.Point(229, 5)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Size = New System.Drawing.Size(150, 17)
        Me.lblTest.TabIndex = 19
        Me.lblTest.Text = "AMBIENTE DI TEST"
        Me.lblTest.Visible = False
        '
        'cmdImportFirmati
        '
        Me.cmdImportFirmati.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImportFirmati.Enabled = False
        Me.cmdImportFirmati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportFirmati.Image = CType(resources.GetObject("cmdImportFirmati.Image"), System.Drawing.Image)
        Me.cmdImportFirmati.Location = New System.Drawing.Point(561, 186)
        Me.cmdImportFirmati.Name = "cmdImportFirmati"
        Me.cmdImportFirmati.Size = New System.Drawing.Size(123, 28)
        Me.cmdImportFirmati.TabIndex = 24
        Me.cmdImportFirmati.Text = "Importa file firmati"
        Me.cmdImportFirmati.ToolTipText = "Importa file firmati"
        Me.cmdImportFirmati.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'cmdEsporta
        '
        Me.cmdEsporta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEsporta.Enabled = False
        Me.cmdEsporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEsporta.Image = CType(resources.GetObject("cmdEsporta.Image"), System.Drawing.Image)
        Me.cmdEsporta.Location = New System.Drawing.Point(17, 187)
        Me.cmdEsporta.Name = "cmdEsporta"
        Me.cmdEsporta.Size = New System.Drawing.Size(138, 28)
        Me.cmdEsporta.TabIndex = 23
        Me.cmdEsporta.Text = "Esporta file XML"
        Me.cmdEsporta.ToolTipText = "Esporta file XML"
        Me.cmdEsporta.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'printDocument
        '
        Me.printDocument.CardColumnsPerPage = 7
        Me.printDocument.ExpandFarColumn = False
        Me.printDocument.FitColumns = Janus.Windows.GridEX.FitColumnsMode.SizingColumns
        Me.printDocument.PrintCellBackground = False
        '
        'FolderBrowserDialogFileTelematico
        '
        Me.FolderBrowserDialogFileTelematico.Description = "Cartella destinazione file XML"
        '
        'MDESTRO
        '
        Me.MDESTRO.CommandManager = Me.uiCommandManagerStandard
        Me.MDESTRO.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.ELIMINAF1})
        Me.MDESTRO.Key = "MDESTRO"
        '
        'uiCommandManagerStandard
        '
        Me.uiCommandManagerStandard.BottomRebar = Me.BottomRebar1
        Me.uiCommandManagerStandard.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><AddRemoveButtons>A" &
    "ggiungi Rimuovi bottoni</AddRemoveButtons></LocalizableData>"
        Me.uiCommandManagerStandard.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1})
        Me.uiCommandManagerStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.File, Me.UiCommand2, Me.ELIMINAF})
        Me.uiCommandManagerStandard.ContainerControl = Me
        Me.uiCommandManagerStandard.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.MDESTRO})
        Me.uiCommandManagerStandard.EditContextMenu.Key = ""
        Me.uiCommandManagerStandard.Id = New System.Guid("a954a9b9-f7a5-4b1d-b682-7a2f90c2b978")
        Me.uiCommandManagerStandard.LeftRebar = Me.LeftRebar1
        Me.uiCommandManagerStandard.RightRebar = Me.RightRebar1
        Me.uiCommandManagerStandard.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.uiCommandManagerStandard.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.uiCommandManagerStandard.TopRebar = Me.TopRebar1
        Me.uiCommandManagerStandard.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.uiCommandManagerStandard
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'UiCommandBar1
        '
        Me.UiCommandBar1.CommandBarType = Janus.Windows.UI.CommandBars.CommandBarType.MenuBar
        Me.UiCommandBar1.CommandManager = Me.uiCommandManagerStandard
        Me.UiCommandBar1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.File1})
        Me.UiCommandBar1.Key = "CommandBarMenu"
        Me.UiCommandBar1.Location = New System.Drawing.Point(0, 0)
        Me.UiCommandBar1.Name = "UiCommandBar1"
        Me.UiCommandBar1.RowIndex = 0
        Me.UiCommandBar1.Size = New System.Drawing.Size(895, 22)
        Me.UiCommandBar1.Text = "CommandBarMenu"
        '
        'File1
        '
        Me.File1.Key = "File"
        Me.File1.Name = "File1"
        '
        'File
        '
        Me.File.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.UiCommand1})
        Me.File.Key = "File"
        Me.File.Name = "File"
        Me.File.Text = "&File"
        '
        'UiCommand1
        '
        Me.UiCommand1.Key = "Opzioni di firma"
        Me.UiCommand1.Name = "UiCommand1"
        '
        'UiCommand2
        '
        Me.UiCommand2.Key = "Opzioni di firma"
        Me.UiCommand2.Name = "UiCommand2"
        Me.UiCommand2.Text = "Opzioni di firma"
        '
        'ELIMINAF
        '
        Me.ELIMINAF.Key = "ELIMINAF"
        Me.ELIMINAF.Name = "ELIMINAF"
        Me.ELIMINAF.Text = "Riporta lo stato  a 'Comunicazioni da creare (XML)'"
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
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1})
        Me.TopRebar1.CommandManager = Me.uiCommandManagerStandard
        Me.TopRebar1.Controls.Add(Me.UiCommandBar1)
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(895, 22)
        '
        'ELIMINAF1
        '
        Me.ELIMINAF1.Key = "ELIMINAF"
        Me.ELIMINAF1.Name = "ELIMINAF1"
        '
        'lblCF
        '
        Me.lblCF.AutoSize = True
        Me.lblCF.Location = New System.Drawing.Point(186, 35)
        Me.lblCF.Name = "lblCF"
        Me.lblCF.Size = New System.Drawing.Size(161, 13)
        Me.lblCF.TabIndex = 25
        Me.lblCF.Text = "XXXXXXXXXXXXXXXXXXXXXX"
        '
        'frmAnnullamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(895, 227)
        Me.Controls.Add(Me.lblCF)
        Me.Controls.Add(Me.cmdImportFirmati)
        Me.Controls.Add(Me.cmdEsporta)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.cmdInvia)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Controls.Add(Me.TopRebar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAnnullamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Annullamento"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        CType(Me.rptcListaP7M, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MDESTRO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiCommandManagerStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label3 As Label
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblAttesa As Label
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents smallImageListStandard As ImageList
    Friend WithEvents cmdInvia As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblTest As Label
    Friend WithEvents cmdImportFirmati As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdEsporta As Janus.Windows.EditControls.UIButton
    Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument
    Friend WithEvents FolderBrowserDialogFileTelematico As FolderBrowserDialog
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents uiCommandManagerStandard As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents MDESTRO As Janus.Windows.UI.CommandBars.UIContextMenu
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents UiCommandBar1 As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents File1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents File As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ELIMINAF As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ELIMINAF1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents rptcListaP7M As Janus.Windows.GridEX.GridEX
    Friend WithEvents lblCF As Label
End Class
