<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInvioTelematico
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbCF = New System.Windows.Forms.ComboBox()
        Me.lvComunicazioni = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.lblAttesa = New System.Windows.Forms.Label()
        Me.cmdCrea = New System.Windows.Forms.Button()
        Me.cmdFirma = New System.Windows.Forms.Button()
        Me.cmdInvia = New System.Windows.Forms.Button()
        Me.cmdEsporta = New System.Windows.Forms.Button()
        Me.cmdImportaFirmati = New System.Windows.Forms.Button()
        Me.cmdRiapri = New System.Windows.Forms.Button()
        Me.cmdOpzioni = New System.Windows.Forms.Button()
        Me.cmdChiudi = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Codice fiscale trasmittente:"
        '
        'cmbCF
        '
        Me.cmbCF.Location = New System.Drawing.Point(160, 12)
        Me.cmbCF.Name = "cmbCF"
        Me.cmbCF.Size = New System.Drawing.Size(200, 21)
        Me.cmbCF.TabIndex = 1
        '
        'lvComunicazioni
        '
        Me.lvComunicazioni.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvComunicazioni.CheckBoxes = True
        Me.lvComunicazioni.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lvComunicazioni.FullRowSelect = True
        Me.lvComunicazioni.HideSelection = False
        Me.lvComunicazioni.Location = New System.Drawing.Point(12, 42)
        Me.lvComunicazioni.Name = "lvComunicazioni"
        Me.lvComunicazioni.Size = New System.Drawing.Size(894, 366)
        Me.lvComunicazioni.TabIndex = 2
        Me.lvComunicazioni.View = System.Windows.Forms.View.Details
        Me.ColumnHeader1.Text = "ID"
        Me.ColumnHeader1.Width = 50
        Me.ColumnHeader2.Text = "Tipo"
        Me.ColumnHeader2.Width = 45
        Me.ColumnHeader3.Text = "Azienda"
        Me.ColumnHeader3.Width = 220
        Me.ColumnHeader4.Text = "Periodo"
        Me.ColumnHeader4.Width = 90
        Me.ColumnHeader5.Text = "Stato"
        Me.ColumnHeader5.Width = 80
        Me.ColumnHeader6.Text = "File XML"
        Me.ColumnHeader6.Width = 170
        Me.ColumnHeader7.Text = "File firmato"
        Me.ColumnHeader7.Width = 170
        '
        'lblAttesa
        '
        Me.lblAttesa.AutoSize = True
        Me.lblAttesa.ForeColor = System.Drawing.Color.Red
        Me.lblAttesa.Location = New System.Drawing.Point(380, 15)
        Me.lblAttesa.Name = "lblAttesa"
        Me.lblAttesa.TabIndex = 11
        Me.lblAttesa.Text = "Attendere..."
        Me.lblAttesa.Visible = False
        '
        'cmdCrea
        '
        Me.cmdCrea.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCrea.Location = New System.Drawing.Point(12, 420)
        Me.cmdCrea.Name = "cmdCrea"
        Me.cmdCrea.Size = New System.Drawing.Size(120, 27)
        Me.cmdCrea.TabIndex = 3
        Me.cmdCrea.Text = "Crea file XML"
        '
        'cmdFirma
        '
        Me.cmdFirma.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdFirma.Location = New System.Drawing.Point(138, 420)
        Me.cmdFirma.Name = "cmdFirma"
        Me.cmdFirma.Size = New System.Drawing.Size(90, 27)
        Me.cmdFirma.TabIndex = 4
        Me.cmdFirma.Text = "Firma"
        '
        'cmdInvia
        '
        Me.cmdInvia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdInvia.Location = New System.Drawing.Point(234, 420)
        Me.cmdInvia.Name = "cmdInvia"
        Me.cmdInvia.Size = New System.Drawing.Size(90, 27)
        Me.cmdInvia.TabIndex = 5
        Me.cmdInvia.Text = "Invia"
        '
        'cmdEsporta
        '
        Me.cmdEsporta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEsporta.Location = New System.Drawing.Point(330, 420)
        Me.cmdEsporta.Name = "cmdEsporta"
        Me.cmdEsporta.Size = New System.Drawing.Size(90, 27)
        Me.cmdEsporta.TabIndex = 6
        Me.cmdEsporta.Text = "Esporta XML"
        '
        'cmdImportaFirmati
        '
        Me.cmdImportaFirmati.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdImportaFirmati.Location = New System.Drawing.Point(426, 420)
        Me.cmdImportaFirmati.Name = "cmdImportaFirmati"
        Me.cmdImportaFirmati.Size = New System.Drawing.Size(120, 27)
        Me.cmdImportaFirmati.TabIndex = 7
        Me.cmdImportaFirmati.Text = "Importa firmati"
        '
        'cmdRiapri
        '
        Me.cmdRiapri.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRiapri.Location = New System.Drawing.Point(552, 420)
        Me.cmdRiapri.Name = "cmdRiapri"
        Me.cmdRiapri.Size = New System.Drawing.Size(120, 27)
        Me.cmdRiapri.TabIndex = 8
        Me.cmdRiapri.Text = "Riporta a 'da creare'"
        '
        'cmdOpzioni
        '
        Me.cmdOpzioni.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOpzioni.Location = New System.Drawing.Point(678, 420)
        Me.cmdOpzioni.Name = "cmdOpzioni"
        Me.cmdOpzioni.Size = New System.Drawing.Size(120, 27)
        Me.cmdOpzioni.TabIndex = 9
        Me.cmdOpzioni.Text = "Opzioni di firma"
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdChiudi.Location = New System.Drawing.Point(804, 420)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(90, 27)
        Me.cmdChiudi.TabIndex = 10
        Me.cmdChiudi.Text = "Chiudi"
        '
        'frmInvioTelematico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(918, 459)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbCF)
        Me.Controls.Add(Me.lvComunicazioni)
        Me.Controls.Add(Me.lblAttesa)
        Me.Controls.Add(Me.cmdCrea)
        Me.Controls.Add(Me.cmdFirma)
        Me.Controls.Add(Me.cmdInvia)
        Me.Controls.Add(Me.cmdEsporta)
        Me.Controls.Add(Me.cmdImportaFirmati)
        Me.Controls.Add(Me.cmdRiapri)
        Me.Controls.Add(Me.cmdOpzioni)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Name = "frmInvioTelematico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Creazione, firma e invio file XML"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbCF As System.Windows.Forms.ComboBox
    Friend WithEvents lvComunicazioni As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblAttesa As System.Windows.Forms.Label
    Friend WithEvents cmdCrea As System.Windows.Forms.Button
    Friend WithEvents cmdFirma As System.Windows.Forms.Button
    Friend WithEvents cmdInvia As System.Windows.Forms.Button
    Friend WithEvents cmdEsporta As System.Windows.Forms.Button
    Friend WithEvents cmdImportaFirmati As System.Windows.Forms.Button
    Friend WithEvents cmdRiapri As System.Windows.Forms.Button
    Friend WithEvents cmdOpzioni As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
End Class
