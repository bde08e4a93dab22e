' Saves a stock transfer document from the grid DG into a header table (Stock_F) and a line table
' (Stock_G), using SQL Server or an OleDb connection depending on DatabaseType. S_Save is the
' entry point: it totals quantities through SumNumbers, checks the document number, asks whether
' to post, and then calls SS_Save. SS_Save undoes and deletes the earlier lines of an existing
' document, creates any missing stock, group and item records, writes two Stock_G rows for each
' grid row, and finally updates the header. The form fields NumRec, NumB, NumP, Send and Ok and
' the shared dataset DS carry state between these steps, and Majed then refreshes which controls
' are enabled.
Partial Public Class FrmSN4
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        On Error Resume Next
        Cursor = Cursors.WaitCursor

        ' The connection is opened before any adapter runs and closed only after the header update
        ' near the end.
        Open_Net()

        ' NumP numbers Stock_G lines from 1 in write order, and each grid row uses two numbers, so
        ' two filled rows get Num 1,2 and 3,4.
        NumP = 1

        ' A nonzero NumRec means the document was saved before, so its old lines are reversed and
        ' deleted before they are rewritten; saving twice therefore does not duplicate lines.
        If NumRec > 0 Then

            If DatabaseType Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "Stock_F")

                ' Ordering by Num keeps each source line directly followed by its destination
                ' line, and the pairing loop below relies on that order.
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "Stock_F")

                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
            End If

            Dim K As Integer
            ' Lines are read in pairs: row K is the source and row K+1 the destination of one
            ' transfer, and K is advanced again inside the body, so four lines are handled as rows
            ' 0/1 and then 2/3.
            For K = 0 To DS.Tables("Stock_G").Rows.Count - 1

                ' Remove_Moving_Items gets the header's stored Send flag, the code, both stock
                ' names, measure, colour, type and quantity, in the same order later used for
                ' Add_Moving_Items.
                Remove_Moving_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(K).Item("Code").ToString, DS.Tables("Stock_G").Rows(K).Item("Stock").ToString, DS.Tables("Stock_G").Rows(K + 1).Item("Stock").ToString, DS.Tables("Stock_G").Rows(K).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(K).Item("Color").ToString, DS.Tables("Stock_G").Rows(K).Item("Type").ToString, DS.Tables("Stock_G").Rows(K).Item("Qty").ToString)

                K = K + 1
            Next

            ' Fill appends to existing tables, so the dataset is emptied here so that later
            ' lookups start from no rows.
            DS.Clear()

            Data_Delete("Stock_G", " Where [Number] = " & NumRec)

        End If

        ' A new document gets the next number for the transfer type in NumB and an empty header
        ' record, whose Number becomes NumRec.
        If NumRec = 0 Then
            Read_NumB_Stock_F("مناقلة", NumB)
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If

        Dim K1 As Integer
        Dim SCode As String
        With DG
            For K1 = 0 To .RowCount - 1
                ' Rows with a blank code in column 2 are skipped entirely; they write no lines and
                ' do not advance NumP.
                If .Item(2, K1).Value <> "" Then

                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, K1).Value))
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(2, K1).Value))
                        AAdapt.Fill(DS, "Stock_A")
                    End If

                    ' When the item code is unknown, the stock (column 0) and group (column 1)
                    ' records it depends on are found or created first, then the item itself.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then

                        DS.Tables("Stock_A").Clear()

                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @Name", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Name", Convert.ToString(.Item(0, K1).Value))
                            Adapt.Fill(DS, "Stock_V")
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(0, K1).Value))
                            AAdapt.Fill(DS, "Stock_V")
                        End If

                        If DS.Tables("Stock_V").Rows.Count = 0 Then

                            ' A stock name not yet on file gets a fresh code and an empty Stock_V
                            ' record, which is then filled with that code and name.
                            SCode = Read_SCode_Stock("Stock_V")

                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & SqlText(SCode) & "', " & "[Name] = '" & SqlText(.Item(0, K1).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If

                        DS.Tables("Stock_V").Clear()

                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @Name", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Name", Convert.ToString(.Item(1, K1).Value))
                            Adapt.Fill(DS, "Stock_W")
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(1, K1).Value))
                            AAdapt.Fill(DS, "Stock_W")
                        End If

                        If DS.Tables("Stock_W").Rows.Count = 0 Then

                            SCode = Read_SCode_Stock("Stock_W")

                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & SqlText(SCode) & "', " & "[Name] = '" & SqlText(.Item(1, K1).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else

                            ' An existing group is reused, and its Code and Number feed the new
                            ' item's GCode and GNum.
                            SCode = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString

                        End If

                        DS.Tables("Stock_W").Clear()

                        ' The new item takes its code, name, group, measure, colour, type and
                        ' serial from the grid and its currency fields from the current user.
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & SqlText(.Item(2, K1).Value) & "', " & _
                               "[NameA] = '" & SqlText(.Item(3, K1).Value) & "', " & _
                                   "[GNum] = " & T_NumRec & ", " & _
                                   "[GCode] = '" & SqlText(SCode) & "', " & _
                                   "[Group] = '" & SqlText(.Item(1, K1).Value) & "', " & _
                                   "[Mensure] = '" & SqlText(.Item(6, K1).Value) & "', " & _
                                   "[Color] = '" & SqlText(.Item(7, K1).Value) & "', " & _
                                   "[Money] = '" & SqlText(Users_Money) & "', " & _
                                   "[RMoney] = '" & SqlText(Users_RmzMoney) & "', " & _
                                   "[Type1] = '" & SqlText(.Item(9, K1).Value) & "', " & _
                                   "[Serial1] = '" & SqlText(.Item(4, K1).Value) & "'",
                               " Where [Number] = " & tNumInv)

                        ' Re-querying puts the newly created item at row 0 of Stock_A, which is
                        ' where the name and Number are read from below.
                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, K1).Value))
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(2, K1).Value))
                            AAdapt.Fill(DS, "Stock_A")
                        End If

                    End If

                    Dim SSdate, SESdate As String
                    ' Blank start or end dates in columns 12 and 13 fall back to the form date
                    ' SDate; both are formatted with S_Date.
                    If .Item(12, K1).Value = "" Then SSdate = Format(SDate.Value, S_Date) Else SSdate = Format(CDate(.Item(12, K1).Value), S_Date)
                    If .Item(13, K1).Value = "" Then SESdate = Format(SDate.Value, S_Date) Else SESdate = Format(CDate(.Item(13, K1).Value), S_Date)

                    ' The grid's name column is overwritten with the name stored for the item, so
                    ' the saved lines use the catalogue name.
                    .Item(3, K1).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                    ' Arguments are the Send flag, the code, the source stock (column 0), the
                    ' destination stock (column 10), measure, colour, type and the quantity from
                    ' column 8.
                    Add_Moving_Items(Send, .Item(2, K1).Value, .Item(0, K1).Value, .Item(10, K1).Value, .Item(6, K1).Value, .Item(7, K1).Value, .Item(9, K1).Value, Val(.Item(8, K1).Value))

                    ' The first line of the pair records the source stock from column 0 with an
                    ' empty TypeE; quantity, unit price and total come from columns 8, 14 and 15.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], " & _
                            "[Group], [NumCode], [Code], [Name], [Serial], " & _
                            "[BarCode], [Note], [Mensure], [Color], [Date1], [Date2], " & _
                            "[Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], " & _
                            "[TVAT], [SolRet], [Gather]", _
                            NumRec & ", " & NumP & ", '" & SqlText(.Item(0, K1).Value) & "', '" & SqlText(.Item(1, K1).Value) & "', " & _
                            DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlText(.Item(2, K1).Value) & "', '" & _
                            SqlText(.Item(3, K1).Value) & "', '" & SqlText(.Item(5, K1).Value) & "', '" & SqlText(.Item(4, K1).Value) & "', '" & _
                            SqlText(.Item(11, K1).Value) & "', '" & SqlText(.Item(6, K1).Value) & "', '" & SqlText(.Item(7, K1).Value) & "', '" & SqlText(SSdate) & "', '" & _
                            SqlText(SESdate) & "', '" & SqlText(.Item(9, K1).Value) & "', '', 0, 0, " & Val(.Item(8, K1).Value) & ", " & _
                            Val(.Item(14, K1).Value) & ", " & Val(.Item(15, K1).Value) & ", 0, 0, " & Change_To_String(False))
                    NumP = NumP + 1

                    ' The second line repeats the first but records the destination stock from
                    ' column 10 and marks TypeE as 'X', which separates the two halves of the
                    ' pair.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], " &
                        "[Group], [NumCode], [Code], [Name], [Serial], " &
                        "[BarCode], [Note], [Mensure], [Color], [Date1], [Date2], " &
                        "[Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], " &
                        "[TVAT], [SolRet], [Gather]",
                        NumRec & ", " & NumP & ", '" & SqlText(.Item(10, K1).Value) & "', '" & SqlText(.Item(1, K1).Value) & "', " &
                        DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlText(.Item(2, K1).Value) & "', '" &
                        SqlText(.Item(3, K1).Value) & "', '" & SqlText(.Item(5, K1).Value) & "', '" & SqlText(.Item(4, K1).Value) & "', '" &
                        SqlText(.Item(11, K1).Value) & "', '" & SqlText(.Item(6, K1).Value) & "', '" & SqlText(.Item(7, K1).Value) & "', '" & SqlText(SSdate) & "', '" &
                        SqlText(SESdate) & "', '" & SqlText(.Item(9, K1).Value) & "', 'X', 0, 0, " & Val(.Item(8, K1).Value) & ", " &
                        Val(.Item(14, K1).Value) & ", " & Val(.Item(15, K1).Value) & ", 0, 0, " & Change_To_String(False))

                    ' Clearing the table ensures that the next row's lookup leaves that row's own
                    ' item at row 0.
                    DS.Tables("Stock_A").Clear()

                    NumP = NumP + 1

                End If

            Next

        End With

        Dim STr As String
        ' The posting status text follows Send, and its English form is stored alongside it
        ' through To_English.
        If Send Then
            STr = "مرحل"
        Else
            STr = "غير مرحل"
        End If

        ' The header gets its number, fixed invoice code 7, the transfer labels, the grid total
        ' from SumNum, flags, status, the saving user and today's date as LastDate.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & ", [CodeInv] = 7, " & _
                    "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                    "[NumInv] = '" & SqlText(NumInv.Text) & "', " & _
                    "[NoInv] = 'مناقلة', " & "[NoInvE] = 'Transfers Of Items', " & _
                    "[Total] = " & Val(SumNum.Text) & ", " & _
                    "[Note] = '" & SqlText(Note.Text) & "', " & _
                    "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                    "[SP] = " & Change_To_String(SP.Checked) & ", " & _
                    "[Send] = " & Change_To_String(Send) & ", " & _
                    "[SSend] = '" & SqlText(STr) & "', " & _
                    "[SSendE] = '" & SqlText(To_English(STr)) & "', " & _
                    "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                    " Where [Number] = " & NumRec)

        Text = "مناقلة المواد / " & Users_UserName & " - " & NumB


        Close_Net()

        ' Majed runs after NumRec has been set, so printing becomes available for a newly saved
        ' document.
        Majed()
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' When IsRef is true, Ref is called after a successful save.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next

        SumNumbers()

        ' A blank document number is accepted as is; otherwise Ok keeps whatever value Is_Older
        ' leaves in it.
        If Trim(NumInv.Text) = "" Then Ok = True Else Is_Older()

        If Ok Then
            ' Only users without permission 12 are asked whether to post a document that has not
            ' been posted; everyone else, or an already posted document, saves with Send = True.
            If Not Users_Check(12) And Not Send Then
                i = MsgBox("هل تريد ترحيل البطاقة ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
                ' Cancel aborts the save with Ok = False, so nothing is written.
                If i = vbCancel Then
                    Ok = False
                    Exit Sub
                ElseIf i = vbYes Then
                    Send = True
                Else
                    Send = False
                End If
            Else
                Send = True
            End If
            If Ok Then
                SS_Save()

                Majed()
                ' Is_Save(16) records that this screen's data has been saved.
                Is_Save(16) = True

                NumInv.Focus()

                If IsRef Then Ref()

            End If
        Else
            ' A duplicate number is replaced by the next free one, which is shown in NumInv only
            ' for users with permission 4; the user must then save again.
            MsgBox("رقم البطاقة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
            Read_NumB_Stock_F("مناقلة", NumB)
            If Users_Check(4) Then NumInv.Text = NumB
            NumInv.Focus()
            Ok = False
        End If

    End Sub

    Private Sub Majed()
        On Error Resume Next
        ' Each control is switched on or off according to the current user's permission for it.
        CmdSave.Enabled = New_Edit(16)
        Audit.Enabled = Users_CheckL(100)
        CmdNew.Enabled = Users_CheckL(93)
        CmdPrint.Enabled = Users_CheckL(95)
        SP.Visible = Users_CheckL(96)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)

        ' An unsaved document (NumRec = 0) cannot be printed, whatever the permissions allow.
        If NumRec = 0 Then
            CmdPrint.Enabled = False
        End If

    End Sub

    Private Sub SumNumbers()
        On Error Resume Next

        ' dano guards against re-entry: it is False while the sum runs, so a nested call made
        ' during that time does nothing.
        If dano Then

            dano = False

            Dim i As Integer
            SumNum.Text = 0
            If DG.RowCount > 0 Then

                For i = 0 To DG.RowCount - 1
                    ' Quantities in column 8 are added with Val, so blank or non-numeric cells
                    ' count as 0; for example 2.5 and 3 give 5.5, which is then rounded to
                    ' Users_Digits places.
                    SumNum.Text = Val(SumNum.Text) + Val(DG.Item(8, i).Value)
                Next

                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)

            End If

            dano = True

        End If

    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, turning it's into
    ''' it''s; Nothing becomes an empty string through Convert.ToString.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' With an empty grid the first row is inserted at 0; otherwise the new row goes directly
        ' below the current one, and the focus moves to it in the same column.
        If DG.RowCount = 0 Then

            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)

        Else

            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex())

        End If
    End Sub
End Class
