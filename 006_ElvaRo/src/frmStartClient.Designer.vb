<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStartClient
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStartClient))
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblMessaggio = New System.Windows.Forms.Label()
        Me.cmbScarica = New Janus.Windows.EditControls.UIButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NotifyIcon
        '
        Me.NotifyIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotifyIcon.BalloonTipText = "E' disponibile un nuovo aggiornamento. Fai click per scaricarlo."
        Me.NotifyIcon.Icon = CType(resources.GetObject("NotifyIcon.Icon"), System.Drawing.Icon)
        Me.NotifyIcon.Text = "ZallaFen LiveUpdate"
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Controls.Add(Me.lblMessaggio)
        Me.UiGroupBox1.Location = New System.Drawing.Point(12, 52)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(306, 62)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.Text = "E' disponibile l'aggiornamento:"
        Me.UiGroupBox1.VisualStyle = CType(5, Janus.Windows.UI.Dock.PanelVisualStyle)
        '
        'lblMessaggio
        '
        Me.lblMessaggio.AutoEllipsis = True
        Me.lblMessaggio.Location = New System.Drawing.Point(6, 16)
        Me.lblMessaggio.Name = "lblMessaggio"
        Me.lblMessaggio.Size = New System.Drawing.Size(294, 43)
        Me.lblMessaggio.TabIndex = 0
        Me.lblMessaggio.Text = "messaggio..."
        '
        'cmbScarica
        '
        Me.cmbScarica.Image = CType(resources.GetObject("cmbScarica.Image"), System.Drawing.Image)
        Me.cmbScarica.ImageSize = New System.Drawing.Size(0, 0)
        Me.cmbScarica.Location = New System.Drawing.Point(324, 58)
        Me.cmbScarica.Name = "cmbScarica"
        Me.cmbScarica.Size = New System.Drawing.Size(157, 56)
        Me.cmbScarica.TabIndex = 1
        Me.cmbScarica.Text = "Scarica adesso"
        Me.cmbScarica.VisualStyle = CType(6, Janus.Windows.UI.VisualStyle)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(12, 1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(306, 45)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 37
        Me.PictureBox2.TabStop = False
        '
        'frmStartClient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(494, 124)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.cmbScarica)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStartClient"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZallaFen LiveUpdate"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblMessaggio As System.Windows.Forms.Label
    Friend WithEvents cmbScarica As Janus.Windows.EditControls.UIButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox

End Class
