<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRicevuta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRicevuta))
        Me.txtEsito = New System.Windows.Forms.RichTextBox()
        Me.cmdStampa = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.cmdApri = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtEsito
        '
        Me.txtEsito.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtEsito.Location = New System.Drawing.Point(2, 1)
        Me.txtEsito.Name = "txtEsito"
        Me.txtEsito.Size = New System.Drawing.Size(779, 504)
        Me.txtEsito.TabIndex = 0
        Me.txtEsito.Text = ""
        '
        'cmdStampa
        '
        Me.cmdStampa.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdStampa.Location = New System.Drawing.Point(26, 526)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(116, 23)
        Me.cmdStampa.TabIndex = 1
        Me.cmdStampa.Text = "Stampa"
        Me.cmdStampa.UseVisualStyleBackColor = True
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(129, 531)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(0, 13)
        Me.lblFile.TabIndex = 3
        Me.lblFile.Visible = False
        '
        'cmdApri
        '
        Me.cmdApri.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApri.Location = New System.Drawing.Point(647, 526)
        Me.cmdApri.Name = "cmdApri"
        Me.cmdApri.Size = New System.Drawing.Size(116, 23)
        Me.cmdApri.TabIndex = 4
        Me.cmdApri.Text = "Apri"
        Me.cmdApri.UseVisualStyleBackColor = True
        '
        'frmRicevuta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.cmdApri)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.cmdStampa)
        Me.Controls.Add(Me.txtEsito)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRicevuta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Esito controllo telematico"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtEsito As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdStampa As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents cmdApri As System.Windows.Forms.Button
End Class
