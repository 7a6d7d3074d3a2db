<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpzioni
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
        Me.lblDike = New System.Windows.Forms.Label()
        Me.txtDike = New System.Windows.Forms.TextBox()
        Me.cmdSfogliaDike = New System.Windows.Forms.Button()
        Me.lblAruba = New System.Windows.Forms.Label()
        Me.txtAruba = New System.Windows.Forms.TextBox()
        Me.cmdSfogliaAruba = New System.Windows.Forms.Button()
        Me.lblFileProtector = New System.Windows.Forms.Label()
        Me.txtFileProtector = New System.Windows.Forms.TextBox()
        Me.cmdSfogliaFileProtector = New System.Windows.Forms.Button()
        Me.lblFirmaCerta = New System.Windows.Forms.Label()
        Me.txtFirmaCerta = New System.Windows.Forms.TextBox()
        Me.cmdSfogliaFirmaCerta = New System.Windows.Forms.Button()
        Me.lblAltro = New System.Windows.Forms.Label()
        Me.txtAltro = New System.Windows.Forms.TextBox()
        Me.cmdSfogliaAltro = New System.Windows.Forms.Button()
        Me.chkEntratelMF = New System.Windows.Forms.CheckBox()
        Me.chkNoPin = New System.Windows.Forms.CheckBox()
        Me.chkMarca = New System.Windows.Forms.CheckBox()
        Me.cmdDike6 = New System.Windows.Forms.Button()
        Me.cmdSalva = New System.Windows.Forms.Button()
        Me.cmdAnnulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblDike
        '
        Me.lblDike.AutoSize = True
        Me.lblDike.Location = New System.Drawing.Point(12, 18)
        Me.lblDike.Name = "lblDike"
        Me.lblDike.Text = "Dike (GoSign):"
        '
        'txtDike
        '
        Me.txtDike.Location = New System.Drawing.Point(110, 15)
        Me.txtDike.Name = "txtDike"
        Me.txtDike.Size = New System.Drawing.Size(330, 20)
        Me.txtDike.TabIndex = 0
        '
        'cmdSfogliaDike
        '
        Me.cmdSfogliaDike.Location = New System.Drawing.Point(446, 14)
        Me.cmdSfogliaDike.Name = "cmdSfogliaDike"
        Me.cmdSfogliaDike.Size = New System.Drawing.Size(30, 22)
        Me.cmdSfogliaDike.TabIndex = 1
        Me.cmdSfogliaDike.Tag = Me.txtDike
        Me.cmdSfogliaDike.Text = "..."
        '
        'lblAruba
        '
        Me.lblAruba.AutoSize = True
        Me.lblAruba.Location = New System.Drawing.Point(12, 46)
        Me.lblAruba.Name = "lblAruba"
        Me.lblAruba.Text = "ArubaSign:"
        '
        'txtAruba
        '
        Me.txtAruba.Location = New System.Drawing.Point(110, 43)
        Me.txtAruba.Name = "txtAruba"
        Me.txtAruba.Size = New System.Drawing.Size(330, 20)
        Me.txtAruba.TabIndex = 2
        '
        'cmdSfogliaAruba
        '
        Me.cmdSfogliaAruba.Location = New System.Drawing.Point(446, 42)
        Me.cmdSfogliaAruba.Name = "cmdSfogliaAruba"
        Me.cmdSfogliaAruba.Size = New System.Drawing.Size(30, 22)
        Me.cmdSfogliaAruba.TabIndex = 3
        Me.cmdSfogliaAruba.Tag = Me.txtAruba
        Me.cmdSfogliaAruba.Text = "..."
        '
        'lblFileProtector
        '
        Me.lblFileProtector.AutoSize = True
        Me.lblFileProtector.Location = New System.Drawing.Point(12, 74)
        Me.lblFileProtector.Name = "lblFileProtector"
        Me.lblFileProtector.Text = "FileProtector:"
        '
        'txtFileProtector
        '
        Me.txtFileProtector.Location = New System.Drawing.Point(110, 71)
        Me.txtFileProtector.Name = "txtFileProtector"
        Me.txtFileProtector.Size = New System.Drawing.Size(330, 20)
        Me.txtFileProtector.TabIndex = 4
        '
        'cmdSfogliaFileProtector
        '
        Me.cmdSfogliaFileProtector.Location = New System.Drawing.Point(446, 70)
        Me.cmdSfogliaFileProtector.Name = "cmdSfogliaFileProtector"
        Me.cmdSfogliaFileProtector.Size = New System.Drawing.Size(30, 22)
        Me.cmdSfogliaFileProtector.TabIndex = 5
        Me.cmdSfogliaFileProtector.Tag = Me.txtFileProtector
        Me.cmdSfogliaFileProtector.Text = "..."
        '
        'lblFirmaCerta
        '
        Me.lblFirmaCerta.AutoSize = True
        Me.lblFirmaCerta.Location = New System.Drawing.Point(12, 102)
        Me.lblFirmaCerta.Name = "lblFirmaCerta"
        Me.lblFirmaCerta.Text = "FirmaCerta:"
        '
        'txtFirmaCerta
        '
        Me.txtFirmaCerta.Location = New System.Drawing.Point(110, 99)
        Me.txtFirmaCerta.Name = "txtFirmaCerta"
        Me.txtFirmaCerta.Size = New System.Drawing.Size(330, 20)
        Me.txtFirmaCerta.TabIndex = 6
        '
        'cmdSfogliaFirmaCerta
        '
        Me.cmdSfogliaFirmaCerta.Location = New System.Drawing.Point(446, 98)
        Me.cmdSfogliaFirmaCerta.Name = "cmdSfogliaFirmaCerta"
        Me.cmdSfogliaFirmaCerta.Size = New System.Drawing.Size(30, 22)
        Me.cmdSfogliaFirmaCerta.TabIndex = 7
        Me.cmdSfogliaFirmaCerta.Tag = Me.txtFirmaCerta
        Me.cmdSfogliaFirmaCerta.Text = "..."
        '
        'lblAltro
        '
        Me.lblAltro.AutoSize = True
        Me.lblAltro.Location = New System.Drawing.Point(12, 130)
        Me.lblAltro.Name = "lblAltro"
        Me.lblAltro.Text = "Altro programma:"
        '
        'txtAltro
        '
        Me.txtAltro.Location = New System.Drawing.Point(110, 127)
        Me.txtAltro.Name = "txtAltro"
        Me.txtAltro.Size = New System.Drawing.Size(330, 20)
        Me.txtAltro.TabIndex = 8
        '
        'cmdSfogliaAltro
        '
        Me.cmdSfogliaAltro.Location = New System.Drawing.Point(446, 126)
        Me.cmdSfogliaAltro.Name = "cmdSfogliaAltro"
        Me.cmdSfogliaAltro.Size = New System.Drawing.Size(30, 22)
        Me.cmdSfogliaAltro.TabIndex = 9
        Me.cmdSfogliaAltro.Tag = Me.txtAltro
        Me.cmdSfogliaAltro.Text = "..."
        '
        'chkEntratelMF
        '
        Me.chkEntratelMF.AutoSize = True
        Me.chkEntratelMF.Location = New System.Drawing.Point(110, 155)
        Me.chkEntratelMF.Name = "chkEntratelMF"
        Me.chkEntratelMF.TabIndex = 10
        Me.chkEntratelMF.Text = "Firma con Entratel-Multifile"
        '
        'chkNoPin
        '
        Me.chkNoPin.AutoSize = True
        Me.chkNoPin.Location = New System.Drawing.Point(110, 178)
        Me.chkNoPin.Name = "chkNoPin"
        Me.chkNoPin.TabIndex = 11
        Me.chkNoPin.Text = "Firma senza PIN"
        '
        'chkMarca
        '
        Me.chkMarca.AutoSize = True
        Me.chkMarca.Location = New System.Drawing.Point(110, 201)
        Me.chkMarca.Name = "chkMarca"
        Me.chkMarca.TabIndex = 12
        Me.chkMarca.Text = "Marca temporale"
        '
        'cmdDike6
        '
        Me.cmdDike6.Location = New System.Drawing.Point(12, 234)
        Me.cmdDike6.Name = "cmdDike6"
        Me.cmdDike6.Size = New System.Drawing.Size(110, 25)
        Me.cmdDike6.TabIndex = 13
        Me.cmdDike6.Text = "Opzioni Dike..."
        '
        'cmdSalva
        '
        Me.cmdSalva.Location = New System.Drawing.Point(320, 234)
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Size = New System.Drawing.Size(75, 25)
        Me.cmdSalva.TabIndex = 14
        Me.cmdSalva.Text = "Salva"
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.Location = New System.Drawing.Point(401, 234)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(75, 25)
        Me.cmdAnnulla.TabIndex = 15
        Me.cmdAnnulla.Text = "Annulla"
        '
        'frmOpzioni
        '
        Me.AcceptButton = Me.cmdSalva
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAnnulla
        Me.ClientSize = New System.Drawing.Size(488, 271)
        Me.Controls.Add(Me.lblDike)
        Me.Controls.Add(Me.txtDike)
        Me.Controls.Add(Me.cmdSfogliaDike)
        Me.Controls.Add(Me.lblAruba)
        Me.Controls.Add(Me.txtAruba)
        Me.Controls.Add(Me.cmdSfogliaAruba)
        Me.Controls.Add(Me.lblFileProtector)
        Me.Controls.Add(Me.txtFileProtector)
        Me.Controls.Add(Me.cmdSfogliaFileProtector)
        Me.Controls.Add(Me.lblFirmaCerta)
        Me.Controls.Add(Me.txtFirmaCerta)
        Me.Controls.Add(Me.cmdSfogliaFirmaCerta)
        Me.Controls.Add(Me.lblAltro)
        Me.Controls.Add(Me.txtAltro)
        Me.Controls.Add(Me.cmdSfogliaAltro)
        Me.Controls.Add(Me.chkEntratelMF)
        Me.Controls.Add(Me.chkNoPin)
        Me.Controls.Add(Me.chkMarca)
        Me.Controls.Add(Me.cmdDike6)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.cmdAnnulla)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpzioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Opzioni di firma"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDike As System.Windows.Forms.Label
    Friend WithEvents txtDike As System.Windows.Forms.TextBox
    Friend WithEvents cmdSfogliaDike As System.Windows.Forms.Button
    Friend WithEvents lblAruba As System.Windows.Forms.Label
    Friend WithEvents txtAruba As System.Windows.Forms.TextBox
    Friend WithEvents cmdSfogliaAruba As System.Windows.Forms.Button
    Friend WithEvents lblFileProtector As System.Windows.Forms.Label
    Friend WithEvents txtFileProtector As System.Windows.Forms.TextBox
    Friend WithEvents cmdSfogliaFileProtector As System.Windows.Forms.Button
    Friend WithEvents lblFirmaCerta As System.Windows.Forms.Label
    Friend WithEvents txtFirmaCerta As System.Windows.Forms.TextBox
    Friend WithEvents cmdSfogliaFirmaCerta As System.Windows.Forms.Button
    Friend WithEvents lblAltro As System.Windows.Forms.Label
    Friend WithEvents txtAltro As System.Windows.Forms.TextBox
    Friend WithEvents cmdSfogliaAltro As System.Windows.Forms.Button
    Friend WithEvents chkEntratelMF As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoPin As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarca As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDike6 As System.Windows.Forms.Button
    Friend WithEvents cmdSalva As System.Windows.Forms.Button
    Friend WithEvents cmdAnnulla As System.Windows.Forms.Button
End Class
