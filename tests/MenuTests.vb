' Every menu item of FrmMain that opens a screen, clicked in each language after signing in with every right.
Public Class MenuTests
    ' Items that open no screen of their own (their jobs have tests of their own or need Windows):
    ' the Files jobs, the two backups, exit, Windows' calculator, the language switch.
    Private Shared ReadOnly NoScreen As String() = {"MenuF1", "MenuF2", "MenuF3", "MenuF4", "MenuF6", "MenuF8", "MenuExit", "MenuZ10", "xLangMenu"}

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
    Public Sub EveryMenuItemOpensItsScreen(lang As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> lang Then Click(Main.xLangMenu)
        Assert.Equal(lang, CInt(ACCOUNT.MdlConnection.xLang))
        Dim failed As New List(Of String)
        Dim opened As New List(Of String)
        AnyForm = Sub(f)
                      opened.Add(f.Name)
                      f.Close()
                  End Sub
        Try
            Dim items = Leaves(Main.MainMenuStrip.Items).Where(Function(i) i.Available).ToList()
            Assert.True(items.Count > 60, items.Count & " menu items available")
            For Each item In items
                opened.Clear() : Messages.Clear()
                Dim e0 = Errors.Count
                Try
                    Click(item, 20)
                Catch ex As Exception
                    failed.Add(item.Name & ": " & ex.Message)
                End Try
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f IsNot Main AndAlso f.Visible Then opened.Add(f.Name) : f.Close()
                Next
                Pump(100)
                If opened.Count = 0 Then failed.Add(item.Name & " opened nothing" & If(Messages.Count > 0, " (message: " & String.Join(" / ", Messages) & ")", ""))
                For Each ex In Errors.Skip(e0)
                    failed.Add(item.Name & " → " & String.Join(",", opened.Distinct()) & ": " & ex.GetType().Name & ": " & ex.Message & " at " & ex.StackTrace?.Split(ChrW(10)).FirstOrDefault(Function(l) l.Contains("ACCOUNT.")))
                Next
            Next
        Finally
            AnyForm = Nothing
            Errors.Clear()
        End Try
        Assert.True(failed.Count = 0, String.Join(vbLf, failed))
    End Sub
End Class
