' Localizes and arranges a form by invoice kind. C_Labels fills labels, buttons, tab captions and
' tooltips from the TInvoices05 and LCommand string arrays by fixed index. Auto_Size calls
' Read_TInvoices(5), Get_Fields and C_Labels in that order, then sizes the form against FrmMain.
' It then uses CodeInv to choose which tab pages and buttons stay available. The CodeInv branches
' run after C_Labels, so they can override captions it has just set.
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

#Region "Labels"
    Private Sub C_Labels()
        ' Field labels get " : " appended to the looked-up text, while button captions use the
        ' bare text.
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
        CmdQty1.Text = LCommand(89)
        CmdQty2.Text = LCommand(89)
        CmdPrice.Text = TInvoices05(41)
        ' Tab captions are padded with one space on each side. For CodeInv 17, Auto_Size later
        ' replaces the captions of TabPage1 and TabPage2.
        TabPage1.Text = " " & TInvoices05(35) & " "
        TabPage2.Text = " " & TInvoices05(36) & " "
        TabPage3.Text = " " & TInvoices05(37) & " "
        TabPage4.Text = " " & TInvoices05(38) & " "

        ' The three tab grids each have a matching toolbar set, suffixed 1, 2 and 3. All three
        ' sets get the same LCommand indexes (55–63, 89, 91), so a change to one index retitles
        ' that button on every tab.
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

        ' CmdPrice exists only in the second set, so only that set has a price tooltip.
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
        ToolTip1.SetToolTip(Label40, TInvoices05(22))

        ToolTip1.SetToolTip(CmdMake, LCommand(105))


        ToolTip1.SetToolTip(Label1, LCommand(127))
        Label19.Text = TInvoices05(50) & " : "

        Label18.Text = TInvoices05(8) & " : "
        Label17.Text = TInvoices05(3) & " : "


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
        NewEdit = New_Edit(15)
    End Sub
#End Region

#Region "Auto_Size"
    Private Sub Auto_Size()
        Read_TInvoices(5)
        ' The form is placed 20 pixels in from the top-left. Subtracting 40 from FrmMain's
        ' toolstrip width and height leaves about a 20-pixel margin on the far sides too.
        Top = 20
        Left = 20

        Get_Fields()
        C_Labels()
        Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Height = My.Forms.FrmMain.Height - 40

        ' For 16 and 19 this reassigns the same indexes 35 and 36 that C_Labels already used. For
        ' 17 the captions become indexes 39 and 40. Any other code keeps 35 and 36.
        If CodeInv = 16 Or CodeInv = 19 Then
            TabPage1.Text = " " & TInvoices05(35) & " "
            TabPage2.Text = " " & TInvoices05(36) & " "
        ElseIf CodeInv = 17 Then
            TabPage1.Text = " " & TInvoices05(39) & " "
            TabPage2.Text = " " & TInvoices05(40) & " "

        End If
        ' This If is separate from the one above, so CodeInv 19 is handled by both.
        If CodeInv = 18 Then
            ' For code 18, CmdCorrection's visibility depends on Users_Check(11); every other code
            ' hides it.
            CmdCorrection.Visible = Users_Check(11)
            ' RemoveByKey matches each page's Name. Only TabPage4 remains, and the code and
            ' customer inputs are disabled.
            TabControl1.TabPages.RemoveByKey("TabPage1")
            TabControl1.TabPages.RemoveByKey("TabPage2")
            TabControl1.TabPages.RemoveByKey("TabPage3")
            TabPage4.Show()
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
            ' CmdMaster is hidden for this code, so CmdExp is moved to CmdMaster's left position.
            CmdExp.Left = CmdMaster.Left
            ' Only TabPage1 and TabPage2 remain. This is the only branch that makes CmdMake
            ' visible.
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
            ' Every code other than 18 and 19 keeps TabPage1 to TabPage3. Pages removed here are
            ' never added back, so a later run of Auto_Size cannot restore them.
            TabControl1.TabPages.RemoveByKey("TabPage4")
            CmdMake.Visible = False
            CmdMaster.Visible = True

        End If
    End Sub
#End Region


End Class
