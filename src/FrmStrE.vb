''' <summary>
''' English twin of FrmStrA (MenuZ20 when xLang is 1): the same dialog and the same rebuild steps,
''' with English texts.
''' </summary>
Public Class FrmStrE
    Inherits FrmStrA

    Public Sub New()
        MyBase.New()
        CmdCancel.Text = "Cancel"
        CmdOk.Text = "Ok"
        Label1.Text = "Rebuild Balances ..."
        Check1.Text = "Rebuild Accounts Balances"
        Check2.Text = "Rebuild Cost Centers Balances"
        Check3.Text = "Rebuild Paid Documents Balances"
        Check4.Text = "Rebuild Items Balances && Quantities"
        Check5.Text = "Rebuild Items && Invoices (Prices && Profits)"
        Check6.Text = "Rebuild Employees Balances && Attendance"
        Text = "Rebuild Balances ..."
    End Sub
End Class
