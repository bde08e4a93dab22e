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
