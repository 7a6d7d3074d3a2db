''' <summary> Finestra di avanzamento dell'import dei file xml e zip. </summary>
Public Class frmImportZIP
    Inherits System.Windows.Forms.Form

    Friend WithEvents Pbar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblImport As System.Windows.Forms.Label

    ''' <summary>
    ''' The controls are built in code. SuspendLayout and ResumeLayout batch the layout into one
    ''' pass.
    ''' </summary>
    Public Sub New()
        Pbar = New System.Windows.Forms.ProgressBar
        lblImport = New System.Windows.Forms.Label
        SuspendLayout()
        lblImport.Text = "Import in corso..."
        lblImport.SetBounds(12, 12, 360, 20)
        Pbar.SetBounds(12, 40, 360, 23)
        Controls.Add(lblImport)
        Controls.Add(Pbar)
        ClientSize = New System.Drawing.Size(384, 78)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        ' With no control box the user cannot close the window, so only code closes it when the
        ' import ends.
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "Import file xml"
        ResumeLayout(False)
    End Sub

End Class
