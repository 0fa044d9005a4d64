Partial Class FrmInfraredFunction
    Inherits System.Windows.Forms.Form

End Class
