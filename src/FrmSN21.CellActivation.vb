' Runs the item-entry grid DG1 and the entry grid DG2 of a point-of-sale invoice form, and loads
' and checks the invoice header. Activation_FrmBL1 fills DG1 rows from an item picker, pEditGrid
' opens a list or text editor over a DG1 cell, and Ins_To_Flex2 writes the fixed DG2 rows from the
' form totals. Fill_Card resets the form, then loads the Stock_F record numbered NumRec or starts
' a new number. Is_Older reports through Ok whether NumInv is free for the current record. Every
' method branches on DatabaseType between SqlClient and OleDb, and most empty DS after use so the
' next Fill starts with no leftover rows.
Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    '""" ÇáæÙÇÆÝ"""
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        '------------------ÊÚÑÝ Çáãæäí ------------------
        On Error Resume Next
        ' The whole routine runs only when Users_CheckL(11) is True; otherwise nothing opens and
        ' the grid is untouched.
        If Users_CheckL(11) = True Then
            Dim FrmBL1 As New FrmBL1
            ' These shared fields are assigned before ShowDialog, so any code that reads them
            ' while the dialog runs sees the caller's code, name and group.
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup
            i = FrmBL1.ShowDialog(Me)
            ' ShowDialog returns a DialogResult, so 6 is Yes and 1 is OK. Yes loads every Stock_A
            ' row marked with [Select] = 'X', and OK loads only the rows selected in the dialog's
            ' grid.
            If i = 6 Then
                ' The Row argument is replaced by the current row, so filling always starts at the
                ' row the cursor is on.
                Row = DG1.CurrentRow.Index
                If DatabaseType = True Then
                    ' SSP(1) is appended as raw SQL after the 'X' filter, so it must be empty or
                    ' begin with a valid continuation of the WHERE clause.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", GSQLConnection)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                ' Each marked item goes into its own grid row. Example: three marked items with
                ' the cursor on row 4 fill row 4, insert and fill row 5, then insert and fill row
                ' 6. No row follows the last item because of the n < Count test.
                For n As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                    ' The stock column is defaulted to Users_Stock only when it is empty, so a
                    ' stock already chosen on the row is kept.
                    If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                    DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Group").ToString
                    DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Code").ToString
                    DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("NameA").ToString
                    ' DefType is read as text and converted to Boolean. True takes Type1 and
                    ' Serial1 into columns 9 and 4, and anything else takes Type2 and Serial2.
                    If DS.Tables("Stock_A").Rows(n - 1)("DefType").ToString Then
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Type1").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Serial1").ToString
                    Else
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Type2").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Serial2").ToString
                    End If
                    DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Mensure").ToString
                    DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Color").ToString
                    ' The NH and VAT columns are filled only when the matching user flags (20 and
                    ' 17) are set. Otherwise these cells keep their earlier values.
                    If Users_Check(20) = True Then DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("NH").ToString
                    If Users_Check(17) = True Then DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("VAT").ToString
                    ' The unit price is worked out after columns 2 and 9 are set, because
                    ' Get_UPrice takes the item code and type from the row along with the account,
                    ' price level, rate and currency on the form.
                    DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, Users_SalePrice, Val(SolM.Text), SMoney.Text)
                    ' Sum_Qty runs once per filled row, before any new row is inserted, so each
                    ' item's totals use that item's own row.
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    If n < DS.Tables("Stock_A").Rows.Count Then
                        Row += 1
                        ' The new row is inserted below the one just filled, and the current cell
                        ' moves to it, keeping the same column.
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the grid repaint between items when many rows are added.
                    Application.DoEvents()
                Next
                ' Clearing after the loop keeps these Stock_A rows from mixing with the next Fill
                ' into the same table.
                DS.Clear()
            ElseIf i = 1 Then
                ' In this branch i is reused to count the dialog's processed selections.
                i = 0
                Row = DG1.CurrentRow.Index
                ' Each selected picker row is looked up by the Number in its column 0 and written
                ' to one grid row.
                For Each DG As DataGridViewRow In FrmBL1.DG.SelectedRows
                    If DatabaseType = True Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = @Number", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Number", FrmBL1.DG.Item(0, DG.Index).Value)
                        Adapt.Fill(DS, "Stock_A")
                        ' The counter goes up whether or not the lookup finds a record. A
                        ' selection with no match still counts and leaves the current row
                        ' unfilled.
                        i += 1
                    Else
                        ' OleDb binds parameters by position to '?', so the parameter name given
                        ' here plays no part in the match.
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Number", FrmBL1.DG.Item(0, DG.Index).Value)
                        AAdapt.Fill(DS, "Stock_A")
                        i += 1
                    End If
                    ' Rows(0) is the current selection's record only because DS is cleared at the
                    ' end of every pass.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                        DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("Group").ToString
                        DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        Else
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        End If
                        DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                        DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                        If Users_Check(20) = True Then DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                        If Users_Check(17) = True Then DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                        DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, Users_SalePrice, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                        ' A row is inserted only while selections remain. Example: with 2
                        ' selections, i is 1 after the first, so a row is added; after the second,
                        ' i equals 2 and no trailing empty row is left.
                        If i < FrmBL1.DG.SelectedRows.Count Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    ' Clearing on every pass, including when nothing matched, keeps each pass's
                    ' lookup apart from the next.
                    DS.Clear()
                Next
            End If
        End If
        '------------------ÊÚÑÝ Çáãæäí ------------------
    End Sub
    ''' <summary>
    ''' KeyCode is the key that starts editing, Col and Row address the DG1 cell, and the editor
    ''' opened depends on the column.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) open no editor.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Code 0 (F2 from DG1_KeyDown) opens the editor holding the cell's current value, with
            ' the caret at the end. Any other key opens it empty.
            If Asc(KeyCode) = 0 Then
                ' Columns 0, 1, 5, 6, 7 and 9 use ACombo1 with Activation_Item(1), after loading
                ' its list. Every other column uses Text1 with Activation_Item(2).
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 5 Then
                    ' The serial list (column 5) and the type list (column 9) are loaded for the
                    ' item code in column 2 of the same row, so they depend on an item already
                    ' being on the row.
                    Read_Serial(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 6 Then
                    ' Columns 6 and 7 list the Mensure and Color values read from Stock_B.
                    Read_Text(ACombo1, "Stock_B", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 7 Then
                    Read_Text(ACombo1, "Stock_B", "Color")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG1.Item(Col, Row).Value
                End If
                SendKeys.Send("{End}")
            Else
                ' For a typed key, the editor is emptied and the key is replayed through SendKeys,
                ' so that character becomes the first one entered instead of being lost.
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 5 Then
                    Read_Serial(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 6 Then
                    Read_Text(ACombo1, "Stock_B", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 Then
                    Read_Text(ACombo1, "Stock_B", "Color")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    ' Only the Text1 path sends End after the key, which puts the caret after the
                    ' replayed character.
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' CH set to True overwrites the account code and name in rows 1, 2 and 4 with the user
    ''' defaults. When CH is False, those cells are set only if empty, so an account chosen by hand
    ''' is kept.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        On Error Resume Next
        With DG2
            '------------------
            .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)  'Œ“Ì‰… Time ÕﬁÊﬁ «·„” Œœ„
            .Item(1, 0).Value = ""
            .Item(2, 0).Value = SCode.Text
            .Item(3, 0).Value = SName.Text
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0      'Œÿ«ÅÌ «Ìœ… ÃœÊ·… «·⁄„·«  „‰ ﬁ»· ⁄„»»« ,»ﬁÌ… «·ﬁÌ„ ·Ì ﬂ‰… ⁄‰Ê«‰ „€«Ì—
            .Item(4, 0).Value = "مبيعات نقدية بالفاتورة رقم " & NumInv.Text

            ' In each row one of columns 0 and 1 holds the amount and the other is blanked, and
            ' rows alternate which column is used.
            .Item(0, 1).Value = ""
            .Item(1, 1).Value = Total.Text
            If .Item(2, 1).Value = "" Or CH = True Then
                .Item(2, 1).Value = Users_Code7
                .Item(3, 1).Value = Users_Name7
            End If
            .Item(4, 1).Value = "مبيعات نقدية بالفاتورة رقم " & NumInv.Text
            '------------------  
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0      'Œÿ«ÅÌ «Ìœ… ÃœÊ·… «·⁄„·«  „‰ ﬁ»· ⁄„»»« ,»ﬁÌ… «·ﬁÌ„ ·Ì ﬂ‰… ⁄‰Ê«‰ „€«Ì—
            '------------------
            .Item(0, 2).Value = SolH.Text
            .Item(1, 2).Value = ""
            If .Item(2, 2).Value = "" Or CH = True Then
                .Item(2, 2).Value = Users_Code4
                .Item(3, 2).Value = Users_Name4
            End If
            .Item(4, 2).Value = "حسم عن فاتورة مبيعات نقدية رقم " & NumInv.Text
            .Item(5, 2).Value = ""
            .Item(8, 2).Value = RMoney.Text
            .Item(9, 2).Value = 0      'Œÿ«ÅÌ «Ìœ… ÃœÊ·… «·⁄„·«  „‰ ﬁ»· ⁄„»»« ,»ﬁÌ… «·ﬁÌ„ ·Ì ﬂ‰… ⁄‰Ê«‰ „€«Ì—
            .Item(0, 3).Value = ""
            .Item(1, 3).Value = SolH.Text
            .Item(2, 3).Value = SCode.Text
            .Item(3, 3).Value = SName.Text
            .Item(4, 3).Value = "حسم عن فاتورة مبيعات نقدية رقم " & NumInv.Text
            .Item(5, 3).Value = ""
            .Item(8, 3).Value = RMoney.Text
            .Item(9, 3).Value = 0      'Œÿ«ÅÌ «Ìœ… ÃœÊ·… «·⁄„·«  „‰ ﬁ»· ⁄„»»« ,»ﬁÌ… «·ﬁÌ„ ·Ì ﬂ‰… ⁄‰Ê«‰ „€«Ì—
            ' Row 4 (VAT to Users_Code12) is written only while DG1's VAT column is visible.
            ' Otherwise row 4 is not touched here.
            If DG1.Columns(11).Visible = True Then

                .Item(0, 4).Value = ""
                .Item(1, 4).Value = MVAT
                If .Item(2, 4).Value = "" Or CH = True Then
                    .Item(2, 4).Value = Users_Code12
                    .Item(3, 4).Value = Users_Name12
                End If
                .Item(5, 4).Value = ""
                .Item(8, 4).Value = RMoney.Text
                .Item(9, 4).Value = 0      'Œÿ«ÅÌ «Ìœ… ÃœÊ·… «·⁄„·«  „‰ ﬁ»· ⁄„»»« ,»ﬁÌ… «·ﬁÌ„ ·Ì ﬂ‰… ⁄‰Ê«‰ „€«Ì—
                .Item(4, 4).Value = "ضريبة القيمة المضافة عن فاتورة مبيعات نقدية رقم " & NumInv.Text

            End If
        End With
    End Sub

    ''' <summary>
    ''' MR set to True also resets the customer, currency, rate and account to the user defaults,
    ''' and always refreshes both Ref/SumNumbers pairs at the end.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        SalesMan.Text = ""
        ' Every header field is reset first, so a NumRec with no Stock_F record leaves a blank new
        ' invoice rather than the previous one's values.
        NumQ = 0
        SP.Checked = False
        Note.Text = ""
        Discount.Text = 0
        ' dano stays False while the fields are filled and is set True only after Garsarex has
        ' run.
        dano = False
        SDate.Value = Now.Date
        Audit.Checked = False
        Send = False
        NumB = 0
        '----------- Ì „ Õ”«» ÊÕœ… œ«Œ· «·⁄„·… -----------
        NumInv.Text = ""
        SolH.Text = 0

        If MR = True Then
            SolM.Text = Users_SolM
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money
            RMoney.Text = Users_RmzMoney
            SCode.Text = Users_Code1
            SName.Text = Users_Name1
        End If


        If DatabaseType Then
            ' NumRec is concatenated into the SQL, so it must hold a number for the query to
            ' parse.
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt.Dispose()
        End If
        ' A match loads the stored invoice. Otherwise the form is set up as a new invoice.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            NumQ = DS.Tables("Stock_F").Rows(0)("NumRec").ToString()
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString()
            SDate.Value = CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString())
            '----------  Code 1
            NumCode = DS.Tables("Stock_F").Rows(0)("NumCode").ToString()
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString()
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString()
            '----------  Code 2
            NCustomer = DS.Tables("Stock_F").Rows(0)("NCustomer").ToString()
            Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString()
            CCode.Text = DS.Tables("Stock_F").Rows(0)("CCode").ToString()
            '----------  ·Ê Õ«»«  „Œ ·›…
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString()
            RMoney.Text = DS.Tables("Stock_F").Rows(0)("RMoney").ToString()
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString()
            ' LRMoney and LSolM take the same stored rate and currency values as RMoney and SolM.
            LRMoney.Text = DS.Tables("Stock_F").Rows(0)("RMoney").ToString()
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString()
            Discount.Text = DS.Tables("Stock_F").Rows(0)("Discount").ToString()
            SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString()
            '-----------------
            SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString()
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString()
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString()
            Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString()
            Send = DS.Tables("Stock_F").Rows(0)("Send").ToString()
            ' The title shows the saving user and the stored NumB.
            Me.Text = "فاتورة نقاط البيع - محلات تجارية / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' A new invoice gets its NumB from Read_NumB_Stock_F for the point-of-sale type.
            ' Users_Check(4) then makes the visible invoice number equal to that NumB.
            Read_NumB_Stock_F("نقاط البيع", NumB)   '„ﬁ—¡… —ﬁ„ ÊÕœÌ— ÃÊÊÊ„ÕÂÊÃ
            If Users_Check(4) = True Then NumInv.Text = NumB
            Me.Text = "فاتورة نقاط البيع - محلات تجارية / " & Users_UserName & " - جديد - " & NumB
        End If
        ' DS is emptied before Garsarex and the refresh calls, so they start without this Stock_F
        ' row.
        DS.Clear()
        Garsarex()
        dano = True
        ' With MR set to False, the two refresh and sum calls are skipped when Users_Check(24) is
        ' True.
        If MR = True Then
            Ref(1)
            Ref(2)
            SumNumbers(1, False)
            SumNumbers(2, False)
        Else
            If Users_Check(24) = False Then '«–« ﬂ«‰ ⁄„Êœ "⁄—÷ ¬ŒÌ—… À·«À… ‘Âÿ"- 24 - ›· ÊÌﬂÊ‰ 1
                Ref(1)
                Ref(2)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets Ok to True when no point-of-sale invoice uses NumInv, or when the one that does is the
    ''' record being edited (NumRec). Otherwise Ok is False.
    ''' </summary>
    Private Sub Is_Older()
        ' êãíá Úáì ÇáÇÓã ãæÌæÏÇ ."··ÊÓÑíÚ"
        On Error Resume Next
        If DatabaseType = True Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'نقاط البيع' And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Only the first matching row is read and compared. Example: NumInv "15" held by
            ' Number 7 gives True when NumRec is 7 and False when NumRec is 9.
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' The reader is closed and the parameters cleared, because the shared command and
            ' connection are reused by later calls.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'نقاط البيع' And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            ' The Access path repeats the same check with a positional '?' parameter, and gives
            ' the same Ok results.
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
    End Sub

End Class
