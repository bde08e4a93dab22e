' Saves a stock document held in the DG grid by replacing its detail lines in Stock_G and
' rewriting its header in Stock_F under record NumRec. For each grid row that has a code, the item
' is looked up in Stock_A; if it is absent, the item is created, along with any missing Stock_V
' and Stock_W entries, before the detail line is inserted. S_Save is the entry point: it
' recomputes totals through SumNumbers, checks the account and document number, then calls SS_Save
' and refreshes control states through Majed. Sum_Qty recalculates one row's amount, discount and
' VAT, and SumNumbers adds up all rows into the footer fields, using the dano flag to block
' re-entry.
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ok is set to False only for a bad date, which is the only early exit. Because of On Error
    ''' Resume Next, a failing database step after that point does not stop the save; execution
    ''' continues with the next statement.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next

        Dim RNum As String = ""

        Dim Num As String = ""

        ' Validation runs over every row before anything is written. Only rows with a code in
        ' column 2 are checked, and columns 16 and 17 must be either empty or parseable as dates.
        For I0 As Integer = 0 To DG.RowCount - 1
            If DG.Item(2, I0).Value <> "" Then
                If (DG.Item(16, I0).Value <> "" AndAlso Not IsDate(DG.Item(16, I0).Value)) OrElse (DG.Item(17, I0).Value <> "" AndAlso Not IsDate(DG.Item(17, I0).Value)) Then
                    MsgBox("التاريخ المدخل غير صحيح", MsgBoxStyle.Exclamation, STitle)
                    Ok = False
                    Exit Sub
                End If
            End If
        Next
        NumP = 1
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' Deleting every Stock_G line of NumRec first turns the save into a replace, because the
        ' loop below reinserts each coded row. For a new document NumRec is still 0 at this point.
        Data_Delete("Stock_G", " Where [Number] = " & NumRec)

        ' A new document gets its next NumB for the current NoInv.Text and an empty Stock_F
        ' header. The header's number becomes NumRec, which every detail insert and the final
        ' header update use.
        If NumRec = 0 Then
            Read_NumB_Stock_F(NoInv.Text, NumB)
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        Dim I As Integer
        With DG
            For I = 0 To .RowCount - 1
                If .Item(2, I).Value <> "" Then
                    If DatabaseType Then
                        ' The lookup fills the DS table "Stock_A", which is later read for Number,
                        ' NameA and Gather. That table must therefore hold exactly this row's
                        ' item, so it is cleared at the end of each iteration.
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", "" & .Item(2, I).Value)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", "" & .Item(2, I).Value)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    ' If the code is unknown, a new item is built. Its Stock_V entry is matched by
                    ' the name in column 0, and its Stock_W entry by the name in column 1.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @Name", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Name", "" & .Item(0, I).Value)
                            Adapt.Fill(DS, "Stock_V")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Name", "" & .Item(0, I).Value)
                            AAdapt.Fill(DS, "Stock_V")
                        End If
                        ' A Stock_V entry is created with a new code only when none matches. RNum
                        ' is then overwritten by the Stock_W step below, so only the Stock_W code
                        ' reaches the item.
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            RNum = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & SqlText(RNum) & "', [Name] = '" & SqlText(.Item(0, I).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()
                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @Name", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Name", "" & .Item(1, I).Value)
                            Adapt.Fill(DS, "Stock_W")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Name", "" & .Item(1, I).Value)
                            AAdapt.Fill(DS, "Stock_W")
                        End If
                        ' Whether the Stock_W row is new or existing, RNum and T_NumRec end up
                        ' holding its code and number, which are stored as GCode and GNum of the
                        ' new item.
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            RNum = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & SqlText(RNum) & "', [Name] = '" & SqlText(.Item(1, I).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            RNum = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()
                        ' The row is created empty first and then filled by number. Money and
                        ' RMoney come from the form fields, not from the grid row.
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & SqlText(.Item(2, I).Value) & "', " & _
                                                "[NameA] = '" & SqlText(.Item(3, I).Value) & "', " & _
                                                "[GNum] = " & T_NumRec & ", " & _
                                                "[GCode] = '" & SqlText(RNum) & "', " & _
                                                "[Group] = '" & SqlText(.Item(1, I).Value) & "', " & _
                                                "[Mensure] = '" & SqlText(.Item(6, I).Value) & "', " & _
                                                "[Color] = '" & SqlText(.Item(7, I).Value) & "', " & _
                                                "[Money] = '" & SqlText(SMoney.Text) & "', " & _
                                                "[RMoney] = '" & SqlText(RMoney.Text) & "', " & _
                                                "[Type1] = '" & SqlText(.Item(9, I).Value) & "', " & _
                                                "[Serial1] = '" & SqlText(.Item(4, I).Value) & "'", " Where [Number] = " & tNumInv)
                        ' The new item is read back so that the Stock_A table holds its row when
                        ' Number, NameA and Gather are read below.
                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Code", "" & .Item(2, I).Value)
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", "" & .Item(2, I).Value)
                            AAdapt.Fill(DS, "Stock_A")
                        End If

                    End If

                    ' Empty date cells fall back to the document date SDate, and both dates are
                    ' formatted with S_Date. Num and RNum are reused here as date strings.
                    If .Item(16, I).Value = "" Then
                        Num = Format(SDate.Value, S_Date)
                    Else
                        Num = Format(CDate(.Item(16, I).Value), S_Date)
                    End If
                    If .Item(17, I).Value = "" Then
                        RNum = Format(SDate.Value, S_Date)
                    Else
                        RNum = Format(CDate(.Item(17, I).Value), S_Date)
                    End If
                    ' Column 3 is overwritten with the stored item name, so the grid and the
                    ' inserted Name show the database value.
                    .Item(3, I).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                    ' Serial is taken from column 5 and BarCode from column 4. Discount, VAT, Qty,
                    ' UPrice, Total and TVAT come from columns 10, 11, 8, 12, 13 and 14. TypeE is
                    ' always empty and SolRet is always 0. Val turns empty or non-numeric text
                    ' into 0.
                    Data_Insert("Stock_G", "[Number], " & _
                        "[Num], " & _
                        "[Stock], " & _
                        "[Group], " & _
                        "[NumCode], " & _
                        "[Code], " & _
                        "[Name], " & _
                        "[Serial], " & _
                        "[BarCode], " & _
                        "[Note], " & _
                        "[Mensure], " & _
                        "[Color], " & _
                        "[Date1], " & _
                        "[Date2], " & _
                        "[Type], " & _
                        "[TypeE], " & _
                        "[Discount], " & _
                        "[VAT], " & _
                        "[Qty], " & _
                        "[UPrice], " & _
                        "[Total], " & _
                        "[TVAT], " & _
                        "[SolRet], " & _
                        "[Gather]", _
                    NumRec & ", " & _
                    NumP & ", '" & _
                    SqlText(.Item(0, I).Value) & "', '" & _
                    SqlText(.Item(1, I).Value) & "', " & _
                    DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & _
                    SqlText(.Item(2, I).Value) & "', '" & _
                    SqlText(.Item(3, I).Value) & "', '" & _
                    SqlText(.Item(5, I).Value) & "', '" & _
                    SqlText(.Item(4, I).Value) & "', '" & _
                    SqlText(.Item(15, I).Value) & "', '" & _
                    SqlText(.Item(6, I).Value) & "', '" & _
                    SqlText(.Item(7, I).Value) & "', '" & _
                    SqlText(Num) & "', '" & _
                    SqlText(RNum) & "', '" & _
                    SqlText(.Item(9, I).Value) & "', '', " & _
                    Val(.Item(10, I).Value) & ", " & _
                    Val(.Item(11, I).Value) & ", " & _
                    Val(.Item(8, I).Value) & ", " & _
                    Val(.Item(12, I).Value) & ", " & _
                    Val(.Item(13, I).Value) & ", " & _
                    Val(.Item(14, I).Value) & ", 0, " & _
                    Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                    ' Clearing the table stops the next row's Fill from appending to this row,
                    ' because Rows(0) is read for every insert.
                    DS.Tables("Stock_A").Clear()
                    NumP = NumP + 1
                End If
            Next
        End With
        ' CodeInv is always written as 4. The totals are copied from the footer text boxes and
        ' from MVAT as SumNumbers last computed them, and the English forms of NoInv, TSale and
        ' TPay are stored next to the originals.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & _
                   ", [CodeInv] = 4" & _
                   ", [Date] = '" & Format(SDate.Value, S_Date) & _
                   "', [NumInv] = '" & SqlText(NumInv.Text) & _
                   "', [NoInv] = '" & SqlText(NoInv.Text) & _
                   "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) & _
                   "', [Total] = " & Val(Total.Text) & _
                   ", [SolNet] = " & Val(SolNet.Text) & _
                   ", [SolH] = " & Val(SolH.Text) & _
                   ", [MVAT] = " & MVAT & _
                   ", [Discount] = " & Val(Discount.Text) & _
                   ", [Money] = '" & SqlText(SMoney.Text) & _
                   "', [RMoney] = '" & SqlText(RMoney.Text) & _
                   "', [SolM] = " & Val(SolM.Text) & _
                   ", [NumCode] = " & NumCode & _
                   ", [Code] = '" & SqlText(SCode.Text) & _
                   "', [Name] = '" & SqlText(SName.Text) & _
                   "', [NCustomer] = " & NCustomer & _
                   ", [CCode] = '" & SqlText(CCode.Text) & _
                   "', [Customer] = '" & SqlText(Customer.Text) & _
                   "', [TSale] = '" & SqlText(TSale.Text) & _
                   "', [TSaleE] = '" & SqlText(To_English(TSale.Text)) & _
                   "', [TPay] = '" & SqlText(TPay.Text) & _
                   "', [TPayE] = '" & SqlText(To_English(TPay.Text)) & _
                   "', [Note] = '" & SqlText(Note.Text) & _
                   "', [SalesMan] = '" & SqlText(SalesMan.Text) & _
                   "', [Audit] = " & Change_To_String(Audit.Checked) & _
                   ", [SP] = " & Change_To_String(SP.Checked) & _
                   ", [UserName] = '" & SqlText(Users_UserName) & _
                   "', [LastDate] = '" & Format(Now.Date, S_Date) & _
                   "'", " Where [Number] = " & NumRec)
        Me.Text = "بطاقة طلب شراء أو عرض سعر / " & Users_UserName & " - " & NumB
        Close_Net()
        Majed()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example a'b
    ''' becomes a''b. Convert.ToString turns Nothing or DBNull into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' IsRef decides whether Ref is called after a duplicate document number is detected.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' Totals are refreshed first, so the header written by SS_Save matches the grid.
        SumNumbers()
        ' NumCode 0 means no account has been chosen, and saving is refused.
        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
        Else
            ' An empty NumInv skips the duplicate check. Otherwise the branch below acts on Ok as
            ' Is_Older leaves it.
            If Trim(NumInv.Text) = "" Then
                Ok = True
            Else
                Is_Older()
            End If
            If Ok = True Then
                SS_Save()
                Majed()
                ' MSolM keeps the SolM value as saved, and Is_Save(17) marks the form as saved.
                MSolM = Val(SolM.Text)
                Is_Save(17) = True
                NumInv.Focus()
            Else
                MsgBox("رقم البطاقة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
                ' A fresh NumB is read, but it is copied into NumInv only when Users_Check(4) is
                ' True. Ok is set to False so callers see that nothing was saved.
                Read_NumB_Stock_F(NoInv.Text, NumB)
                If Users_Check(4) = True Then
                    NumInv.Text = NumB
                End If
                NumInv.Focus()
                Ok = False
                If IsRef Then Call Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets control states from permissions: New_Edit(17) governs saving and CmdInv, and
    ''' Users_CheckL codes govern the rest.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdSave.Enabled = New_Edit(17)
        Audit.Enabled = Users_CheckL(118)
        CmdNew.Enabled = Users_CheckL(113)
        CmdPrint.Enabled = Users_CheckL(115)
        SP.Visible = Users_CheckL(116)
        CmdInv.Enabled = New_Edit(17)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        ' Until the document has a record number, printing and CmdInv stay disabled whatever the
        ' permissions allow.
        If NumRec = 0 Then CmdPrint.Enabled = False

        If NumRec = 0 Then CmdInv.Enabled = False
    End Sub
    ''' <summary>
    ''' When a unit price is present in column 12, the amount is qty × price, less the discount
    ''' percent in column 10, and the VAT in column 14 is that amount × the VAT percent in column
    ''' 11. For example, qty 3, price 10, discount 10 and VAT 15 give 30, then 27, then 4.05, each
    ''' rounded to Users_Digits.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG
            If .Item(2, Row).Value <> "" Then
                If Val(.Item(12, Row).Value) <> 0 Then
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)
                    .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - (Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value) / 100), Users_Digits)
                    .Item(14, Row).Value = Math.Round(Val(.Item(13, Row).Value) * Val(.Item(11, Row).Value) / 100, Users_Digits)
                Else
                    ' With no unit price, the price is derived from amount ÷ qty, for example 50 ÷
                    ' 4 = 12.5. A zero quantity leaves the price unchanged.
                    If Val(.Item(8, Row).Value) <> 0 Then .Item(12, Row).Value = _
                    Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                End If
                ' Add_Free_Item runs only when the quantity column was edited with a positive
                ' value, Users_Check(19) is set, and NoInv.Text equals the given literal.
                If Users_Check(19) = True And Val(.Item(8, Row).Value) > 0 And Col = 8 And NoInv.Text = "عرض سعر" Then Add_Free_Item(NumRec, DG, SCode.Text)
                SumNumbers()
            End If
        End With
    End Sub
    ''' <summary>
    ''' dano is False while the totals are computed, so a nested call triggered by the updates
    ''' returns at once. It is set back to True only at the end.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        If dano = False Then Exit Sub
        dano = False
        Total.Text = 0
        SumNum.Text = 0
        SolNet.Text = 0
        MVAT = 0
        ' With no rows, Total, SumNum, SolNet and MVAT stay 0, and SolH keeps its previous value.
        If DG.RowCount > 0 Then
            Dim I As Integer
            For I = 0 To DG.RowCount - 1
                MVAT = MVAT + Val(DG.Item(14, I).Value)
                Total.Text = Val(Total.Text) + Val(DG.Item(13, I).Value)
                SumNum.Text = Val(SumNum.Text) + Val(DG.Item(8, I).Value)
            Next
            MVAT = Math.Round(MVAT, Users_Digits)
            ' VAT is dropped from the net total unless Users_Check(17) is set.
            If Users_Check(17) = False Then MVAT = 0
            Total.Text = Math.Round(Val(Total.Text), Users_Digits)
            SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
            ' SolH is recomputed only for a nonzero discount; otherwise its previous value is
            ' subtracted. For example, Total 200, MVAT 30 and Discount 5 give SolH 10 and SolNet
            ' 220.
            If Val(Discount.Text) <> 0 Then SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
            SolNet.Text = (Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits))
        End If
        dano = True
    End Sub
    ''' <summary>
    ''' Adds a blank row. On an empty grid it goes at position 0 and the first cell is selected.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            ' The new row goes just below the current one, which remains current, so Index + 1
            ' addresses the new row and keeps the same column selected.
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
    End Sub
End Class
