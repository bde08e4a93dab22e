' Sets up the invoice form's captions, grid columns and layout from loaded caption arrays and the
' active document record. Auto_Size decides which of three layouts the main grid DG1 uses
' (DG1_Type 0, 1 or 2) from the document number in Con_Rec. It then fills Width_List, Caption_List
' and Serial_List through Get_Fields, which DG_Size(1) later reads to size and order DG1's
' columns. C_Labels reads TInvoices11 and LCommand, so the caption arrays must be loaded before it
' runs. Read_SNoInv fills the document-number combos, and Colors_DG colours one DG1 row at a time
' when InvCodeInv is 1.
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared fonts are created once and reused for every row Colors_DG styles, so rows do not each
    ''' allocate a new Font.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

    ''' <summary>
    ''' Assigns every caption and tooltip from the loaded text arrays, so changing an index here
    ''' changes which stored string a control shows.
    ''' </summary>
    Private Sub C_Labels()
        Label22.Text = TInvoices11(20)  'رقم رخصة 16

        GroupBox1.Text = " " & TInvoices11(7) & " " ' الإســـــــــــــــــــــــــــــــتحقاقــــــــــــــات
        ' Only TableType 0, 1 and 2 set Label11; any other value leaves whatever text Label11
        ' already had.
        If Con_Rec.TableType = 0 Then  ' رقم الفــــــــــــاتورة
            Label11.Text = TInvoices11(21) & " : " '  رقم الفــــــــــــاتورة
        ElseIf Con_Rec.TableType = 1 Then   'عــرض مــقـــايسة
            Label11.Text = TInvoices11(3) & " : " ' عــرض مــقـــايسة
        ElseIf Con_Rec.TableType = 2 Then   ' أمـــــــــــــــر عـــمـــل
            Label11.Text = TInvoices11(22) & " : "
        End If
        Label9.Text = TInvoices11(4) & " : " ' رقم السند
        Label6.Text = TInvoices11(23) & " : "
        Label5.Text = TInvoices11(6) & " : "
        Label40.Text = TInvoices11(24) & " : "
        Label39.Text = TInvoices11(26) & " : "
        Label7.Text = TInvoices11(27) & " : "
        Label12.Text = TInvoices11(28) & " : "
        Label14.Text = TInvoices11(29)

        SP.Text = TInvoices11(30)
        Audit.Text = TInvoices11(31)
        Send.Text = TInvoices11(32)
        EditAC.Text = TInvoices11(33)
        MoveAC.Text = TInvoices11(34)
        ' Tab and group captions are padded with a space on each side, while field labels get a
        ' trailing " : " separator instead.
        TabPage1.Text = " " & TInvoices11(43) & " " ' المــســـتحـــقــــات
        TabPage2.Text = " " & TInvoices11(44) & " " '  المــدفـــــوعات  "
        TabPage3.Text = " " & TInvoices11(45) & " " ' اعــمــدة المـنتجـــات
        TabPage4.Text = " " & TInvoices11(46) & " " ' اعــمـــدة الـمخــزن"
        TabPage5.Text = " " & TInvoices11(47) & " " ' خـطـوط التـصنـيــع
        Label1.Text = TInvoices11(49) & " : " '  نوع الإسنـــاد
        Label2.Text = TInvoices11(48) & " : " ' التـــــوريــــــد 
        Label4.Text = TInvoices11(50) & " : " ' طــــــريقــــة الســـــــداد

        InvAudit.Text = TInvoices11(73) ' "مـطابـــقة حـسابية"
        InvSend.Text = TInvoices11(51) ' "مـرسلة اليكترونيا"


        ToolTip1.SetToolTip(CmdInsert, LCommand(55)) ' "اضـافة سطر جديد")
        ToolTip1.SetToolTip(CmdCopy, LCommand(56)) ' "نسخ")
        ToolTip1.SetToolTip(CmdCut, LCommand(57)) ' "قص")
        ToolTip1.SetToolTip(CmdPast, LCommand(58)) ' "لصق")
        ToolTip1.SetToolTip(CmdDel, LCommand(59)) ' "حذف السطر الحالي")
        ToolTip1.SetToolTip(CmdFind, LCommand(60)) ' "بحث أو إستبدال")
        ToolTip1.SetToolTip(CmdCMoney, LCommand(110)) ' "Cmd Money")
        ToolTip1.SetToolTip(CmdQty, LCommand(89)) ' "الكميات")
        ToolTip1.SetToolTip(CmdXls, LCommand(61)) ' "Excel")
        ToolTip1.SetToolTip(CmdXls1, LCommand(62)) ' "Excel")
        ToolTip1.SetToolTip(CmdFields, LCommand(63)) ' "اعـمـــدة")

        ToolTip1.SetToolTip(CmdRef, LCommand(108)) ' "Refresh")
        ToolTip1.SetToolTip(Label1, LCommand(127))
        ToolTip1.SetToolTip(Label40, TInvoices11(25))
        ToolTip1.SetToolTip(Label21, TInvoices11(71))
        ToolTip1.SetToolTip(SolNet, TInvoices11(19))
        ToolTip1.SetToolTip(Total, TInvoices11(52))
        ToolTip1.SetToolTip(SumNum, TInvoices11(53))
        ToolTip1.SetToolTip(SumLines, TInvoices11(54))
        ToolTip1.SetToolTip(SumKg, TInvoices11(55))
        ToolTip1.SetToolTip(MVAT, TInvoices11(56))
        ToolTip1.SetToolTip(TotalCost, TInvoices11(57))
        ToolTip1.SetToolTip(Maden, TInvoices11(58))
        ToolTip1.SetToolTip(Daen, TInvoices11(59))
        ToolTip1.SetToolTip(Betwen, TInvoices11(60))
        ToolTip1.SetToolTip(PTotal, TInvoices11(62))
        ToolTip1.SetToolTip(STotal, TInvoices11(63))
        ToolTip1.SetToolTip(Profit, TInvoices11(64))

        Label3.Text = TInvoices11(61) & " : " ' التكلفة
        Label3.Text = TInvoices11(74) & " : " ' رقم أمر التوريد
        Label20.Text = TInvoices11(66) & " : " ' رقم الهاتف
        Label19.Text = TInvoices11(67) & " : " ' ﻣﻠﺤـﻮظات
        Label21.Text = TInvoices11(68) & " : " ' ملاحظات عن الرخصة
        Label15.Text = TInvoices11(69) & " : " ' المبلغ بالحروف
        Label17.Text = TInvoices11(70) & " : " ' اﻟـﻌﻨﻮان

        EditLabel.Text = LCommand(26) ' "Edit"
        CmdNew.Text = LCommand(2) ' "New"
        CmdSave.Text = LCommand(3) ' "Save"
        CmdExit.Text = LCommand(1) ' "خـروج"
        CmdPrint.Text = LCommand(16) ' "&طباعة" + vbTab + " Print Ctrl+P"
        CmdImage.Text = LCommand(65) ' " Images"
        CmdMaster.Text = LCommand(64) ' "Master Screen"
        CmdExp.Text = LCommand(92) ' '"Excel"
        CmdExp1.Text = LCommand(93) ' '"Excel"
        CmdClose.Text = TInvoices11(72) ' "إغـــلاق الـفـاتــورة"

        OCmdNew.Text = LCommand(2) ' "New"
        OCmdXls.Text = TInvoices11(65) ' "Excel"
        OCmdPrint.Text = LCommand(16) ' Print"

        ICmdNew.Text = LCommand(2) ' "New"
        ICmdXls.Text = TInvoices11(65) ' "Excel"
        ICmdPrint.Text = LCommand(16) ' "Print"
        I_CmdXls.Text = TInvoices11(65) ' Excel
        I_CmdPrint.Text = LCommand(16) ' Print
        NewEdit = New_Edit(33)
    End Sub
    ''' <summary>
    ''' Order matters: the captions are read and applied, the form is sized to the main window,
    ''' DG1_Type is chosen, and then Get_Fields builds the column lists for that type.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(11)
        C_Labels()
        Top = 20
        Left = 20
        ' The form is inset 20 pixels from the top-left and made 40 pixels narrower than the main
        ' tool strip and 40 pixels shorter than the main form.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        ' تحديد نوع سطر الفاتورة
        If Con_Rec.ConNoInv = "" Then
            DG1_Type = 0
            DG1.ColumnCount = 6
        Else
            ' Single quotes in the document number are doubled before being placed in the SQL
            ' literal, so A'B is sent as 'A''B'.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [NumDoc] = '" & Replace(Con_Rec.ConNoInv, "'", "''") & "' And [Num] = 102", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                InvNoInv = DS.Tables("ACC_T").Rows(0)("NumDoc").ToString()
                InvCodeInv = DS.Tables("ACC_T").Rows(0)("Amount").ToString()
                ' Stored codes 0 and 1 give the 25-column detailed layout backed by Inv_Rec; any
                ' other stored code gives the 12-column layout backed by Sum_Rec.
                If InvCodeInv = 0 Or InvCodeInv = 1 Then
                    DG1_Type = 1
                    DG1.ColumnCount = 25
                    Read_Inv_Rec(0, InvNoInv, InvCodeInv, Inv_Rec)
                Else
                    DG1_Type = 2
                    DG1.ColumnCount = 12
                    Read_Sum_Rec(0, InvNoInv, InvCodeInv, Sum_Rec)
                End If
            Else
                DG1_Type = 0        ' نوع كود الحساب
                DG1.ColumnCount = 6
            End If
            ' DS is shared with other readers here, so it is cleared after use to leave the table
            ' empty for the next query.
            DS.Clear()
        End If
        ' Every layout except type 1 hides the supply, payment and audit controls and moves DG1
        ' up, gaining 28 pixels of height in the freed space.
        If DG1_Type <> 1 Then
            DG1.Top = 12
            DG1.Height = DG1.Height + 28
            Label1.Visible = False
            TSale.Visible = False
            Label2.Visible = False
            TPay.Visible = False
            Label4.Visible = False
            SSend.Visible = False
            InvAudit.Visible = False
            InvSend.Visible = False
        End If
        Get_Fields()
        ' C_Labels runs a second time after Get_Fields has filled the column lists, repeating
        ' every caption and tooltip assignment.
        C_Labels()
    End Sub


    ''' <summary>
    ''' Each resize first resets the five controls to fixed left positions and then shifts them by
    ''' half of GroupBox2's width beyond 606. For example, a width of 806 gives xx = 200, moving
    ''' NumCode from 326 to 426 and Label7 from 244 to 344. The half is a fractional value that is
    ''' rounded when stored back into Left.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Dim xx As Integer = GroupBox2.Width - 606
        NumCode.Left = 326
        Label14.Left = 436
        DueDate.Left = 326
        Label7.Left = 244
        Label12.Left = 244

        Label7.Left += xx / 2
        NumCode.Left += xx / 2
        Label12.Left += xx / 2
        DueDate.Left += xx / 2
        Label14.Left += xx / 2
    End Sub

    ''' <summary>
    ''' Every combo is emptied, left unsorted and given a blank first entry, so index 0 selects
    ''' nothing and later indices follow the query's NumK, Num order.
    ''' </summary>
    Private Sub Read_SNoInv()
        On Error Resume Next
        ONoInv.Items.Clear()
        ONoInv.Sorted = False
        ONoInv.Items.Add("")
        INoInv.Items.Clear()
        INoInv.Sorted = False
        INoInv.Items.Add("")
        ArONoInv.Items.Clear()
        ArONoInv.Sorted = False
        ArONoInv.Items.Add("")
        ArINoInv.Items.Clear()
        ArINoInv.Sorted = False
        ArINoInv.Items.Add("")
        OLCodeInv.Items.Clear()
        OLCodeInv.Sorted = False
        OLCodeInv.Items.Add("")
        ILCodeInv.Items.Clear()
        ILCodeInv.Sorted = False
        ILCodeInv.Items.Add("")
        ' تعبئة اكواد اوامر العمل 
        Read_To_DataSet("SELECT [Amount], [NumDoc], [NumK], [Num] FROM [ACC_T] Where T_UUID = '0' And ([Num] = 101 Or [Num] = 102) And (([Amount] >= 0 And [Amount] <= 6) Or ([Amount] >= 11 And [Amount] <= 15) Or ([Amount] >= 23 And [Amount] <= 31) Or ([Amount] >= 33 And [Amount] <= 37)) Group By [Amount], [NumDoc], [NumK], [Num] Order By [NumK], [Num]", "ACC_T", DS)
        For xx As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            If (Val(DS.Tables("ACC_T").Rows(xx)("Amount").ToString()) >= 0 And Val(DS.Tables("ACC_T").Rows(xx)("Amount").ToString()) <= 8) Or
               (Val(DS.Tables("ACC_T").Rows(xx)("Amount").ToString()) >= 23 And Val(DS.Tables("ACC_T").Rows(xx)("Amount").ToString()) <= 26) Or
               (Val(DS.Tables("ACC_T").Rows(xx)("Amount").ToString()) >= 33 And Val(DS.Tables("ACC_T").Rows(xx)("Amount").ToString()) <= 37) Then
                ArINoInv.Items.Add(DS.Tables("ACC_T").Rows(xx)("NumDoc").ToString())
                If xLang = 0 Then
                    INoInv.Items.Add(DS.Tables("ACC_T").Rows(xx)("NumDoc").ToString())
                Else
                    ' When xLang is nonzero, the display combo takes NumDoc from the next row in
                    ' NumK, Num order, while the Ar and code combos keep the current row.
                    INoInv.Items.Add(DS.Tables("ACC_T").Rows(xx + 1)("NumDoc").ToString())
                End If
                ILCodeInv.Items.Add(DS.Tables("ACC_T").Rows(xx)("Amount").ToString())
            Else
                ArONoInv.Items.Add(DS.Tables("ACC_T").Rows(xx)("NumDoc").ToString())
                If xLang = 0 Then
                    ONoInv.Items.Add(DS.Tables("ACC_T").Rows(xx)("NumDoc").ToString())
                Else
                    ONoInv.Items.Add(DS.Tables("ACC_T").Rows(xx + 1)("NumDoc").ToString())
                End If
                OLCodeInv.Items.Add(DS.Tables("ACC_T").Rows(xx)("Amount").ToString())
            End If
            ' Together with Next, this moves the index forward by two on each pass, so rows 0, 2,
            ' 4 and so on are classified and the odd rows are read only through the xx + 1
            ' lookups.
            xx += 1
        Next
        DS.Clear()
        ONoInv.SelectedIndex = 0
        INoInv.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Styles one DG1 row and only acts when InvCodeInv is 1, which matches the 25-column layout.
    ''' And binds tighter than Or, so a row turns red when column 22 is at least column 11 and
    ''' column 23 is not "G", or whenever column 8 is 0. For example, 5 against 3 with a blank
    ''' column 23 is red.
    ''' </summary>
    Private Sub Colors_DG(ByVal XX As Integer)

        If InvCodeInv = 1 Then
            If (Val(DG1.Item(22, XX).Value) >= Val(DG1.Item(11, XX).Value) And DG1.Item(23, XX).Value <> "G" Or Val(DG1.Item(8, XX).Value) = 0) Then
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
            Else
                If XX Mod 2 = 0 Then
                    ' Color1 and Color2 hold three-digit components at offsets 0, 5 and 10, as in
                    ' "255, 240, 200"; even rows use Color1 and odd rows use Color2.
                    DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CType(Con_Rec.Color1.Substring(0, 3), Integer), CType(Con_Rec.Color1.Substring(5, 3), Integer), CType(Con_Rec.Color1.Substring(10, 3), Integer))
                Else
                    DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CType(Con_Rec.Color2.Substring(0, 3), Integer), CType(Con_Rec.Color2.Substring(5, 3), Integer), CType(Con_Rec.Color2.Substring(10, 3), Integer))
                End If
            End If
            ' Rows marked "G" in column 23 are drawn bold, and all other rows are set back to
            ' regular, so restyling a row clears earlier bolding.
            If DG1.Item(23, XX).Value = "G" Then
                DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
            Else
                DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
            End If
        End If
    End Sub
    ''' <summary>
    ''' Formats one grid chosen by Index from 1 to 5. Because On Error Resume Next is active, a
    ''' column index a grid lacks is skipped silently and the remaining settings still apply.
    ''' </summary>
    Private Sub DG_Size(Index As Integer)
        On Error Resume Next
        ' اعـمـدة الخـدمــــات 
        If Index = 1 Then
            With DG1
                ' DG1 must already have the column count set by Auto_Size, and the three lists
                ' must be filled by Get_Fields. Serial values are 1-based, so a serial of 1
                ' becomes DisplayIndex 0.
                CCel_Size(DG1, Width_List)
                For i As Integer = 0 To Caption_List.Items.Count - 1
                    .Columns.Item(i).HeaderText = Caption_List.Items.Item(i)
                    .Columns.Item(i).DisplayIndex = Serial_List.Items.Item(i) - 1
                Next
                If DG1_Type = 0 Then
                    .Columns(5).Visible = False
                    .Columns(3).DefaultCellStyle.Format = Users_Format
                ElseIf DG1_Type = 1 Then
                    .Columns(20).HeaderText = TInvoices11(75)
                    .Columns(24).HeaderText = TInvoices11(76)
                    If Not Users_Check(11) Then
                        .Columns(24).Width = 55
                        .Columns(24).Visible = True
                        .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                        .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End If
                    .Columns(20).Visible = Inv_Rec.Check(10)
                    .Columns(13).DefaultCellStyle.Format = Users_Format
                    .Columns(14).DefaultCellStyle.Format = Users_Format
                    .Columns(15).DefaultCellStyle.Format = Users_Format
                    .Columns(21).Visible = False
                    .Columns(22).Visible = False
                    .Columns(23).Visible = False
                    If Users_Check(11) Then .Columns(24).Visible = False
                    ' These checks can only hide columns 12–14: a column already hidden by earlier
                    ' settings stays hidden even when Inv_Rec.Check(27) is true.
                    If .Columns(12).Visible Then .Columns(12).Visible = Inv_Rec.Check(27)
                    If .Columns(13).Visible Then .Columns(13).Visible = Inv_Rec.Check(27)
                    If .Columns(14).Visible Then .Columns(14).Visible = Inv_Rec.Check(27)
                    .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                ElseIf DG1_Type = 2 Then
                    .Columns(11).Visible = False
                    .Columns(7).DefaultCellStyle.Format = Users_Format
                    .Columns(8).DefaultCellStyle.Format = Users_Format
                    .Columns(9).DefaultCellStyle.Format = Users_Format
                    ' In the summary layout, Sum_Rec.Check(14) can only hide columns 6–8; it never
                    ' re-shows one that is already hidden.
                    If .Columns(6).Visible Then .Columns(6).Visible = Sum_Rec.Check(14)
                    If .Columns(7).Visible Then .Columns(7).Visible = Sum_Rec.Check(14)
                    If .Columns(8).Visible Then .Columns(8).Visible = Sum_Rec.Check(14)
                End If
            End With
            ' المسـتحــقــــات
        ElseIf Index = 2 Then
            With DG2
                ' Headers for columns 0–9 come from LVoucher(91) through LVoucher(100); column 10
                ' is always hidden and column 6 takes the remaining width.
                For i As Integer = 0 To 9
                    .Columns(i).HeaderText = LVoucher(91 + i)
                Next
                .Columns(0).DefaultCellStyle.Format = Users_Format
                .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(0).Width = 90
                .Columns(1).Width = 90
                .Columns(2).Width = 90
                .Columns(3).Width = 180
                .Columns(4).Width = 90
                .Columns(5).Width = 150
                .Columns(7).Width = 90
                .Columns(8).Width = 60
                .Columns(9).Width = 90
                .Columns(10).Visible = False
                ' Permissions 30, 13 and 31 each control a pair or a single column, and a missing
                ' permission only hides columns, never shows them.
                If Not Users_Check(30) Then .Columns(4).Visible = False
                If Not Users_Check(30) Then .Columns(5).Visible = False
                If Not Users_Check(13) Then .Columns(7).Visible = False
                If Not Users_Check(13) Then .Columns(8).Visible = False
                If Not Users_Check(31) Then .Columns(9).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            ' المدفوعات
        ElseIf Index = 3 Then
            With DG3
                ' Columns 1–8 take TInvoices11(77) to (84); the loop does not set column 0's
                ' header, and column 9 is hidden.
                For i As Integer = 1 To 8
                    .Columns(i).HeaderText = TInvoices11(76 + i)
                Next
                .Columns(1).Width = 90
                .Columns(2).Width = 90
                .Columns(3).Width = 90
                .Columns(4).Width = 80
                .Columns(5).Width = 200
                .Columns(6).Width = 150
                .Columns(7).Width = 80
                .Columns(9).Visible = False
                .Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 4 Then
            With DG4
                ' Columns 1–10 take TInvoices11(85) to (94), column 11 is hidden, and column 10
                ' fills the remaining width.
                For i As Integer = 1 To 10
                    .Columns(i).HeaderText = TInvoices11(84 + i)
                Next
                .Columns(1).Width = 90
                .Columns(2).Width = 90
                .Columns(3).Width = 90
                .Columns(4).Width = 80
                .Columns(5).Width = 200
                .Columns(6).Width = 150
                .Columns(7).Width = 80
                .Columns(8).Width = 80
                .Columns(9).Width = 80
                .Columns(11).Visible = False
                .Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 5 Then
            With DG5
                ' All seven headers come from TInvoices11(95) to (101); column 2 has no fixed
                ' width because it fills the rest of the grid.
                For i As Integer = 0 To 6
                    .Columns(i).HeaderText = TInvoices11(95 + i)
                Next
                .Columns(0).Width = 150
                .Columns(1).Width = 90
                .Columns(3).Width = 120
                .Columns(4).Width = 55
                .Columns(5).Width = 120
                .Columns(6).Width = 120
                .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the three parallel lists from whichever record matches DG1_Type, so item i of
    ''' Width_List, Caption_List and Serial_List all describe column i.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        If DG1_Type = 0 Then
            ' The loop stops at Length - 2, so the last array element is never added; a
            ' one-element array adds nothing.
            For i As Integer = 0 To Con_Rec.ItemsText.Length - 2
                Width_List.Items.Add(Con_Rec.ItemsWidth(i))
                Caption_List.Items.Add(Con_Rec.ItemsText(i))
                Serial_List.Items.Add(Con_Rec.ItemsSerial(i))
            Next
        ElseIf DG1_Type = 1 Then
            For i As Integer = 0 To Inv_Rec.ItemsText.Length - 2
                Width_List.Items.Add(Inv_Rec.ItemsWidth(i))
                Caption_List.Items.Add(Inv_Rec.ItemsText(i))
                Serial_List.Items.Add(Inv_Rec.ItemsSerial(i))
            Next
        ElseIf DG1_Type = 2 Then
            For i As Integer = 0 To Sum_Rec.ItemsText.Length - 2
                Width_List.Items.Add(Sum_Rec.ItemsWidth(i))
                Caption_List.Items.Add(Sum_Rec.ItemsText(i))
                Serial_List.Items.Add(Sum_Rec.ItemsSerial(i))
            Next
        End If
    End Sub

End Class
