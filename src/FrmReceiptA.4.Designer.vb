Partial Class FrmReceiptA
    Inherits System.Windows.Forms.Form

End Class
