<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgresso1000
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgresso1000))
        Me.Pbar = New System.Windows.Forms.ProgressBar()
        Me.lblDato = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Pbar
        '
        Me.Pbar.Location = New System.Drawing.Point(13, 36)
        Me.Pbar.Name = "Pbar"
        Me.Pbar.Size = New System.Drawing.Size(322, 23)
        Me.Pbar.TabIndex = 0
        '
        'lblDato
        '
        Me.lblDato.AutoSize = True
        Me.lblDato.Location = New System.Drawing.Point(12, 9)
        Me.lblDato.Name = "lblDato"
        Me.lblDato.Size = New System.Drawing.Size(62, 13)
        Me.lblDato.TabIndex = 1
        Me.lblDato.Text = "Attendere..."
        '
        'frmProgresso1000
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(347, 71)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDato)
        Me.Controls.Add(Me.Pbar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgresso1000"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Creazione comunicazione, attendere...."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Pbar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDato As System.Windows.Forms.Label
End Class
