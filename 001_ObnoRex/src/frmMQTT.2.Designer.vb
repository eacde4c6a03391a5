Partial Class frmMQTT
    Inherits System.Windows.Forms.Form

End Class
