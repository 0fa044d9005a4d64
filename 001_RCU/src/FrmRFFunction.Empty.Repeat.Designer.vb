Partial Class FrmRFFunction
    Inherits System.Windows.Forms.Form

End Class
