' Sets up the receipt layout form: Me_Load copies the stored POS_Printer settings into its
' controls, and the check and option handlers keep the column-width boxes enabled only where they
' apply. The preview, print and exit buttons each call Save and then Read_POS_Printer before they
' act. Preview and print then build a PrintDocument whose pages are drawn by
' Invoice_PrintPage_Handler. Add_Some_Data fills POS_Printer and the DG1 grid with a sample
' invoice, and points TempDG at that grid.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D


Partial Public Class FrmReceiptA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads a fixed two-line sample invoice. The amounts agree with each other: 1950 - 50 discount
    ''' = 1900; 1900 + 5 others = 1905, and 5% of that is 95.25; 1905 + 95.25 - 0.25 = 2000 =
    ''' TAmount; and cash of 2500 - 2000 = 500 balance.
    ''' </summary>
    Private Sub Add_Some_Data()
        POS_Printer.Order = False
        POS_Printer.Shift = "وردية 1"
        POS_Printer.SalesMan = "بائع نقدي"
        POS_Printer.NoInv = "* فاتورة *"
        POS_Printer.NumInv = "201101101"
        POS_Printer.SDate = "01/01/2020"
        POS_Printer.STime = "15:13:00"
        POS_Printer.PayType = "(نقدي)"
        POS_Printer.LNumInv = ""
        POS_Printer.CVAT = "00000221215"
        POS_Printer.CCode = "1220001"
        POS_Printer.CName = "زبون نقدي"
        POS_Printer.CPhone = "0900000000"
        POS_Printer.CAddress = "عنوان المشتري"
        POS_Printer.Notes = "ملاحظات الفاتورة"
        POS_Printer.TotalAM = 2047.5
        POS_Printer.Total = 1950
        POS_Printer.Discount = 50
        POS_Printer.TotalAD = 1900
        POS_Printer.Others = 5
        POS_Printer.VAT = 5
        POS_Printer.TVAT = 95.25
        POS_Printer.OVAT1 = 0
        POS_Printer.OVAT2 = 0
        POS_Printer.OVAT3 = 0
        POS_Printer.TOVAT1 = ""
        POS_Printer.TOVAT2 = ""
        POS_Printer.TOVAT3 = ""
        POS_Printer.Pay = -0.25
        POS_Printer.TAmount = 2000
        POS_Printer.PayE = "Cash"
        POS_Printer.Cash = 2500
        POS_Printer.Credit = 0
        POS_Printer.Debit = 0
        POS_Printer.Balance = 500
        ' Stamps the print time from the current clock in short date and short time formats.
        POS_Printer.DatePrint = Now.ToShortDateString & " " & Now.ToShortTimeString
        POS_Printer.SumPrinter = 1

        With DG1
            ' The loop bound is fixed at the starting RowCount - 1, and the code always removes
            ' index 0 because the remaining rows shift up, so every existing row is cleared.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            .RowCount += 1
            .Item(2, 0).Value = "1501"
            .Item(3, 0).Value = "شاي سيلاني 100 ظرف"
            ' Which of columns 7 to 9 get filled, and with what, depends on Users_Check(11);
            ' column 9 holds a unit text in one branch and a number in the other.
            If Users_Check(11) = True Then
                .Item(8, 0).Value = 20
                .Item(9, 0).Value = "قطعة"
            Else
                .Item(7, 0).Value = 2
                .Item(8, 0).Value = 10
                .Item(9, 0).Value = 20
            End If
            ' In row 0, column 14 (1800) plus column 13 (90, which is 5% of it) gives column 15
            ' (1890), and 94.5 is 90 × 1.05.
            .Item(10, 0).Value = 10
            .Item(11, 0).Value = 94.5
            .Item(12, 0).Value = 5
            .Item(13, 0).Value = 90
            .Item(14, 0).Value = 1800
            .Item(15, 0).Value = 1890
            .Item(16, 0).Value = ""
            .Item(17, 0).Value = "01/01/2020"
            .Item(18, 0).Value = "01/01/2023"
            .Item(20, 0).Value = "Ceylon Tea 100 Circumstance"
            .Item(23, 0).Value = ""
            .RowCount += 1
            .Item(2, 1).Value = "3502"
            .Item(3, 1).Value = "سكر أبيض 1 كيلو"
            If Users_Check(11) = True Then
                .Item(8, 1).Value = 3
                .Item(9, 1).Value = "كغ"
            Else
                .Item(7, 1).Value = 1
                .Item(8, 1).Value = 3
                .Item(9, 1).Value = 3
            End If
            ' In row 1, 150 + 7.5 = 157.5. The two rows' column 15 values add up to TotalAM (1890
            ' + 157.5 = 2047.5), and their column 14 values add up to Total (1800 + 150 = 1950).
            .Item(10, 1).Value = 0
            .Item(11, 1).Value = 52.5
            .Item(12, 1).Value = 5
            .Item(13, 1).Value = 7.5
            .Item(14, 1).Value = 150
            .Item(15, 1).Value = 157.5
            .Item(16, 1).Value = "يحفظ في مكان جاف"
            .Item(17, 1).Value = "01/01/2020"
            .Item(18, 1).Value = "01/01/2024"
            .Item(20, 1).Value = "White Sugar 1 Kg"
            .Item(23, 1).Value = ""
        End With

        ' DataGridView is a reference type, so TempDG now refers to the same grid object as DG1,
        ' not to a copy of it.
        TempDG = DG1
    End Sub

    Private Sub CmdView_Click(sender As Object, e As EventArgs) Handles CmdView.Click
        ' Save and then Read_POS_Printer run before preview, print and close alike, always in this
        ' order.
        Save()
        Read_POS_Printer()

        Dim PrintPrev As New Printing.PrintDocument
        AddHandler PrintPrev.PrintPage, AddressOf Invoice_PrintPage_Handler
        ' PaperSize takes hundredths of an inch, so the width comes from the stored PaperSize and
        ' the height is fixed at 1000 (10 inches).
        PrintPrev.DefaultPageSettings.PaperSize = New Printing.PaperSize("Custom Printer", POS_Printer.PaperSize, 1000)
        ' The new document is handed to the Printer control, and Refresh makes it redraw with the
        ' current settings.
        Printer.Document = PrintPrev
        Printer.Refresh()
    End Sub

    Private Sub CmdBillPrint_Click(sender As Object, e As EventArgs) Handles CmdBillPrint.Click
        Save()
        Read_POS_Printer()

        Dim PrintDocument1 As New Printing.PrintDocument()
        ' Prints to the first configured printer, with the same page handler that the preview
        ' uses.
        PrintDocument1.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        AddHandler PrintDocument1.PrintPage, AddressOf Invoice_PrintPage_Handler
        ' Only an invalid printer name is caught and shown to the user; any other exception leaves
        ' this method straight away.
        Try
            PrintDocument1.Print()
        Catch ex As Printing.InvalidPrinterException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
        End Try
        ' Detaches the handler once Print has returned.
        RemoveHandler PrintDocument1.PrintPage, AddressOf Invoice_PrintPage_Handler
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Save()
        Read_POS_Printer()
        Me.Close()
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With On Error Resume Next, any failing line is skipped and loading carries on. This
        ' covers a combo index out of range, an image path that can't be loaded, or a control
        ' lookup that returns Nothing.
        On Error Resume Next
        Read_TAdditional(13)
        C_Labels()
        Read_Printer(PrinterName1)
        Read_Printer(PrinterName2)
        Logo.ImageLocation = ""
        Logo.Refresh()

        InvLang.Checked = POS_Printer.InvLang
        ' Option1 and Option2 form a pair that mirrors the single InvLine flag.
        Option1.Checked = POS_Printer.InvLine
        Option2.Checked = Not POS_Printer.InvLine
        ItemLines.Checked = POS_Printer.ItemLines
        PrinterName1.Text = POS_Printer.PrinterName1
        PrinterName2.Text = POS_Printer.PrinterName2
        PaperSize.Text = POS_Printer.PaperSize
        PagesCopy.Text = POS_Printer.PagesCopy

        Header1.Text = POS_Printer.Header(0)
        Header2.Text = POS_Printer.Header(1)
        Header3.Text = POS_Printer.Header(2)
        Header4.Text = POS_Printer.Header(3)
        Header5.Text = POS_Printer.Header(4)

        Footer1.Text = POS_Printer.Footer(0)
        Footer2.Text = POS_Printer.Footer(1)
        Footer3.Text = POS_Printer.Footer(2)
        Footer4.Text = POS_Printer.Footer(3)
        Footer5.Text = POS_Printer.Footer(4)

        ' The stored font values are list positions, so they are applied as SelectedIndex rather
        ' than as text.
        HFont1.SelectedIndex = POS_Printer.HFont(0)
        HFont2.SelectedIndex = POS_Printer.HFont(1)
        HFont3.SelectedIndex = POS_Printer.HFont(2)
        HFont4.SelectedIndex = POS_Printer.HFont(3)
        HFont5.SelectedIndex = POS_Printer.HFont(4)

        FFont1.SelectedIndex = POS_Printer.FFont(0)
        FFont2.SelectedIndex = POS_Printer.FFont(1)
        FFont3.SelectedIndex = POS_Printer.FFont(2)
        FFont4.SelectedIndex = POS_Printer.FFont(3)
        FFont5.SelectedIndex = POS_Printer.FFont(4)

        ' Check(1) to Check(39) map to Check01 to Check39 by number; index 0 isn't read here.
        Check01.Checked = POS_Printer.Check(1)
        Check02.Checked = POS_Printer.Check(2)
        Check03.Checked = POS_Printer.Check(3)
        Check04.Checked = POS_Printer.Check(4)
        Check05.Checked = POS_Printer.Check(5)
        Check06.Checked = POS_Printer.Check(6)
        Check07.Checked = POS_Printer.Check(7)
        Check08.Checked = POS_Printer.Check(8)
        Check09.Checked = POS_Printer.Check(9)
        Check10.Checked = POS_Printer.Check(10)
        Check11.Checked = POS_Printer.Check(11)
        Check12.Checked = POS_Printer.Check(12)
        Check13.Checked = POS_Printer.Check(13)
        Check14.Checked = POS_Printer.Check(14)
        Check15.Checked = POS_Printer.Check(15)

        Check16.Checked = POS_Printer.Check(16)
        Check17.Checked = POS_Printer.Check(17)
        Check18.Checked = POS_Printer.Check(18)
        Check19.Checked = POS_Printer.Check(19)
        Check20.Checked = POS_Printer.Check(20)
        Check21.Checked = POS_Printer.Check(21)
        Check22.Checked = POS_Printer.Check(22)
        Check23.Checked = POS_Printer.Check(23)
        Check24.Checked = POS_Printer.Check(24)
        Check25.Checked = POS_Printer.Check(25)
        Check26.Checked = POS_Printer.Check(26)
        Check27.Checked = POS_Printer.Check(27)

        Check28.Checked = POS_Printer.Check(28)
        Check29.Checked = POS_Printer.Check(29)
        Check30.Checked = POS_Printer.Check(30)
        Check31.Checked = POS_Printer.Check(31)
        Check32.Checked = POS_Printer.Check(32)
        Check33.Checked = POS_Printer.Check(33)
        Check34.Checked = POS_Printer.Check(34)
        Check35.Checked = POS_Printer.Check(35)
        Check36.Checked = POS_Printer.Check(36)
        Check37.Checked = POS_Printer.Check(37)
        Check38.Checked = POS_Printer.Check(38)
        Check39.Checked = POS_Printer.Check(39)

        ' The width indices 16 to 27 are the same numbers as the Check16 to Check27 boxes that
        ' enable them.
        DGWidth16.Text = POS_Printer.DGWidth(16)
        DGWidth17.Text = POS_Printer.DGWidth(17)
        DGWidth18.Text = POS_Printer.DGWidth(18)
        DGWidth19.Text = POS_Printer.DGWidth(19)
        DGWidth20.Text = POS_Printer.DGWidth(20)
        DGWidth21.Text = POS_Printer.DGWidth(21)
        DGWidth22.Text = POS_Printer.DGWidth(22)
        DGWidth23.Text = POS_Printer.DGWidth(23)
        DGWidth24.Text = POS_Printer.DGWidth(24)
        DGWidth25.Text = POS_Printer.DGWidth(25)
        DGWidth26.Text = POS_Printer.DGWidth(26)
        DGWidth27.Text = POS_Printer.DGWidth(27)

        ' The eight header entries 0 to 7 go to DGHead01 to DGHead04 and then DGHead11 to
        ' DGHead14.
        DGHead01.Text = POS_Printer.DGHeader(0)
        DGHead02.Text = POS_Printer.DGHeader(1)
        DGHead03.Text = POS_Printer.DGHeader(2)
        DGHead04.Text = POS_Printer.DGHeader(3)
        DGHead11.Text = POS_Printer.DGHeader(4)
        DGHead12.Text = POS_Printer.DGHeader(5)
        DGHead13.Text = POS_Printer.DGHeader(6)
        DGHead14.Text = POS_Printer.DGHeader(7)

        ViewQR.Checked = POS_Printer.ViewQR
        ViewBC.Checked = POS_Printer.ViewBC
        LogoW.Text = POS_Printer.LogoW
        LogoH.Text = POS_Printer.LogoH

        Logo.Load(POS_Printer.FileName)

        ' Finds controls by built names such as "DGWidth16" and "Check16", searching nested
        ' containers (searchAllChildren True). Casting to Object makes the Enabled and checked
        ' calls late-bound. Each width box then starts enabled only if its check box is ticked.
        For i = 16 To 27
            DirectCast(Me.Controls.Find("DGWidth" & i, True).FirstOrDefault, Object).Enabled = _
            (DirectCast(Me.Controls.Find("Check" & i, True).FirstOrDefault, Object).checked)
        Next

        Text11.Text = Users_QRCode

    End Sub

    Private Sub Cmd_Photo_Click(sender As Object, e As EventArgs) Handles Cmd_Photo.Click
        On Error Resume Next
        ' FileName is cleared before the dialog opens. If the user cancels, it stays empty and the
        ' current logo is left as it is.
        FrmMain.OpenFileDialog1.Filter = "PNG Files|*.PNG|JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "PNG"
        FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            ' FileName holds the full path, including the folder picked in the dialog.
            POS_Printer.FileName = FrmMain.OpenFileDialog1.FileName
            Cmd_Del.Enabled = True
            Logo.Load(POS_Printer.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Clears both the stored path and the displayed image, then disables this button until a new
    ''' image is picked.
    ''' </summary>
    Private Sub Cmd_Del_Click(sender As Object, e As EventArgs) Handles Cmd_Del.Click
        POS_Printer.FileName = ""
        Cmd_Del.Enabled = False
        Logo.ImageLocation = ""
        Logo.Refresh()
    End Sub

    ''' <summary>
    ''' Runs for changes on either option. When Option2 is selected, the check and width boxes for
    ''' columns 16, 21, 22, 23, 26 and 27 are enabled and ItemLines is shown; when Option1 is
    ''' selected they are all disabled and ItemLines is hidden. This sets Enabled on the width boxes
    ''' directly and ignores whether their check boxes are ticked.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles _
        Option2.CheckedChanged, Option1.CheckedChanged
        Check16.Enabled = Option2.Checked
        DGWidth16.Enabled = Option2.Checked
        Check21.Enabled = Option2.Checked
        DGWidth21.Enabled = Option2.Checked
        Check22.Enabled = Option2.Checked
        DGWidth22.Enabled = Option2.Checked
        Check23.Enabled = Option2.Checked
        DGWidth23.Enabled = Option2.Checked
        Check26.Enabled = Option2.Checked
        DGWidth26.Enabled = Option2.Checked
        Check27.Enabled = Option2.Checked
        DGWidth27.Enabled = Option2.Checked
        ItemLines.Visible = Option2.Checked
    End Sub

    Private Sub Check16_CheckedChanged(sender As Object, e As EventArgs) Handles _
        Check16.CheckedChanged, Check17.CheckedChanged, Check18.CheckedChanged, Check19.CheckedChanged,
        Check20.CheckedChanged, Check21.CheckedChanged, Check22.CheckedChanged, Check23.CheckedChanged,
        Check24.CheckedChanged, Check25.CheckedChanged, Check26.CheckedChanged, Check27.CheckedChanged
        ' Characters 6 and 7 of the sender's name give the column number, so "Check16" becomes
        ' "16" and the handler targets "DGWidth16". That width box then follows the sender's
        ' Checked state through late binding.
        DirectCast(Me.Controls.Find("DGWidth" & Mid(sender.Name, 6, 2), True).FirstOrDefault, Object).Enabled = _
        sender.Checked

    End Sub

End Class
