' Builds a filter editor for the table numbered T_NumRec, in which each filterable field has a
' caption, a field name, a type code, a starting value and a comparison operator. On load, the
' rows for that table are copied into five lists that stay aligned by index: List1, Field_List,
' Types_List, Value_List and Equality_List. Read_List2 reads Field_List.Text as the current field
' and Value_List.Text as its value. It then shows exactly one value editor and loads the value
' into it: List2 (a pick list filled from fixed arrays or database tables), Date1 (a date) or
' Text1 (free text). Both routines reuse the shared DS dataset and clear it after each read, and
' both suppress runtime errors with On Error Resume Next.
Partial Public Class FrmFilterA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' i serves only as the loop counter in the fixed-list loops below; the value passed in is
    ''' never read.
    ''' </summary>
    Private Sub Read_List2(ByVal i As Byte)
        ' Any failing step is skipped and execution moves on, for example an array index out of
        ' range or a value Date1 cannot convert, so the editor may end up only partly set up and
        ' no error is shown.
        On Error Resume Next
        ' Clearing first stops options from piling up across calls; branches that show Text1 or
        ' Date1 leave List2 empty.
        List2.Items.Clear()
        Select Case Field_List.Text
            Case "ACType"
                List2.Items.Add(AccountType1(0))
                List2.Items.Add(AccountType1(1))

                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                ' Copies the field's stored value into the pick list, so the value chosen earlier
                ' stays visible when the editor is shown again.
                List2.Text = Value_List.Text
            Case "SNoName"
                List2.Items.Add(FinalAccount1(0))
                List2.Items.Add(FinalAccount1(1))
                List2.Items.Add(FinalAccount1(2))
                ' Entry 3 of FinalAccount1 is not added, so only entries 0, 1, 2 and 4 can be
                ' chosen.
                List2.Items.Add(FinalAccount1(4))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "Srased", "ACC_B.Srased"
                List2.Items.Add(BalanceType1(2))
                List2.Items.Add(BalanceType1(3))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "SRMoney"
                ' The same field name means different things per table: tables 1, 2, 3, 76 and 77
                ' get the three CustomerType1 options, table 5 gets UnitPrice1 entries 13 to 17,
                ' and any other table gets free text.
                Select Case T_NumRec
                    Case 1, 2, 3, 76, 77
                        List2.Items.Add(CustomerType1(0))
                        List2.Items.Add(CustomerType1(1))
                        List2.Items.Add(CustomerType1(2))
                        ' Control handling for Date
                        Text1.Visible = False
                        Date1.Visible = False
                        List2.Visible = True
                        List2.Text = Value_List.Text

                    Case 5
                        List2.Items.Add(UnitPrice1(13))
                        List2.Items.Add(UnitPrice1(14))
                        List2.Items.Add(UnitPrice1(15))
                        List2.Items.Add(UnitPrice1(16))
                        List2.Items.Add(UnitPrice1(17))
                        ' Control handling for Date
                        Text1.Visible = False
                        Date1.Visible = False
                        List2.Visible = True
                        List2.Text = Value_List.Text

                    Case Else
                        List2.Visible = False
                        Date1.Visible = False
                        Text1.Visible = True
                        Text1.Text = Value_List.Text
                End Select

            Case "Money", "E_Money", "ACC_D_E.E_Money", "ACC_B.Money"
                ' The choices come from the Money column of every ACC_Y row, read fresh on each
                ' call, so the list follows whatever that table holds right now.
                Call Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
                For r As Integer = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                    List2.Items.Add(DS.Tables("ACC_Y").Rows(r).Item("Money").ToString)
                Next r
                ' DS is shared with the other branches and with Me_Load, so it is emptied before
                ' the next read puts a table into it.
                DS.Clear()

                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SNoNameE"
                List2.Items.Add(ListType1(0))
                List2.Items.Add(ListType1(1))
                List2.Items.Add(ListType1(2))
                List2.Items.Add(ListType1(3))
                List2.Items.Add(ListType1(4))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "KindR"
                Call Read_To_DataSet("SELECT * FROM ACC_Z", "ACC_Z", DS)
                For r As Integer = 0 To DS.Tables("ACC_Z").Rows.Count - 1
                    ' The options are the Ras column of ACC_Z, added in the order the rows come
                    ' back, because the SELECT has no ORDER BY.
                    List2.Items.Add(DS.Tables("ACC_Z").Rows(r).Item("Ras").ToString)
                Next r
                DS.Clear()

                ' Control handling for Date 
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "Tpay"
                List2.Items.Add(PaymentType1(0))
                List2.Items.Add(PaymentType1(1))
                List2.Items.Add(PaymentType1(2))
                List2.Items.Add(PaymentType1(3))
                List2.Items.Add(PaymentType1(4))
                List2.Items.Add(PaymentType1(5))
                List2.Items.Add(PaymentType1(6))
                List2.Items.Add(PaymentType1(7))
                List2.Items.Add(PaymentType1(8))
                List2.Items.Add(PaymentType1(9))
                List2.Items.Add(PaymentType1(10))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "Tsale"
                ' The parameter i is reused as the loop counter, so its incoming value is
                ' overwritten; entry 0 of UnitPrice1 is never offered, only 1 to 17, which is 17
                ' items.
                For i = 1 To 17
                    List2.Items.Add(UnitPrice1(i))
                Next i
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "Stock", "Sstock"
                Call Read_To_DataSet("SELECT * FROM Stock_V", "Stock_V", DS)
                For r As Integer = 0 To DS.Tables("Stock_V").Rows.Count - 1
                    ' Stock_V and Stock_W both supply their Name column, so filters on stock and
                    ' stock group compare against names, not codes.
                    List2.Items.Add(DS.Tables("Stock_V").Rows(r).Item("Name").ToString)
                Next r
                DS.Clear()

                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "SGroup", "G_Sgroup", "Sgroup"
                Call Read_To_DataSet("SELECT * FROM Stock_W", "Stock_W", DS)
                For r As Integer = 0 To DS.Tables("Stock_W").Rows.Count - 1
                    List2.Items.Add(DS.Tables("Stock_W").Rows(r).Item("Name").ToString)
                Next r
                DS.Clear()

                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "SNoPec"
                List2.Items.Add(ProductType1(0))
                List2.Items.Add(ProductType1(1))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "Ssend", "NumCodeI", "G_NumCode", "SG_NumCode"
                ' Blank entries of ProductStatus1 are skipped, so List2 can hold fewer items than
                ' the array, and item positions no longer match array positions.
                For i = 0 To ProductStatus1.Count - 1
                    If ProductStatus1(i) = "" Then
                    Else
                        List2.Items.Add(ProductStatus1(i))
                    End If
                Next i

                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "SendS", "ACC_D_E.SendS"
                List2.Items.Add(BalanceType1(0))
                List2.Items.Add(BalanceType1(1))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "NumCode"
                Select Case T_NumRec
                    Case 13
                        ' The leading empty item lets the user pick "no shift"; for table 13 this
                        ' gives five choices: blank plus four ShiftType1 entries.
                        List2.Items.Add("")
                        List2.Items.Add(ShiftType1(0))
                        List2.Items.Add(ShiftType1(1))
                        List2.Items.Add(ShiftType1(2))
                        List2.Items.Add(ShiftType1(3))
                        ' Control handling for Date
                        Text1.Visible = False
                        Date1.Visible = False
                        List2.Visible = True
                        List2.Text = Value_List.Text

                    Case Else
                        List2.Visible = False
                        Date1.Visible = False
                        Text1.Visible = True
                        Text1.Text = Value_List.Text

                End Select
            Case "D_SolM", "Stock_D.SolM"
                List2.Items.Add(MethodOfPay1(0))
                List2.Items.Add(MethodOfPay1(1))
                List2.Items.Add(MethodOfPay1(2))
                List2.Items.Add(MethodOfPay1(3))
                List2.Items.Add(MethodOfPay1(4))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "SNumCode3"
                List2.Items.Add(DocumentStatus1(0))
                List2.Items.Add(DocumentStatus1(1))
                List2.Items.Add(DocumentStatus1(2))
                List2.Items.Add(DocumentStatus1(3))
                List2.Items.Add(DocumentStatus1(4))
                List2.Items.Add(DocumentStatus1(5))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            Case "Ncustomer"
                List2.Items.Add(DailyWorking1(0))
                List2.Items.Add(DailyWorking1(1))
                List2.Items.Add(DailyWorking1(2))
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text

            ' Every date-like field, with or without a table prefix such as Employee. or ACC_D_E.,
            ' is edited with the date picker rather than typed in.
            Case "Date", "Fdate", "Tdate", "LastDate", "DueDate", "E_Date", "D_Date", "Stock_F.Date", "ACC_D_E.E_Date", "Stock_D.Date", "Employee.JoiningDate", "Employee.LeavingDate", "Employee.PassportIssueDate", "Employee.PassportExpiryDate", "Employee.IDIssueDate", "Employee.IDExpiryDate", "Employee.ResidentIssueDate", "Employee.ResidentExpiryDate", "Date1", "Date2", "ACC_D_E.LastDate", "ACC_B.LastDate", "JoiningDate", "LeavingDate", "PassportIssueDate", "PassportExpiryDate", "Fpty", "ResidentIssueDate", "ResidentExpiryDate", "IDIssueDate", "IDExpiryDate"

                List2.Visible = False
                Text1.Visible = False
                Date1.Visible = True
                ' Assigning the text to Date1.Value depends on VB converting the string to a date;
                ' an empty or unparsable value raises an error that is suppressed, and Date1 keeps
                ' its previous date.
                Date1.Value = Value_List.Text

            Case "Rmoney"
                Select Case T_NumRec
                    ' Only for tables 39 and 41 is Rmoney treated as a date; in every other table
                    ' it is edited as free text.
                    Case 39, 41
                        List2.Visible = False
                        Text1.Visible = False
                        Date1.Visible = True
                        Date1.Value = Value_List.Text

                    Case Else
                        List2.Visible = False
                        Date1.Visible = False
                        Text1.Visible = True
                        Text1.Text = Value_List.Text

                End Select
            Case "SSelect", "ACC_B.Sselect"
                ' The empty string means not selected and "X" means selected, so the filter
                ' compares against these two literal values.
                List2.Items.Add("")
                List2.Items.Add("X")
                ' Control handling for Date
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SP"
                ' The choices are the text forms of a Boolean, which matches the "True" default
                ' Me_Load gives to fields of type B.
                List2.Items.Add("False")
                List2.Items.Add("True")
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            ' Any field not named above falls back to the free-text box holding its stored value.
            Case Else
                List2.Visible = False
                Date1.Visible = False
                Text1.Visible = True
                Text1.Text = Value_List.Text
        End Select
    End Sub
    '##############################
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With errors suppressed, a failed database read leaves the lists empty instead of
        ' stopping the form from opening.
        On Error Resume Next
        ' This runs before TAdditional02(3) is read below as the default comparison operator.
        Call Read_TAdditional(2)
        Call C_Labels()

        ' All the lists are emptied together so that, once refilled, index i in each one refers to
        ' the same field row.
        List1.Items.Clear()
        Text1.Clear()
        '--------------------
        PassGo = False
        '--------------------
        Field_List.Items.Clear()
        Types_List.Items.Clear()
        Value_List.Items.Clear()
        Equality_List.Items.Clear()

        Dim SearchWhereString As String
        ' T_NumRec is joined straight into the SQL text; ordering by Serial_Number fixes the field
        ' order, and so the index that links the parallel lists.
        SearchWhereString = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
        Call Read_From_POS_To_DataSet(SearchWhereString, "List", DS)
        For i As Integer = 0 To DS.Tables("List").Rows.Count - 1
            ' The second argument adds each caption unchecked, so no field is part of the filter
            ' until the user ticks it.
            List1.Items.Add(DS.Tables("List").Rows(i).Item("Field_Caption2").ToString, False)
            Field_List.Items.Add(DS.Tables("List").Rows(i).Item("Field_Name").ToString)
            Types_List.Items.Add(DS.Tables("List").Rows(i).Item("Field_Type").ToString)
            ' Starting values follow the type code: N and Q start at "0", B at "True", D at
            ' today's date, and any other code at an empty string.
            If DS.Tables("List").Rows(i).Item("Field_Type").ToString = "N" Then
                Value_List.Items.Add("0")
            ElseIf DS.Tables("List").Rows(i).Item("Field_Type").ToString = "Q" Then
                Value_List.Items.Add("0")
            ElseIf DS.Tables("List").Rows(i).Item("Field_Type").ToString = "B" Then
                Value_List.Items.Add("True")
            ElseIf DS.Tables("List").Rows(i).Item("Field_Type").ToString = "D" Then
                ' A Date object is added here rather than text, and Read_List2 later reads it back
                ' through Value_List.Text and converts it when it is loaded into Date1.
                Value_List.Items.Add(Now.Date)
            Else
                Value_List.Items.Add("")
            End If
            ' Every field starts with the same operator, TAdditional02(3), which the user can
            ' later change one field at a time.
            Equality_List.Items.Add(TAdditional02(3))
        Next i
        DS.Clear()

        ' Selects the first field; if the table has no field rows, this index is out of range, and
        ' the error is suppressed.
        List1.SelectedIndex = 0
        ' The operator box shows the same default operator that every field was given above.
        ComboBox1.Text = TAdditional02(3)
    End Sub

End Class
