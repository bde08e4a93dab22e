Partial Class FrmReceiptE
    Inherits System.Windows.Forms.Form

End Class
