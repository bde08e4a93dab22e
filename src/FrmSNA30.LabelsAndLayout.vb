' Sets the form's captions and tooltips from the numbered text tables TInvoices05 and LCommand,
' then sizes the form and adapts its tabs and buttons to the value of CodeInv. Auto_Size drives
' the sequence: it calls Read_TInvoices(5), then Get_Fields, then C_Labels, so every TInvoices05
' index that C_Labels reads is read only after those two calls. Afterwards Auto_Size can override
' the first two tab captions and remove tab pages. It also hides, shows, disables or moves buttons
' and fields for codes 18 and 19 and for every other code.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field labels get " : " appended and tab captions are padded with one space on each side, so
    ''' the table entries themselves hold only the bare words.
    ''' </summary>
    Private Sub C_Labels()
        Label3.Text = TInvoices05(7) & " : "
        Label6.Text = TInvoices05(19) & " : "
        Label11.Text = TInvoices05(20) & " : "
        Label9.Text = TInvoices05(5) & " : "
        Label40.Text = TInvoices05(21) & " : "
        Label39.Text = TInvoices05(23) & " : "
        Label5.Text = TInvoices05(6) & " : "
        Label1.Text = TInvoices05(24) & " : "
        SP.Text = TInvoices05(25)
        Audit.Text = TInvoices05(26)
        Send.Text = TInvoices05(27)
        RMoney10.Text = TInvoices05(28)
        EditAC.Text = TInvoices05(29)
        MoveAC.Text = TInvoices05(30)
        ' Both quantity buttons use LCommand(89) for their caption, and the tooltips below use the
        ' same entry.
        CmdQty1.Text = LCommand(89)
        CmdQty2.Text = LCommand(89)
        CmdPrice.Text = TInvoices05(41)
        TabPage1.Text = " " & TInvoices05(35) & " "
        TabPage2.Text = " " & TInvoices05(36) & " "
        TabPage3.Text = " " & TInvoices05(37) & " "
        TabPage4.Text = " " & TInvoices05(38) & " "

        '=========== Tool Tip Text ================
        ToolTip1.SetToolTip(CmdInsert1, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy1, LCommand(56))
        ToolTip1.SetToolTip(CmdCut1, LCommand(57))
        ToolTip1.SetToolTip(CmdPast1, LCommand(58))
        ToolTip1.SetToolTip(CmdDel1, LCommand(59))
        ToolTip1.SetToolTip(CmdFind1, LCommand(60))
        ToolTip1.SetToolTip(CmdQty1, LCommand(89))
        ToolTip1.SetToolTip(CmdXls1, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1_1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields1, LCommand(63))
        ToolTip1.SetToolTip(CmdRef1, LCommand(91))
        ToolTip1.SetToolTip(Total1, TInvoices05(43))
        ToolTip1.SetToolTip(SumNum1, TInvoices05(44))
        ToolTip1.SetToolTip(SumLines1, TInvoices05(45))
        ToolTip1.SetToolTip(SumKg1, TInvoices05(46))

        ToolTip1.SetToolTip(CmdInsert2, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy2, LCommand(56))
        ToolTip1.SetToolTip(CmdCut2, LCommand(57))
        ToolTip1.SetToolTip(CmdPast2, LCommand(58))
        ToolTip1.SetToolTip(CmdDel2, LCommand(59))
        ToolTip1.SetToolTip(CmdFind2, LCommand(60))
        ToolTip1.SetToolTip(CmdQty2, LCommand(89))
        ToolTip1.SetToolTip(CmdXls2, LCommand(61))
        ToolTip1.SetToolTip(CmdXls2_1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields2, LCommand(63))
        ToolTip1.SetToolTip(CmdRef2, LCommand(91))
        ToolTip1.SetToolTip(CmdPrice, TInvoices05(42))
        ToolTip1.SetToolTip(Total2, TInvoices05(43))
        ToolTip1.SetToolTip(SumNum2, TInvoices05(44))
        ToolTip1.SetToolTip(SumLines2, TInvoices05(45))
        ToolTip1.SetToolTip(SumKg2, TInvoices05(46))

        ToolTip1.SetToolTip(CmdInsert3, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy3, LCommand(56))
        ToolTip1.SetToolTip(CmdCut3, LCommand(57))
        ToolTip1.SetToolTip(CmdPast3, LCommand(58))
        ToolTip1.SetToolTip(CmdDel3, LCommand(59))
        ToolTip1.SetToolTip(CmdFind3, LCommand(60))
        ToolTip1.SetToolTip(CmdQty3, LCommand(89))
        ToolTip1.SetToolTip(CmdXls3, LCommand(61))
        ToolTip1.SetToolTip(CmdXls3_1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields3, LCommand(63))
        ToolTip1.SetToolTip(CmdRef3, LCommand(91))
        ToolTip1.SetToolTip(Total3, TInvoices05(43))
        ToolTip1.SetToolTip(SumNum3, TInvoices05(44))
        ToolTip1.SetToolTip(SumLines3, TInvoices05(45))
        ToolTip1.SetToolTip(SumKg3, TInvoices05(46))

        ToolTip1.SetToolTip(Maden, TInvoices05(47))
        ToolTip1.SetToolTip(Daen, TInvoices05(48))
        ToolTip1.SetToolTip(Betwen, TInvoices05(49))
        ' Label40 takes its caption from index 21 and its tooltip from index 22.
        ToolTip1.SetToolTip(Label40, TInvoices05(22))
        ToolTip1.SetToolTip(CmdMake, LCommand(105))
        ToolTip1.SetToolTip(Label1, LCommand(127))
        '================= Master Data ==================
        Label19.Text = TInvoices05(50) & " : "
        Label18.Text = TInvoices05(8) & " : "
        Label17.Text = TInvoices05(3) & " : "
        '================================================
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)
        CmdMake.Text = LCommand(70)
        CmdCorrection.Text = LCommand(106)
        '============== New Edit ==============
        NewEdit = New_Edit(15)

    End Sub
    ''' <summary>
    ''' C_Labels runs inside this method after Get_Fields, so the layout code below sees captions
    ''' that are already filled.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(5)
        Me.Top = 20
        Me.Left = 20
        '================ Fields ========================
        Get_Fields()
        '================================================
        C_Labels()
        '=================================================
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40
        ' Codes 16 and 19 re-apply indexes 35 and 36, which C_Labels already set; code 17 replaces
        ' them with 39 and 40; any other code keeps the C_Labels captions.
        If CodeInv = 16 Or CodeInv = 19 Then
            TabPage1.Text = " " & TInvoices05(35) & " "
            TabPage2.Text = " " & TInvoices05(36) & " "
        ElseIf CodeInv = 17 Then
            TabPage1.Text = " " & TInvoices05(39) & " "
            TabPage2.Text = " " & TInvoices05(40) & " "
        End If
        ' RemoveByKey matches a page by its Name property. In code 18 only TabPage4 is left, and
        ' CmdCorrection is visible only when Users_Check(11) allows it.
        If CodeInv = 18 Then
            CmdCorrection.Visible = Users_Check(11)
            TabControl1.TabPages.RemoveByKey("TabPage1")
            TabControl1.TabPages.RemoveByKey("TabPage2")
            TabControl1.TabPages.RemoveByKey("TabPage3")
            TabPage4.Show()
            ' In code 18 the supplier and customer fields, RMoney10 and SolOther are disabled, and
            ' the export, make and master buttons are hidden.
            SCode.Enabled = False
            SName.Enabled = False
            CmdExp1.Visible = False
            CmdExp.Visible = False
            CCode.Enabled = False
            Customer.Enabled = False
            RMoney10.Enabled = False
            SolOther.Enabled = False
            CmdMake.Visible = False
            CmdMaster.Visible = False
        ElseIf CodeInv = 19 Then
            ' CmdMaster is hidden in this branch, so CmdExp takes over its horizontal position.
            CmdExp.Left = CmdMaster.Left
            TabControl1.TabPages.RemoveByKey("TabPage3")
            TabControl1.TabPages.RemoveByKey("TabPage4")
            Send.Enabled = False
            RMoney10.Enabled = False
            CmdExp1.Visible = False
            CmdMake.Visible = True
            CmdCorrection.Visible = False
            CmdMaster.Visible = False
        Else
            CmdCorrection.Visible = False
            TabControl1.TabPages.RemoveByKey("TabPage4")
            CmdMake.Visible = False
            CmdMaster.Visible = True
        End If

    End Sub
End Class
