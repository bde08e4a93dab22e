' Jobs that rest on the company file's new rows starting as an Access file's do (Number fields at 0, the text
' fields the program filters but does not write at ''), run from FrmMain's menus on the new file, checked in
' the company file or on screen.
Public Class NullColumnsTests
    Inherits JobTest

    ' The codes of the list's rows (its column 1) as it shows them.
    Private Shared Function Codes(f As Form) As List(Of String)
        Dim g As DataGridView = Ctl(f, "DG")
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToList()
    End Function

    ' MenuA04 → the cost-centre list (FrmAAA04/FrmAAE04) → New (P05) → the centre card (FrmANA04/FrmANE04): a
    ' main centre saved → MenuA04 again lists it (the list asks [Allow] = 0 of the new ACC_B row).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CostCentreIsListed(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "91" & language, name = "H1 Centre " & language
        Rows(CompanyPath, "DELETE FROM [ACC_B] WHERE [Code] = @p0", code)
        DialogActions("FrmAA" & Lang() & "04") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "04") = Sub(f)
                                                     Ctl(f, "Option1").Checked = True
                                                     Ctl(f, "CodeR").Text = ""
                                                     Ctl(f, "SCode").Text = code
                                                     Ctl(f, "SName").Text = name
                                                     Ctl(f, "SMoney").SelectedIndex = 0
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                 End Sub
        Click(Main.MenuA04)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Code] FROM [ACC_B] WHERE [Code] = @p0", code).Rows.Count = 1), "no ACC_B row; " & Report())
        CloseScreens()
        Dim listed As List(Of String) = Nothing
        DialogActions("FrmAA" & Lang() & "04") = Sub(f)
                                                     listed = Codes(f)
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA04)
        CloseScreens()
        Assert.True(listed IsNot Nothing, Report())
        Assert.Contains(code, listed)
        Assert.Empty(Errors)
    End Sub

    ' A grid cell of a card typed into as a user does: F2 opens the cell's editor, Enter writes it back.
    Private Shared Sub TypeIn(card As Form, grid As String, editor As String, col As Integer, row As Integer, value As String)
        Dim g As DataGridView = Ctl(card, grid)
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As TextBox = Ctl(card, editor)
        t.Text = value
        Key(t, Keys.Enter)
        Pump(100)
    End Sub

    ' MenuC3 → the group list (FrmCAA3/FrmCAE3) → New → the group card: an item group saved.
    Private Shared Sub NewGroup(code As String, name As String)
        If Rows(CompanyPath, "SELECT [Code] FROM [Stock_W] WHERE [Name] = @p0", name).Rows.Count > 0 Then Exit Sub
        DialogActions("FrmCA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmCN" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "SCode").Text = code
                                                    Ctl(f, "SName").Text = name
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                End Sub
        Click(Main.MenuC3)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [Code] FROM [Stock_W] WHERE [Name] = @p0", name).Rows.Count = 1, "group " & name & " not saved; " & Report())
    End Sub

    ' MenuB1 → the item list (FrmBAA1/FrmBAE1) → New → the item card (FrmBNA1/FrmBNE1): an item of the group saved.
    Private Shared Sub NewItem(code As String, name As String, group As String)
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [B_UUID] IN (SELECT [UUID] FROM [Stock_A] WHERE [Code] = @p0)", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmBN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = code
                                                    Ctl(f, "NameA").Text = name
                                                    Dim g As ComboBox = Ctl(f, "SGroup")
                                                    g.SelectedIndex = g.Items.IndexOf(group)
                                                    Ctl(f, "SMoney").SelectedIndex = 0
                                                    Ctl(f, "Type1").Text = "Piece"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                End Sub
        Click(Main.MenuB1)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [Code] FROM [Stock_A] WHERE [Code] = @p0", code).Rows.Count = 1, "item " & code & " not saved; " & Report())
    End Sub

    ' MenuB3 → the opening-stock card (FrmBNA3/FrmBNE3): three items with their quantities and prices, against an
    ' account → saved: each item's own stock and value (Stock_A/Stock_B read and added to by Read_StockAB).
    <Fact>
    Public Sub OpeningQuantitiesKeepEachItemsOwnStock()
        SignedIn()
        NewAccount("91", "H1 Funds")
        NewAccount("911", "H1 Stock", "91")
        NewAccount("912", "H1 Capital", "91")
        NewGroup("91", "H1 Group")
        Dim codes = {"91B01", "91B02", "91B03"}, qty = {100, 50, 20}, price = {1, 2, 3}
        For i = 0 To 2
            NewItem(codes(i), "H1 Item " & i, "H1 Group")
        Next
        Messages.Clear()
        DialogActions("FrmBN" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "SCode").Text = "911"
                                                    ' posted: the items (Send) and the accounts (RMoney10)
                                                    Ctl(f, "Send").Checked = True
                                                    Ctl(f, "RMoney10").Checked = True
                                                    For i = 0 To 2
                                                        TypeIn(f, "DG1", "Text1", 2, i, codes(i))
                                                        TypeIn(f, "DG1", "Text1", 8, i, qty(i).ToString())
                                                        TypeIn(f, "DG1", "Text1", 10, i, price(i).ToString())
                                                    Next
                                                    ' the other side of the journal, on its tab: the capital account (a new user has none set)
                                                    Dim page = CType(Ctl(f, "DG2"), Control).Parent
                                                    If TypeOf page Is TabPage Then CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
                                                    TypeIn(f, "DG2", "Text2", 2, 1, "912")
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuB3)
        CloseScreens()
        Dim t = Rows(CompanyPath, "SELECT [Code], [FNum1], [NumNow1], [Rased1] FROM [StockAB] WHERE [Code] LIKE '91B0%' ORDER BY [Code]")
        Assert.True(t.Rows.Count = 3, Report())
        For i = 0 To 2
            Assert.Equal(CDbl(qty(i)), CDbl(t.Rows(i)("FNum1")))
            Assert.Equal(CDbl(qty(i)), CDbl(t.Rows(i)("NumNow1")))
            Assert.Equal(CDbl(qty(i) * price(i)), CDbl(t.Rows(i)("Rased1")))
        Next
        ' the journal: the stock account debited, the capital credited, their parent both
        Dim bal = Function(code As String) Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)
        Assert.Equal({260.0, 0.0}, {CDbl(bal("911")("Maden")), CDbl(bal("911")("Daen"))})
        Assert.Equal({0.0, 260.0}, {CDbl(bal("912")("Maden")), CDbl(bal("912")("Daen"))})
        Assert.Equal({260.0, 260.0}, {CDbl(bal("91")("Maden")), CDbl(bal("91")("Daen"))})
        Assert.Empty(Errors)
    End Sub

    ' Module14.Insert_To_Stock_H, as UpLoad_Invoice calls it with the portal's answer: the 18 values land in
    ' Stock_H's columns H_UUID to Others5 of the Access form, and the same invoice is not stored twice.
    <Fact>
    Public Sub UploadedInvoiceIsStoredInStockH()
        SignedIn()
        Dim uuid = "H1-" & Guid.NewGuid().ToString()
        Dim v = New String() {uuid, "Main branch", "0100000", "91-SUUDI", "HASH91", "PIH91", "QR91", "<Invoice/>", "ENC91", "inv91.xml", "7", "15/12/2026", "1:05", "REPORTED", "", "", "", ""}
        ACCOUNT.Module14.Insert_To_Stock_H(v)
        ACCOUNT.Module14.Insert_To_Stock_H(v)
        Dim t = Rows(CompanyPath, "SELECT * FROM [Stock_H] WHERE [H_UUID] = @p0", uuid)
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal("H_UUID", t.Columns(0).ColumnName)
        Assert.Equal("HASH91", t.Rows(0)("InvoiceHash").ToString())
        Assert.Equal("QR91", t.Rows(0)("QRCode").ToString())
        Assert.Equal(7, CInt(t.Rows(0)("Uploaded")))
        Assert.Equal("REPORTED", t.Rows(0)("Others1").ToString())
        Assert.Empty(Errors)
    End Sub
End Class
