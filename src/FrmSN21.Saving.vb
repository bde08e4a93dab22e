' Saves the open invoice and its accounting entry, replacing whatever was stored for it before.
' When NumRec already points to a stored invoice, its earlier effects are undone first: item
' balances are reversed from the old Stock_G lines, and account balances are reversed from the old
' ACC_E lines if the invoice had been posted. Its Stock_D, Stock_G and ACC_E rows are then
' deleted. Missing Stock_F and ACC_D header records are created, and each filled DG1 row becomes
' Stock_G and Stock_D rows while each filled DG2 row becomes an ACC_E line. Both headers are
' updated last; NumRec and NumQ cross-reference each other, and Sql_Text quotes every free text
' value.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' A statement that raises an error is skipped and the next one runs, so a lookup that
        ' finds no row (Rows(0) throws) does not stop the save.
        On Error Resume Next
        Dim I, J As Integer
        Dim Qty As Double
        'فاتورة الحركة المخزنية
        'مواد
        Dim DM As Double
        ' SolRet sums DM over all saved DG1 rows, rounded to Users_Digits after each addition, and
        ' is stored in the Stock_F header.
        Dim SolRet As Double
        'فواتير
        Dim SF As String = ""
        ' SDF holds the paired currency during the DG2 loop and is reused at the end for the
        ' posting status text.
        Dim SDF As String = ""
        Dim DateQ As String = ""
        ' DateQ and DateE get the same formatted SDate value inside the DG1 loop and fill Date1
        ' and Date2 of each Stock_G row.
        Dim DateE As String = ""
        ' The wait cursor is put back to the default only after the headers are written and
        ' Close_Net has run.
        Cursor = Cursors.WaitCursor
        ' The connection is opened before any query and stays open until Close_Net at the end of
        ' the method.
        Open_Net()
        ' A positive NumRec means the invoice was stored before, so its old stock and account
        ' effects are reversed before the new ones are written.
        If NumRec > 0 Then
            If DatabaseType = True Then
                ' The ACC_D header is loaded by NumQ and the Stock_F header by NumRec; the Stock_G
                ' lines are ordered by Num so the reversal follows the saved line order.
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, GSQLConnection)
                Adapt.Fill(DS, "ACC_D")
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "Stock_F")
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
            Else
                ' These are the same three loads through OleDb when DatabaseType is False.
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, AccessConnection)
                AAdapt.Fill(DS, "ACC_D")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "Stock_F")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
            End If
            ' Old lines with an empty TypeE are reversed with Remove_Items_Balance, and lines with
            ' a TypeE (written as 'X' in the loop below) with Remove_Items_Gather. Header values
            ' come from Stock_F row 0 for every line.
            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                If DS.Tables("Stock_G").Rows(I)("TypeE").ToString = "" Then
                    Remove_Items_Balance(DS.Tables("Stock_F").Rows(0)("NoInv").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("Total").ToString, DS.Tables("Stock_F").Rows(0)("SolOther").ToString, DS.Tables("Stock_F").Rows(0)("SolH").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, DS.Tables("Stock_G").Rows(I)("Qty").ToString, DS.Tables("Stock_G").Rows(I)("Total").ToString, DS.Tables("Stock_G").Rows(I)("SolRet").ToString)
                Else
                    Remove_Items_Gather(DS.Tables("Stock_F").Rows(0)("NoInv").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, DS.Tables("Stock_G").Rows(I)("Qty").ToString, DS.Tables("Stock_G").Rows(I)("Total").ToString, DS.Tables("Stock_G").Rows(I)("Gather").ToString)
                End If
            Next I
            ' The old item lines are cleared from memory, and their Stock_D rows (keyed by NumInv)
            ' and Stock_G rows (keyed by Number) are deleted before the new ones are inserted.
            DS.Tables("Stock_G").Clear()
            Data_Delete("Stock_D", " Where [NumInv] = " & NumRec)
            Data_Delete("Stock_G", " Where [Number] = " & NumRec)
            'استعادة مواد من الفواتير
            If DS.Tables("Stock_F").Rows(0)("Send").ToString = True Then
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                ' A line with a nonzero Maden is reversed on the True side and any other line on
                ' the False side. For example, Maden 50 gives Make_HR(-50, SolM, Money, True,
                ' Code), and the same call with CCode goes to Make_HR_A.
                For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString), DS.Tables("ACC_E").Rows(I)("Money").ToString, True, DS.Tables("ACC_E").Rows(I)("Code").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString), DS.Tables("ACC_E").Rows(I)("Money").ToString, True, DS.Tables("ACC_E").Rows(I)("CCode").ToString)
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString), DS.Tables("ACC_E").Rows(I)("Money").ToString, False, DS.Tables("ACC_E").Rows(I)("Code").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString), DS.Tables("ACC_E").Rows(I)("Money").ToString, False, DS.Tables("ACC_E").Rows(I)("CCode").ToString)
                    End If
                Next I
                ' Clearing the old ACC_E rows keeps them out of later fills into the same table.
                DS.Tables("ACC_E").Clear()
            End If
            'الاستعادة
            If DS.Tables("ACC_D").Rows.Count = 0 Then NumQ = 0 Else ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
            DS.Tables("ACC_D").Clear()
            DS.Tables("Stock_F").Clear()
            ' The old accounting lines are deleted so the DG2 loop can insert a fresh set under
            ' the same NumQ.
            Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        End If
        ' For a new invoice, Read_NumB_Stock_F sets NumB, and Add_Rec_Empty creates a blank
        ' Stock_F record whose number becomes NumRec; the Stock_F update at the end fills it.
        If NumRec = 0 Then
            Read_NumB_Stock_F("نقاط البيع", NumB)
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        ' A new ACC_D header is made the same way, and its number becomes NumQ for the ACC_E lines
        ' and the final ACC_D update.
        If NumQ = 0 Then
            Read_NumB_ACC_D("نقاط البيع", ACC_D_NumB, DateE)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        SolRet = 0
        ' NumP numbers the Stock_G lines from 1 and rises for each written line; an item with
        ' Gather set uses two numbers.
        NumP = 1
        With DG1
            ' Rows whose column 2 is empty are skipped and write nothing.
            For I = 0 To .RowCount - 1
                If .Item(2, I).Value <> "" Then
                    If DatabaseType = True Then
                        ' The item row is loaded by the code in column 2; the writes below read
                        ' its Number, NameA and Gather from Rows(0).
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", CStr(.Item(2, I).Value))
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", CStr(.Item(2, I).Value))
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    DateQ = Format(SDate.Value, S_Date)
                    DateE = Format(SDate.Value, S_Date)
                    ' Qty is column 13 scaled by SolH/Total. For example, 200 × 30 / 1000 = 6. A
                    ' Total of zero gives 0 instead of dividing by zero.
                    If Val(Total.Text) <> 0 Then
                        Qty = Math.Round(Val(.Item(13, I).Value) * Val(SolH.Text) / Val(Total.Text), Users_Digits)
                    Else
                        Qty = 0
                    End If
                    ' Column 3 is refreshed with the stored item name before it is written into
                    ' the Name column.
                    .Item(3, I).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' Qty and the cell values go to Add_Items_Balance, then the returned DM is
                    ' added to SolRet.
                    Add_Items_Balance("نقاط البيع", SMoney.Text, SolM.Text, Qty, Send, .Item(2, I).Value, .Item(0, I).Value, .Item(6, I).Value, .Item(7, I).Value, .Item(9, I).Value, Val(.Item(8, I).Value), Val(.Item(12, I).Value), Val(.Item(13, I).Value), DM)
                    SolRet = Math.Round(SolRet + DM, Users_Digits)
                    ' Mapping: Serial comes from column 5, BarCode from 4, Note from 15, Qty from
                    ' 8, UPrice from 12, Total from 13 and TVAT from 14. The empty TypeE makes a
                    ' later re-save reverse this line with Remove_Items_Balance.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & Sql_Text(.Item(0, I).Value) & "', '" & Sql_Text(.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & Sql_Text(.Item(2, I).Value) & "', '" & Sql_Text(.Item(3, I).Value) & "', '" & Sql_Text(.Item(5, I).Value) & "', '" & Sql_Text(.Item(4, I).Value) & "', '" & Sql_Text(.Item(15, I).Value) & "', '" & Sql_Text(.Item(6, I).Value) & "', '" & Sql_Text(.Item(7, I).Value) & "', '" & DateQ & "', '" & DateE & "', '" & Sql_Text(.Item(9, I).Value) & "', '', " & Val(.Item(10, I).Value) & ", " & Val(.Item(11, I).Value) & ", " & Val(.Item(8, I).Value) & ", " & Val(.Item(12, I).Value) & ", " & Val(.Item(13, I).Value) & ", " & Val(.Item(14, I).Value) & ", " & DM & ", " & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString))
                    ' One Stock_D row records the unit price from column 12 for this item and
                    ' SCode, with the invoice currency and rate.
                    Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", NumRec & ", '" & Sql_Text(SCode.Text) & "', '" & Sql_Text(.Item(2, I).Value) & "', '" & Format(SDate.Value, S_Date) & "', " & Val(.Item(12, I).Value) & ", '" & Sql_Text(SMoney.Text) & "', " & Val(SolM.Text) & ", '" & Sql_Text(.Item(9, I).Value) & "'")
                    ' The Gather text "True" or "False" is converted to Boolean for the test.
                    If DS.Tables("Stock_A").Rows(0)("Gather").ToString Then
                        ' The first Add_Items_Gather call passes False with blank Mensure, Color
                        ' and Type. DM is then turned into a per-unit value: DM 120 with quantity
                        ' 4 gives 30, so the extra line has UPrice 30 and Total 4 × 30 = 120.
                        Add_Items_Gather(NumRec, "نقاط البيع", SMoney.Text, Val(SolM.Text), Send, DS.Tables("Stock_A").Rows(0)("Number").ToString, .Item(0, I).Value, "", "", "", Val(.Item(8, I).Value), False, DM, True)
                        If Val(.Item(8, I).Value) <> 0 Then DM = Math.Round(DM / Val(.Item(8, I).Value), Users_Digits) Else DM = 0
                        NumP = NumP + 1
                        ' This extra line is marked with TypeE 'X', so a re-save reverses it
                        ' through Remove_Items_Gather; its Discount, VAT, TVAT and SolRet are
                        ' written as 0.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & Sql_Text(.Item(0, I).Value) & "', '" & Sql_Text(.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & Sql_Text(.Item(2, I).Value) & "', '" & Sql_Text(.Item(3, I).Value) & "', '" & Sql_Text(.Item(5, I).Value) & "', '" & Sql_Text(.Item(4, I).Value) & "', '" & Sql_Text(.Item(15, I).Value) & "', '" & Sql_Text(.Item(6, I).Value) & "', '" & Sql_Text(.Item(7, I).Value) & "', '" & DateQ & "', '" & DateE & "', '" & Sql_Text(.Item(9, I).Value) & "', 'X', " & "0, 0, " & Val(.Item(8, I).Value) & ", " & DM & ", " & Math.Round(Val(.Item(8, I).Value) * DM, Users_Digits) & ", 0, 0, " & Change_To_String(True))
                        ' The second call passes True with the row's Mensure, Color and Type and
                        ' the per-unit DM.
                        Add_Items_Gather(NumRec, "نقاط البيع", SMoney.Text, Val(SolM.Text), Send, DS.Tables("Stock_A").Rows(0)("Number").ToString, .Item(0, I).Value, .Item(6, I).Value, .Item(7, I).Value, .Item(9, I).Value, Val(.Item(8, I).Value), True, DM, True)
                    End If
                    ' Fill appends rows, so Stock_A is cleared to keep Rows(0) on the next item.
                    DS.Tables("Stock_A").Clear()
                    NumP = NumP + 1
                    ' When PassGo is true after these calls, a warning about a negative quantity
                    ' names the item code and name; the save continues.
                    If PassGo Then MsgBox("كمية المادة " & .Item(2, I).Value & " - " & .Item(3, I).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                End If
            Next I
        End With

        ' J numbers the ACC_E lines. It rises for every row with a code, even when the account
        ' lookup finds nothing, so Num values can skip.
        J = 1
        With DG2
            For I = 0 To .RowCount - 1
                If .Item(2, I).Value <> "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", CStr(.Item(2, I).Value))
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", CStr(.Item(2, I).Value))
                        AAdapt.Fill(DS, "ACC_A")
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' Column 9 gets NumRec when column 5 has text and 0 otherwise; it is
                        ' written as NumDoc.
                        If Trim(.Item(5, I).Value) = "" Then .Item(9, I).Value = 0
                        If Trim(.Item(5, I).Value) <> "" Then .Item(9, I).Value = NumRec
                        ' An empty or matching currency in column 6 takes the invoice currency,
                        ' SolM rate and RMoney, and RMoney is written back to column 8. Otherwise
                        ' the row's own currency (column 6), rate (column 7) and paired currency
                        ' (column 8) are used.
                        If .Item(6, I).Value = "" Or .Item(6, I).Value = SMoney.Text Then
                            Qty = SolM.Text
                            SF = SMoney.Text
                            SDF = RMoney.Text
                            .Item(8, I).Value = SDF
                        Else
                            Qty = .Item(7, I).Value
                            SF = CStr(.Item(6, I).Value)
                            SDF = CStr(.Item(8, I).Value)
                        End If
                        'البحث عن الدولار المقابل
                        If SDF = "" Then
                            If DatabaseType = True Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", SF)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("?", SF)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            SDF = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        End If
                        ' A line on the invoice's own account (SCode) carries NCustomer, CCode and
                        ' Customer; lines on other accounts store 0 and empty text there.
                        If DS.Tables("ACC_A").Rows(0)("Code").ToString = SCode.Text Then
                            ' Mapping: Maden comes from column 0, Daen from 1, Note from 4,
                            ' SNumInv from 10, SNumDoc from 5 and NumDoc from column 9; Type is
                            ' written as 0.
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & J & ", '" & Sql_Text(SF) & "', '" & Sql_Text(SDF) & "', " & Qty & ", " & DS.Tables("ACC_A").Rows(0)("Number").ToString & ", '" & Sql_Text(DS.Tables("ACC_A").Rows(0)("Code").ToString) & "', '" & Sql_Text(DS.Tables("ACC_A").Rows(0)("Name").ToString) & "', " & Val(.Item(0, I).Value) & ", " & Val(.Item(1, I).Value) & ", '" & Sql_Text(.Item(4, I).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(.Item(10, I).Value) & ", '" & Sql_Text(.Item(5, I).Value) & "', " & Val(.Item(9, I).Value) & ", 0, " & NCustomer & ", '" & Sql_Text(CCode.Text) & "', '" & Sql_Text(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")
                        Else
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & J & ", '" & Sql_Text(SF) & "', '" & Sql_Text(SDF) & "', " & Qty & ", " & DS.Tables("ACC_A").Rows(0)("Number").ToString & ", '" & Sql_Text(DS.Tables("ACC_A").Rows(0)("Code").ToString) & "', '" & Sql_Text(DS.Tables("ACC_A").Rows(0)("Name").ToString) & "', " & Val(.Item(0, I).Value) & ", " & Val(.Item(1, I).Value) & ", '" & Sql_Text(.Item(4, I).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(.Item(10, I).Value) & ", '" & Sql_Text(.Item(5, I).Value) & "', " & Val(.Item(9, I).Value) & ", 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
                        End If
                        ' Balances change only when Send is set. Column 0, when nonzero, goes to
                        ' the True side and otherwise column 1 goes to the False side, the same
                        ' rule the reversal above uses to undo them.
                        If Send = True Then
                            ' The customer balance (CCode) changes only for the SCode line and
                            ' only when NCustomer is nonzero.
                            If DS.Tables("ACC_A").Rows(0)("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val(.Item(0, I).Value) <> 0 Then Make_HR_A(Val(.Item(0, I).Value), Qty, SF, True, CCode.Text) Else Make_HR_A(Val(.Item(1, I).Value), Qty, SF, False, CCode.Text)
                            End If
                            If Val(.Item(0, I).Value) <> 0 Then
                                ' A negative result from Make_HR shows a warning naming the
                                ' account, but the line stays saved.
                                If Make_HR(Val(.Item(0, I).Value), Qty, SF, True, .Item(2, I).Value) < 0 Then MsgBox("تجاوز الحساب " & .Item(2, I).Value & " - " & .Item(3, I).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            Else
                                If Make_HR(Val(.Item(1, I).Value), Qty, SF, False, .Item(2, I).Value) < 0 Then MsgBox("تجاوز الحساب " & .Item(2, I).Value & " - " & .Item(3, I).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            End If
                        End If
                    End If
                    J = J + 1
                    ' Clearing every table in DS makes the next ACC_A and ACC_Y fills start empty.
                    DS.Clear()
                End If
            Next I
        End With
        ' SDF now holds the posting status text for both headers, and To_English gives the English
        ' column.
        If Send = True Then SDF = "مرحل" Else SDF = "غير مرحل"
        ' The ACC_D header links to the stock header through NumInv = NumRec and stores the
        ' invoice text from NumInv.Text in NumRec.
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & Sql_Text(NumInv.Text) & "', [NumInv] = " & NumRec & ", [Code] = 8, [NoInv] = 'نقاط البيع', [NoInvE] = 'POS Cash', [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & Sql_Text(SMoney.Text) & "', [RMoney] = '" & Sql_Text(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Note] = '" & Sql_Text(Note.Text) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & Sql_Text(SDF) & "', [SSendE] = '" & Sql_Text(To_English(SDF)) & "', [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)
        ' The Stock_F header links back through NumRec = NumQ and stores the SolRet total from the
        ' DG1 loop.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumInv] = '" & Sql_Text(NumInv.Text) & "', [NumRec] = " & NumQ & ", [CodeInv] = 8, [NoInv] = 'نقاط البيع', [NoInvE] = 'POS Cash', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolRet] = " & SolRet & ", [MVAT] = " & MVAT & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & Sql_Text(SMoney.Text) & "', [RMoney] = '" & Sql_Text(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NumCode] = " & NumCode & ", [Code] = '" & Sql_Text(SCode.Text) & "', [Name] = '" & Sql_Text(SName.Text) & "', [NCustomer] = " & NCustomer & ", [CCode] = '" & Sql_Text(CCode.Text) & "', [Customer] = '" & Sql_Text(Customer.Text) & "', [TSale] = '" & Sql_Text(Users_SalePrice) & "', [TSaleE] = '" & Sql_Text(Users_SalePriceE) & "', [TPay] = 'نقدي', [TPayE] = 'Cash', [Note] = '" & Sql_Text(Note.Text) & "', [SalesMan] = '" & Sql_Text(SalesMan.Text) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & Sql_Text(SDF) & "', [SSendE] = '" & Sql_Text(To_English(SDF)) & "', [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        ' The caption shows the current user and the invoice's NumB.
        Text = "فاتورة نقاط البيع - محلات تجارية / " & Users_UserName & " - " & NumB
        Close_Net()
        Garsarex()
        Cursor = Cursors.Default
    End Sub

    Private Function Sql_Text(ByVal Value As Object) As String
        ' Concatenating with "" turns Nothing into empty text and any other value into its string
        ' form, and doubling single quotes keeps the value inside its quoted SQL literal: it's
        ' becomes it''s.
        Return ("" & Value).Replace("'", "''")
    End Function

End Class
