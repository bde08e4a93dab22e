' Every menu item of FrmMain that opens a screen, clicked in each language after signing in with every right.
Public Class MenuTests
    Inherits JobTest
    ' Items that open no screen of their own (their jobs have tests of their own or need Windows):
    ' the Files jobs, the two backups, exit, Windows' calculator, the language switch.
    Private Shared ReadOnly NoScreen As String() = {"MenuF1", "MenuF2", "MenuF3", "MenuF4", "MenuF6", "MenuF8", "MenuExit", "MenuZ10", "xLangMenu"}

    ' Items whose sub-items (one a document type) UnMajeda builds from the company file's ACC_T rows: a new file
    ' has one type for each (the templates 0ACC_T1/0ACC_T2 in POS.sql), and the sweep opens each type's screen.
    Private Shared ReadOnly DocumentTypes As String() = {"MenuQ2", "MenuQ3", "MenuQ5", "MenuQ6", "MenuQ8", "MenuI11", "MenuI12", "MenuI13", "MenuI20", "MenuI30", "MenuI40", "MenuI51", "MenuI52", "MenuI61", "MenuI62", "MenuI63", "MenuI64", "MenuI71", "MenuI72", "MenuI80"}

    ' Items that failed for a reported fault of their own go here (printed, not asserted), with the cause.
    Private Shared ReadOnly Pending As New Dictionary(Of String, String)

    Private Shared Iterator Function Leaves(items As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
        For Each i In items.OfType(Of ToolStripMenuItem)()
            If i.DropDownItems.Count > 0 Then
                For Each c In Leaves(i.DropDownItems) : Yield c : Next
            ElseIf Not NoScreen.Contains(i.Name) Then
                Yield i
            End If
        Next
    End Function

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub EveryMenuItemOpensItsScreen(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Assert.Equal(language, CInt(ACCOUNT.MdlConnection.xLang))
        Dim failed As New List(Of KeyValuePair(Of String, String))
        Dim opened As New List(Of String)
        AnyForm = Sub(f)
                      opened.Add(f.Name)
                      f.Close()
                  End Sub
        Dim empty = DocumentTypes.Where(Function(n) CType(Ctl(Main, n), ToolStripMenuItem).DropDownItems.Count = 0).ToList()
        Assert.True(empty.Count = 0, "no document type in " & String.Join(", ", empty))
        Dim items = Leaves(Main.MainMenuStrip.Items).Where(Function(i) i.Available).ToList()
        Assert.True(items.Count > 60, items.Count & " menu items available")
        For Each item In items
            ' a document type's item is named by its place in the list: its menu's name goes with it
            Dim name = If(item.OwnerItem IsNot Nothing AndAlso DocumentTypes.Contains(item.OwnerItem.Name), item.OwnerItem.Name & "/" & item.Text, item.Name)
            opened.Clear() : Messages.Clear()
            Dim e0 = Errors.Count
            Try
                Click(item, 20)
            Catch ex As Exception
                failed.Add(New KeyValuePair(Of String, String)(name, ex.Message))
            End Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f IsNot Main AndAlso f.Visible Then opened.Add(f.Name) : f.Close()
            Next
            Pump(100)
            DisposeClosed()
            If opened.Count = 0 Then
                failed.Add(New KeyValuePair(Of String, String)(name, "opened nothing " & String.Join(" / ", Messages)))
            End If
            For Each ex In Errors.Skip(e0)
                failed.Add(New KeyValuePair(Of String, String)(name, String.Join(",", opened.Distinct()) & ": " & ex.GetType().Name & ": " & ex.Message & " at " & ex.StackTrace?.Split(ControlChars.Lf).FirstOrDefault(Function(l) l.Contains("ACCOUNT."))))
            Next
        Next
        For Each f In failed.Where(Function(x) Pending.ContainsKey(x.Key))
            Console.WriteLine("  pending (language " & language & "): " & f.Key & " " & f.Value)
        Next
        Dim real = failed.Where(Function(x) Not Pending.ContainsKey(x.Key)).ToList()
        Assert.True(real.Count = 0, String.Join(vbLf, real.Select(Function(x) x.Key & " " & x.Value)))
    End Sub

    ' MenuQ8's settlement type for a user without the right to its list (Users_EmpChk(99)) opens the settlement card
    ' (FrmQNA8/FrmQNE8) straight away, in either language.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SettlementTypeWithoutItsListOpensItsCard(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim right = ACCOUNT.MdlConnection.Users_EmpChk(99)
        Dim opened As New List(Of String)
        AnyForm = Sub(f)
                      opened.Add(f.Name)
                      f.Close()
                  End Sub
        Try
            ACCOUNT.MdlConnection.Users_EmpChk(99) = False
            Click(Main.MenuQ8.DropDownItems(0), 20)
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f IsNot Main AndAlso f.Visible Then opened.Add(f.Name) : f.Close()
            Next
        Finally
            ACCOUNT.MdlConnection.Users_EmpChk(99) = right
            AnyForm = Nothing
        End Try
        Pump(100)
        DisposeClosed()
        Assert.Equal("FrmQN" & Lang() & "8", String.Join(",", opened.Distinct()))
        Assert.Empty(Errors)
    End Sub
End Class
