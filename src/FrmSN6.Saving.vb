' Saves an invoice form in two parts. The item grid DG1 becomes Stock_M lines under a Stock_L
' header, and the account grid DG2 becomes ACC_E journal lines under an ACC_D voucher. The two
' headers are then updated to point at each other: Stock_L.NumRec holds NumQ and ACC_D.NumInv
' holds NumRec. When an existing invoice is saved again, SS_Save first undoes the balance postings
' of the old journal lines if the old header was marked as sent, then deletes the old lines before
' writing new ones. Balances move through Make_HR and Make_HR_A only when Send is set.
Option Strict Off
Option Explicit On
Partial Public Class FrmSN6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Running line number given to Stock_M and ACC_E rows; SS_Save resets it to 1 before each
    ''' grid.
    ''' </summary>
    Dim j As Integer
    ''' <summary>
    ''' NumB of the voucher header, read from the existing ACC_D row or passed to Read_NumB_ACC_D
    ''' for a new one, then written into ACC_D.NumB by the final update.
    ''' </summary>
    Dim ACC_D_NumB As Integer

    ''' <summary>
    ''' Open_Net runs before the queries and Close_Net after the updates; DS is shared by every step
    ''' and is cleared between uses so that Rows(0) refers to the rows just fetched.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing statement is skipped and execution moves on, so a missing row or a bad cell
        ' does not stop the save; later steps run with whatever values were already set.
        On Error Resume Next
        Dim ARMoney, ACCmoney, SNote As String
        Dim ACCARMoney As Double

        SNote = ""
        ARMoney = ""
        ACCmoney = ""
        ACCARMoney = 0
        j = 1
        Cursor = Cursors.WaitCursor

        Open_Net()
        Dim i As Integer
        ' NumRec above zero means the invoice already exists, so its old state is loaded and
        ' undone before the new state is written.
        If NumRec > 0 Then
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, GSQLConnection)
                Adapt.Fill(DS, "ACC_D")
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "Stock_L")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, AccessConnection)
                AAdapt.Fill(DS, "ACC_D")
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "Stock_L")
            End If

            ' Old item lines are removed outright; they are rewritten from DG1 below.
            Data_Delete("Stock_M", " Where [Number] = " & NumRec)
            ' With Option Strict Off the stored Send text is converted to Boolean, so reversal
            ' only happens when the earlier save posted balances.
            If DS.Tables("Stock_L").Rows(0).Item("Send").ToString = True Then
                If DatabaseType = True Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If

                ' Each old journal line is posted again with its amount negated, which undoes its
                ' effect: a line with Maden 150 calls Make_HR(-150, SolM, Money, True, Code), and
                ' a line with Maden 0 and Daen 80 calls it with -80 and False. Make_HR_A gets the
                ' same values with the line's CCode.
                For i = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(i).Item("Code").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(i).Item("CCode").ToString)
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(i).Item("Code").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(i).Item("CCode").ToString)
                    End If
                Next i
                ' Cleared so a later Fill into ACC_E does not append to these rows.
                DS.Tables("ACC_E").Clear()

            End If
            ' If the voucher row is gone, NumQ is reset so that a new ACC_D record is created
            ' below; otherwise its NumB is kept for the final update.
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ = 0
            Else
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
            End If
            DS.Tables("ACC_D").Clear()
            DS.Tables("Stock_L").Clear()
            ' Old journal lines are deleted after the reversal; when NumQ was just reset to 0,
            ' this targets lines numbered 0.
            Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        End If

        ' A new invoice gets an empty Stock_L record, and the number Add_Rec_Empty returns becomes
        ' the key for all later inserts and the header update.
        If NumRec = 0 Then
            Read_NumB_Stock_L(NoInv.Text, NumB)
            NumRec = Add_Rec_Empty(14, "Stock_L")
        End If
        ' The voucher is created the same way, which also covers an existing invoice whose ACC_D
        ' row was missing.
        If NumQ = 0 Then
            Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, SNote)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        With DG1
            For i = 0 To .RowCount - 1
                ' Only rows with a name are saved, and j advances only for them, so line numbers
                ' stay consecutive. Column 0 holds the total, 2 the quantity, 3 the unit price and
                ' 4 the note.
                If .Item(1, i).Value <> "" Then
                    Data_Insert("Stock_M", "[Number], [Num], [Name], [Qty], [UPrice], [Total], [Note]", NumRec & ", " & j & ", '" & SqlText(.Item(1, i).Value) & "', " & Val(.Item(2, i).Value) & ", " & Val(.Item(3, i).Value) & ", " & Val(.Item(0, i).Value) & ", '" & SqlText(.Item(4, i).Value) & "'")
                    j = j + 1
                End If
            Next i
        End With
        ' Journal lines are numbered from 1, independently of the item lines.
        j = 1

        With DG2
            For i = 0 To .RowCount - 1
                ' Each row with an account code produces a journal line; j advances even when the
                ' code is not found in ACC_A, so numbering can have gaps.
                If .Item(2, i).Value <> "" Then
                    If DatabaseType = True Then
                        ' The code is passed as a parameter; the Access version binds it by
                        ' position to the ? placeholder.
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, i).Value))
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, i).Value))
                        AAdapt.Fill(DS, "ACC_A")
                    End If

                    ' An unknown account code writes nothing for the row.
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' Column 9 becomes the NumDoc value: the invoice record number when column
                        ' 5 (SNumDoc) has text, otherwise 0.
                        If Trim(.Item(5, i).Value) = "" Then
                            .Item(9, i).Value = 0
                        End If
                        If Trim(.Item(5, i).Value) <> "" Then
                            .Item(9, i).Value = NumRec
                        End If
                        ' A row with no currency, or with the form's currency, takes the form's
                        ' rate, currency and RMoney, and its column 8 is filled to match;
                        ' otherwise the row's own columns 7, 6 and 8 are used.
                        If .Item(6, i).Value = "" Or .Item(6, i).Value = SMoney.Text Then
                            ACCARMoney = SolM.Text
                            ACCmoney = SMoney.Text
                            ARMoney = RMoney.Text
                            .Item(8, i).Value = ARMoney
                        Else
                            ACCARMoney = .Item(7, i).Value
                            ACCmoney = .Item(6, i).Value
                            ARMoney = .Item(8, i).Value
                        End If

                        ' When no RMoney is known, it is taken from the first ACC_Y row for that
                        ' currency; if there is no such row, the Rows(0) access is skipped and
                        ' ARMoney stays empty.
                        If ARMoney = "" Then
                            If DatabaseType = True Then
                                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", ACCmoney)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", ACCmoney)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            ARMoney = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If

                        ' Only the line for the invoice's own account (SCode) carries the customer
                        ' number, code and name; other lines store 0 and blanks there. Maden and
                        ' Daen come from columns 0 and 1.
                        If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text Then
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & j & ", '" & SqlText(ACCmoney) & "', '" & SqlText(ARMoney) & "', " & ACCARMoney & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & Val(.Item(0, i).Value) & ", " & Val(.Item(1, i).Value) & ", '" & SqlText(.Item(4, i).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(.Item(10, i).Value) & ", '" & SqlText(.Item(5, i).Value) & "', " & Val(.Item(9, i).Value) & ", 0, " & NCustomer & ", '" & SqlText(CCode.Text) & "', '" & SqlText(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")
                        Else
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & j & ", '" & SqlText(ACCmoney) & "', '" & SqlText(ARMoney) & "', " & ACCARMoney & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & Val(.Item(0, i).Value) & ", " & Val(.Item(1, i).Value) & ", '" & SqlText(.Item(4, i).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(.Item(10, i).Value) & ", '" & SqlText(.Item(5, i).Value) & "', " & Val(.Item(9, i).Value) & ", 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
                        End If

                        ' Balances are updated only when the invoice is being sent, which matches
                        ' the reversal above that runs only for sent invoices.
                        If Send Then
                            ' The customer sub-ledger is posted only for the invoice's own account
                            ' and only when a customer is selected.
                            If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val(.Item(0, i).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(0, i).Value), ACCARMoney, ACCmoney, True, CCode.Text)
                                Else
                                    Make_HR_A(Val(.Item(1, i).Value), ACCARMoney, ACCmoney, False, CCode.Text)
                                End If
                            End If

                            ' A nonzero column 0 posts as Maden (True), otherwise column 1 posts
                            ' as Daen (False); a negative Make_HR result shows a warning naming
                            ' the account, but the save continues.
                            If Val(.Item(0, i).Value) <> 0 Then
                                If Make_HR(Val(.Item(0, i).Value), ACCARMoney, ACCmoney, True, .Item(2, i).Value) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, i).Value & " - " & .Item(3, i).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            Else
                                If Make_HR(Val(.Item(1, i).Value), ACCARMoney, ACCmoney, False, .Item(2, i).Value) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, i).Value & " - " & .Item(3, i).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            End If
                        End If
                    End If
                    j = j + 1

                    ' Clears every table in DS so that the next row's ACC_A and ACC_Y fills start
                    ' empty and Rows(0) is that row's match.
                    DS.Clear()
                End If
            Next i
        End With

        ' SNote holds the sent or not-sent label stored in SSend of both headers, and its
        ' To_English form goes into SSendE.
        If Send = True Then
            SNote = "مرحل"
        Else
            SNote = "غير مرحل"
        End If

        ' The voucher header points back to the invoice through NumInv = NumRec and gets the fixed
        ' Code 9; the Maden, Daen and Betwen totals are stored as shown on the form.
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB &
                             ", [Date] = '" & Format(SDate.Value, S_Date) &
                             "', [NumRec] = '" & SqlText(NumInv.Text) &
                             "', [NumInv] = " & NumRec &
                             ", [Code] = 9" &
                             ", [NoInv] = '" & SqlText(NoInv.Text) &
                             "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) &
                             "', [Maden] = " & Val(Maden.Text) &
                             ", [Daen] = " & Val(Daen.Text) &
                             ", [Betwen] = " & Val(Betwen.Text) &
                             ", [Money] = '" & SqlText(SMoney.Text) &
                             "', [RMoney] = '" & SqlText(RMoney.Text) &
                             "', [SolM] = " & Val(SolM.Text) &
                             ", [Note] = '" & SqlText(Note.Text) &
                             "', [SP] = " & Change_To_String(SP.Checked) &
                             ", [Audit] = " & Change_To_String(Audit.Checked) &
                             ", [Send] = " & Change_To_String(Send) &
                             ", [SSend] = '" & SNote &
                             "', [SSendE] = '" & SqlText(To_English(SNote)) &
                             "', [UserName] = '" & SqlText(Users_UserName) &
                             "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                             " Where [Number] = " & NumQ)
        ' The invoice header points to the voucher through NumRec = NumQ, which completes the
        ' two-way link.
        Data_UpDate("Stock_L", "[NumB] = " & NumB &
                               ", [Date] = '" & Format(SDate.Value, S_Date) &
                               "', [NumInv] = '" & SqlText(NumInv.Text) &
                               "', [NumRec] = " & NumQ &
                               ", [NoInv] = '" & SqlText(NoInv.Text) &
                               "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) &
                               "', [Total] = " & Val(Total.Text) &
                               ", [SolNet] = " & SolNet &
                               ", [SolH] = " & Val(SolH.Text) &
                               ", [SolD] = " & Val(SolD.Text) &
                               ", [Discount] = " & Val(Discount.Text) &
                               ", [Money] = '" & SqlText(SMoney.Text) &
                               "', [RMoney] = '" & SqlText(RMoney.Text) &
                               "', [SolM] = " & Val(SolM.Text) &
                               ", [NumCode] = " & NumCode &
                               ", [Code] = '" & SqlText(SCode.Text) &
                               "', [Name] = '" & SqlText(SName.Text) &
                               "', [NCustomer] = " & NCustomer &
                               ", [CCode] = '" & SqlText(CCode.Text) &
                               "', [Customer] = '" & SqlText(Customer.Text) &
                               "', [Note] = '" & SqlText(Note.Text) &
                               "', [SalesMan] = '" & SqlText(SalesMan.Text) &
                               "', [Audit] = " & Change_To_String(Audit.Checked) &
                               ", [SP] = " & Change_To_String(SP.Checked) &
                               ", [Send] = " & Change_To_String(Send) &
                               ", [SSend] = '" & SNote &
                               "', [SSendE] = '" & SqlText(To_English(SNote)) &
                               "', [UserName] = '" & SqlText(Users_UserName) &
                               "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                               " Where [Number] = " & NumRec)

        ' The title shows the user and the invoice's NumB.
        Me.Text = "فاتورة بدون مواد / " & Users_UserName & " - " & NumB
        Close_Net()
        Garsarex()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, so it's becomes
    ''' it''s; a Nothing value yields an empty string through Convert.ToString.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
End Class
