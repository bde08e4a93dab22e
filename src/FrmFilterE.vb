' Builds a filter for the table chosen by T_NumRec. On load it reads that table's field
' definitions into five lists that line up by index: List1 shows each caption with a check box,
' and Field_List, Types_List, Value_List and Equality_List hold the field name, type code, current
' value and operator for the same row. Read_List2 looks at the current Field_List.Text and picks
' the editor for the value: the List2 drop list, the Text1 box or the Date1 picker. It then
' preloads that editor from Value_List.Text, so both lists need their selection set before it is
' called. DS is shared by every query and is cleared after each one.
Partial Public Class FrmFilterE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by Me_Load and Read_List2. Each fill is followed by DS.Clear(), which drops the rows
    ''' but keeps the named tables, so rows from one query do not carry into the next.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' These four list boxes act as parallel string arrays. Item n in each describes the field
    ''' shown at position n of List1, so they must always be filled and cleared together.
    ''' </summary>
    Dim Types_List As New ListBox
    Dim Value_List As New ListBox
    Dim Field_List As New ListBox
    Dim Equality_List As New ListBox
    ''' <summary>
    ''' Shows one caption per field, in the Serial_Number order returned by the load query.
    ''' </summary>
    Friend WithEvents List1 As CheckedListBox
    ''' <summary>
    ''' Only one of List2, Text1 and Date1 is made visible at a time, depending on the field being
    ''' edited.
    ''' </summary>
    Friend WithEvents List2 As ListBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Text1 As TextBox
    Friend WithEvents Date1 As DateTimePicker

    ''' <summary>
    ''' i is a Byte and serves as the counter of the fixed-list loops below.
    ''' </summary>
    Private Sub Read_List2(ByVal i As Byte)
        ' If any step fails, such as a bad date string or a missing column, that statement is
        ' skipped and the rest still run. The editor may then keep its earlier value.
        On Error Resume Next
        List2.Items.Clear()
        ' Several field names, including table-qualified ones such as "ACC_B.SrasedE", share one
        ' branch and so get the same choice list.
        Select Case Field_List.Text
            Case "ACType"
                List2.Items.Add(AccountType2(0))
                List2.Items.Add(AccountType2(1))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                ' Setting Text on a ListBox selects the item whose text matches the stored value,
                ' so the saved choice shows as highlighted.
                List2.Text = Value_List.Text
            Case "SNoName"
                List2.Items.Add(FinalAccount2(0))
                List2.Items.Add(FinalAccount2(1))
                List2.Items.Add(FinalAccount2(2))
                ' Index 3 of FinalAccount2 is not added, so the positions in List2 do not match
                ' the array indexes after the third item.
                List2.Items.Add(FinalAccount2(4))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "Srased", "SrasedE", "ACC_B.SrasedE"
                List2.Items.Add(BalanceType2(2))
                List2.Items.Add(BalanceType2(3))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SRMoney"
                ' For "SRMoney" the choices depend on the table. Tables 101, 102, 103, 176 and 177
                ' get three customer types, table 105 gets UnitPrice2 entries 13 to 17, and any
                ' other table gets free text.
                Select Case T_NumRec
                    Case 101, 102, 103, 176, 177
                        List2.Items.Add(CustomerType2(0))
                        List2.Items.Add(CustomerType2(1))
                        List2.Items.Add(CustomerType2(2))
                        Text1.Visible = False
                        Date1.Visible = False
                        List2.Visible = True
                        List2.Text = Value_List.Text
                    Case 105
                        List2.Items.Add(UnitPrice2(13))
                        List2.Items.Add(UnitPrice2(14))
                        List2.Items.Add(UnitPrice2(15))
                        List2.Items.Add(UnitPrice2(16))
                        List2.Items.Add(UnitPrice2(17))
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
                ' The choices come from the Money column of every ACC_Y row, one item per row. An
                ' empty table leaves List2 visible but empty.
                Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
                For r As Integer = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                    List2.Items.Add(DS.Tables("ACC_Y").Rows(r).Item("Money").ToString)
                Next
                DS.Clear()
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SNoNameE"
                List2.Items.Add(ListType2(0))
                List2.Items.Add(ListType2(1))
                List2.Items.Add(ListType2(2))
                List2.Items.Add(ListType2(3))
                List2.Items.Add(ListType2(4))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "KindR"
                ' Same pattern as the money branch, taking the Ras column from ACC_Z.
                Read_To_DataSet("SELECT * FROM ACC_Z", "ACC_Z", DS)
                For r As Integer = 0 To DS.Tables("ACC_Z").Rows.Count - 1
                    List2.Items.Add(DS.Tables("ACC_Z").Rows(r).Item("Ras").ToString)
                Next
                DS.Clear()
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "TpayE"
                List2.Items.Add(PaymentType2(0))
                List2.Items.Add(PaymentType2(1))
                List2.Items.Add(PaymentType2(2))
                List2.Items.Add(PaymentType2(3))
                List2.Items.Add(PaymentType2(4))
                List2.Items.Add(PaymentType2(5))
                List2.Items.Add(PaymentType2(6))
                List2.Items.Add(PaymentType2(7))
                List2.Items.Add(PaymentType2(8))
                List2.Items.Add(PaymentType2(9))
                List2.Items.Add(PaymentType2(10))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "TsaleE"
                ' Reuses the Byte parameter i as the counter. Entries 1 to 17 are listed and index
                ' 0 is not.
                For i = 1 To 17
                    List2.Items.Add(UnitPrice2(i))
                Next
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "Stock", "Sstock"
                Read_To_DataSet("SELECT * FROM Stock_V", "Stock_V", DS)
                For r As Integer = 0 To DS.Tables("Stock_V").Rows.Count - 1
                    List2.Items.Add(DS.Tables("Stock_V").Rows(r).Item("Name").ToString)
                Next
                DS.Clear()
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SGroup", "G_Sgroup", "Sgroup"
                Read_To_DataSet("SELECT * FROM Stock_W", "Stock_W", DS)
                For r As Integer = 0 To DS.Tables("Stock_W").Rows.Count - 1
                    List2.Items.Add(DS.Tables("Stock_W").Rows(r).Item("Name").ToString)
                Next
                DS.Clear()
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SNoPec"
                List2.Items.Add(ProductType2(0))
                List2.Items.Add(ProductType2(1))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "Ssend", "NumCodeI", "G_NumCode", "SG_NumCode"
                ' Blank entries are skipped, so the position of an item in List2 can differ from
                ' its index in ProductStatus2.
                For i = 0 To ProductStatus2.Count - 1
                    If ProductStatus2(i) <> "" Then List2.Items.Add(ProductStatus2(i))
                Next
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SendS", "ACC_D_E.SendS"
                List2.Items.Add(BalanceType2(0))
                List2.Items.Add(BalanceType2(1))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "NumCode"
                Select Case T_NumRec
                    Case 113
                        ' The empty first item lets the user choose no shift for table 113.
                        List2.Items.Add("")
                        List2.Items.Add(ShiftType2(0))
                        List2.Items.Add(ShiftType2(1))
                        List2.Items.Add(ShiftType2(2))
                        List2.Items.Add(ShiftType2(3))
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
                List2.Items.Add(MethodOfPay2(0))
                List2.Items.Add(MethodOfPay2(1))
                List2.Items.Add(MethodOfPay2(2))
                List2.Items.Add(MethodOfPay2(3))
                List2.Items.Add(MethodOfPay2(4))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SNumCode3"
                List2.Items.Add(DocumentStatus2(0))
                List2.Items.Add(DocumentStatus2(1))
                List2.Items.Add(DocumentStatus2(2))
                List2.Items.Add(DocumentStatus2(3))
                List2.Items.Add(DocumentStatus2(4))
                List2.Items.Add(DocumentStatus2(5))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "Ncustomer"
                List2.Items.Add(DailyWorking2(0))
                List2.Items.Add(DailyWorking2(1))
                List2.Items.Add(DailyWorking2(2))
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            ' All these date columns, whether bare or table-qualified, are edited with the Date1
            ' picker.
            Case "Date", "Fdate", "Tdate", "LastDate", "DueDate", "E_Date", "D_Date", "Stock_F.Date", "ACC_D_E.E_Date", "Stock_D.Date", "Employee.JoiningDate",
                 "Employee.LeavingDate", "Employee.PassportIssueDate", "Employee.PassportExpiryDate", "Employee.IDIssueDate", "Employee.IDExpiryDate",
                 "Employee.ResidentIssueDate", "Employee.ResidentExpiryDate", "Date1", "Date2", "ACC_D_E.LastDate", "ACC_B.LastDate", "JoiningDate", "LeavingDate",
                 "PassportIssueDate", "PassportExpiryDate", "Fpty", "ResidentIssueDate", "ResidentExpiryDate", "IDIssueDate", "IDExpiryDate"
                List2.Visible = False
                Text1.Visible = False
                Date1.Visible = True
                ' The string is converted to a date when assigned. Text that is not a date raises
                ' an error, which On Error Resume Next skips, and the picker keeps its previous
                ' value.
                Date1.Value = Value_List.Text
            Case "Rmoney"
                ' Only for tables 139 and 141 is "Rmoney" edited as a date; for every other table
                ' it is free text.
                Select Case T_NumRec
                    Case 139, 141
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
                ' The only choices are blank or "X", a simple marked or unmarked value.
                List2.Items.Add("")
                List2.Items.Add("X")
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            Case "SP"
                ' These strings match the "True" default that Me_Load stores for fields of type
                ' "B".
                List2.Items.Add("False")
                List2.Items.Add("True")
                Text1.Visible = False
                Date1.Visible = False
                List2.Visible = True
                List2.Text = Value_List.Text
            ' Any field name not listed above falls back to plain text entry.
            Case Else
                List2.Visible = False
                Date1.Visible = False
                Text1.Visible = True
                Text1.Text = Value_List.Text
        End Select
    End Sub

    ''' <summary>
    ''' The order matters. Read_TAdditional(2) must run before TAdditional02(3) is read further
    ''' down, and all five lists are emptied before being refilled so their indexes stay aligned.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Read_TAdditional(2)
        C_Labels()
        List1.Items.Clear()
        Text1.Clear()
        ' PassGo is set to False again on every load.
        PassGo = False
        Field_List.Items.Clear()
        Types_List.Items.Clear()
        Value_List.Items.Clear()
        Equality_List.Items.Clear()
        ' T_NumRec is placed directly into the SQL text. Ordering by Serial_Number fixes the row
        ' order that all five lists share.
        Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]", "List", DS)
        For i As Integer = 0 To DS.Tables("List").Rows.Count - 1
            List1.Items.Add(DS.Tables("List").Rows(i).Item("Field_Caption2").ToString, False)
            Field_List.Items.Add(DS.Tables("List").Rows(i).Item("Field_Name").ToString)
            Types_List.Items.Add(DS.Tables("List").Rows(i).Item("Field_Type").ToString)
            ' The default value depends on the type code: "N" and "Q" start at "0", "B" at "True",
            ' "D" at today's date and any other code at an empty string. For example, a row of
            ' type "D" adds Now.Date, so Value_List.Text later gives that date as text.
            If DS.Tables("List").Rows(i).Item("Field_Type").ToString = "N" Then
                Value_List.Items.Add("0")
            ElseIf DS.Tables("List").Rows(i).Item("Field_Type").ToString = "Q" Then
                Value_List.Items.Add("0")
            ElseIf DS.Tables("List").Rows(i).Item("Field_Type").ToString = "B" Then
                Value_List.Items.Add("True")
            ElseIf DS.Tables("List").Rows(i).Item("Field_Type").ToString = "D" Then
                Value_List.Items.Add(Now.Date)
            Else
                Value_List.Items.Add("")
            End If
            ' Every field starts with the same operator, TAdditional02(3). The same value is shown
            ' in ComboBox1 below.
            Equality_List.Items.Add(TAdditional02(3))
        Next
        DS.Clear()
        ' Selects the first caption. If the query returned no rows this raises an error, which On
        ' Error Resume Next skips.
        List1.SelectedIndex = 0
        ComboBox1.Text = TAdditional02(3)
    End Sub

End Class
