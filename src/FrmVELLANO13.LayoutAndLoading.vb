' Sets up an invoice form: it loads captions and tooltips, sizes the form, positions the summary
' controls on resize, configures two grids and fills them from the database. Auto_Size reads the
' text table, fills Width_List, Caption_List and Serial_List from Inv_Rec through Get_Fields, then
' applies captions. DG_Size(1) later uses those lists to shape DG1. Ref(1) fills DG1 with stock
' lines and Ref(2) fills DG2 with account entries, for either the document in UUID or the history
' source. Both read through the shared DS dataset, which they clear after copying.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports SDKNETFrameWorkLib
Imports CrystalDecisions.CrystalReports.Engine
Imports Newtonsoft.Json
Imports RestSharp
Imports System.Text.Json


Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created once and shared by every form instance, so Colors_DG can restyle many rows without
    ''' building a new Font for each one.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

#Region "Defintion"
#End Region

    ''' <summary>
    ''' Captions and tooltips come from the TInvoices03 and LCommand text arrays. Label11 depends on
    ''' Inv_Rec.TableType: 0, 1 and 2 each pick a different entry, and any other value leaves its
    ''' caption unchanged.
    ''' </summary>
    Private Sub C_Labels()
        Label22.Text = TInvoices03(35)
        Label3.Text = TInvoices03(8) & " : "
        Label2.Text = TInvoices03(22) & " : "
        If Inv_Rec.TableType = 0 Then
            Label11.Text = TInvoices03(23) & " : "
        ElseIf Inv_Rec.TableType = 1 Then
            Label11.Text = TInvoices03(4) & " : "
        ElseIf Inv_Rec.TableType = 2 Then
            Label11.Text = TInvoices03(24) & " : "
        End If
        Label9.Text = TInvoices03(5) & " : "
        Label6.Text = TInvoices03(25) & " : "
        Label5.Text = TInvoices03(7) & " : "
        Label8.Text = TInvoices03(26) & " : "
        Label16.Text = TInvoices03(27) & " : "
        Label40.Text = TInvoices03(28) & " : "
        Label39.Text = TInvoices03(30) & " : "
        Label1.Text = TInvoices03(32) & " : "
        Label7.Text = TInvoices03(31) & " : "
        Label4.Text = TInvoices03(3) & " : "
        Label12.Text = TInvoices03(33) & " : "
        Label14.Text = TInvoices03(34)
        SP.Text = TInvoices03(36)
        Audit.Text = TInvoices03(37)
        Send.Text = TInvoices03(38)
        RMoney10.Text = TInvoices03(39)
        TSaleE1.Text = TInvoices03(75)
        TSaleE2.Text = TInvoices03(76)
        EditAC.Text = TInvoices03(46)
        MoveAC.Text = TInvoices03(47)
        TabPage1.Text = " " & TInvoices03(63) & " "
        TabPage2.Text = " " & TInvoices03(64) & " "

        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdCMoney, LCommand(88))
        ToolTip1.SetToolTip(CmdQty, LCommand(89))
        ToolTip1.SetToolTip(CmdCDiscount, LCommand(90))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(91))
        ToolTip1.SetToolTip(Label1, LCommand(127))
        ToolTip1.SetToolTip(Label3, TInvoices03(72))
        ToolTip1.SetToolTip(Label40, TInvoices03(29))
        ToolTip1.SetToolTip(Label21, TInvoices03(62))
        ToolTip1.SetToolTip(SolNet, TInvoices03(21))
        ToolTip1.SetToolTip(Total, TInvoices03(40))
        ToolTip1.SetToolTip(SumNum, TInvoices03(41))
        ToolTip1.SetToolTip(SumLines, TInvoices03(42))
        ToolTip1.SetToolTip(SumKg, TInvoices03(43))
        ToolTip1.SetToolTip(MVAT, TInvoices03(44))
        ToolTip1.SetToolTip(TotalCost, TInvoices03(45))
        ToolTip1.SetToolTip(Maden, TInvoices03(65))
        ToolTip1.SetToolTip(Daen, TInvoices03(66))
        ToolTip1.SetToolTip(Betwen, TInvoices03(67))
        Label10.Text = TInvoices03(56) & " : "
        Label20.Text = TInvoices03(57) & " : "
        Label24.Text = TInvoices03(58) & " : "
        Label19.Text = TInvoices03(59) & " : "
        Label21.Text = TInvoices03(60) & " : "
        Label15.Text = TInvoices03(61) & " : "
        Label18.Text = TInvoices03(9) & " : "
        Label17.Text = TInvoices03(6) & " : "

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)
        CmdBillPrint.Text = LCommand(100)
        CmdChange.Text = LCommand(101)
        NewEdit = New_Edit(7)

    End Sub

    ''' <summary>
    ''' The order matters. Read_TInvoices(3) runs before C_Labels, which reads TInvoices03, and
    ''' Get_Fields fills the lists that DG_Size later needs. The form ends up 40 pixels narrower
    ''' than the main toolbar and 40 pixels shorter than the main form.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(3)
        Top = 20
        Left = 20
        Get_Fields()
        C_Labels()
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Each control is first reset to its fixed base Left and then shifted, so repeated resizes do
    ''' not stack their offsets. Extra width beyond 783 is spread so the second column of controls
    ''' moves one third of it and the third column two thirds.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Example: GroupBox2.Width = 1083 gives ASize = 300, so Label39 moves to 233 + 100 = 333
        ' and Label4 to 468 + 200 = 668. A box narrower than 783 makes ASize negative and moves
        ' the controls left.
        Dim ASize As Integer = GroupBox2.Width - 783
        Label39.Left = 233
        SolM.Left = 332

        Label7.Left = 233
        TPay.Left = 332

        Label4.Left = 468
        SSend.Left = 573

        Label12.Left = 468
        PayTime.Left = 573
        Label14.Left = 627

        ' ASize / 3 is floating-point division. Assigning the result back to the Integer Left
        ' rounds it, so for ASize = 301 the shift is 100, not 100.33.
        Label39.Left += ASize / 3
        SolM.Left += ASize / 3

        Label7.Left += ASize / 3
        TPay.Left += ASize / 3
        Label4.Left += ASize / 3 * 2
        SSend.Left += ASize / 3 * 2

        Label12.Left += ASize / 3 * 2
        PayTime.Left += ASize / 3 * 2

        Label14.Left += ASize / 3 * 2

    End Sub

    ''' <summary>
    ''' XX is a DG1 row index. Rows are not restyled at all when CodeInv = 4.
    ''' </summary>
    Private Sub Colors_DG(ByVal XX As Integer)
        If CodeInv = 4 Then Exit Sub
        ' And binds tighter than Or, so the test reads (col22 >= col11 And col23 <> "G") Or col8 =
        ' 0. In Ref's layout these are SolRet, UPrice, TypeE and Qty. Example: SolRet 12, UPrice
        ' 10, TypeE "N" gives red, and Qty 0 gives red whatever the other values are.
        If (Val(DG1.Item(22, XX).Value) >= Val(DG1.Item(11, XX).Value) And DG1.Item(23, XX).Value <> "G" Or Val(DG1.Item(8, XX).Value) = 0) Then
            DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
        Else
            ' Other rows alternate between Color1 and Color2. Each is a string whose components
            ' sit at offsets 0, 5 and 10, three characters each, so "255, 200, 100" gives RGB(255,
            ' 200, 100).
            If XX Mod 2 = 0 Then
                DG1.Rows(XX).DefaultCellStyle.BackColor =
                    Color.FromArgb(CInt(Inv_Rec.Color1.Substring(0, 3)),
                                    CInt(Inv_Rec.Color1.Substring(5, 3)),
                                   CInt(Inv_Rec.Color1.Substring(10, 3)))
            Else
                DG1.Rows(XX).DefaultCellStyle.BackColor =
                    Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)),
                                    CInt(Inv_Rec.Color2.Substring(5, 3)),
                                   CInt(Inv_Rec.Color2.Substring(10, 3)))
            End If
        End If
        ' Only TypeE "G" rows are bold. Rows that Ref marked "X" for Gather get the regular font.
        If DG1.Item(23, XX).Value = "G" Then
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
        Else
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
        End If
    End Sub

    ''' <summary>
    ''' Index 1 shapes DG1 from the lists filled by Get_Fields, and Index 2 shapes DG2 from fixed
    ''' widths. Any other Index does nothing.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                CCel_Size(DG1, Width_List)
                For i = 0 To Caption_List.Items.Count - 1
                    .Columns(i).HeaderText = Caption_List.Items(i)
                    ' Serial_List values are 1-based positions, so 1 becomes DisplayIndex 0. The
                    ' loop length follows Caption_List, so Serial_List needs at least as many
                    ' items.
                    .Columns(i).DisplayIndex = Serial_List.Items(i) - 1
                Next
                .Columns(13).DefaultCellStyle.Format = Users_Format
                .Columns(14).DefaultCellStyle.Format = Users_Format
                .Columns(15).DefaultCellStyle.Format = Users_Format
                .Columns(20).HeaderText = TInvoices03(69)
                .Columns(24).HeaderText = TInvoices03(70)

                ' When Users_Check(11) is off, Ref splits the serial between columns 7 and 24, so
                ' column 24 is shown directly after column 7.
                If Users_Check(11) = False Then
                    .Columns(24).Width = 55
                    .Columns(24).Visible = True
                    .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                .Columns(20).Visible = Inv_Rec.Check(10)
                ' Columns 12 to 14 are only hidden here when TSaleE2 is checked. This method never
                ' makes them visible again.
                If .Columns(12).Visible = True Then .Columns(12).Visible = Not TSaleE2.Checked
                If .Columns(13).Visible = True Then .Columns(13).Visible = Not TSaleE2.Checked
                If .Columns(14).Visible = True Then .Columns(14).Visible = Not TSaleE2.Checked

                .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Headers come from LVoucher(91) through LVoucher(100). Column 10 stays hidden
                ' even though Ref fills it.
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

                ' Users_Check flags 30, 13 and 31 each hide a pair or single column. These are the
                ' customer columns, the money columns and the date column, in the order Ref fills
                ' them.
                If Users_Check(30) = False Then .Columns(4).Visible = False
                If Users_Check(30) = False Then .Columns(5).Visible = False
                If Users_Check(13) = False Then .Columns(7).Visible = False
                If Users_Check(13) = False Then .Columns(8).Visible = False
                If Users_Check(31) = False Then .Columns(9).Visible = False

                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub

    ''' <summary>
    ''' Clearing first keeps repeated calls from adding duplicates. The upper bound Length - 2
    ''' leaves out the last ItemsText element: a 26-element array gives 25 entries, indices 0 to 24.
    ''' ItemsWidth and ItemsSerial must have at least that many elements.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        For CC As Integer = 0 To Inv_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Inv_Rec.ItemsWidth(CC))
            Caption_List.Items.Add(Inv_Rec.ItemsText(CC))
            Serial_List.Items.Add(Inv_Rec.ItemsSerial(CC))
        Next
    End Sub

    ''' <summary>
    ''' Ref reads from one of three sources. With no history open and a UUID set, it loads that
    ''' document's rows. With no history and no UUID, it runs a Stock_V query for Number 0.
    ''' Otherwise it loads the history source with no UUID filter. In every case rows with TypeE 'X'
    ''' are left out.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Removing index 0 RowCount times empties the grid from the top before refilling.
                For r As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(1)
                If OpenHistory = False And UUID <> "" Then
                    If Users_Check(11) = True Then
                        ' Single quotes in UUID are doubled so the value stays inside the SQL
                        ' string literal. Users_Check(11) selects Stock_G0 rather than Stock_G1.
                        Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & UUID.Replace("'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & UUID.Replace("'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                Else
                    If OpenHistory = False And UUID = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                    Else
                        If Users_Check(11) = True Then
                            Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        Else
                            Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        End If
                    End If
                End If

                ' Each data row is added by raising RowCount, and its header shows the 1-based
                ' line number.
                For S = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    .RowCount += 1
                    .Rows(S).HeaderCell.Value = (S + 1).ToString
                    .Item(0, S).Value = DS.Tables("Stock_G").Rows(S)("Stock").ToString
                    .Item(1, S).Value = DS.Tables("Stock_G").Rows(S)("SGroup").ToString
                    .Item(2, S).Value = DS.Tables("Stock_G").Rows(S)("Code").ToString
                    .Item(3, S).Value = DS.Tables("Stock_G").Rows(S)("Name").ToString
                    .Item(4, S).Value = DS.Tables("Stock_G").Rows(S)("BarCode").ToString
                    .Item(5, S).Value = DS.Tables("Stock_G").Rows(S)("Mensure").ToString
                    .Item(6, S).Value = DS.Tables("Stock_G").Rows(S)("Color").ToString
                    If Users_Check(11) = True Then
                        .Item(7, S).Value = DS.Tables("Stock_G").Rows(S)("Serial").ToString
                    Else
                        ' Without Users_Check(11), Serial holds two values joined by "*". Mid is
                        ' 1-based and IndexOf is 0-based, so for "ABC*XYZ" IndexOf is 3 and column
                        ' 7 gets "ABC". With no "*" column 7 gets the whole serial and column 24 is
                        ' left blank.
                        If DS.Tables("Stock_G").Rows(S)("Serial").ToString.IndexOf("*") = -1 Then
                            .Item(7, S).Value = DS.Tables("Stock_G").Rows(S)("Serial").ToString
                        Else
                            .Item(7, S).Value = Mid(DS.Tables("Stock_G").Rows(S)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(S)("Serial").ToString.IndexOf("*"))
                            .Item(24, S).Value = Mid(DS.Tables("Stock_G").Rows(S)("Serial").ToString, DS.Tables("Stock_G").Rows(S)("Serial").ToString.IndexOf("*") + 2, 30)
                        End If
                    End If
                    .Item(8, S).Value = DS.Tables("Stock_G").Rows(S)("Qty").ToString
                    .Item(9, S).Value = DS.Tables("Stock_G").Rows(S)("Type").ToString
                    .Item(10, S).Value = DS.Tables("Stock_G").Rows(S)("Discount").ToString
                    .Item(11, S).Value = DS.Tables("Stock_G").Rows(S)("UPrice").ToString
                    .Item(12, S).Value = DS.Tables("Stock_G").Rows(S)("VAT").ToString
                    .Item(13, S).Value = Val(DS.Tables("Stock_G").Rows(S)("TVAT").ToString)
                    If TSaleE2.Checked = False Then
                        ' With TSaleE2 unchecked, column 14 holds the net amount rounded to
                        ' Users_Digits. Example: Total 115 and TVAT 15 give 100. With TSaleE2
                        ' checked it holds the gross Total. The subtraction relies on implicit
                        ' string-to-number conversion.
                        .Item(14, S).Value = Math.Round(DS.Tables("Stock_G").Rows(S)("Total").ToString - DS.Tables("Stock_G").Rows(S)("TVAT").ToString, Users_Digits)
                    Else
                        .Item(14, S).Value = Val(DS.Tables("Stock_G").Rows(S)("Total").ToString)
                    End If
                    .Item(15, S).Value = Val(DS.Tables("Stock_G").Rows(S)("Total").ToString)
                    .Item(16, S).Value = DS.Tables("Stock_G").Rows(S)("Note").ToString
                    ' Dates are parsed with CDate and shown as day/month/year.
                    .Item(17, S).Value = Format(CDate(DS.Tables("Stock_G").Rows(S)("Date1").ToString), "dd/MM/yyyy")
                    .Item(18, S).Value = Format(CDate(DS.Tables("Stock_G").Rows(S)("Date2").ToString), "dd/MM/yyyy")
                    ' Column 19 takes whichever of QtyNow1, QtyNow2 or QtyNow3 belongs to the unit
                    ' matching the line's unit in column 9, rounded to three decimals. If no unit
                    ' matches, the cell stays empty.
                    If DS.Tables("Stock_G").Rows(S)("Type1").ToString = .Item(9, S).Value Then
                        .Item(19, S).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(S)("QtyNow1").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(S)("Type2").ToString = .Item(9, S).Value Then
                        .Item(19, S).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(S)("QtyNow2").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(S)("Type3").ToString = .Item(9, S).Value Then
                        .Item(19, S).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(S)("QtyNow3").ToString), 3)
                    End If
                    .Item(20, S).Value = Read_NameE(.Item(2, S).Value, .Item(9, S).Value)
                    .Item(22, S).Value = DS.Tables("Stock_G").Rows(S)("SolRet").ToString
                    .Item(23, S).Value = DS.Tables("Stock_G").Rows(S)("TypeE").ToString
                    ' A Gather row is shown with TypeE "X". This overrides the value just read and
                    ' affects how Colors_DG styles the row.
                    If CBool(DS.Tables("Stock_G").Rows(S)("Gather").ToString) = True Then .Item(23, S).Value = "X"
                    ' Every row receives the same tKg value.
                    .Item(21, S).Value = tKg
                    Colors_DG(S)
                Next
                ' Fifty blank rows are appended after the data. Clearing the shared DS table
                ' afterwards leaves it empty for the next load.
                .RowCount += 50
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                For r As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(2)
                If OpenHistory = False And UUID <> "" Then
                    ' Entries whose RMoney is 'Expenses' are excluded. The empty and history cases
                    ' mirror the DG1 branch above.
                    Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID.Replace("'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                Else
                    If OpenHistory = False And UUID = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                    Else
                        Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                    End If
                End If

                For S = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    .RowCount += 1
                    .Rows(S).HeaderCell.Value = (S + 1).ToString
                    ' Val turns missing or non-numeric amounts into 0, so the debit and credit
                    ' columns are always numeric.
                    .Item(0, S).Value = Val(DS.Tables("ACC_E").Rows(S)("Maden").ToString)
                    .Item(1, S).Value = Val(DS.Tables("ACC_E").Rows(S)("Daen").ToString)
                    .Item(2, S).Value = DS.Tables("ACC_E").Rows(S)("Code").ToString
                    .Item(3, S).Value = DS.Tables("ACC_E").Rows(S)("Name").ToString
                    .Item(4, S).Value = DS.Tables("ACC_E").Rows(S)("CCode").ToString
                    .Item(5, S).Value = DS.Tables("ACC_E").Rows(S)("Customer").ToString
                    .Item(6, S).Value = DS.Tables("ACC_E").Rows(S)("Note").ToString
                    .Item(7, S).Value = DS.Tables("ACC_E").Rows(S)("Money").ToString
                    .Item(8, S).Value = DS.Tables("ACC_E").Rows(S)("SolM").ToString
                    .Item(9, S).Value = Format(CDate(DS.Tables("ACC_E").Rows(S)("Date").ToString), "dd/MM/yyyy")
                    .Item(10, S).Value = DS.Tables("ACC_E").Rows(S)("SNumDoc").ToString
                    .Item(11, S).Value = DS.Tables("ACC_E").Rows(S)("NumDoc").ToString
                    .Item(12, S).Value = DS.Tables("ACC_E").Rows(S)("Type").ToString
                    .Item(13, S).Value = DS.Tables("ACC_E").Rows(S)("RMoney").ToString
                    ' Only Invoice entries whose account code differs from SCode.Text are passed
                    ' to Find_Inv_Account, together with Inv_Rec and the row's code, name and
                    ' note.
                    If .Item(2, S).Value <> SCode.Text And
                    .Item(13, S).Value = "Invoice" Then
                        Find_Inv_Account(Inv_Rec, .Item(2, S).Value, .Item(3, S).Value, .Item(6, S).Value)
                    End If
                Next
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub

End Class
