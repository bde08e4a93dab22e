' Runs a settings form for the receipt layout. On load it copies the shared POS_Printer settings
' into the form's controls. Its buttons save those settings, read them back, and then preview or
' print a receipt through Invoice_PrintPage_Handler. Add_Some_Data fills POS_Printer and the DG1
' grid with a sample two-item invoice and points TempDG at DG1. Check boxes gate the width boxes
' that share their number suffix, and the two layout options enable or disable a fixed subset of
' those pairs.
Imports System.Drawing.Printing

Partial Public Class FrmReceiptE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads fixed sample header and total figures into POS_Printer, and they agree with one
    ''' another: 1950 less Discount 50 gives 1900, and with Others 5 that is 1905. Five percent of
    ''' 1905 is 95.25, and 1905 + 95.25 = 2000.25, which Pay of -0.25 brings to TAmount 2000. Cash
    ''' 2500 minus 2000 leaves Balance 500.
    ''' </summary>
    Private Sub Add_Some_Data()
        POS_Printer.Order = False
        POS_Printer.Shift = "Shift 1"
        POS_Printer.SalesMan = "Cash Seller"
        POS_Printer.NoInv = "* Invoice *"
        POS_Printer.NumInv = "201101101"
        POS_Printer.SDate = "01/01/2020"
        POS_Printer.STime = "15:13:00"
        POS_Printer.PayType = "(CASH)"
        POS_Printer.LNumInv = ""
        POS_Printer.CVAT = "00000221215"
        POS_Printer.CCode = "1220001"
        POS_Printer.CName = "Cash Customer"
        POS_Printer.CPhone = "0900000000"
        POS_Printer.CAddress = "Buyer's Address"
        POS_Printer.Notes = "Invoice Notes"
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

        ' Unlike the fixed SDate and STime above, the print stamp comes from the clock at call
        ' time, in the current culture's short formats.
        POS_Printer.DatePrint = Now.ToShortDateString & " " & Now.ToShortTimeString
        POS_Printer.SumPrinter = 1

        With DG1
            ' The upper bound is evaluated once before the loop, so removing row 0 that many times
            ' empties the grid even though RowCount shrinks as it goes.
            For i = 0 To DG1.RowCount - 1
                DG1.Rows.RemoveAt(0)
            Next
            ' Each RowCount increment appends one blank row, which the following Item(column, row)
            ' assignments fill.
            .RowCount += 1
            .Item(2, 0).Value = "1501"
            .Item(3, 0).Value = "Ceylon Tea 100 Circumstance"
            ' Users_Check(11) decides the column layout: when true, column 8 gets the count and
            ' column 9 a unit name; otherwise columns 7, 8 and 9 all receive numbers.
            If Users_Check(11) Then
                .Item(8, 0).Value = 20
                .Item(9, 0).Value = "Piece"
            Else
                .Item(7, 0).Value = 2
                .Item(8, 0).Value = 10
                .Item(9, 0).Value = 20
            End If
            ' The line figures work out: 20 × 90 = 1800 in column 14, 5% of that is 90 in column
            ' 13, and 1800 + 90 = 1890 in column 15, while column 11 is 90 × 1.05 = 94.5.
            .Item(10, 0).Value = 10
            .Item(11, 0).Value = 94.5
            .Item(12, 0).Value = 5
            .Item(13, 0).Value = 90
            .Item(14, 0).Value = 1800
            .Item(15, 0).Value = 1890
            .Item(16, 0).Value = ""
            .Item(17, 0).Value = "01/01/2020"
            .Item(18, 0).Value = "01/01/2023"
            ' Column 20 holds the item name in Arabic script alongside the English name in column
            ' 3.
            .Item(20, 0).Value = "شاي سيلاني 100 ظرف"
            .Item(23, 0).Value = ""

            .RowCount += 1
            .Item(2, 1).Value = "3502"
            .Item(3, 1).Value = "White Sugar 1 Kg"
            If Users_Check(11) Then
                .Item(8, 1).Value = 3
                .Item(9, 1).Value = "Kg"
            Else
                .Item(7, 1).Value = 1
                .Item(8, 1).Value = 3
                .Item(9, 1).Value = 3
            End If
            ' The second row follows the same pattern: 3 × 50 = 150, 5% of that is 7.5, and 150 +
            ' 7.5 = 157.5. The two line totals, 1890 and 157.5, add up to TotalAM 2047.5.
            .Item(10, 1).Value = 0
            .Item(11, 1).Value = 52.5
            .Item(12, 1).Value = 5
            .Item(13, 1).Value = 7.5
            .Item(14, 1).Value = 150
            .Item(15, 1).Value = 157.5
            .Item(16, 1).Value = "Keep In A Dry Place"
            .Item(17, 1).Value = "01/01/2020"
            .Item(18, 1).Value = "01/01/2024"
            .Item(20, 1).Value = "سكر أبيض 1 كيلو"
            .Item(23, 1).Value = ""
        End With
        TempDG = DG1
    End Sub
