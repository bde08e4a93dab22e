' Stretches the form to fill most of the main window and then sizes the grid's columns. Auto_Size
' first calls Get_Fields to clear and reload the shared Width_List and related lists. It then
' measures how much the form grew and moves or widens each control by that amount. DG_Size reads
' Width_List by position, so it depends on Get_Fields having run first; some columns are hidden
' instead, depending on Users_Check flags and the text in NoInv.
Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads the field lists first, then works from the size deltas. For example, if the form is
    ''' 800 wide and ToolStrip1 is 1240 wide, the new width is 1200 and HHH becomes 400. Controls
    ''' anchored to the right move 400 pixels right, and controls that stretch grow 400 pixels
    ''' wider.
    ''' </summary>
    Private Sub Auto_Size()
        ' Any failing statement is skipped and the next one still runs, so a missing control or
        ' list item leaves only that assignment undone.
        On Error Resume Next
        Call Get_Fields()

        Dim HHH As Integer
        Dim WFF As Integer

        Me.Top = 20
        Me.Left = 20


        ' The old size must be read before resizing, because the deltas are computed from the
        ' values changed just below. HHH holds the width and WFF holds the height.
        HHH = Me.Width
        WFF = Me.Height

        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' A form that shrinks gives a negative delta, which moves controls left or up and narrows
        ' them.
        WFF = Me.Height - WFF
        HHH = Me.Width - HHH

        '************************************************************************************************
        '------groupBox2 zoom
        GroupBox2.Width = GroupBox2.Width + HHH

        ' GroupBox3 both widens and moves down by the height gain, so it stays below the grid as
        ' the grid grows.
        GroupBox3.Width = GroupBox3.Width + HHH
        GroupBox3.Top = GroupBox3.Top + WFF


        Label1.Left = Label1.Left + HHH
        TSale.Left = TSale.Left + HHH

        Label11.Left = Label11.Left + HHH
        SCode.Left = SCode.Left + HHH
        Label5.Left = Label5.Left + HHH

        SName.Width = SName.Width + HHH
        Label9.Left = Label9.Left + HHH

        CCode.Left = CCode.Left + HHH
        Label8.Left = Label8.Left + HHH

        Customer.Width = Customer.Width + HHH

        '------- DG
        DG.Width = DG.Width + HHH
        DG.Height = DG.Height + WFF
        '************************************************************************************************
        CmdFields.Top = CmdFields.Top + WFF
        CmdXls.Top = CmdXls.Top + WFF
        CmdXls1.Top = CmdXls1.Top + WFF
        CmdQty.Top = CmdQty.Top + WFF
        CmdFind.Top = CmdFind.Top + WFF
        CmdCMoney.Top = CmdCMoney.Top + WFF
        CmdDel.Top = CmdDel.Top + WFF
        CmdPast.Top = CmdPast.Top + WFF
        CmdCut.Top = CmdCut.Top + WFF
        CmdCopy.Top = CmdCopy.Top + WFF
        CmdInsert.Top = CmdInsert.Top + WFF

        CmdCDiscount.Top = CmdCDiscount.Top + WFF
        '--------------
        CmdFields.Left = CmdFields.Left + HHH
        CmdXls.Left = CmdXls.Left + HHH
        CmdXls1.Left = CmdXls1.Left + HHH
        CmdQty.Left = CmdQty.Left + HHH
        CmdFind.Left = CmdFind.Left + HHH
        CmdCMoney.Left = CmdCMoney.Left + HHH
        CmdDel.Left = CmdDel.Left + HHH
        CmdPast.Left = CmdPast.Left + HHH
        CmdCut.Left = CmdCut.Left + HHH
        CmdCopy.Left = CmdCopy.Left + HHH
        CmdInsert.Left = CmdInsert.Left + HHH

        CmdCDiscount.Left = CmdCDiscount.Left + HHH

        '--------------
        Total.Top = Total.Top + WFF
        SumNum.Top = SumNum.Top + WFF
        '--------------
        Label20.Left = Label20.Left + HHH
        SolH.Left = SolH.Left + HHH
        Label17.Left = Label17.Left + HHH

        Note.Width = Note.Width + HHH

        '-----------
        CmdPrint.Top = CmdPrint.Top + WFF
        CmdNew.Top = CmdNew.Top + WFF
        CmdSave.Top = CmdSave.Top + WFF
        CmdInv.Top = CmdInv.Top + WFF
        CmdExit.Top = CmdExit.Top + WFF
        '------------
        CmdPrint.Left = CmdPrint.Left + HHH

        CmdSave.Left = CmdSave.Left + HHH
        CmdInv.Left = CmdInv.Left + HHH
        CmdNew.Left = CmdNew.Left + HHH
        ' Centers SolNet within GroupBox2's new width. For example, a width of 1000 and a SolNet
        ' width of 200 give a Left of 400.
        SolNet.Left = CInt((GroupBox2.Width / 2) - (SolNet.Width / 2))
    End Sub

    ''' <summary>
    ''' Item i of Width_List sets the width of column i, so the list order must match the grid's
    ''' column order.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next

        With DG

            .Columns(0).Width = Width_List.Items(0)
            .Columns(1).Width = Width_List.Items(1)
            .Columns(2).Width = Width_List.Items(2)

            ' A stored width of exactly 1 sets column 3 to fill the remaining grid width instead
            ' of using a fixed width.
            If Width_List.Items(3) = 1 Then
                .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                .Columns(3).Width = Width_List.Items(3)
            End If


            ' When a Users_Check flag is False, the column is hidden rather than sized, and its
            ' stored width is ignored.
            If (Users_Check(8)) = True Then
                .Columns(4).Width = Width_List.Items(4)
            Else
                .Columns(4).Visible = False
            End If

            If (Users_Check(7)) = True Then
                .Columns(5).Width = Width_List.Items(5)
            Else
                .Columns(5).Visible = False
            End If

            If (Users_Check(25)) = True Then
                .Columns(6).Width = Width_List.Items(6)
            Else
                .Columns(6).Visible = False
            End If
            If (Users_Check(26)) = True Then
                .Columns(7).Width = Width_List.Items(7)
            Else
                .Columns(7).Visible = False
            End If

            .Columns(8).Width = Width_List.Items(8)
            .Columns(9).Width = Width_List.Items(9)

            If (Users_Check(20)) = True Then
                .Columns(10).Width = Width_List.Items(10)
            Else
                .Columns(10).Visible = False
            End If

            ' Column 11 is shown only when flag 17 is set and NoInv holds exactly this literal
            ' text.
            If (Users_Check(17) And NoInv.Text = "عرض سعر") = True Then
                .Columns(11).Width = Width_List.Items(11)
            Else
                .Columns(11).Visible = False
            End If

            .Columns(12).Width = Width_List.Items(12)
            .Columns(13).Width = Width_List.Items(13)

            ' Column 14 needs the same two conditions as column 11, and its stored width must also
            ' be nonzero. A zero width hides it.
            If (Users_Check(17) And NoInv.Text = "عرض سعر" And Width_List.Items(14) <> 0) = True Then
                .Columns(14).Width = Width_List.Items(14)
            Else
                .Columns(14).Visible = False
            End If


            If (Users_Check(16)) = True Then
                .Columns(15).Width = Width_List.Items(15)
            Else
                .Columns(15).Visible = False
            End If

            If (Users_Check(5)) = True Then
                .Columns(16).Width = Width_List.Items(16)
            Else
                .Columns(16).Visible = False
            End If
            If (Users_Check(6)) = True Then
                .Columns(17).Width = Width_List.Items(17)
            Else
                .Columns(17).Visible = False
            End If

        End With


    End Sub

    Private Sub Get_Fields()
        On Error Resume Next

        ' The lists are cleared first so that a repeated call does not append a second set of
        ' entries after the old ones.
        Field_List.Items.Clear()
        Width_List.Items.Clear()


        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Dim A As String = ""

        ' The four cleared lists are passed in together with the empty string A and the value 23.
        Read_Records(A, Field_List, Caption1_List, Caption2_List, Width_List, 23)

    End Sub

End Class
