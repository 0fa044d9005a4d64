Partial Class FrmRCU
    Inherits System.Windows.Forms.Form

End Class
