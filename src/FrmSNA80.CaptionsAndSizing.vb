' Sets the captions, tooltips and layout of an invoice-related form and its five grids. Auto_Size
' picks DG1's layout from a document record, and the other methods read that choice. It loads one
' document (or none) from ACC_T and sets DG1_Type to 0 (no document), 1 (codes 0 or 1) or 2 (other
' codes), with the column count to match. Get_Fields fills the width, caption and serial lists for
' that type, and DG_Size(1) applies them to DG1. Colors_DG and Me_SizeChanged adjust row styling
' and header positions after load.
Imports System.Math
Imports System.Data.OleDb
Imports ACCOUNT.MdlConnection

Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each font is created once and shared, so Colors_DG gives every row the same instance instead
    ''' of a new one per row.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

    ''' <summary>
    ''' Fills control captions from the TInvoices11 and LCommand text tables, which must already be
    ''' loaded (Auto_Size calls Read_TInvoices(11) first).
    ''' </summary>
    Private Sub C_Labels()
        Label22.Text = TInvoices11(20)
        GroupBox1.Text = " " & TInvoices11(7) & " "
        ' Label11 gets one of three captions chosen by TableType 0, 1 or 2; any other value leaves
        ' its caption as it was.
        If Con_Rec.TableType = 0 Then Label11.Text = TInvoices11(21) & " : "
        If Con_Rec.TableType = 1 Then Label11.Text = TInvoices11(3) & " : "
        If Con_Rec.TableType = 2 Then Label11.Text = TInvoices11(22) & " : "

        Label9.Text = TInvoices11(4) & " : "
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

        TabPage1.Text = " " & TInvoices11(43) & " "
        TabPage2.Text = " " & TInvoices11(44) & " "
        TabPage3.Text = " " & TInvoices11(45) & " "
        TabPage4.Text = " " & TInvoices11(46) & " "
        TabPage5.Text = " " & TInvoices11(47) & " "
        Label1.Text = TInvoices11(49) & " : "
        Label2.Text = TInvoices11(48) & " : "
        Label4.Text = TInvoices11(50) & " : "
        InvAudit.Text = TInvoices11(73)
        InvSend.Text = TInvoices11(51)
        ' Toolbar buttons show their command names only as tooltips.
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdCMoney, LCommand(110))
        ToolTip1.SetToolTip(CmdQty, LCommand(89))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(108))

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

        Label3.Text = TInvoices11(61) & " : "
        Label3.Text = TInvoices11(74) & " : "
        Label20.Text = TInvoices11(66) & " : "
        Label19.Text = TInvoices11(67) & " : "
        Label21.Text = TInvoices11(68) & " : "
        Label15.Text = TInvoices11(69) & " : "
        Label17.Text = TInvoices11(70) & " : "

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)

        CmdClose.Text = TInvoices11(72)
        OCmdNew.Text = LCommand(2)
        OCmdXls.Text = TInvoices11(65)
        OCmdPrint.Text = LCommand(16)
        ICmdNew.Text = LCommand(2)
        ICmdXls.Text = TInvoices11(65)
        ICmdPrint.Text = LCommand(16)
        I_CmdXls.Text = TInvoices11(65)
        I_CmdPrint.Text = LCommand(16)

        ' Also refreshes NewEdit from New_Edit(33) each time the captions are applied.
        NewEdit = New_Edit(33)
    End Sub

    ''' <summary>
    ''' Sizes the form against FrmMain, decides DG1's layout from Con_Rec.ConNoInv, and then
    ''' rebuilds the column lists and captions.
    ''' </summary>
    Private Sub Auto_Size()
        Call Read_TInvoices(11) : C_Labels()
        Top = 20 : Left = 20
        ' The form keeps a 20-pixel margin on each side of the main toolbar's width and 40 pixels
        ' less than the main form's height.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        ' With no document number set, DG1 uses the plain six-column layout.
        If Con_Rec.ConNoInv = "" Then
            DG1_Type = 0
            DG1.ColumnCount = 6
        Else
            ' Doubling apostrophes keeps a number such as O'12 inside the SQL string literal. Only
            ' the Num = 101 row of the document is read.
            Read_To_DataSet("SELECT * FROM " & "[ACC_T] Where T_UUID = " & "'" & "0" & "'" & " And [NumDoc] = " & "'" & Replace(Con_Rec.ConNoInv, "'", "''") & "'" & " And [Num] = 101", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                InvNoInv = DS.Tables("ACC_T").Rows(0).Item("NumDoc").ToString
                InvCodeInv = DS.Tables("ACC_T").Rows(0).Item("Amount").ToString
                ' The document's Amount field acts as its type code: codes 0 and 1 use the
                ' 25-column invoice layout and Inv_Rec; every other code uses the 12-column
                ' summary layout and Sum_Rec.
                If InvCodeInv = 0 Or InvCodeInv = 1 Then
                    DG1_Type = 1
                    DG1.ColumnCount = 25
                    Call Read_Inv_Rec(0, InvNoInv, InvCodeInv, Inv_Rec)
                Else
                    DG1_Type = 2
                    DG1.ColumnCount = 12
                    Call Read_Sum_Rec(0, InvNoInv, InvCodeInv, Sum_Rec)
                End If
            Else
                ' A number that matches no row falls back to the same six-column layout as an
                ' empty number.
                DG1_Type = 0
                DG1.ColumnCount = 6
            End If
            ' DS is shared, so the ACC_T table is emptied before other reads reuse it.
            DS.Clear()
        End If
        ' Layouts other than 1 hide the sale, pay and send controls. DG1 moves up to Top 12 and
        ' grows by 28 pixels into the freed space.
        If Not DG1_Type = 1 Then
            DG1.Top = 12 : DG1.Height = DG1.Height + 28
            Label1.Visible = False
            TSale.Visible = False
            Label2.Visible = False
            TPay.Visible = False
            Label4.Visible = False
            SSend.Visible = False
            InvAudit.Visible = False
            InvSend.Visible = False
        End If

        ' Get_Fields must run after DG1_Type is final, because it picks its source record from
        ' that value.
        Get_Fields() : C_Labels()
    End Sub

    ''' <summary>
    ''' Resets five header controls to fixed base positions and then shifts each by half of
    ''' GroupBox2's width beyond 606. Starting from the base positions stops repeated resizes from
    ''' adding up. For example, a width of 806 gives ff = 200, so NumCode moves from 180 to 280.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Dim ff As Integer = GroupBox2.Width - 606
        NumCode.Left = 180
        Label14.Left = 155
        DueDate.Left = 155
        Label7.Left = 290
        Label12.Left = 290

        ' ff / 2 is a fraction that is rounded when stored in Left, so ff = 201 gives a shift of
        ' 100 (the half rounds to even).
        Label7.Left = Label7.Left + ff / 2
        NumCode.Left = NumCode.Left + ff / 2
        Label12.Left = Label12.Left + ff / 2
        DueDate.Left = DueDate.Left + ff / 2
        Label14.Left = Label14.Left + ff / 2
    End Sub

    ''' <summary>
    ''' Fills the invoice-number combo boxes from ACC_T. The Ar lists take row X's NumDoc, the
    ''' display lists take row X's or the next row's NumDoc depending on xLang, and the LCodeInv
    ''' lists take the Amount codes in the same order.
    ''' </summary>
    Private Sub Read_SNoInv()
        On Error Resume Next
        Dim RJ As Integer
        ' Each list starts with a blank entry, so index 0 means no selection and the lists stay in
        ' query order because sorting is turned off.
        ONoInv.Items.Clear() : ONoInv.Sorted = False : ONoInv.Items.Add("") : INoInv.Items.Clear() : INoInv.Sorted = False : INoInv.Items.Add("")
        ArONoInv.Items.Clear() : ArONoInv.Sorted = False : ArONoInv.Items.Add("") : ArINoInv.Items.Clear() : ArINoInv.Sorted = False : ArINoInv.Items.Add("")

        OLCodeInv.Items.Clear() : OLCodeInv.Sorted = False : OLCodeInv.Items.Add("") : ILCodeInv.Items.Clear() : ILCodeInv.Sorted = False : ILCodeInv.Items.Add("")
        ' The query keeps Num 101 and 102 rows with codes 0–6, 11–15, 23–31 or 33–37. Rows are
        ' ordered by NumK and then Num, so a document's two rows sit next to each other.
        Read_To_DataSet("SELECT [Amount], [NumDoc], [NumK], [Num] FROM [ACC_T] Where T_UUID = " & "'" & "0" & "'" & " And ([Num] = 101 Or [Num] = 102) And (([Amount] >= 0 And [Amount] <= 6) Or ([Amount] >= 11 And [Amount] <= 15) Or ([Amount] >= 23 And [Amount] <= 31) Or ([Amount] >= 33 And [Amount] <= 37)) Group By [Amount], [NumDoc], [NumK], [Num] Order By [NumK], [Num]", "ACC_T", DS)
        For X As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            If Val(DS.Tables("ACC_T").Rows(X).Item("Amount").ToString) >= 0 And Val(DS.Tables("ACC_T").Rows(X).Item("Amount").ToString) <= 8 _
                Or Val(DS.Tables("ACC_T").Rows(X).Item("Amount").ToString) >= 23 And Val(DS.Tables("ACC_T").Rows(X).Item("Amount").ToString) <= 26 _
                Or Val(DS.Tables("ACC_T").Rows(X).Item("Amount").ToString) >= 33 And Val(DS.Tables("ACC_T").Rows(X).Item("Amount").ToString) <= 37 Then
                ArINoInv.Items.Add(DS.Tables("ACC_T").Rows(X).Item("NumDoc").ToString)
                If xLang = 0 Then
                    INoInv.Items.Add(DS.Tables("ACC_T").Rows(X).Item("NumDoc").ToString)
                Else
                    ' When xLang is not 0, the displayed number comes from the row after X, the
                    ' second row of the pair, while the Ar list keeps row X's number.
                    RJ = X + 1
                    INoInv.Items.Add(DS.Tables("ACC_T").Rows(RJ).Item("NumDoc").ToString)
                End If
                ILCodeInv.Items.Add(DS.Tables("ACC_T").Rows(X).Item("Amount").ToString)
            Else
                ArONoInv.Items.Add(DS.Tables("ACC_T").Rows(X).Item("NumDoc").ToString)
                If xLang = 0 Then
                    ONoInv.Items.Add(DS.Tables("ACC_T").Rows(X).Item("NumDoc").ToString)
                Else
                    RJ = X + 1
                    ONoInv.Items.Add(DS.Tables("ACC_T").Rows(RJ).Item("NumDoc").ToString)
                End If
                OLCodeInv.Items.Add(DS.Tables("ACC_T").Rows(X).Item("Amount").ToString)
            End If
            ' Changing X inside the loop makes each pass step two rows, handling one pair per
            ' document.
            X = X + 1
        Next
        DS.Clear() : ONoInv.SelectedIndex = 0 : INoInv.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Colors row XX of DG1 only when the current document code is 1; other codes leave row styling
    ''' untouched.
    ''' </summary>
    Private Sub Colors_DG(ByVal XX As Integer)
        If InvCodeInv = 1 Then
            ' And is evaluated before Or. A row turns red when column 22 is at least column 11 and
            ' column 23 is not "G", or when column 8 is zero, whatever the flag.
            If Val(DG1.Item(22, XX).Value) >= Val(DG1.Item(11, XX).Value) And DG1.Item(23, XX).Value <> "G" Or Val(DG1.Item(8, XX).Value) = 0 Then
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
            Else
                If XX Mod 2 = 0 Then
                    ' Each color setting is parsed at fixed positions 0, 5 and 10, three
                    ' characters each. A value like "255, 128, 064" gives red 255, green 128 and
                    ' blue 64, so components must be zero-padded. Even rows use Color1 and odd
                    ' rows use Color2.
                    DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(Con_Rec.Color1.Substring(0, 3), Con_Rec.Color1.Substring(5, 3), Con_Rec.Color1.Substring(10, 3))
                Else
                    DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(Con_Rec.Color2.Substring(0, 3), Con_Rec.Color2.Substring(5, 3), Con_Rec.Color2.Substring(10, 3))
                End If
            End If
            ' Rows flagged "G" in column 23 are drawn bold and all others regular, independent of
            ' the background chosen above.
            If DG1.Item(23, XX).Value = "G" Then
                DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
            Else
                DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
            End If
        End If
    End Sub

    ''' <summary>
    ''' Formats one grid chosen by Index 1 to 5. On Error Resume Next makes any statement that
    ''' fails, such as one naming a missing column, be skipped while the rest still run.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' For DG1, widths come from Width_List, and headers and display order from
                ' Caption_List and Serial_List, all filled by Get_Fields. Serial numbers are
                ' 1-based, so serial 1 becomes DisplayIndex 0.
                Call CCel_Size(DG1, Width_List)
                For G As Integer = 0 To Caption_List.Items.Count - 1
                    .Columns(G).HeaderText = Caption_List.Items.Item(G)
                    .Columns(G).DisplayIndex = Serial_List.Items.Item(G) - 1
                Next
                If DG1_Type = 0 Then
                    .Columns(5).Visible = False : .Columns(3).DefaultCellStyle.Format = Users_Format
                ElseIf DG1_Type = 1 Then
                    .Columns(20).HeaderText = TInvoices11(75) : .Columns(24).HeaderText = TInvoices11(76)
                    ' When user flag 11 is off, column 24 is shown 55 pixels wide right after
                    ' column 7. When it is on, column 24 stays hidden.
                    If Users_Check(11) = False Then
                        .Columns(24).Width = 55 : .Columns(24).Visible = True : .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1 : .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End If
                    .Columns(20).Visible = Inv_Rec.Check(10) : .Columns(13).DefaultCellStyle.Format = Users_Format : .Columns(14).DefaultCellStyle.Format = Users_Format : .Columns(15).DefaultCellStyle.Format = Users_Format
                    .Columns(21).Visible = False : .Columns(22).Visible = False : .Columns(23).Visible = False : If Users_Check(11) Then .Columns(24).Visible = False
                    ' Columns 12–14 are tested before assignment, so Inv_Rec.Check(27) can only
                    ' hide a column that is visible and never reveals one the layout hid.
                    If .Columns(12).Visible = True Then .Columns(12).Visible = Inv_Rec.Check(27)
                    If .Columns(13).Visible = True Then .Columns(13).Visible = Inv_Rec.Check(27)
                    If .Columns(14).Visible = True Then .Columns(14).Visible = Inv_Rec.Check(27)
                    .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                ElseIf DG1_Type = 2 Then
                    .Columns(11).Visible = False : .Columns(7).DefaultCellStyle.Format = Users_Format : .Columns(8).DefaultCellStyle.Format = Users_Format : .Columns(9).DefaultCellStyle.Format = Users_Format
                    ' Same rule for the summary layout: Sum_Rec.Check(14) can hide columns 6–8 but
                    ' cannot reveal them.
                    If .Columns(6).Visible = True Then .Columns(6).Visible = Sum_Rec.Check(14)
                    If .Columns(7).Visible = True Then .Columns(7).Visible = Sum_Rec.Check(14)
                    If .Columns(8).Visible = True Then .Columns(8).Visible = Sum_Rec.Check(14)
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' DG2 headers for columns 0–9 come from LVoucher entries 91 to 100, and column 10
                ' is always hidden.
                For G As Integer = 0 To 9
                    .Columns(G).HeaderText = LVoucher(91 + G)
                Next
                .Columns(0).DefaultCellStyle.Format = Users_Format : .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(0).Width = 90 : .Columns(1).Width = 90 : .Columns(2).Width = 90
                .Columns(3).Width = 180 : .Columns(4).Width = 90 : .Columns(5).Width = 150
                .Columns(7).Width = 90 : .Columns(8).Width = 60 : .Columns(9).Width = 90
                .Columns(10).Visible = False

                ' User flags 30, 13 and 31 each hide a group of DG2 columns: 4 and 5, 7 and 8, and
                ' 9.
                If Users_Check(30) = False Then .Columns(4).Visible = False
                If Users_Check(30) = False Then .Columns(5).Visible = False
                If Users_Check(13) = False Then .Columns(7).Visible = False
                If Users_Check(13) = False Then .Columns(8).Visible = False
                If Users_Check(31) = False Then .Columns(9).Visible = False

                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 3 Then
            With DG3
                ' DG3 columns 1–8 take TInvoices11 entries 77 to 84. Column 0 keeps its existing
                ' header and column 9 is hidden.
                For G As Integer = 1 To 8
                    .Columns(G).HeaderText = TInvoices11(76 + G)
                Next
                .Columns(1).Width = 90 : .Columns(2).Width = 90 : .Columns(3).Width = 90 : .Columns(4).Width = 80 : .Columns(5).Width = 200 : .Columns(6).Width = 150 : .Columns(7).Width = 80
                .Columns(9).Visible = False
                .Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 4 Then
            With DG4
                ' DG4 columns 1–10 take TInvoices11 entries 85 to 94, and column 11 is hidden.
                For G As Integer = 1 To 10
                    .Columns(G).HeaderText = TInvoices11(84 + G)
                Next
                .Columns(1).Width = 90 : .Columns(2).Width = 90 : .Columns(3).Width = 90 : .Columns(4).Width = 80 : .Columns(5).Width = 200 : .Columns(6).Width = 150 : .Columns(7).Width = 80 : .Columns(8).Width = 80 : .Columns(9).Width = 80
                .Columns(11).Visible = False
                .Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 5 Then
            With DG5
                ' DG5 columns 0–6 take TInvoices11 entries 95 to 101, and column 2 fills the
                ' remaining width.
                For G As Integer = 0 To 6
                    .Columns(G).HeaderText = TInvoices11(95 + G)
                Next
                .Columns(0).Width = 150 : .Columns(1).Width = 90 : .Columns(3).Width = 120 : .Columns(4).Width = 55 : .Columns(5).Width = 120 : .Columns(6).Width = 120
                .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the three lists used by DG_Size(1) from the record that matches DG1_Type: Con_Rec
    ''' for 0, Inv_Rec for 1 and Sum_Rec for 2.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear() : Serial_List.Items.Clear() : Caption_List.Items.Clear()
        If DG1_Type = 0 Then
            ' The loop stops at Length - 2, so each array's last element is never copied. An
            ' ItemsText of 7 entries yields 6 list items. The width and serial arrays are indexed
            ' by the same positions, so they need at least as many entries as ItemsText minus one.
            For xdx As Integer = 0 To Con_Rec.ItemsText.Length - 2
                Width_List.Items.Add(Con_Rec.ItemsWidth(xdx)) : Caption_List.Items.Add(Con_Rec.ItemsText(xdx))
                Serial_List.Items.Add(Con_Rec.ItemsSerial(xdx))
            Next
        ElseIf DG1_Type = 1 Then
            For xdx As Integer = 0 To Inv_Rec.ItemsText.Length - 2
                Width_List.Items.Add(Inv_Rec.ItemsWidth(xdx)) : Caption_List.Items.Add(Inv_Rec.ItemsText(xdx))
                Serial_List.Items.Add(Inv_Rec.ItemsSerial(xdx))
            Next
        ElseIf DG1_Type = 2 Then
            For xdx As Integer = 0 To Sum_Rec.ItemsText.Length - 2
                Width_List.Items.Add(Sum_Rec.ItemsWidth(xdx)) : Caption_List.Items.Add(Sum_Rec.ItemsText(xdx))
                Serial_List.Items.Add(Sum_Rec.ItemsSerial(xdx))
            Next
        End If
    End Sub

End Class
