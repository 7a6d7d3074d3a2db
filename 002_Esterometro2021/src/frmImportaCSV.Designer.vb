<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportaCSV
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
        Me.lblElenco = New System.Windows.Forms.Label()
        Me.lblPeriodo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.cmdSfoglia = New System.Windows.Forms.Button()
        Me.lblFormato = New System.Windows.Forms.Label()
        Me.cmdImporta = New System.Windows.Forms.Button()
        Me.cmdAnnulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblElenco
        '
        Me.lblElenco.AutoSize = True
        Me.lblElenco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblElenco.Location = New System.Drawing.Point(12, 12)
        Me.lblElenco.Name = "lblElenco"
        Me.lblElenco.TabIndex = 0
        Me.lblElenco.Text = "Fatture emesse"
        '
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = True
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPeriodo.Location = New System.Drawing.Point(200, 12)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "File CSV:"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(70, 39)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(380, 20)
        Me.txtFile.TabIndex = 3
        '
        'cmdSfoglia
        '
        Me.cmdSfoglia.Location = New System.Drawing.Point(456, 38)
        Me.cmdSfoglia.Name = "cmdSfoglia"
        Me.cmdSfoglia.Size = New System.Drawing.Size(30, 22)
        Me.cmdSfoglia.TabIndex = 4
        Me.cmdSfoglia.Text = "..."
        '
        'lblFormato
        '
        Me.lblFormato.Location = New System.Drawing.Point(12, 70)
        Me.lblFormato.Name = "lblFormato"
        Me.lblFormato.Size = New System.Drawing.Size(474, 70)
        Me.lblFormato.TabIndex = 5
        '
        'cmdImporta
        '
        Me.cmdImporta.Location = New System.Drawing.Point(330, 150)
        Me.cmdImporta.Name = "cmdImporta"
        Me.cmdImporta.Size = New System.Drawing.Size(75, 25)
        Me.cmdImporta.TabIndex = 6
        Me.cmdImporta.Text = "Importa"
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.Location = New System.Drawing.Point(411, 150)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(75, 25)
        Me.cmdAnnulla.TabIndex = 7
        Me.cmdAnnulla.Text = "Annulla"
        '
        'frmImportaCSV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAnnulla
        Me.ClientSize = New System.Drawing.Size(498, 187)
        Me.Controls.Add(Me.lblElenco)
        Me.Controls.Add(Me.lblPeriodo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.cmdSfoglia)
        Me.Controls.Add(Me.lblFormato)
        Me.Controls.Add(Me.cmdImporta)
        Me.Controls.Add(Me.cmdAnnulla)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportaCSV"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Importa da file CSV (Excel)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblElenco As System.Windows.Forms.Label
    Friend WithEvents lblPeriodo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdSfoglia As System.Windows.Forms.Button
    Friend WithEvents lblFormato As System.Windows.Forms.Label
    Friend WithEvents cmdImporta As System.Windows.Forms.Button
    Friend WithEvents cmdAnnulla As System.Windows.Forms.Button
End Class
