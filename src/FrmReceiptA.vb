' Sets up and saves the receipt printing settings. C_Labels fills every visible caption from the
' global string arrays TAdditional13 and LCommand. Save writes the current control values to fixed
' ACC_T rows and a text value to Others. Text is put straight into SQL with each single quote
' doubled, and numeric text goes through Val first. Save finishes by copying Text11 into the
' Users_QRCode global and calling Add_Some_Data. C_Labels requires TAdditional13 to have entries
' up to index 59 and LCommand to have entries up to index 68 when it runs.
Partial Public Class FrmReceiptA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every caption comes from a fixed index in TAdditional13, from 0 to 59, so the order of that
    ''' array is part of this form's layout. Label8 uses index 8, the same text as Label7.
    ''' </summary>
    Private Sub C_Labels()
        ' The form title takes index 0, and no padding or suffix is added to it. Any index past
        ' the end of TAdditional13 stops C_Labels at that line, leaving every later caption unset.
        Me.Text = TAdditional13(0)
        ' Tab and group captions get one space on each side. Labels instead get a " : " suffix, so
        ' a caption "Printer" shows as "Printer : ".
        TabPage1.Text = " " & TAdditional13(1) & " "
        TabPage3.Text = " " & TAdditional13(2) & " "
        TabPage9.Text = " " & TAdditional13(3) & " "
        ' Control numbers do not follow index order: Label3 takes 4, Label11 takes 5 and Label5
        ' takes 6. To change a caption, look it up by index, not by the control's name.
        Label3.Text = TAdditional13(4) & " : "
        Label11.Text = TAdditional13(5) & " : "
        Label5.Text = TAdditional13(6) & " : "
        Label2.Text = TAdditional13(7) & " : "
        Label7.Text = TAdditional13(8) & " : "
        GroupBox2.Text = " " & TAdditional13(9) & " "
        Cmd_Photo.Text = TAdditional13(10)
        Cmd_Del.Text = TAdditional13(11)
        ' Label1, Label4 and Label6 take the consecutive indices 12 to 14, again out of name
        ' order.
        Label1.Text = TAdditional13(12) & " : "
        Label4.Text = TAdditional13(13) & " : "
        Label6.Text = TAdditional13(14) & " : "
        ' From InvLang at 15, Check01 to Check15 follow in order, so CheckNN takes index NN + 15.
        ' For example, Check09 takes 24 and Check15 takes 30.
        InvLang.Text = TAdditional13(15)
        Check01.Text = TAdditional13(16)
        Check02.Text = TAdditional13(17)
        Check03.Text = TAdditional13(18)
        Check04.Text = TAdditional13(19)
        Check05.Text = TAdditional13(20)
        Check06.Text = TAdditional13(21)
        Check07.Text = TAdditional13(22)
        Check08.Text = TAdditional13(23)
        Check09.Text = TAdditional13(24)
        Check10.Text = TAdditional13(25)
        Check11.Text = TAdditional13(26)
        Check12.Text = TAdditional13(27)
        Check13.Text = TAdditional13(28)
        Check14.Text = TAdditional13(29)
        Check15.Text = TAdditional13(30)
        ' The two option buttons take 31 and 32, and ItemLines follows at 33.
        Option1.Text = TAdditional13(31)
        Option2.Text = TAdditional13(32)
        ItemLines.Text = TAdditional13(33)
        ' Label10 at 34 sits between ItemLines and the second run of check boxes.
        Label10.Text = TAdditional13(34) & " : "
        ' Check16 to Check27 run in order with index NN + 19. For example, Check16 takes 35 and
        ' Check27 takes 46.
        Check16.Text = TAdditional13(35)
        Check17.Text = TAdditional13(36)
        Check18.Text = TAdditional13(37)
        Check19.Text = TAdditional13(38)
        Check20.Text = TAdditional13(39)
        Check21.Text = TAdditional13(40)
        Check22.Text = TAdditional13(41)
        Check23.Text = TAdditional13(42)
        Check24.Text = TAdditional13(43)
        Check25.Text = TAdditional13(44)
        Check26.Text = TAdditional13(45)
        Check27.Text = TAdditional13(46)
        Check28.Text = TAdditional13(47)
        ' From Check28 on, captions go in groups of four rather than by control number: indices 47
        ' to 50 go to 28, 31, 34, 37; 51 to 54 go to 29, 32, 35, 38; 55 to 58 go to 30, 33, 36,
        ' 39.
        Check31.Text = TAdditional13(48)
        Check34.Text = TAdditional13(49)
        Check37.Text = TAdditional13(50)
        Check29.Text = TAdditional13(51)
        Check32.Text = TAdditional13(52)
        Check35.Text = TAdditional13(53)
        Check38.Text = TAdditional13(54)
        Check30.Text = TAdditional13(55)
        Check33.Text = TAdditional13(56)
        Check36.Text = TAdditional13(57)
        Check39.Text = TAdditional13(58)
        ' Label9 takes 59, the highest index C_Labels reads from TAdditional13.
        Label9.Text = TAdditional13(59) & " : "
        Label8.Text = TAdditional13(8) & " : "
        '---------------------------------------------------
        CmdView.Text = LCommand(68)
        ' Button captions come from the separate LCommand array, with CmdView at 68, CmdBillPrint
        ' at 16 and CmdExit at 1. They get no padding or colon.
        CmdBillPrint.Text = LCommand(16)
        CmdExit.Text = LCommand(1)
    End Sub
    ''' <summary>
    ''' Save writes every receipt setting to its own ACC_T row, chosen by [Number] = -99 and a slot
    ''' number in [Num] from 1 to 62. The slot numbers are the only link to the code that reads
    ''' these rows back, so a slot must not be renumbered or reused on this side alone. Each row
    ''' packs up to three values: [NumK] for a number or a 0/1 flag, [Note] for text, and [NumDoc]
    ''' set to 'X' when a field or column is shown and to an empty string when it is not.
    ''' </summary>
    Private Sub Save()
        'On Error Resume Next
        If InvLang.Checked = True Then Data_POS_UpDate("ACC_T", "[NumK] = 1, [Note] = '" & Replace(PrinterName1.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 1") Else Data_POS_UpDate("ACC_T", "[NumK] = 0, [Note] = '" & Replace(PrinterName1.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 1")
        ' Val reduces the copies box to its leading number: "2 copies" is stored as 2, and an
        ' empty box as 0. Replace doubles each single quote, so a printer name Bob's is written as
        ' 'Bob''s' and the quote does not end the SQL literal early.
        Data_POS_UpDate("ACC_T", "[NumK] = " & Val(PagesCopy.Text) & ", [Note] = '" & Replace(PrinterName2.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 2")
        ' Slot 3 stores the ItemLines flag next to POS_Printer.FileName.
        If ItemLines.Checked = True Then Data_POS_UpDate("ACC_T", "[NumK] = 1, [Note] = '" & Replace(POS_Printer.FileName, "'", "''") & "'", " Where [Number] = -99 And [Num] = 3") Else Data_POS_UpDate("ACC_T", "[NumK] = 0, [Note] = '" & Replace(POS_Printer.FileName, "'", "''") & "'", " Where [Number] = -99 And [Num] = 3")
        ' Val keeps only the leading number, so a logo width of "120px" is stored as 120 and an
        ' empty box as 0. The width is written into [Note] as text, while [NumK] takes the paper
        ' size.
        Data_POS_UpDate("ACC_T", "[NumK] = " & Val(PaperSize.Text) & ", [Note] = '" & Val(LogoW.Text) & "'", " Where [Number] = -99 And [Num] = 4")
        ' Slot 5 stores the QR flag in [NumK] and the logo height, passed through Val, in [Note].
        If ViewQR.Checked = True Then Data_POS_UpDate("ACC_T", "[NumK] = 1, [Note] = '" & Val(LogoH.Text) & "'", " Where [Number] = -99 And [Num] = 5") Else Data_POS_UpDate("ACC_T", "[NumK] = 0, [Note] = '" & Val(LogoH.Text) & "'", " Where [Number] = -99 And [Num] = 5")
        ' SelectedIndex is -1 when no font is picked, and that -1 is stored in [NumK] as it is.
        ' Header slots 6 to 10 and footer slots 11 to 15 each pair a font index with its line of
        ' text.
        Data_POS_UpDate("ACC_T", "[NumK] = " & HFont1.SelectedIndex & ", [Note] = '" & Replace(Header1.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 6")
        ' Headers 2 to 5 follow the slot 6 pattern, with the slot being 5 plus the header number.
        ' For example, Header4 with HFont4 goes to slot 9.
        Data_POS_UpDate("ACC_T", "[NumK] = " & HFont2.SelectedIndex & ", [Note] = '" & Replace(Header2.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 7")
        Data_POS_UpDate("ACC_T", "[NumK] = " & HFont3.SelectedIndex & ", [Note] = '" & Replace(Header3.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 8")
        Data_POS_UpDate("ACC_T", "[NumK] = " & HFont4.SelectedIndex & ", [Note] = '" & Replace(Header4.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 9")
        Data_POS_UpDate("ACC_T", "[NumK] = " & HFont5.SelectedIndex & ", [Note] = '" & Replace(Header5.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 10")
        ' Footers use slot 10 plus the footer number, from Footer1 in slot 11 to Footer5 in slot
        ' 15. Each footer font index is stored exactly as given, so -1 for no selection.
        Data_POS_UpDate("ACC_T", "[NumK] = " & FFont1.SelectedIndex & ", [Note] = '" & Replace(Footer1.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 11")
        Data_POS_UpDate("ACC_T", "[NumK] = " & FFont2.SelectedIndex & ", [Note] = '" & Replace(Footer2.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 12")
        Data_POS_UpDate("ACC_T", "[NumK] = " & FFont3.SelectedIndex & ", [Note] = '" & Replace(Footer3.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 13")
        Data_POS_UpDate("ACC_T", "[NumK] = " & FFont4.SelectedIndex & ", [Note] = '" & Replace(Footer4.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 14")
        Data_POS_UpDate("ACC_T", "[NumK] = " & FFont5.SelectedIndex & ", [Note] = '" & Replace(Footer5.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 15")
        If Check01.Checked = True Then
            ' Slot 16 holds two separate settings: ViewBC goes in [NumK] and Check01 goes in
            ' [NumDoc]. All four branches must write both columns, or one of the two values would
            ' be left stale.
            If ViewBC.Checked = True Then Data_POS_UpDate("ACC_T", "[NumK] = 1, [NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 16") Else Data_POS_UpDate("ACC_T", "[NumK] = 0, [NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 16")
        Else
            ' With Check01 cleared, [NumDoc] becomes an empty string, while [NumK] still records
            ' ViewBC as it does in the checked branch.
            If ViewBC.Checked = True Then Data_POS_UpDate("ACC_T", "[NumK] = 1, [NumDoc] = ''", " Where [Number] = -99 And [Num] = 16") Else Data_POS_UpDate("ACC_T", "[NumK] = 0, [NumDoc] = ''", " Where [Number] = -99 And [Num] = 16")
        End If
        ' Check02 to Check15 use slot NN + 15, from Check02 in slot 17 to Check15 in slot 30.
        ' These updates write only [NumDoc], so [NumK] and [Note] in these rows keep whatever they
        ' already held.
        If Check02.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 17") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 17")
        If Check03.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 18") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 18")
        If Check04.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 19") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 19")
        If Check05.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 20") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 20")
        If Check06.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 21") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 21")
        If Check07.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 22") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 22")
        If Check08.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 23") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 23")
        If Check09.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 24") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 24")
        If Check10.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 25") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 25")
        If Check11.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 26") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 26")
        If Check12.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 27") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 27")
        If Check13.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 28") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 28")
        If Check14.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 29") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 29")
        If Check15.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 30") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 30")
        '-------------------------------------------------------------------
        If Option1.Checked = True Then Data_POS_UpDate("ACC_T", "[NumK] = 1, [Note] = '" & Replace(DGHead01.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 31") Else Data_POS_UpDate("ACC_T", "[NumK] = 0, [Note] = '" & Replace(DGHead01.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 31")
        ' Slot 31 above keeps Option1's state in [NumK] next to DGHead01's text, and nothing here
        ' writes Option2's own state. DGHead02 to DGHead04 go to slots 32 to 34 and set only
        ' [Note], leaving [NumK] untouched.
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead02.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 32")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead03.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 33")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead04.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 34")
        '-------------------------------------------------------------------
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead11.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 35")
        ' DGHead11 to DGHead14 fill slots 35 to 38, so slot equals the control number plus 24. For
        ' example, DGHead12 goes to slot 36.
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead12.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 36")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead13.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 37")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead14.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 38")
        '-------------------------------------------------------------------
        If Check16.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth16.Text), " Where [Number] = -99 And [Num] = 39") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth16.Text), " Where [Number] = -99 And [Num] = 39")
        ' Check16 to Check27 use slot NN + 23: Check17 goes to slot 40 and Check27 to slot 50. The
        ' width is written in both branches, so hiding a column keeps its width. Val turns "35"
        ' into 35 and a blank box into 0.
        If Check17.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth17.Text), " Where [Number] = -99 And [Num] = 40") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth17.Text), " Where [Number] = -99 And [Num] = 40")
        If Check18.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth18.Text), " Where [Number] = -99 And [Num] = 41") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth18.Text), " Where [Number] = -99 And [Num] = 41")
        If Check19.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth19.Text), " Where [Number] = -99 And [Num] = 42") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth19.Text), " Where [Number] = -99 And [Num] = 42")
        If Check20.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth20.Text), " Where [Number] = -99 And [Num] = 43") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth20.Text), " Where [Number] = -99 And [Num] = 43")
        If Check21.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth21.Text), " Where [Number] = -99 And [Num] = 44") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth21.Text), " Where [Number] = -99 And [Num] = 44")
        If Check22.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth22.Text), " Where [Number] = -99 And [Num] = 45") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth22.Text), " Where [Number] = -99 And [Num] = 45")
        If Check23.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth23.Text), " Where [Number] = -99 And [Num] = 46") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth23.Text), " Where [Number] = -99 And [Num] = 46")
        If Check24.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth24.Text), " Where [Number] = -99 And [Num] = 47") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth24.Text), " Where [Number] = -99 And [Num] = 47")
        If Check25.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth25.Text), " Where [Number] = -99 And [Num] = 48") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth25.Text), " Where [Number] = -99 And [Num] = 48")
        If Check26.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth26.Text), " Where [Number] = -99 And [Num] = 49") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth26.Text), " Where [Number] = -99 And [Num] = 49")
        If Check27.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(DGWidth27.Text), " Where [Number] = -99 And [Num] = 50") Else Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(DGWidth27.Text), " Where [Number] = -99 And [Num] = 50")
        ' Slot 51 carries only the visibility mark, because Check28 has no width box.
        If Check28.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 51") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 51")
        '-------------------------------------------------------------------
        If Check29.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 52") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 52")
        ' Check29 to Check39 keep the NN + 23 slot rule by control number, up to Check39 in slot
        ' 62. This does not match the grouped caption order in C_Labels. For example, Check31
        ' shows caption index 48 but saves to slot 54.
        If Check30.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 53") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 53")
        If Check31.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 54") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 54")
        If Check32.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 55") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 55")
        If Check33.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 56") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 56")
        If Check34.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 57") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 57")
        If Check35.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 58") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 58")
        If Check36.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 59") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 59")
        If Check37.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 60") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 60")
        If Check38.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 61") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 61")
        If Check39.Checked = True Then Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 62") Else Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 62")
        '-------------------------------------------
        UpDateData("Others", "[Text11] = '" & Replace(Text11.Text, "'", "''") & "'", "")
        ' The global takes the same text that was just saved, so the value in memory and the
        ' stored value agree for the rest of the session.
        Users_QRCode = Text11.Text
        ' Add_Some_Data runs last, after every row and Users_QRCode hold the new values. If it
        ' reads these settings, calling it earlier in Save would give it the old ones.
        Call Add_Some_Data()
    End Sub
End Class
