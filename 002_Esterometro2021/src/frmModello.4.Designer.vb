Partial Class frmModello
    Inherits System.Windows.Forms.Form

End Class
