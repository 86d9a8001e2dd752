Partial Class frmH0501QF
    Inherits System.Windows.Forms.Form

End Class