#Region "Commands Click"
    Private Sub CmdView_Click(sender As Object, e As EventArgs) Handles CmdView.Click
        ' Saving first and then reading means the preview draws from POS_Printer as reloaded after
        ' this save.
        Save()
        Read_POS_Printer()
        Dim ppReceipt As New PrintDocument
        AddHandler ppReceipt.PrintPage, AddressOf Invoice_PrintPage_Handler
        ' PaperSize takes hundredths of an inch, so the width comes from the PaperSize setting and
        ' the height is fixed at 1000, ten inches; a setting of 300, for example, gives a 3 × 10
        ' inch page.
        ppReceipt.DefaultPageSettings.PaperSize = New PaperSize("Custom Printer", POS_Printer.PaperSize, 1000)

        ' Here the document goes to the Printer control instead of being printed, and the page
        ' handler is left attached.
        Printer.Document = ppReceipt
        Printer.Refresh()


    End Sub

    Private Sub CmdBillPrint_Click(sender As Object, e As EventArgs) Handles CmdBillPrint.Click
        Save()
        Read_POS_Printer()
        Dim ppReceipt As New PrintDocument
        ' Printing goes to the first configured printer, and no custom paper size is set here, so
        ' the document keeps the printer's default page settings, unlike the preview.
        ppReceipt.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        AddHandler ppReceipt.PrintPage, AddressOf Invoice_PrintPage_Handler
        ' Only InvalidPrinterException, raised for a printer name that cannot be used, is caught
        ' and shown; any other printing error propagates out of the click handler.
        Try
            ppReceipt.Print()
        Catch ex As InvalidPrinterException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
        End Try
        ' Detaching after Print returns leaves the document holding no reference to this form's
        ' handler.
        RemoveHandler ppReceipt.PrintPage, AddressOf Invoice_PrintPage_Handler

    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Settings are saved and reloaded on exit as well, so closing the form keeps the edits.
        Save()
        Read_POS_Printer()
        Me.Close()
    End Sub

#End Region
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' On Error Resume Next lets loading continue past any failing line, for example Logo.Load
        ' with a missing file or a Find that returns no control.
        On Error Resume Next
        Read_TAdditional(13)
        C_Labels()
        Read_Printer(PrinterName1)
        Read_Printer(PrinterName2)
        ' The picture is cleared first, so that if the saved logo fails to load further down, no
        ' stale image stays shown.
        Logo.ImageLocation = ""
        Logo.Refresh()
        ' Setting Checked values here raises the CheckedChanged handlers below, so the enabled
        ' state of the width boxes is adjusted during loading.
        InvLang.Checked = POS_Printer.InvLang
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
        ' Check boxes 01 to 39 map one-to-one onto Check(1) through Check(39), so Check(0) is not
        ' read here.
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
        ' The header boxes come in two groups: DGHead01 to DGHead04 map to DGHeader(0) to
        ' DGHeader(3), and DGHead11 to DGHeader14 map to DGHeader(4) to DGHeader(7).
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

        ' Controls.Find searches nested containers, and the cast to Object lets Enabled and
        ' Checked be reached by late binding. For i = 18, for instance, DGWidth18 is enabled only
        ' when Check18 is ticked.
        For i = 16 To 27
            CType(Me.Controls.Find("DGWidth" & i, True).FirstOrDefault, Object).Enabled = CType(Me.Controls.Find("Check" & i, True).FirstOrDefault, Object).Checked
        Next

        Text11.Text = Users_QRCode
    End Sub

    Private Sub Cmd_Photo_Click(sender As Object, e As EventArgs) Handles Cmd_Photo.Click
        On Error Resume Next
        ' The open-file dialog belongs to FrmMain and is reused, so each property it needs is
        ' reset here before it is shown.
        FrmMain.OpenFileDialog1.Filter = "PNG Files|*.PNG|JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF"
        ' Clearing FileName before ShowDialog means a cancelled dialog leaves it empty, so the
        ' test below changes nothing.
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "PNG"
        FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            ' The full path is kept, with its folder, so Logo.Load can reach the image wherever
            ' it was chosen.
            POS_Printer.FileName = FrmMain.OpenFileDialog1.FileName
            Cmd_Del.Enabled = True
            Logo.Load(POS_Printer.FileName)
        End If
    End Sub

    Private Sub Cmd_Del_Click(sender As Object, e As EventArgs) Handles Cmd_Del.Click
        ' Removes the logo from both the settings and the view; the delete button stays disabled
        ' until a new photo is picked.
        POS_Printer.FileName = ""
        Cmd_Del.Enabled = False
        Logo.ImageLocation = ""
        Logo.Refresh()
    End Sub

    ''' <summary>
    ''' Both option buttons share this handler. With Option1 on, six check/width pairs (16, 21, 22,
    ''' 23, 26 and 27) are disabled and ItemLines is hidden; Option2 turns them back on.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged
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

    ''' <summary>
    ''' One handler serves Check16 to Check27 and locates the matching width box from the sender's
    ''' name.
    ''' </summary>
    Private Sub Check16_CheckedChanged(sender As Object, e As EventArgs) Handles Check23.CheckedChanged, Check21.CheckedChanged, Check16.CheckedChanged, Check24.CheckedChanged, Check25.CheckedChanged, Check22.CheckedChanged, Check27.CheckedChanged, Check26.CheckedChanged, Check20.CheckedChanged, Check19.CheckedChanged, Check18.CheckedChanged, Check17.CheckedChanged
        ' Mid(name, 6, 2) takes the two characters after "Check", so "Check23" yields "23" and
        ' enables DGWidth23 when ticked. This relies on names of exactly that form and on late
        ' binding of sender.Name and sender.Checked.
        CType(Me.Controls.Find("DGWidth" & Mid(sender.Name, 6, 2), True).FirstOrDefault, Object).Enabled = sender.Checked
    End Sub
End Class
