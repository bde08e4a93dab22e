' Contract and goods-in jobs, run from FrmMain's menus on the document types a new company file has from the template
' (POS.dat's 0ACC_T1: the contract "عقد"/"Contract", the goods-received note "سند إدخال"/"Goods Received"), checked in
' the company file.
Public Class ContractGoodsInJobsTests
    Inherits JobTest

    ' MenuI80 → the template's contract type → its list (FrmSAA80/FrmSAE80) → New → the contract card
    ' (FrmSNA80/FrmVELLANO80): the customers account, two lines of the plain grid (name, quantity, price: the
    ' total is theirs multiplied), saved → one open Stock_L contract of 3×40 + 2×15 = 150 with its Stock_M lines;
    ' then the card's Close button → the closing dialog (FrmSMA11/FrmSME11) confirmed → the same contract is closed
    ' (SSend 1) on the dialog's date, its total kept, and the card no longer saves or closes it.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ContractIsSavedAndClosed(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim note = "T11 contract " & language
        Dim entry = Main.MenuI80.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = If(language = 0, "عقد", "Contract"))
        Assert.True(entry IsNot Nothing, "MenuI80 lists no contract type")
        Dim saved As DataTable = Nothing, after As String = Nothing
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "80") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        ' the closing dialog: no penalty, today's date, OK (and Yes to its question)
        DialogActions("FrmSM" & Lang() & "11") = Sub(f) Ctl(f, "BtnOK").PerformClick()
        DialogActions(If(language = 0, "FrmSNA80", "FrmVELLANO80")) =
            Sub(f)
                ' as tall as on a full screen, so that the grid shows its rows (the card takes FrmMain's height)
                f.Height = 900
                Ctl(f, "SCode").Text = "13"
                Ctl(f, "Note").Text = note
                Cell(f, 0, 0, "T11 rent") : Cell(f, 1, 0, "3") : Cell(f, 2, 0, "40")
                Cell(f, 0, 1, "T11 service") : Cell(f, 1, 1, "2") : Cell(f, 2, 1, "15")
                Ctl(f, "CmdSave").PerformClick()
                saved = Rows(CompanyPath, "SELECT * FROM [Stock_L] WHERE [Note] = @p0", note)
                Ctl(f, "CmdClose").PerformClick()
                after = Ctl(f, "CmdSave").Enabled & "|" & Ctl(f, "CmdClose").Enabled
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        Click(entry)
        CloseScreens()
        Assert.True(saved IsNot Nothing AndAlso saved.Rows.Count = 1, If(saved Is Nothing, "no card", saved.Rows.Count & " contracts") & "; " & Report())
        Dim c = saved.Rows(0)
        Assert.Equal("عق|CT|13|150|0", String.Join("|", c("NoInv"), c("NoInvE"), c("Code"), Val(c("Total").ToString()), Val(c("SSend").ToString())))
        Dim lines = Rows(CompanyPath, "SELECT [Name], [Qty], [UPrice], [Total] FROM [Stock_M] WHERE [M_UUID] = @p0 ORDER BY [Num]", c("UUID").ToString())
        Assert.Equal("T11 rent|3|40|120 T11 service|2|15|30", String.Join(" ", lines.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r(0), Val(r(1).ToString()), Val(r(2).ToString()), Val(r(3).ToString())))))
        Dim closed = Rows(CompanyPath, "SELECT [SSend], [RMoney], [Total] FROM [Stock_L] WHERE [UUID] = @p0", c("UUID").ToString()).Rows(0)
        Assert.Equal("1|" & Now.ToString("dd/MM/yyyy") & "|150", String.Join("|", Val(closed("SSend").ToString()), closed("RMoney"), Val(closed("Total").ToString())))
        Assert.Equal("False|False", after)
        Assert.Empty(Errors)
    End Sub

    ' A cell of a card's grid typed into as a user does: F2 opens the editor (Text1), Enter writes it back.
    Private Sub Cell(card As Form, col As Integer, row As Integer, value As String)
        Dim g As DataGridView = Ctl(card, "DG1")
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As TextBox = Ctl(card, "Text1")
        t.Text = value
        Key(t, Keys.Enter)
    End Sub
End Class
