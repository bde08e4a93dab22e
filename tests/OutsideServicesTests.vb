' The jobs that reach outside the program, run against this machine's stand-ins: grid print to the PDF printer
' that CUPS serves (cups-pdf, set up by .ci/run), and WhatsApp sending to the messaging service's stand-in
' (stubs/WhatsApp, started here on a free loopback port).
Public Class OutsideServicesTests
    Inherits JobTest

    ' Where cups-pdf writes the jobs of this user: the Out line of its settings, ${HOME} as this user's.
    Friend Shared Function PdfFolder() As String
        Dim conf = "/etc/cups/cups-pdf.conf"
        Assert.True(IO.File.Exists(conf), "no cups-pdf: .ci/run installs it and adds the printer")
        Dim out = IO.File.ReadAllLines(conf).Select(Function(l) l.Trim()).LastOrDefault(Function(l) l.StartsWith("Out "))
        Return If(out, "Out ${HOME}/PDF").Substring(4).Trim().Replace("${HOME}", Environment.GetEnvironmentVariable("HOME"))
    End Function

    Private Shared Function Nodes(list As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return list.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    ' MenuA01 → the account list (FrmAAA01/FrmAAE01), the new account picked in its tree → grid print (P06) → the
    ' print options (PrintOptionsA/E), landscape, OK → the print preview shows the list's pages (the new account's row
    ' in them) landscape, drawn past a portrait sheet's width → its print button → the printer writes those pages as
    ' a landscape PDF.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub GridPrintLandsAsPdf(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "960", name = "H6 Printed"
        NewAccount(code, name)
        ' its parts, enough for the list to take two landscape pages
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [CodeR] = @p0", code)
        Rows(CompanyPath, "WITH RECURSIVE n(i) AS (SELECT 10 UNION ALL SELECT i + 1 FROM n WHERE i < 49) INSERT INTO [ACC_A] ([Code], [Name], [CodeR], [NameR], [Mos], [Money], [Kind], [UUID]) SELECT [Code] || i, [Name] || ' ' || i, [Code], [Name], 2, [Money], [Kind], [UUID] || i FROM [ACC_A], n WHERE [Code] = @p0", code)
        Messages.Clear()
        Dim folder = PdfFolder(), since = DateTime.Now.AddSeconds(-1)
        Dim pages = -1, listed = False, headed = False, wide = False
        Dim preview As Action(Of Form) =
            Sub(f)
                If Not TypeOf f Is PrintPreviewDialog Then Exit Sub
                Dim control = f.Controls.OfType(Of PrintPreviewControl).First()
                WaitFor(Function() control.GetType().GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(control) IsNot Nothing, 10)
                Dim infos = CType(control.GetType().GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(control), Drawing.Printing.PreviewPageInfo())
                pages = If(infos Is Nothing, 0, infos.Length)
                ' the grid's header row: a line of light grey cells across the first page
                Dim img = TryCast(infos?.FirstOrDefault()?.Image, Drawing.Bitmap)
                headed = img IsNot Nothing AndAlso Enumerable.Range(0, img.Height \ 2).Any(Function(y) Enumerable.Range(0, img.Width).Count(Function(x) img.GetPixel(x, y).ToArgb() = Drawing.Color.LightGray.ToArgb()) > img.Width \ 4)
                ' the columns drawn past a portrait sheet's width (the paper's short side) are on the page
                If pages > 0 Then
                    Dim pic = CType(infos(0).Image, Drawing.Bitmap), across = infos(0).PhysicalSize.Height
                    wide = pic.Width > pic.Height AndAlso Enumerable.Range(across, pic.Width - across).Any(Function(x) Enumerable.Range(0, pic.Height \ 4).Any(Function(y) pic.GetPixel(x, y * 4).R < 128))
                End If
                ' the grid printed: the list's, with the new account
                Dim list = Application.OpenForms.Cast(Of Form).First(Function(x) x.Name = "FrmAA" & Lang() & "01")
                listed = CType(Ctl(list, "DG"), DataGridView).Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells(1).Value) = code)
                Dim bar = f.Controls.OfType(Of ToolBar).First()
                Dim print = bar.Buttons.Cast(Of ToolBarButton).First(Function(b) TypeOf b.Tag Is Integer AndAlso CInt(b.Tag) = 0)
                GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(print)})
                f.Close()
            End Sub
        DialogActions("FrmAA" & Lang() & "01") = Sub(f)
                                                     ' the account picked in the tree: the list shows it and its parts
                                                     Dim tree As TreeView = Ctl(f, "Tree1")
                                                     tree.SelectedNode = Nodes(tree.Nodes).First(Function(n) n.Text.StartsWith(code & " "))
                                                     Ctl(f, "P06").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("PrintOptions" & Lang()) = Sub(f)
                                                     Ctl(f, "Landscape").Checked = True
                                                     AnyForm = preview
                                                     Ctl(f, "BtnOK").PerformClick()
                                                 End Sub
        Click(Main.MenuA01)
        AnyForm = Nothing
        Assert.True(pages > 1, "the preview showed no second page; " & Report())
        Assert.True(listed, "the list printed holds no " & code)
        Assert.True(headed, "the page printed has no header row")
        Assert.True(wide, "the landscape page is cut at a portrait sheet's width")
        Dim printed As String = Nothing
        WaitFor(Function()
                    printed = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "*.pdf").Where(Function(p) IO.File.GetLastWriteTime(p) >= since).OrderBy(Function(p) IO.File.GetLastWriteTime(p)).LastOrDefault(), Nothing)
                    ' cups-pdf writes the file as it goes: it is read once it is whole
                    Return printed IsNot Nothing AndAlso IO.File.ReadAllText(printed, Text.Encoding.GetEncoding(28591)).TrimEnd().EndsWith("%%EOF")
                End Function, 30)
        Assert.True(printed IsNot Nothing, "no PDF in " & folder & "; " & Report())
        ' as many pages as the preview showed, each the picture of its page
        Dim pdf = Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(printed))
        Assert.Equal(pages, Text.RegularExpressions.Regex.Matches(pdf, "/Type\s*/Page(?!s)").Count)
        Assert.Equal(pages, Text.RegularExpressions.Regex.Matches(pdf, "/Subtype\s*/Image").Count)
        ' every page landscape, none turned, each picture drawn upright across its page (a turned one: "0 w -h 0 x y cm")
        Dim boxes = Text.RegularExpressions.Regex.Matches(pdf, "/MediaBox\s*\[\s*([\d.]+)\s+([\d.]+)\s+([\d.]+)\s+([\d.]+)").Cast(Of Text.RegularExpressions.Match)()
        Assert.Equal(pages, boxes.Count)
        Assert.All(boxes, Sub(box) Assert.True(Val(box.Groups(3).Value) > Val(box.Groups(4).Value), "a PDF page is not landscape: " & box.Value))
        Assert.DoesNotContain("/Rotate", pdf)
        Dim drawn = Text.RegularExpressions.Regex.Matches(pdf, "(?<!end)stream\r?\n").Cast(Of Text.RegularExpressions.Match)().SelectMany(
            Function(m)
                Using z As New IO.Compression.DeflateStream(New IO.MemoryStream(Text.Encoding.GetEncoding(28591).GetBytes(pdf.Substring(m.Index + m.Length + 2))), IO.Compression.CompressionMode.Decompress), r As New IO.StreamReader(z, Text.Encoding.GetEncoding(28591))
                    Return Text.RegularExpressions.Regex.Matches(r.ReadToEnd(), "([-\d.]+) ([-\d.]+) ([-\d.]+) ([-\d.]+) [-\d.]+ [-\d.]+ cm\s*/\w+ Do").Cast(Of Text.RegularExpressions.Match)().ToList()
                End Using
            End Function).ToList()
        Assert.Equal(pages, drawn.Count)
        Assert.All(drawn, Sub(m) Assert.True(Val(m.Groups(2).Value) = 0 AndAlso Val(m.Groups(3).Value) = 0 AndAlso Val(m.Groups(1).Value) > Val(m.Groups(4).Value), "a page's picture is drawn turned: " & m.Value))
        Assert.Empty(Errors)
    End Sub

    ' MenuA01 → the account list, an account picked with as many parts that its rows (the account and its parts) fill
    ' two pages of grid print (P06, PrintOptionsA/E, OK) and one row more → the preview shows three pages, and the
    ' closing footer (the list's totals, below the bottom margin) is drawn on the third, not on the second.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub GridPrintPutsTheFooterOnTheLastPage(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "961"
        NewAccount(code, "H6 Paged")
        Dim pages As New List(Of Drawing.Bitmap)
        Dim print = Sub(parts As Integer)
                        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [CodeR] = @p0", code)
                        Rows(CompanyPath, "WITH RECURSIVE n(i) AS (SELECT 100 UNION ALL SELECT i + 1 FROM n WHERE i < @p1) INSERT INTO [ACC_A] ([Code], [Name], [CodeR], [NameR], [Mos], [Money], [Kind], [UUID]) SELECT [Code] || i, [Name] || ' ' || i, [Code], [Name], 2, [Money], [Kind], [UUID] || i FROM [ACC_A], n WHERE [Code] = @p0", code, 99 + parts)
                        pages.Clear()
                        DialogActions("FrmAA" & Lang() & "01") = Sub(f)
                                                                     Dim tree As TreeView = Ctl(f, "Tree1")
                                                                     tree.SelectedNode = Nodes(tree.Nodes).First(Function(n) n.Text.StartsWith(code & " "))
                                                                     Ctl(f, "P06").PerformClick()
                                                                     f.Close()
                                                                 End Sub
                        DialogActions("PrintOptions" & Lang()) = Sub(f)
                                                                     AnyForm = Sub(x)
                                                                                   If Not TypeOf x Is PrintPreviewDialog Then Exit Sub
                                                                                   Dim control = x.Controls.OfType(Of PrintPreviewControl).First()
                                                                                   Dim infos = Function() CType(control.GetType().GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(control), Drawing.Printing.PreviewPageInfo())
                                                                                   ' Mono's preview leaves the document printing into the pages of the first preview it was in, so
                                                                                   ' a later preview shows none: the document is given back its own controller and previewed again
                                                                                   control.Document.PrintController = New Drawing.Printing.StandardPrintController()
                                                                                   control.InvalidatePreview()
                                                                                   WaitFor(Function() infos() IsNot Nothing, 10)
                                                                                   pages.AddRange(infos().Select(Function(i) New Drawing.Bitmap(i.Image)))
                                                                                   control.Document.PrintController = New Drawing.Printing.StandardPrintController()
                                                                                   x.Close()
                                                                               End Sub
                                                                     Ctl(f, "BtnOK").PerformClick()
                                                                 End Sub
                        Click(Main.MenuA01)
                        AnyForm = Nothing
                    End Sub
        ' a first print over several pages tells how many rows a page takes
        print(100)
        Dim perPage = CInt(GetType(ACCOUNT.FrmMain).Assembly.GetType("ACCOUNT.ClassPrinter" & Lang()).GetField("RowsPerPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
        Assert.True(perPage > 5 AndAlso pages.Count > 1, "a page took " & perPage & " rows; " & Report())
        print(2 * perPage)
        Assert.True(pages.Count = 3, pages.Count & " pages; " & Report())
        ' the footer: ink in its band, 45 units below the bottom margin (100 above the page's bottom edge)
        Dim footed = pages.Select(Function(p) Enumerable.Range(p.Height - 52, 24).Any(Function(y) Enumerable.Range(0, p.Width).Any(Function(x) p.GetPixel(x, y).R < 128))).ToList()
        Assert.True(footed.SequenceEqual({False, False, True}), "footer on the pages: " & String.Join(",", footed))
        Assert.Empty(Errors)
    End Sub

    ' The messaging service's stand-in (stubs/WhatsApp), built if need be and started on a free loopback port for
    ' one instance and its token; it keeps what it receives in store.
    Private Shared Function StartService(instance As String, token As String, ByRef port As Integer, ByRef store As String) As Process
        Dim root = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", ".."))
        Dim build = Process.Start(New ProcessStartInfo("dotnet", "build """ & Path.Combine(root, "stubs", "WhatsApp", "WhatsApp.vbproj") & """ -c Release -nologo -v q") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        build.StandardOutput.ReadToEnd()
        Assert.True(build.WaitForExit(120000) AndAlso build.ExitCode = 0, "the WhatsApp stand-in did not build")
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start() : port = CType(free.LocalEndpoint, Net.IPEndPoint).Port : free.Stop()
        store = Path.Combine(DataFile("TEMP"), "WhatsApp" & port)
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(root, "stubs", "WhatsApp", "bin", "Release", "WhatsApp.exe") & """ --prefix http://127.0.0.1:" & port & "/ --instance " & instance & " --token " & token & " --store """ & store & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim ready = p.StandardOutput.ReadLineAsync()
        Assert.True(ready.Wait(20000) AndAlso ready.Result IsNot Nothing AndAlso ready.Result.Contains("listening"), "the WhatsApp stand-in did not start")
        Return p
    End Function

    ' My.Settings.WhatsAppServer (My.Settings is the program's own, Friend).
    Private Shared Property WhatsAppServer As String
        Get
            Dim t = GetType(ACCOUNT.FrmMain).Assembly.GetType("ACCOUNT.My.MySettings")
            Return t.GetProperty("WhatsAppServer").GetValue(t.GetProperty("Default").GetValue(Nothing))
        End Get
        Set(value As String)
            Dim t = GetType(ACCOUNT.FrmMain).Assembly.GetType("ACCOUNT.My.MySettings")
            t.GetProperty("WhatsAppServer").SetValue(t.GetProperty("Default").GetValue(Nothing), value)
        End Set
    End Property

    ' MenuC1 → the settings screen (FrmCNA1): the service's instance and token typed in, saved.
    Private Sub EnterInstance(instance As String, token As String)
        DialogActions("FrmCNA1") = Sub(f)
                                       Ctl(f, "InstanceID").Text = instance
                                       Ctl(f, "Token").Text = token
                                       Ctl(f, "CmdSave").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        Click(Main.MenuC1)
        Assert.Equal(token, ACCOUNT.MdlConnection.Users_Token)
    End Sub

    ' MenuA02 → the customer list (FrmAAA02): a new customer card (FrmANA02) under a main account made first, with
    ' a mobile number, saved; the customer's row → statement (P11, FrmAAA11) → OK → the statement (FrmANA11) →
    ' print (P12) → the report picker (FrmRepA), WhatsApp → WhatsAppA with the customer's number, the statement's
    ' PDF and its title → Send. The stand-in holds that PDF under its name, then the title as a text, both to that
    ' number; with a wrong token the service refuses, the code's error box says so, and nothing more arrives.
    <Fact>
    Public Sub StatementSentByWhatsAppArrives()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Dim port As Integer, store As String = Nothing
        Dim service = StartService("h6instance", "h6token", port, store)
        Dim server = WhatsAppServer
        Try
            WhatsAppServer = "http://127.0.0.1:" & port & "/"
            EnterInstance("h6instance", "h6token")
            ' the customers' main account, which the customer card asks for
            NewAccount("96", "H6 Customers")
            Dim code = "962", phone = "966500000962"
            Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", code)
            DialogActions("FrmAAA02") = Sub(f)
                                            Ctl(f, "P05").PerformClick()
                                            Ctl(f, "P01").PerformClick()
                                        End Sub
            DialogActions("FrmANA02") = Sub(f)
                                            Ctl(f, "CodeR").Text = "96"
                                            Ctl(f, "SCode").Text = code
                                            Ctl(f, "SName").Text = "H6 Customer"
                                            Ctl(f, "Phone3").Text = phone
                                            Ctl(f, "CmdSave").PerformClick()
                                            Ctl(f, "CmdExit").PerformClick()
                                            If f.Visible Then f.Close()
                                        End Sub
            Click(Main.MenuA02)
            Dim pdf As String = Nothing, title As String = Nothing
            Dim send = Sub()
                           DialogActions("FrmAAA02") = Sub(f)
                                                           Dim g As DataGridView = Ctl(f, "DG")
                                                           For Each r As DataGridViewRow In g.Rows
                                                               If CStr(r.Cells(1).Value) = code Then g.CurrentCell = r.Cells(1)
                                                           Next
                                                           Ctl(f, "P11").PerformClick()
                                                           Ctl(f, "P01").PerformClick()
                                                       End Sub
                           DialogActions("FrmAAA11") = Sub(f)
                                                           Ctl(f, "CmdOk").PerformClick()
                                                           If f.Visible Then f.Close()
                                                       End Sub
                           DialogActions("FrmANA11") = Sub(f)
                                                           Ctl(f, "P12").PerformClick()
                                                           If f.Visible Then f.Close()
                                                       End Sub
                           DialogActions("FrmRepA") = Sub(f)
                                                          Ctl(f, "Option5").Checked = True
                                                          Ctl(f, "OK_Button").PerformClick()
                                                      End Sub
                           DialogActions("WhatsAppA") = Sub(f)
                                                            pdf = Ctl(f, "FileName").Text : title = Ctl(f, "Body").Text
                                                            Assert.Equal(phone, Ctl(f, "Numbers").Text)
                                                            Ctl(f, "CmdOk").PerformClick()
                                                            Ctl(f, "CmdCancel").PerformClick()
                                                        End Sub
                           Click(Main.MenuA02)
                       End Sub
            send()
            Dim folder = Path.Combine(store, "h6instance")
            Dim kept = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "*.json").OrderBy(Function(f) f).ToList(), New List(Of String))
            Assert.True(kept.Count = 2, kept.Count & " messages at the stand-in; " & Report())
            Dim doc = Newtonsoft.Json.Linq.JObject.Parse(IO.File.ReadAllText(Path.Combine(folder, "1.json")))
            Dim txt = Newtonsoft.Json.Linq.JObject.Parse(IO.File.ReadAllText(Path.Combine(folder, "2.json")))
            Assert.Equal("document", CStr(doc("type")))
            Assert.Equal({phone}, doc("to").ToObject(Of String()))
            Assert.Equal("File.PDF", CStr(doc("filename")))
            Dim sent = IO.File.ReadAllBytes(Path.Combine(folder, CStr(doc("file"))))
            Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(sent, 0, 4))
            Assert.Equal(IO.File.ReadAllBytes(pdf), sent)
            Assert.Equal("chat", CStr(txt("type")))
            Assert.Equal({phone}, txt("to").ToObject(Of String()))
            Assert.NotEqual("", title)
            Assert.Equal(title, CStr(txt("body")))
            Messages.Clear()
            EnterInstance("h6instance", "wrong")
            send()
            Assert.True(Messages.Any(Function(m) m.Contains("401")), "no error box; " & Report())
            Assert.Equal(2, IO.Directory.GetFiles(folder, "*.json").Length)
        Finally
            WhatsAppServer = server
            If Not service.HasExited Then service.Kill()
            service.WaitForExit(5000)
        End Try
        CloseScreens()
        Assert.Empty(Errors)
    End Sub
End Class
