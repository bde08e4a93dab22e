''' <summary>
''' English twin of FrmSMA03 (cash payment of a point-of-sale invoice, from FrmVELLANO20): the same
''' dialog and code, with English texts, left to right.
''' </summary>
Public Class FrmSME03
    Inherits FrmSMA03

    Public Sub New()
        MyBase.New()
        CmdExit.Text = "Cancel"
        CmdPrint.Text = "Pay && Print"
        Label1.Text = "Copies : "
        Label9.Text = "Change : "
        Label5.Text = "Amount Received : "
        Label11.Text = "Amount Due : "
        CmdCashDrawer.Text = "Pay Without Printing"
        RightToLeft = System.Windows.Forms.RightToLeft.No
        RightToLeftLayout = False
        Text = "Cash Payment Of The Invoice ..."
    End Sub
End Class
