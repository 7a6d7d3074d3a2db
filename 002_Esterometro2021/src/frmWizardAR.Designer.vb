<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizardAR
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizardAR))
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.cmdAnnulla = New Janus.Windows.EditControls.UIButton()
        Me.cmdEsci = New Janus.Windows.EditControls.UIButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdRettifica = New Janus.Windows.EditControls.UIButton()
        Me.cmdAnnullaSingolo = New Janus.Windows.EditControls.UIButton()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.Location = New System.Drawing.Point(12, 47)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(150, 36)
        Me.cmdAnnulla.TabIndex = 1
        Me.cmdAnnulla.Text = "Annullare un intero invio"
        Me.cmdAnnulla.VisualStyle = CType(7, Janus.Windows.UI.VisualStyle)
        '
        'cmdEsci
        '
        Me.cmdEsci.Location = New System.Drawing.Point(12, 206)
        Me.cmdEsci.Name = "cmdEsci"
        Me.cmdEsci.Size = New System.Drawing.Size(150, 36)
        Me.cmdEsci.TabIndex = 2
        Me.cmdEsci.Text = "Esci"
        Me.cmdEsci.VisualStyle = CType(7, Janus.Windows.UI.VisualStyle)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(149, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Che cosa vuoi fare?"
        '
        'cmdRettifica
        '
        Me.cmdRettifica.Location = New System.Drawing.Point(12, 155)
        Me.cmdRettifica.Name = "cmdRettifica"
        Me.cmdRettifica.Size = New System.Drawing.Size(150, 36)
        Me.cmdRettifica.TabIndex = 4
        Me.cmdRettifica.Text = "Rettificare singole fatture di un inivio"
        Me.cmdRettifica.VisualStyle = CType(7, Janus.Windows.UI.VisualStyle)
        '
        'cmdAnnullaSingolo
        '
        Me.cmdAnnullaSingolo.Location = New System.Drawing.Point(12, 101)
        Me.cmdAnnullaSingolo.Name = "cmdAnnullaSingolo"
        Me.cmdAnnullaSingolo.Size = New System.Drawing.Size(150, 36)
        Me.cmdAnnullaSingolo.TabIndex = 5
        Me.cmdAnnullaSingolo.Text = "Annullare una singola fattura di un invio"
        Me.cmdAnnullaSingolo.VisualStyle = CType(7, Janus.Windows.UI.VisualStyle)
        '
        'frmWizardAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(178, 258)
        Me.Controls.Add(Me.cmdAnnullaSingolo)
        Me.Controls.Add(Me.cmdRettifica)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdEsci)
        Me.Controls.Add(Me.cmdAnnulla)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWizardAR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents cmdAnnulla As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdEsci As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdRettifica As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdAnnullaSingolo As Janus.Windows.EditControls.UIButton
End Class
