' Saves an opening-inventory document, made of a stock header in Stock_F with lines in Stock_G and
' an accounting header in ACC_D with entries in ACC_E. If the document already exists, SS_Save
' first undoes its old balance and posting effects and deletes its old lines; otherwise it creates
' both headers. It then rebuilds the lines from grids DG1 and DG2, creating any missing item and
' group records, and finally rewrites both headers. Every query goes through SqlClient or OleDb
' depending on DatabaseType, and results land in named tables of the shared DS dataset, which are
' cleared after use.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts any value to text and doubles each single quote so the text can sit inside a quoted
    ''' SQL literal, e.g. it's becomes it''s.
    ''' </summary>
    Private Function Sql_Str(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' NumRec and NumQ hold the Number of the existing Stock_F and ACC_D records, or zero for a new
    ''' document; both are set here when new and are used for all later statements.
    ''' </summary>
    Private Sub SS_Save()
        ' With this in place, a failing statement stops the save, and the handler at the end
        ' restores the cursor, closes the connection and reports the error.
        On Error GoTo Save_Error


        ' TxtSDate is reused: first for a new Stock_V or Stock_W code, then for the group code
        ' written into Stock_A, then for a line's first date. TRMoney ends up holding the
        ' posting-status text.
        Dim TxtSDate, TxtEDate As String
        Dim TRMoney As String = ""
        Dim TMoney As String = ""
        Dim TSol As Double

        TxtSDate = ""
        TxtEDate = ""
        Me.Cursor = Cursors.WaitCursor
        Open_Net()

        ' The old document is undone before it is rewritten, so saving it again does not count its
        ' quantities or postings twice.
        If NumRec > 0 Then
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "Stock_F")
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "Stock_F")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
            End If
            ' Each old line is passed to Remove_Items_Balance together with header fields from
            ' Stock_F row 0. If the Stock_F query returns no row, Rows(0) raises an error and
            ' control jumps to Save_Error.
            For I As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                Remove_Items_Balance(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("SolH").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_G").Rows(I).Item("SolRet").ToString)
            Next
            ' Fill appends to a table that already has rows, so the table is emptied here to keep
            ' old lines out of later fills of the same table name.
            DS.Tables("Stock_G").Clear()
            Data_Delete("Stock_G", " Where " & "[Number] = " & NumRec)

            ' Postings are reversed only if the stored header was sent. The Send column text is
            ' converted with CBool.
            If CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString) Then
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                ' Each old entry is replayed through Make_HR with its amount negated. A nonzero
                ' Maden is used with True; otherwise Daen is used with False. The new entries at
                ' the end of the method call Make_HR the same way with positive amounts.
                For I As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("Code").ToString)
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("Code").ToString)
                    End If
                Next
                DS.Tables("ACC_E").Clear()
            End If
            DS.Tables("Stock_F").Clear()
            ' The old ACC_E entries are deleted whether or not the header was sent; only the
            ' Make_HR reversal depends on Send.
            Data_Delete("ACC_E", " Where " & "[Number] = " & NumQ)
        End If

        ' A new stock header is created empty by Add_Rec_Empty, which returns its Number. It is
        ' then given NumB, CodeInv 5 and the fixed Arabic and English labels.
        If NumRec = 0 Then
            Read_NumB_Stock_F("أول المدة", NumB)
            NumRec = Add_Rec_Empty(13, "Stock_F")
            Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " & "[CodeInv] = 5, " & "[NoInv] = 'أول المدة', " & "[NoInvE] = 'Opening Inventory'", " Where " & "[Number] = " & NumRec)
        End If
        ' Same for the accounting header, using code 10 and the value left in i by Read_NumB_ACC_D
        ' as its NumB.
        If NumQ = 0 Then
            Read_NumB_ACC_D("أول المدة", i, TxtEDate)
            NumQ = Add_Rec_Empty(12, "ACC_D")
            Data_UpDate("ACC_D", "[NumB] = " & i & ", " & "[Code] = 10, " & "[NoInv] = 'أول المدة', " & "[NoInvE] = 'Opening Inventory'", " Where " & "[Number] = " & NumQ)
        End If

        j = 1
        With DG1
            For I As Integer = 0 To .RowCount - 1
                ' Rows with an empty code in column 2 are skipped. Column 0 is matched to Stock_V
                ' names, column 1 to Stock_W names, and column 3 holds the item name.
                If .Item(2, I).Value <> "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where " & "[Code] = '" & Sql_Str(.Item(2, I).Value) & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where " & "[Code] = '" & Sql_Str(.Item(2, I).Value) & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    ' For an unknown item code, its Stock_V and Stock_W entries are found or
                    ' created, then a Stock_A record is added.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        If DatabaseType = True Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where " & "[Name] = '" & Sql_Str(.Item(0, I).Value) & "'", GSQLConnection)
                            Adapt.Fill(DS, "Stock_V")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where " & "[Name] = '" & Sql_Str(.Item(0, I).Value) & "'", AccessConnection)
                            AAdapt.Fill(DS, "Stock_V")
                        End If
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            ' A new Stock_V record gets its code from Read_SCode_Stock. Its values
                            ' are not used afterwards, because TxtSDate and T_NumRec are
                            ' reassigned in the Stock_W step.
                            TxtSDate = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & TxtSDate & "', " & "[Name] = '" & Sql_Str(.Item(0, I).Value) & "'", " Where " & "[Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()

                        If DatabaseType = True Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where " & "[Name] = '" & Sql_Str(.Item(1, I).Value) & "'", GSQLConnection)
                            Adapt.Fill(DS, "Stock_W")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where " & "[Name] = '" & Sql_Str(.Item(1, I).Value) & "'", AccessConnection)
                            AAdapt.Fill(DS, "Stock_W")
                        End If
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            TxtSDate = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & TxtSDate & "', " & "[Name] = '" & Sql_Str(.Item(1, I).Value) & "'", " Where " & "[Number] = " & T_NumRec)
                        Else
                            ' An existing group supplies its own Code and Number; these become
                            ' GCode and GNum of the new item.
                            TxtSDate = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()

                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & Sql_Str(.Item(2, I).Value) & "', " & "[NameA] = '" & Sql_Str(.Item(3, I).Value) & "', " & "[GNum] = " & T_NumRec & ", " & "[GCode] = '" & TxtSDate & "', " & "[Group] = '" & Sql_Str(.Item(1, I).Value) & "', " & "[Mensure] = '" & Sql_Str(.Item(6, I).Value) & "', " & "[Color] = '" & Sql_Str(.Item(7, I).Value) & "', " & "[Money] = '" & Sql_Str(SMoney.Text) & "', " & "[RMoney] = '" & Sql_Str(RMoney.Text) & "', " & "[Type1] = '" & Sql_Str(.Item(9, I).Value) & "', " & "[Serial1] = '" & Sql_Str(.Item(4, I).Value) & "'", " Where " & "[Number] = " & tNumInv)
                        ' The new item is read back into Stock_A so the code below can use its
                        ' Number and NameA, just as it does for an item that already existed.
                        If DatabaseType = True Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where " & "[Code] = '" & Sql_Str(.Item(2, I).Value) & "'", GSQLConnection)
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where " & "[Code] = '" & Sql_Str(.Item(2, I).Value) & "'", AccessConnection)
                            AAdapt.Fill(DS, "Stock_A")
                        End If
                    End If
                    ' A blank date cell falls back to the form date SDate. Both dates are
                    ' formatted with S_Date before being embedded in SQL.
                    If .Item(13, I).Value = "" Then
                        TxtSDate = Format(SDate.Value, S_Date)
                    Else
                        TxtSDate = Format(CDate(.Item(13, I).Value), S_Date)
                    End If

                    If .Item(14, I).Value = "" Then
                        TxtEDate = Format(SDate.Value, S_Date)
                    Else
                        TxtEDate = Format(CDate(.Item(14, I).Value), S_Date)
                    End If
                    ' The grid's name cell is overwritten with the stored NameA, so for an
                    ' existing item the saved name wins over what was typed.
                    .Item(3, I).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                    ' The line is added to the balances under the Arabic opening label, with
                    ' quantity from column 8, unit price from column 10 and total from column 11.
                    Add_Items_Balance("أول المدة", SMoney.Text, SolM.Text, 0, Send, .Item(2, I).Value, .Item(0, I).Value, .Item(6, I).Value, .Item(7, I).Value, .Item(9, I).Value, Val(.Item(8, I).Value), Val(.Item(10, I).Value), Val(.Item(11, I).Value), 0)

                    ' The line references the item by its Stock_A Number. Discount, VAT, TVAT and
                    ' SolRet are written as zero, and TypeE as empty text.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & j & ", '" & Sql_Str(.Item(0, I).Value) & "'," & " '" & Sql_Str(.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & Sql_Str(.Item(2, I).Value) & "', '" & Sql_Str(.Item(3, I).Value) & "', '" & Sql_Str(.Item(5, I).Value) & "', '" & Sql_Str(.Item(4, I).Value) & "', '" & Sql_Str(.Item(12, I).Value) & "', '" & Sql_Str(.Item(6, I).Value) & "', '" & Sql_Str(.Item(7, I).Value) & "', '" & TxtSDate & "', '" & TxtEDate & "', '" & Sql_Str(.Item(9, I).Value) & "', '', " & "0, 0, " & Val(.Item(8, I).Value) & ", " & Val(.Item(10, I).Value) & ", " & Val(.Item(11, I).Value) & ", 0, 0, " & Change_To_String(0))
                    ' Clearing Stock_A here keeps the next row's lookup from seeing this row's
                    ' item.
                    DS.Tables("Stock_A").Clear()
                    j = j + 1
                End If
            Next
        End With

        ' NumP numbers the ACC_E entries. It advances for every non-blank row, even when the
        ' account code is not found in ACC_A, so such rows leave gaps in the numbering.
        NumP = 1
        With DG2
            For I As Integer = 0 To .RowCount - 1
                If .Item(2, I).Value <> "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where " & "[Code] = '" & Sql_Str(.Item(2, I).Value) & "'", GSQLConnection)
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where " & "[Code] = '" & Sql_Str(.Item(2, I).Value) & "'", AccessConnection)
                        AAdapt.Fill(DS, "ACC_A")
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' A blank document reference in column 5 forces the number in column 9 to
                        ' zero.
                        If Trim(.Item(5, I).Value) = "" Then .Item(9, I).Value = 0
                        ' A row with no currency, or the header's currency, takes the header rate,
                        ' currency and RMoney, and RMoney is written back into column 8. Any other
                        ' row keeps its own values from columns 6, 7 and 8.
                        If .Item(6, I).Value = "" Or .Item(6, I).Value = SMoney.Text Then
                            TSol = SolM.Text
                            TMoney = SMoney.Text
                            TRMoney = RMoney.Text
                            .Item(8, I).Value = TRMoney
                        Else
                            TSol = .Item(7, I).Value
                            TMoney = .Item(6, I).Value
                            TRMoney = .Item(8, I).Value
                        End If
                        ' A missing RMoney is read from the first ACC_Y row for that currency. If
                        ' there is none, Rows(0) raises an error and control jumps to Save_Error.
                        If TRMoney = "" Then
                            If DatabaseType = True Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where " & "[Money] = '" & Sql_Str(TMoney) & "'", GSQLConnection)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where " & "[Money] = '" & Sql_Str(TMoney) & "'", AccessConnection)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            TRMoney = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        ' The entry takes Maden from column 0, Daen from column 1, the note from
                        ' column 4, SNumDoc from column 5 and NumDoc from column 9. Account
                        ' Number, Code and Name come from ACC_A rather than from the grid.
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & NumP & ", '" & Sql_Str(TMoney) & "', '" & Sql_Str(TRMoney) & "', " & TSol & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & Sql_Str(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & Sql_Str(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & Val(.Item(0, I).Value) & ", " & Val(.Item(1, I).Value) & ", '" & Sql_Str(.Item(4, I).Value) & "', " & Change_To_String(0) & ", '', 0, '" & Sql_Str(.Item(5, I).Value) & "', " & Val(.Item(9, I).Value) & ", 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
                        ' The new entry is posted only when Send is set. It uses the same choice
                        ' between Maden and Daen as the reversal above, with positive amounts.
                        If Send = True Then
                            If Val(.Item(0, I).Value) <> 0 Then
                                Make_HR(Val(.Item(0, I).Value), TSol, TMoney, True, .Item(2, I).Value)
                            Else
                                Make_HR(Val(.Item(1, I).Value), TSol, TMoney, False, .Item(2, I).Value)
                            End If
                        End If
                    End If
                    NumP = NumP + 1
                    ' DS.Clear empties every table in the dataset, including ACC_A and ACC_Y,
                    ' before the next row is looked up.
                    DS.Clear()
                End If
            Next
        End With

        ' TRMoney is reused for the status text, which is stored in SSend and, through To_English,
        ' in SSendE of both headers.
        If Send = True Then
            TRMoney = "مرحل"
        Else
            TRMoney = "غير مرحل"
        End If
        ' The two headers point at each other: ACC_D.NumInv stores NumRec, and Stock_F.NumRec
        ' stores NumQ. Both headers also record the current user and today's date.
        Data_UpDate("ACC_D", "[Date] = '" & Format(SDate.Value, S_Date) & "', " & "[NumRec] = '" & Sql_Str(NumInv.Text) & "', " & "[NumInv] = " & NumRec & ", " & "[Maden] = " & Val(Maden.Text) & ", " & "[Daen] = " & Val(Daen.Text) & ", " & "[Betwen] = " & Val(Betwen.Text) & ", " & "[Money] = '" & Sql_Str(SMoney.Text) & "', " & "[RMoney] = '" & Sql_Str(RMoney.Text) & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[Note] = '" & Sql_Str(Note.Text) & "', " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[Send] = " & Change_To_String(Send) & ", " & "[SSend] = '" & TRMoney & "', " & "[SSendE] = '" & To_English(TRMoney) & "', " & _
                       "[UserName] = '" & Sql_Str(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where " & "[Number] = " & NumQ)

        ' Total is written to both Total and SolNet, and the header's Money, RMoney and SolM come
        ' from the form fields.
        Data_UpDate("Stock_F", "[Date] = '" & Format(SDate.Value, S_Date) & "', " & "[NumInv] = '" & Sql_Str(NumInv.Text) & "', " & "[NumRec] = " & NumQ & ", " & "[Total] = " & Val(Total.Text) & ", " & "[SolNet] = " & Val(Total.Text) & ", " & "[Money] = '" & Sql_Str(SMoney.Text) & "', " & "[RMoney] = '" & Sql_Str(RMoney.Text) & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[NumCode] = " & NumCode & ", " & "[Code] = '" & Sql_Str(SCode.Text) & "', " & "[Name] = '" & Sql_Str(SName.Text) & "', " & "[TSale] = '" & Sql_Str(TSale.Text) & "', " & "[TSaleE] = '" & Sql_Str(To_English(TSale.Text)) & "', " & "[Note] = '" & Sql_Str(Note.Text) & "', " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(Send) & ", " & "[SSend] = '" & TRMoney & "', " & "[SSendE] = '" & To_English(TRMoney) & "', " & _
                       "[UserName] = '" & Sql_Str(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where " & "[Number] = " & NumRec)
        ' The title shows the user and the NumB of the saved document.
        Me.Text = "جرد كمية أول المدة / " & Users_UserName & " - " & NumB
        ' The connection is closed before Majed runs, and the cursor is restored last.
        Close_Net()
        Majed()
        Me.Cursor = Cursors.Default
        ' Exit Sub keeps a successful save from falling into the error handler below.
        Exit Sub
' Any runtime error above lands here. Statements already executed are not rolled back, so a failed
' save can leave the document partly written.
Save_Error:
        Me.Cursor = Cursors.Default
        Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub
End Class
