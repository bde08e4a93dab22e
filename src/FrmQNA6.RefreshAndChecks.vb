' Loads and edits two grids on a form: DG1 lists ACC_K documents linked to the current record
' through ACC_T, and DG2 lists entry lines from ACC_E. Ref rebuilds either grid from the database.
' PSetCellValue commits whichever floating editor is visible into the current cell and passes text
' to Check_Wafa, which looks it up and either fills the row or opens a lookup form. The procedures
' share the form's DataSet DS and clear its tables after each read. DG1 rows can switch the
' connection to another database named in ACC_T's Note or in column 14, and the connection is put
' back to DataName afterwards. SumNumbers refreshes the totals after amount, rate or document
' changes.
Partial Public Class FrmQNA6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds grid Index (1 for DG1, 2 for DG2) from the database, and does nothing for any other
    ''' Index. Because of On Error Resume Next, a failing statement such as CDate on an empty date
    ''' is skipped and filling continues with the next statement.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        ' Row counts filled DG1 rows separately from MG, because ACC_T rows with no matching ACC_K
        ' document add no grid row.
        Dim Row As Integer = -1

        If Index = 1 Then
            Dim DGV As DataGridView = DG1
            Dim DS_DataName As String = DataName
            Dim DS_Check As Boolean = False
            ' Removing row 0 once per existing row empties the grid from the top; the loop bound
            ' is taken once, before the removals start.
            For G As Integer = 0 To DGV.RowCount - 1
                DGV.Rows.RemoveAt(0)
            Next
            DG_Size(1)
            Read_SNoInv()
            ' There are three sources. Normally it reads the current record's ACC_T links in Num
            ' order. With no UUID, a Stock_V query filtered by Number = 0 is read into the ACC_T
            ' table instead. With OpenHistory, it reads every ACC_T link whose T_UUID is not '0'
            ' from the history source.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '" & UUID.Replace("'", "''") & "' Order By Num", "ACC_T", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_T", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_T] Where T_UUID <> '0' Order By [Num]", "ACC_T", DS)
            End If

            For MG As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                ' The Note column of ACC_T holds a database name. The connection is switched only
                ' when the name changes from one row to the next, and back to DataName for a row
                ' with no name. DS_Check records that a switch happened, so the connection can be
                ' restored after the loop.
                If DS_DataName <> DS.Tables("ACC_T").Rows(MG)("Note").ToString And DS.Tables("ACC_T").Rows(MG)("Note").ToString <> "" Then
                    DS_DataName = DS.Tables("ACC_T").Rows(MG)("Note").ToString
                    DS_Check = True
                    Check_DatabaseName(DS_DataName, True)
                ElseIf DS.Tables("ACC_T").Rows(MG)("Note").ToString = "" And DS_DataName <> DataName Then
                    DS_DataName = DataName
                    GeneralConnection(DataName, False)
                End If

                ' Each link's NumDoc is matched against a document UUID in ACC_K, through whatever
                ' connection the Note switch above left open.
                Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & DS.Tables("ACC_T").Rows(MG)("NumDoc").ToString.Replace("'", "''") & "'", "ACC_K", DS)
                ' Only the first matching document fills the row.
                If DS.Tables("ACC_K").Rows.Count > 0 Then
                    DGV.RowCount += 1
                    Row += 1
                    ' ArNoInv and ACombo1 hold the same types at the same indexes. The stored
                    ' NoInv is found in ArNoInv, and its index selects the display text shown in
                    ' column 0, while the raw NoInv goes into the cell Tag.
                    ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_K").Rows(0)("NoInv").ToString)
                    ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                    DGV(0, Row).Value = ACombo1.Text
                    DGV(0, Row).Tag = DS.Tables("ACC_K").Rows(0)("NoInv").ToString
                    DGV(1, Row).Value = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
                    DGV(2, Row).Value = DS.Tables("ACC_K").Rows(0)("Name1").ToString
                    DGV(3, Row).Value = DS.Tables("ACC_K").Rows(0)("Customer").ToString
                    DGV(4, Row).Value = DS.Tables("ACC_K").Rows(0)("Name2").ToString
                    ' Column 5 is the document amount converted into the form's rate SolM.Text,
                    ' and Users_Check(33) decides which rate divides the other. Example: Amount
                    ' 200, document SolM 2 and form SolM 4 give 200*(2/4)=100 when the option is
                    ' on and 200*(4/2)=400 when it is off, rounded to Users_Digits.
                    If Users_Check(33) Then
                        DGV(5, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) * (Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString) / Val(SolM.Text)), Users_Digits)
                    Else
                        DGV(5, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString)), Users_Digits)
                    End If

                    DGV(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("FDate").ToString), "yyyy/MM/dd")
                    DGV(7, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("TDate").ToString), "yyyy/MM/dd")
                    ' Column 8 takes the amount stored on the link itself, not the document's
                    ' amount.
                    DGV(8, Row).Value = DS.Tables("ACC_T").Rows(MG)("Amount").ToString
                    DGV(9, Row).Value = DocumentStatus1(Val(DS.Tables("ACC_K").Rows(0)("NumCode3").ToString))
                    DGV(10, Row).Value = DS.Tables("ACC_K").Rows(0)("Note").ToString

                    ' Columns 11 to 15 carry the document Number, the link's NumDoc, CCode, the
                    ' database name from the link's Note, and Code1. Check_Wafa reads column 14 to
                    ' reach the row's database.
                    DGV(11, Row).Value = DS.Tables("ACC_K").Rows(0)("Number").ToString
                    DGV(12, Row).Value = DS.Tables("ACC_T").Rows(MG)("NumDoc").ToString
                    DGV(13, Row).Value = DS.Tables("ACC_K").Rows(0)("CCode").ToString
                    DGV(14, Row).Value = DS.Tables("ACC_T").Rows(MG)("Note").ToString
                    DGV(15, Row).Value = DS.Tables("ACC_K").Rows(0)("Code1").ToString
                End If
                ' Emptying ACC_K on each pass keeps Rows.Count and Rows(0) tied to this link's
                ' read.
                DS.Tables("ACC_K").Clear()
            Next

            ' Puts the connection back on DataName if the last row left it on another database.
            If DS_Check And DS_DataName <> DataName Then GeneralConnection(DataName, False)

            ' Fifty blank rows follow the data so new lines can be typed in.
            DGV.RowCount += 50
            ' ACC_T is emptied so the next refresh does not start with these rows.
            DS.Tables("ACC_T").Clear()
        ElseIf Index = 2 Then
            Dim DGV As DataGridView = DG2
            For G As Integer = 0 To DGV.RowCount - 1
                DGV.Rows.RemoveAt(0)
            Next
            DG_Size(2)
            ' Uses the same three sources as DG1, but leaves out ACC_E lines whose RMoney is
            ' 'Expenses'.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID.Replace("'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            End If

            For G As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                DGV.RowCount += 1
                ' Row headers number the lines from 1.
                DGV.Rows(G).HeaderCell.Value = (G + 1).ToString
                DGV(0, G).Value = DS.Tables("ACC_E").Rows(G)("Maden").ToString
                DGV(1, G).Value = DS.Tables("ACC_E").Rows(G)("Daen").ToString
                DGV(2, G).Value = DS.Tables("ACC_E").Rows(G)("Code").ToString
                DGV(3, G).Value = DS.Tables("ACC_E").Rows(G)("Name").ToString
                DGV(4, G).Value = DS.Tables("ACC_E").Rows(G)("CCode").ToString
                DGV(5, G).Value = DS.Tables("ACC_E").Rows(G)("Customer").ToString
                DGV(6, G).Value = DS.Tables("ACC_E").Rows(G)("Note").ToString
                DGV(7, G).Value = DS.Tables("ACC_E").Rows(G)("Money").ToString
                DGV(8, G).Value = DS.Tables("ACC_E").Rows(G)("SolM").ToString
                DGV(9, G).Value = Format(CDate(DS.Tables("ACC_E").Rows(G)("Date").ToString), "yyyy/MM/dd")

                DGV(10, G).Value = DS.Tables("ACC_E").Rows(G)("SNumDoc").ToString
                DGV(11, G).Value = DS.Tables("ACC_E").Rows(G)("NumDoc").ToString
                DGV(12, G).Value = DS.Tables("ACC_E").Rows(G)("Type").ToString
                ' Column 13 shows SNumInv, or RMoney when SNumInv is empty.
                If DS.Tables("ACC_E").Rows(G)("SNumInv").ToString = "" Then
                    DGV(13, G).Value = DS.Tables("ACC_E").Rows(G)("RMoney").ToString
                Else
                    DGV(13, G).Value = DS.Tables("ACC_E").Rows(G)("SNumInv").ToString
                End If
                DGV(14, G).Value = DS.Tables("ACC_E").Rows(G)("NumCode").ToString
            Next
            DGV.RowCount += 50
            DS.Tables("ACC_E").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Commits text typed into cell (Col, Row) of grid Index. Key columns are searched in the
    ''' database, and a single match fills the row while other results open a lookup form carrying
    ''' the text. Other columns just receive the trimmed text.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            Dim DGV As DataGridView = DG1
            ' FindString matches a prefix, so text that starts no type name blanks every column
            ' from 0 to 15.
            If Col = 0 And ACombo1.FindString(TextValue) = -1 Then
                DGV(0, Row).Value = ""
                DGV(1, Row).Value = ""
                DGV(2, Row).Value = ""
                DGV(3, Row).Value = ""
                DGV(4, Row).Value = ""
                DGV(5, Row).Value = ""
                DGV(6, Row).Value = ""
                DGV(7, Row).Value = ""
                DGV(8, Row).Value = ""
                DGV(9, Row).Value = ""
                DGV(10, Row).Value = ""
                DGV(11, Row).Value = ""
                DGV(12, Row).Value = ""
                DGV(13, Row).Value = ""
                DGV(14, Row).Value = ""
                DGV(15, Row).Value = ""

            ElseIf Col = 0 And ACombo1.FindString(TextValue) > -1 Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Choosing a different type blanks columns 1 to 15, because they belong to the
                ' document picked for the old type; committing the same type again keeps them.
                If DGV(0, Row).Value <> TextValue Then
                    DGV(1, Row).Value = ""
                    DGV(2, Row).Value = ""
                    DGV(3, Row).Value = ""
                    DGV(4, Row).Value = ""
                    DGV(5, Row).Value = ""
                    DGV(6, Row).Value = ""
                    DGV(7, Row).Value = ""
                    DGV(8, Row).Value = ""
                    DGV(9, Row).Value = ""
                    DGV(10, Row).Value = ""
                    DGV(11, Row).Value = ""
                    DGV(12, Row).Value = ""
                    DGV(13, Row).Value = ""
                    DGV(14, Row).Value = ""
                    DGV(15, Row).Value = ""
                End If
                DGV(0, Row).Value = TextValue
                ACombo1.SelectedIndex = k
                ' The Tag gets the ArNoInv entry at the same index, which relies on the two lists
                ' being parallel.
                DGV(0, Row).Tag = ArNoInv.Items(ACombo1.SelectedIndex)
            Else
                ' Columns 1 to 4 search ACC_K for documents whose NumDoc, Name1, Customer or Name2
                ' contains the text, limited to rows with NCustomer = 0.
                If (Col = 1 Or Col = 2 Or Col = 3 Or Col = 4) And TextValue <> "" Then
                    ' Column 14 holds the row's database name. It is copied first so the
                    ' connection can be restored afterwards, and the search runs against that
                    ' database when it differs from DataName.
                    Dim RowData As String = Convert.ToString(DGV(14, Row).Value)
                    If DGV(14, Row).Value <> DataName And DGV(14, Row).Value <> "" Then Check_DatabaseName(DGV(14, Row).Value, True)
                    If Col = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [NumDoc] like '%" & TextValue.Replace("'", "''") & "%' And [NCustomer] = 0", "ACC_K", DS)
                    ElseIf Col = 2 Then
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [Name1] like '%" & TextValue.Replace("'", "''") & "%' And [NCustomer] = 0", "ACC_K", DS)
                    ElseIf Col = 3 Then
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [Customer] like '%" & TextValue.Replace("'", "''") & "%' And [NCustomer] = 0", "ACC_K", DS)
                    ElseIf Col = 4 Then
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [Name2] like '%" & TextValue.Replace("'", "''") & "%' And [NCustomer] = 0", "ACC_K", DS)
                    End If

                    ' Exactly one match fills the row; zero or several matches open the lookup
                    ' form instead.
                    If DS.Tables("ACC_K").Rows.Count = 1 Then
                        DGV(0, Row).Tag = DS.Tables("ACC_K").Rows(0)("NoInv").ToString
                        DGV(0, Row).Value = DS.Tables("ACC_K").Rows(0)("NoInv").ToString
                        DGV(1, Row).Value = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
                        DGV(2, Row).Value = DS.Tables("ACC_K").Rows(0)("Name1").ToString
                        DGV(3, Row).Value = DS.Tables("ACC_K").Rows(0)("Customer").ToString
                        DGV(4, Row).Value = DS.Tables("ACC_K").Rows(0)("Name2").ToString
                        If Users_Check(33) Then
                            DGV(5, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) * (Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString) / Val(SolM.Text)), Users_Digits)
                        Else
                            DGV(5, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString)), Users_Digits)
                        End If

                        DGV(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("FDate").ToString), "yyyy/MM/dd")
                        DGV(7, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("TDate").ToString), "yyyy/MM/dd")
                        ' Column 8 here is Amount minus SolPay, converted like column 5. Example:
                        ' Amount 200, SolPay 50, document SolM 2 and form SolM 4 with the option
                        ' off give 150*(4/2)=300.
                        If Users_Check(33) Then
                            DGV(8, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString)) * (Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString) / Val(SolM.Text)), Users_Digits)
                        Else
                            DGV(8, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString)) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString)), Users_Digits)
                        End If

                        DGV(9, Row).Value = DocumentStatus1(Val(DS.Tables("ACC_K").Rows(0)("NumCode3").ToString))
                        DGV(10, Row).Value = DS.Tables("ACC_K").Rows(0)("Note").ToString

                        DGV(11, Row).Value = DS.Tables("ACC_K").Rows(0)("Number").ToString
                        DGV(12, Row).Value = DS.Tables("ACC_K").Rows(0)("UUID").ToString
                        DGV(13, Row).Value = DS.Tables("ACC_K").Rows(0)("CCode").ToString
                        DGV(15, Row).Value = DS.Tables("ACC_K").Rows(0)("Code1").ToString
                        ' Both grids' totals are recomputed after the row changes.
                        SumNumbers(1, False)
                        SumNumbers(2, False)
                    Else
                        If Col = 1 Then
                            ' The shared DataSet is emptied before the lookup form opens, and the
                            ' typed text goes into the argument position that matches the searched
                            ' column.
                            DS.Clear()
                            Activation_FrmQL5(TextValue, "", "", "", Row)
                        ElseIf Col = 2 Then
                            DS.Clear()
                            Activation_FrmQL5("", TextValue, "", "", Row)
                        ElseIf Col = 3 Then
                            DS.Clear()
                            Activation_FrmQL5("", "", TextValue, "", Row)
                        ElseIf Col = 4 Then
                            DS.Clear()
                            Activation_FrmQL5("", "", "", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                    ' Uses the copy taken before the search, so the connection is restored on the
                    ' same condition that switched it.
                    If RowData <> DataName And RowData <> "" Then GeneralConnection(DataName, False)
                Else
                    DGV(Col, Row).Value = TextValue.Trim
                End If
            End If
        ElseIf Index = 2 Then
            Dim DGV As DataGridView = DG2
            ' In DG2, columns 2 and 3 search ACC_A by code or name and columns 4 and 5 search
            ' ACC_B, each with an extra condition from SSP appended to the WHERE clause.
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If

                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' A single match flagged NoName only shows a warning and leaves the row
                    ' unchanged. Otherwise Read_From_ACC_A fills the row using the form's currency
                    ' SMoney.Text.
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                        SumNumbers(2, False)
                    End If
                Else
                    If Col = 2 Then
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                If Col = 4 Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If

                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) Then
                        MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                Else
                    If Col = 4 Then
                        DS.Clear()
                        Activation_FrmAL04(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL04("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & TextValue.Replace("'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    DGV(Col, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    DGV(Col + 1, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    SumNumbers(2, False)
                End If
                DS.Clear()
            Else
                ' Any other column takes the trimmed text without a lookup.
                DGV(Col, Row).Value = TextValue.Trim
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the value of whichever floating editor is visible into cell (Col, Row) of grid Index
    ''' and hides that editor. The visibility checks decide which editor the edit came from.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            Dim DGV As DataGridView = DG1
            If Text1.Visible Then
                ' DG1 column 8 is numeric: Val turns the text into a number (0 for non-numeric
                ' text), and both grids' totals are refreshed.
                If Col = 8 Then
                    DGV(Col, Row).Value = Val(Text1.Text)
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                Else
                    Check_Wafa(Index, Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(Index, ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        ElseIf Index = 2 Then
            Dim DGV As DataGridView = DG2
            If Text2.Visible Then
                ' Columns 0 and 1 are the two amount sides. Both are zeroed first, so a line keeps
                ' an amount on one side only.
                If Col < 2 Then
                    DGV(0, Row).Value = 0
                    DGV(1, Row).Value = 0
                    ' Typing "=" fills the line with the balancing amount. SumNumbers refreshes
                    ' Betwen, which is used as is when the line has no currency, no account code,
                    ' or the form's currency; otherwise it is converted with the line's rate in
                    ' column 8.
                    If Text2.Text = "=" Then
                        SumNumbers(2, False)
                        If DGV(7, Row).Value = "" Or DGV(2, Row).Value = "" Or DGV(7, Row).Value = SMoney.Text Then
                            Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' Example: Betwen 100, line rate 4 and form SolM 2 give 100*2/4 = 50
                            ' with the option on and 100*4/2 = 200 with it off.
                            If Users_Check(33) Then
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(DGV(8, Row).Value), Users_Digits)
                            Else
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(DGV(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                    End If
                    DGV(Col, Row).Value = Val(Text2.Text)
                    SumNumbers(2, False)
                Else
                    ' A rate in column 8 is accepted only when the line has a currency and the
                    ' value is non-zero; otherwise the old rate stays.
                    If Col = 8 Then
                        If DGV(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            DGV(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(Index, Text2.Text, Col, Row)
                    End If
                End If
                Text2.Visible = False
            ElseIf TDate2.Visible Then
                ' A date for which Check_For_Quarter returns True is replaced with today's date
                ' before it is stored as yyyy/MM/dd.
                If Check_For_Quarter(TDate2.Value) Then TDate2.Value = Now.Date
                DGV(Col, Row).Value = Format(TDate2.Value, "yyyy/MM/dd")
                TDate2.Visible = False
            ElseIf ACombo2.Visible Then
                Check_Wafa(Index, ACombo2.Text, Col, Row)
                ACombo2.Visible = False
            End If
            bDoNotEdit = False
        End If
    End Sub

End Class
