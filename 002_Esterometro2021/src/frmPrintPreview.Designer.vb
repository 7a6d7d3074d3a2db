<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintPreview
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbStampa = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrecedente = New System.Windows.Forms.ToolStripButton()
        Me.tsbSuccessiva = New System.Windows.Forms.ToolStripButton()
        Me.tsbZoomPiu = New System.Windows.Forms.ToolStripButton()
        Me.tsbZoomMeno = New System.Windows.Forms.ToolStripButton()
        Me.tsbChiudi = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewControl1 = New System.Windows.Forms.PrintPreviewControl()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbStampa, Me.tsbPrecedente, Me.tsbSuccessiva, Me.tsbZoomPiu, Me.tsbZoomMeno, Me.tsbChiudi})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.TabIndex = 0
        '
        'tsbStampa
        '
        Me.tsbStampa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbStampa.Name = "tsbStampa"
        Me.tsbStampa.Text = "&Stampa"
        '
        'tsbPrecedente
        '
        Me.tsbPrecedente.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPrecedente.Name = "tsbPrecedente"
        Me.tsbPrecedente.Text = "< Pagina"
        '
        'tsbSuccessiva
        '
        Me.tsbSuccessiva.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSuccessiva.Name = "tsbSuccessiva"
        Me.tsbSuccessiva.Text = "Pagina >"
        '
        'tsbZoomPiu
        '
        Me.tsbZoomPiu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbZoomPiu.Name = "tsbZoomPiu"
        Me.tsbZoomPiu.Text = "Zoom +"
        '
        'tsbZoomMeno
        '
        Me.tsbZoomMeno.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbZoomMeno.Name = "tsbZoomMeno"
        Me.tsbZoomMeno.Text = "Zoom -"
        '
        'tsbChiudi
        '
        Me.tsbChiudi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbChiudi.Name = "tsbChiudi"
        Me.tsbChiudi.Text = "&Chiudi"
        '
        'PrintPreviewControl1
        '
        Me.PrintPreviewControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PrintPreviewControl1.Name = "PrintPreviewControl1"
        Me.PrintPreviewControl1.TabIndex = 1
        '
        'frmPrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.PrintPreviewControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmPrintPreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Anteprima di stampa"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbStampa As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrecedente As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSuccessiva As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomPiu As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomMeno As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbChiudi As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintPreviewControl1 As System.Windows.Forms.PrintPreviewControl
End Class
