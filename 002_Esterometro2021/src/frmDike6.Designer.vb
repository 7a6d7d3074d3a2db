<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDike6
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDike6))
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtComando = New System.Windows.Forms.TextBox()
        Me.OptRemota = New System.Windows.Forms.RadioButton()
        Me.optSC = New System.Windows.Forms.RadioButton()
        Me.chk6 = New Janus.Windows.EditControls.UICheckBox()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(15, 73)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 9
        Me.cmdOk.Text = "Conferma"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Comando:"
        '
        'txtComando
        '
        Me.txtComando.Location = New System.Drawing.Point(73, 35)
        Me.txtComando.Name = "txtComando"
        Me.txtComando.Size = New System.Drawing.Size(168, 20)
        Me.txtComando.TabIndex = 7
        '
        'OptRemota
        '
        Me.OptRemota.AutoSize = True
        Me.OptRemota.Location = New System.Drawing.Point(173, 12)
        Me.OptRemota.Name = "OptRemota"
        Me.OptRemota.Size = New System.Drawing.Size(90, 17)
        Me.OptRemota.TabIndex = 6
        Me.OptRemota.Text = "Firma Remota"
        Me.OptRemota.UseVisualStyleBackColor = True
        '
        'optSC
        '
        Me.optSC.AutoSize = True
        Me.optSC.Checked = True
        Me.optSC.Location = New System.Drawing.Point(12, 12)
        Me.optSC.Name = "optSC"
        Me.optSC.Size = New System.Drawing.Size(136, 17)
        Me.optSC.TabIndex = 5
        Me.optSC.TabStop = True
        Me.optSC.Text = "Firma tramite SmartCard"
        Me.optSC.UseVisualStyleBackColor = True
        '
        'chk6
        '
        Me.chk6.Location = New System.Drawing.Point(110, 73)
        Me.chk6.Name = "chk6"
        Me.chk6.Size = New System.Drawing.Size(153, 23)
        Me.chk6.TabIndex = 10
        Me.chk6.Text = "Utilizza solo ultima versione"
        '
        'frmDike6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 114)
        Me.Controls.Add(Me.chk6)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtComando)
        Me.Controls.Add(Me.OptRemota)
        Me.Controls.Add(Me.optSC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDike6"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Opzioni avanzate per Dike"
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtComando As System.Windows.Forms.TextBox
    Friend WithEvents OptRemota As System.Windows.Forms.RadioButton
    Friend WithEvents optSC As System.Windows.Forms.RadioButton
    Friend WithEvents chk6 As Janus.Windows.EditControls.UICheckBox
End Class
