' The list and report screens whose grid columns come from the List rows of POS.dat (Module01.Read_Records): the
' columns their code reads by position, and the fields their totals queries name, must be there.
Public Class ListLayoutTests
    Inherits JobTest

    ' A document header of the given type (test data H4, number 94…), dated today, of the signed-in user's
    ' branch, as the invoice cards save it; its UUID.
    Private Shared Function NewDocument(codeInv As Integer, num As String) As String
        Dim uuid = "H4-" & codeInv & "-" & Guid.NewGuid().ToString("N")
        Rows(CompanyPath, "INSERT INTO [Stock_F] ([UUID], [Number], [CodeInv], [NoInv], [NoInvE], [NumB], [NumInv], [NumOrder], [Date], [Code], [Name], [CCode], [Customer], [Note], [SalesMan], [TPay], [TPayE], [Total], [SolNet], [SolRet], [SolM], [Money], [Audit], [SP], [Send]) " &
             "VALUES (@p0, 0, @p1, '', '', 1, @p2, '', @p3, '94', 'H4 customer', '', '', '', '', '', @p4, 10, 10, 0, 1, '', 0, 0, 0)",
             uuid, codeInv, num, Date.Today.ToString("yyyy-MM-dd 00:00:00"), ACCOUNT.MdlConnection.Users_PartName)
        Return uuid
    End Function

    ' A screen opened as FrmMain's menu handlers open it (the document type in tCodeInv), acted on, closed.
    Private Shared Sub OpenScreen(name As String, act As Action(Of Form))
        DialogActions(name) = Sub(f)
                                  act(f)
                                  If f.Visible Then f.Close()
                              End Sub
        Dim frm = CType(Activator.CreateInstance(GetType(ACCOUNT.FrmMain).Assembly.GetType("ACCOUNT." & name)), Form)
        frm.ShowDialog(Main)
        Pump(200)
    End Sub

    ' MenuI51/I52 (FrmSAA50/FrmSAE50), MenuI62 (FrmSAA61/FrmSAE61), MenuI63/I64 (FrmSAA63/FrmSAE63): a document
    ' selected in the list and deleted (P03, Yes) is gone; the branch and date the delete checks read are the
    ' document's own.
    <Theory>
    <InlineData("FrmSAA50", 11)>
    <InlineData("FrmSAE50", 14)>
    <InlineData("FrmSAA61", 23)>
    <InlineData("FrmSAE61", 25)>
    <InlineData("FrmSAA63", 27)>
    <InlineData("FrmSAE63", 30)>
    Public Sub ListDeletesADocument(screen As String, codeInv As Integer)
        SignedIn()
        Dim language = If(screen.StartsWith("FrmSAE"), 1, 0)
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim uuid = NewDocument(codeInv, "94" & codeInv)
        ' what the menu item's Tag gives: the type, its colour
        ACCOUNT.MdlConnection.tNoInv = "" : ACCOUNT.MdlConnection.tCodeInv = codeInv : ACCOUNT.MdlConnection.tColor = "200, 220, 255"
        Dim listed = False
        OpenScreen(screen, Sub(f)
                               Dim g As DataGridView = Ctl(f, "DG")
                               For Each r As DataGridViewRow In g.Rows
                                   r.Selected = CStr(r.Cells(0).Value) = uuid
                                   listed = listed OrElse r.Selected
                               Next
                               Ctl(f, "P03").PerformClick()
                           End Sub)
        Dim left = Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [UUID] = @p0", uuid).Rows.Count
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", uuid)
        Assert.True(listed, "not listed; " & Report())
        Assert.True(left = 0, "not deleted; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' FrmKey, the POS card's on-screen keyboard, opens with its caption (Keyboard row 95) in both layouts.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub PosKeyboardOpens(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        ACCOUNT.MdlConnection.Read_TKeyboard()
        Dim caption As String = Nothing
        OpenScreen("FrmKey", Sub(f) caption = f.Text)
        Assert.Equal("Kb.95 ...", caption)
        Assert.Empty(Errors)
    End Sub

    ' Every list layout gives the Arabic screen and its English twin (Table_Number + 100) the same fields at the
    ' same places, except a field's own English form (NoInvE for NoInv...).
    <Fact>
    Public Sub ArabicAndEnglishLayoutsAgree()
        Dim pos = DataFile("POS.dat")
        Dim odd = Rows(pos, "SELECT a.[Table_Number], a.[Def_Serial_Number], a.[Field_Name], e.[Field_Name] AS EField FROM [List] a LEFT JOIN [List] e " &
                            "ON e.[Table_Number] = a.[Table_Number] + 100 AND e.[Def_Serial_Number] = a.[Def_Serial_Number] " &
                            "WHERE a.[Table_Number] < 100 AND (e.[Field_Name] IS NULL OR (e.[Field_Name] <> a.[Field_Name] AND e.[Field_Name] <> a.[Field_Name] || 'E'))")
        Assert.True(odd.Rows.Count = 0, String.Join(", ", odd.Rows.Cast(Of DataRow).Select(Function(r) r(0) & "." & r(1) & " " & r(2) & "/" & r(3))))
        Assert.Equal(CLng(Rows(pos, "SELECT Count(*) FROM [List] WHERE [Table_Number] BETWEEN 100 AND 199").Rows(0)(0)),
                     CLng(Rows(pos, "SELECT Count(*) FROM [List] a WHERE [Table_Number] BETWEEN 100 AND 199 AND EXISTS (SELECT 1 FROM [List] b WHERE b.[Table_Number] = a.[Table_Number] - 100)").Rows(0)(0)))
    End Sub
End Class
