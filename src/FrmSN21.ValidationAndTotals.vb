' Validates, saves and posts a point-of-sale invoice, and keeps its totals in step with two grids.
' DG1 holds item lines (quantity, unit price, percentages, line total), and DG2 holds account
' entries converted through currency rates. SumNumbers is the shared recalculation path: it runs
' after every line edit, cut, paste or delete, and at the start of S_Save. Copy, cut and paste
' move a row through the shared CardG_ fields. Printing turns the net total into words, writes
' them to the Save table, and sends report 54 the account, customer, invoice and Save data.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.OleDb
Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs both totals first so the checks below see current figures; index 2 with Sam True counts
    ''' only DG2 rows whose column 2 is filled. Every early exit sets Ok to False, so callers can
    ''' tell the save did not happen.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        SumNumbers(1, False)
        SumNumbers(2, True)
        ' Without an account the message warns that saving and posting need one, and focus returns
        ' to SCode.
        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب", MsgBoxStyle.Exclamation, STitle)
            Ok = False : SCode.Focus() : Exit Sub
        End If
        ' An empty invoice number needs no duplicate check; otherwise Ok as left by Is_Older
        ' decides whether the number is accepted.
        If Trim(NumInv.Text) = "" Then
            Ok = True
        Else
            Is_Older()
        End If
        If Not Ok Then
            MsgBox("رقم الفاتورة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
            ' The next number is read into NumB, but it is written into NumInv only when
            ' Users_Check(4) allows it; the user must save again either way.
            Read_NumB_Stock_F("نقاط البيع", NumB)
            If Users_Check(4) Then NumInv.Text = NumB
            NumInv.Focus() : Ok = False : Exit Sub
        End If
        If Not Users_Check(12) And Not Send Then
            ' Style 35 is Yes/No/Cancel with a question icon: Cancel aborts, Yes posts, No saves
            ' without posting. The question is skipped when Users_Check(12) is set or Send is
            ' already True, and then the invoice is always posted.
            i = MsgBox("هل تريد ترحيل الفاتورة ؟", 35, STitle)
            If i = vbCancel Then Ok = False : Exit Sub
            If i = vbYes Then Send = True Else Send = False
        Else
            Send = True
        End If
        If Ok Then
            ' Majed runs after SS_Save, so button states reflect the saved record, such as a
            ' NumRec that is no longer 0.
            SS_Save() : Majed() : Is_Save(18) = True : BBarCode.Focus()
            If IsRef Then Ref(1) : Ref(2)
        End If
    End Sub
    ''' <summary>
    ''' Applies user permissions to the toolbar. It then disables Print when no invoice record
    ''' exists (NumRec = 0) and Master when NumQ = 0, whatever the permission says.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdSave.Enabled = New_Edit(18)
        Audit.Enabled = Users_CheckL(110)
        CmdNew.Enabled = Users_CheckL(103)
        CmdPrint.Enabled = Users_CheckL(105)
        SP.Visible = Users_CheckL(106)
        CmdMaster.Enabled = Users_CheckL(0)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub
    ''' <summary>
    ''' Recomputes one DG1 line and the grand totals, but only when the row has a code in column 2.
    ''' With a unit price, total = qty × price less the column 10 percentage, and column 14 = total
    ''' × column 11 percentage. For example, qty 4 × 2.5 = 10, less 10% = 9, at 15% gives 1.35.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(2, Row).Value <> "" Then
                If Val(.Item(12, Row).Value) <> 0 Then
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)
                    .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value) / 100, Users_Digits)
                    .Item(14, Row).Value = Math.Round(Val(.Item(13, Row).Value) * Val(.Item(11, Row).Value) / 100, Users_Digits)
                Else
                    If Val(.Item(8, Row).Value) <> 0 Then _
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                End If
                ' A free item is added only when Users_Check(19) is on, the quantity is positive,
                ' and the edit was in the quantity column.
                If Users_Check(19) And Val(.Item(8, Row).Value) > 0 And Col = 8 Then Add_Free_Item(NumRec, DG1, SCode.Text)
                SumNumbers(1, False) : SumNumbers(2, False)
            End If
        End With
    End Sub
    ''' <summary>
    ''' dano works as a re-entry guard, since setting grid cells here can fire events that call back
    ''' in. It is restored at the end, and On Error Resume Next lets the method reach that line even
    ''' after an error.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        If Not dano Then Exit Sub
        dano = False : Dim i As Integer, R1 As Double, n As Integer
        If Index = 1 Then
            ' Index 1 rebuilds the item totals from scratch, so the running sums cannot carry
            ' values from an earlier pass.
            Total.Text = 0 : SumNum.Text = 0 : SolNet.Text = 0 : MVAT = 0
            If DG1.RowCount > 0 Then
                For i = 0 To DG1.RowCount - 1
                    MVAT += Val(DG1.Item(14, i).Value)
                    Total.Text = Val(Total.Text) + Val(DG1.Item(13, i).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, i).Value)
                Next i
                MVAT = Math.Round(MVAT, Users_Digits)
                If Not Users_Check(17) Then MVAT = 0
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' A zero discount leaves SolH as it is. Otherwise SolH = Total × Discount / 100;
                ' for example, Total 200 at 5% gives 10, and with MVAT 30 the net is 200 + 30 − 10
                ' = 220.
                If Val(Discount.Text) = 0 Then Else SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
                SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
                Ins_To_Flex2(Sam)
            End If
        Else
            ' SolM is forced to 1 when it is zero, because both sums are divided by it below.
            R1 = 0 : If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden = 0 : Daen = 0 : Betwen = 0
            If DG2.RowCount > 0 Then
                For n = 0 To DG2.RowCount - 1
                    ' And binds tighter than Or, so when Sam is False every row counts, and when
                    ' it is True only rows with column 2 filled count.
                    If Sam And DG2.Item(2, n).Value <> "" Or Not Sam Then
                        ' Rows in the base currency (column 6 empty or equal to SMoney) use SolM
                        ' as their rate and get RMoney written into column 8; other rows use their
                        ' own rate from column 7.
                        If DG2.Item(6, n).Value = "" Or DG2.Item(2, n).Value = "" Or DG2.Item(6, n).Value = SMoney.Text Then
                            R1 = SolM.Text
                            DG2.Item(8, n).Value = RMoney.Text
                        Else
                            R1 = Val(DG2.Item(7, n).Value)
                        End If
                        Maden += Val(DG2.Item(0, n).Value) * R1
                        Daen += Val(DG2.Item(1, n).Value) * R1
                    End If
                Next n
                ' Converts back to the invoice currency. With SolM 1, a base row of debit 100 and
                ' a foreign row of credit 10 at rate 3.75 give Maden 100 and Daen 37.5, so Betwen
                ' is 62.5.
                Maden = Math.Round(Maden / Val(SolM.Text), Users_Digits)
                Daen = Math.Round(Daen / Val(SolM.Text), Users_Digits)
                Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
            End If
        End If
        dano = True
    End Sub
    Private Sub CmdInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        With DG1
            If .RowCount = 0 Then
                .Rows.Insert(0) : .CurrentCell = .Rows(0).Cells(0)
            Else
                ' The new row goes below the current one, and the cursor moves to it in the same
                ' column.
                .Rows.Insert(.CurrentRow.Index + 1)
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Stores the current row's 16 cells in the shared CardG_ fields for CmdPast. The numeric
    ''' columns 8 and 10–14 go through Val, so blank cells become 0.
    ''' </summary>
    Private Sub CmdCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        On Error Resume Next
        With DG1
            If .RowCount = 0 Then Exit Sub
            CardG_Stock = .Item(0, .CurrentRow.Index).Value
            CardG_Group = .Item(1, .CurrentRow.Index).Value
            CardG_Code = .Item(2, .CurrentRow.Index).Value
            CardG_Name = .Item(3, .CurrentRow.Index).Value
            CardG_Money = .Item(4, .CurrentRow.Index).Value
            CardG_RMoney = .Item(5, .CurrentRow.Index).Value
            CardG_Mensure = .Item(6, .CurrentRow.Index).Value
            CardG_Color = .Item(7, .CurrentRow.Index).Value
            CardG_Qty = Val(.Item(8, .CurrentRow.Index).Value)
            CardG_Type = .Item(9, .CurrentRow.Index).Value
            CardG_Daen = Val(.Item(10, .CurrentRow.Index).Value)
            CardG_Maden = Val(.Item(11, .CurrentRow.Index).Value)
            CardG_UPrice = Val(.Item(12, .CurrentRow.Index).Value)
            CardG_Total = Val(.Item(13, .CurrentRow.Index).Value)
            CardG_SolM = Val(.Item(14, .CurrentRow.Index).Value)
            CardG_Note = .Item(15, .CurrentRow.Index).Value
        End With
    End Sub

    ''' <summary>
    ''' Captures the row like CmdCopy, then blanks its cells rather than removing the row, and
    ''' recalculates the totals.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        On Error Resume Next
        With DG1
            If .RowCount = 0 Then Exit Sub
            CardG_Stock = .Item(0, .CurrentRow.Index).Value
            CardG_Group = .Item(1, .CurrentRow.Index).Value
            CardG_Code = .Item(2, .CurrentRow.Index).Value
            CardG_Name = .Item(3, .CurrentRow.Index).Value
            CardG_Money = .Item(4, .CurrentRow.Index).Value
            CardG_RMoney = .Item(5, .CurrentRow.Index).Value
            CardG_Mensure = .Item(6, .CurrentRow.Index).Value
            CardG_Color = .Item(7, .CurrentRow.Index).Value
            CardG_Qty = Val(.Item(8, .CurrentRow.Index).Value)
            CardG_Type = .Item(9, .CurrentRow.Index).Value
            CardG_Daen = Val(.Item(10, .CurrentRow.Index).Value)
            CardG_Maden = Val(.Item(11, .CurrentRow.Index).Value)
            CardG_UPrice = Val(.Item(12, .CurrentRow.Index).Value)
            CardG_Total = Val(.Item(13, .CurrentRow.Index).Value)
            CardG_SolM = Val(.Item(14, .CurrentRow.Index).Value)
            CardG_Note = .Item(15, .CurrentRow.Index).Value
            .Item(0, .CurrentRow.Index).Value = ""
            .Item(1, .CurrentRow.Index).Value = ""
            .Item(2, .CurrentRow.Index).Value = ""
            .Item(3, .CurrentRow.Index).Value = ""
            .Item(4, .CurrentRow.Index).Value = ""
            .Item(5, .CurrentRow.Index).Value = ""
            .Item(6, .CurrentRow.Index).Value = ""
            .Item(7, .CurrentRow.Index).Value = ""
            .Item(8, .CurrentRow.Index).Value = ""
            .Item(9, .CurrentRow.Index).Value = ""
            .Item(10, .CurrentRow.Index).Value = ""
            .Item(11, .CurrentRow.Index).Value = ""
            .Item(12, .CurrentRow.Index).Value = ""
            .Item(13, .CurrentRow.Index).Value = ""
            .Item(14, .CurrentRow.Index).Value = ""
            .Item(15, .CurrentRow.Index).Value = ""
            SumNumbers(1, False) : SumNumbers(2, False)
        End With
    End Sub

    Private Sub CmdPast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        On Error Resume Next
        ' Text that is not a number gives 0, so the loop does not run and nothing is pasted.
        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1", , ))
        For n As Integer = 1 To i
            With DG1
                If .RowCount = 0 Then
                    .Rows.Insert(0) : .CurrentCell = .Rows(0).Cells(0)
                Else
                    .Rows.Insert(.CurrentRow.Index + 1)
                    .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
                End If
                .Item(0, .CurrentRow.Index).Value = CardG_Stock
                .Item(1, .CurrentRow.Index).Value = CardG_Group
                .Item(2, .CurrentRow.Index).Value = CardG_Code
                .Item(3, .CurrentRow.Index).Value = CardG_Name
                .Item(4, .CurrentRow.Index).Value = CardG_Money
                ' Column 5 is passed through Ins_Num, falling back to the stored value when that
                ' returns empty. The result becomes the stored value, so the next pasted row
                ' starts from it.
                .Item(5, .CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If .Item(5, .CurrentRow.Index).Value = "" Then .Item(5, .CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = .Item(5, .CurrentRow.Index).Value
                .Item(6, .CurrentRow.Index).Value = CardG_Mensure
                .Item(7, .CurrentRow.Index).Value = CardG_Color
                .Item(8, .CurrentRow.Index).Value = CardG_Qty
                .Item(9, .CurrentRow.Index).Value = CardG_Type
                .Item(10, .CurrentRow.Index).Value = CardG_Daen
                .Item(11, .CurrentRow.Index).Value = CardG_Maden
                .Item(12, .CurrentRow.Index).Value = CardG_UPrice
                .Item(13, .CurrentRow.Index).Value = CardG_Total
                .Item(14, .CurrentRow.Index).Value = CardG_SolM
                .Item(15, .CurrentRow.Index).Value = CardG_Note
            End With
        Next n : SumNumbers(1, False) : SumNumbers(2, False)
    End Sub

    Private Sub CmdDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        With DG1
            If .RowCount = 0 Then Exit Sub
            ' Style 20 is Yes/No with a critical icon; only Yes deletes.
            If MsgBox("هل أنت متأكد من الحذف ؟", 20, STitle) = vbYes Then
                .Rows.RemoveAt(.CurrentRow.Index)
                SumNumbers(1, False) : SumNumbers(2, False) : .Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Searches forward from the cell after the current one, row by row to the end of the grid,
    ''' skipping hidden columns and stopping at the first match. There is no wrap-around. SFind is
    ''' kept as the next default, so repeating the search continues past the last hit.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        With DG1
            If .RowCount = 0 Then Exit Sub
            SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind, , )
            If SFind <> "" Then
                Dim i, j, k, n As Integer
                i = .CurrentCell.ColumnIndex + 1
                For j = .CurrentRow.Index To .RowCount - 1
                    For i = i To .ColumnCount - 1
                        If Not .Columns(i).Visible Then GoTo Sayed
                        Ok = InStr(.Rows(j).Cells(i).FormattedValue, SFind) <> 0
                        If Ok Then
                            .CurrentCell = .Rows(j).Cells(i) : .Rows(j).Cells(i).Selected = True : .Focus() : Exit Sub
                        End If
Sayed:
                    Next i : i = 0 : Application.DoEvents()
                Next j
            End If
        End With
    End Sub

    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' The grid layout and the first 16 headers are reloaded only when FrmFixed sets Passgo.
        T_NumRec = 25 : FrmFixed.ShowDialog(Me)
        If Passgo Then
            Get_Fields() : DG_Size()
            For i As Integer = 0 To 15 : DG1.Columns(i).HeaderText = Caption2_List.Items(i) : Next i
        End If
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim S As String = "", S1 As String = ""
        If DatabaseType Then
            ' Loads the currency row for SMoney; its Money, PMoney and SolO columns name and scale
            ' the amount in words.
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            AAdapt.Fill(DS, "ACC_Y")
        End If
        ' The whole part and the fraction are spelled separately. For "12.5" with SolO 100, S =
        ' "12" and S1 = 0.5 × 100 = 50, which gives the words for 12 with Money, then 50 with
        ' PMoney. With no decimal point, only the whole amount is spelled.
        If SolNet.Text.Contains(".") Then
            S = SolNet.Text.Substring(0, SolNet.Text.IndexOf("."))
            S1 = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            S = NumberToArWord(Val(S), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            S1 = NumberToArWord(Val(S1), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            S = S & ", " & S1
        Else
            S = Val(SolNet.Text)
            S = NumberToArWord(Val(S), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
        End If
        ' Save acts as a scratch table: Data_Delete is called on it, DS drops the ACC_Y data, and
        ' one row is written with today's date in FDate and TDate and the amount in words in
        ' Text01.
        Data_Delete("Save", "")
        DS.Clear()
        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], [Group], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & S & "', '', '', '', '', '', '', '', '', ''")

        If DatabaseType Then
            ' Gathers the account (NumCode), customer (NCustomer), invoice (NumRec) and the Save
            ' row into DS. Report 54 reads all four tables, and DS is cleared afterwards.
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_A Where [Number] = " & NumCode, GSQLConnection) : Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NCustomer, GSQLConnection) : Adapt.Fill(DS, "ACC_B")
            Adapt = New SqlDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, GSQLConnection) : Adapt.Fill(DS, "Stock_F_G")
            Adapt = New SqlDataAdapter("SELECT * FROM [Save]", GSQLConnection) : Adapt.Fill(DS, "Save")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Number] = " & NumCode, AccessConnection) : AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NCustomer, AccessConnection) : AAdapt.Fill(DS, "ACC_B")
            AAdapt = New OleDbDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, AccessConnection) : AAdapt.Fill(DS, "Stock_F_G")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Save]", AccessConnection) : AAdapt.Fill(DS, "Save")
        End If
        ClassReport.Print_Crystal(DS, 54, True)
        DS.Clear()

    End Sub

End Class
