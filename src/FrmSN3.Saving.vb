' Saves the current stock document of FrmSN3. When the document was saved before, its old Stock_F
' header and Stock_G lines are read back, their stock effects are reversed, and the lines are
' deleted. The lines are then written again from the grids, and the Stock_F header row is updated
' last. Each grid row is looked up in Stock_A by code. An unknown code first gets a Stock_V row
' and a Stock_W row, found by name or newly created, and then a new Stock_A row, which is read
' back so the later steps can use its Number, NameA and Gather. NoInv.Text chooses the grids: DG1
' and DG2 in general, or DG3 alone for 'تصحيح'. DatabaseType chooses the SQL Server or the OleDb
' adapter for each read.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class FrmSN3
    Inherits Form

    ''' <summary>
    ''' Turns a cell or control value into text for a single-quoted SQL literal. Nothing and DBNull
    ''' both become an empty string, and each apostrophe is doubled, so it's becomes it''s. The
    ''' caller still writes the surrounding quotes.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        Return Replace(CStr(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Saves the whole document in one pass. An edit is saved as reverse, delete and reinsert of
    ''' every line rather than as an update of each line. When NumRec is 0, a new Stock_F record is
    ''' created first, and its number is the key for every line and for the header update. The wait
    ''' cursor stays on until Garsarex returns.
    ''' </summary>
    Private Sub SS_Save()
        ' With this handler, any runtime error, such as reading Rows(0) of a lookup that returned
        ' no row, moves on to the next statement. The save therefore runs to the end even if some
        ' of its steps did not complete.
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' Open_Net comes before any adapter fill. Close_Net near the end is its pair.
        Open_Net()
        ' TxtLast is reused three times: as the group code for a new item, as the first line date,
        ' and finally as the posting status text written to SSend.
        Dim TxtLast, TxtNow As String
        ' DblTxtDisc holds a computed value for each row. For a gathered DG1 row it is passed to
        ' Add_Gather_Items and then turned into a unit value. For DG2 it is the row's share of
        ' SolOther.
        Dim DblTxtDisc As Double
        Dim x, i As Integer
        ' q and p are the row counters for DG2 and DG3.
        Dim q, p As Integer
        ' A nonzero NumRec means the document is already stored. Its header and lines are loaded
        ' so their stock effects can be undone before the new lines replace them.
        If NumRec > 0 Then
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "Stock_F")
                ' The old lines are read in [Num] order, the same sequence that NumP gives them
                ' when they are saved.
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "Stock_F")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
            End If
            ' Reversal is skipped when the stored NoInv is 'نموذج صنع'. This matches the saving
            ' loops, which skip Add_Balance_Items and Add_Gather_Items for that value in DG1 and
            ' DG2. Rows(0) expects the header to exist.
            If DS.Tables("Stock_F").Rows(0)("NoInv").ToString <> "نموذج صنع" Then
                For x = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' An empty TypeE marks a plain line, since every loop writes '' there. Such a
                    ' line is reversed with Remove_Balance_Items, whose first argument is the VAT
                    ' column, where the loops store 0, 1 or 2 for DG1, DG2 or DG3. Any other
                    ' TypeE, such as the 'X' lines written for gathered items, goes through
                    ' Remove_Gather_Items with the line's Gather flag.
                    If DS.Tables("Stock_G").Rows(x)("TypeE").ToString = "" Then
                        Remove_Balance_Items(DS.Tables("Stock_G").Rows(x)("VAT").ToString, DS.Tables("Stock_F").Rows(0)("SolNet").ToString, DS.Tables("Stock_F").Rows(0)("SolOther").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(x)("Code").ToString, DS.Tables("Stock_G").Rows(x)("Stock").ToString, DS.Tables("Stock_G").Rows(x)("Mensure").ToString, DS.Tables("Stock_G").Rows(x)("Color").ToString, DS.Tables("Stock_G").Rows(x)("Type").ToString, DS.Tables("Stock_G").Rows(x)("Qty").ToString, DS.Tables("Stock_G").Rows(x)("Total").ToString)
                    Else
                        Remove_Gather_Items(DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(x)("Code").ToString, DS.Tables("Stock_G").Rows(x)("Stock").ToString, DS.Tables("Stock_G").Rows(x)("Mensure").ToString, DS.Tables("Stock_G").Rows(x)("Color").ToString, DS.Tables("Stock_G").Rows(x)("Type").ToString, DS.Tables("Stock_G").Rows(x)("Qty").ToString, DS.Tables("Stock_G").Rows(x)("Total").ToString, DS.Tables("Stock_G").Rows(x)("Gather").ToString)
                    End If
                Next
            End If
            ' Clearing DS empties every loaded table, so later Fill calls into the same table
            ' names start with no rows. Without it, Rows(0) could be a stale row. The old lines
            ' are then deleted from the database.
            DS.Clear()
            Data_Delete("Stock_G", " Where [Number] = " & NumRec)
        End If
        ' For a new document, Read_NumB_Stock_F is given NoInv.Text and NumB, and NumB is later
        ' written to the header's [NumB]. Add_Rec_Empty adds an empty Stock_F row, and its result
        ' becomes NumRec.
        If NumRec = 0 Then
            Read_NumB_Stock_F(NoInv.Text, NumB)
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        ' NumP numbers the lines from 1. It keeps counting across DG1 and DG2, so DG2 lines follow
        ' DG1's, and a gathered DG1 row uses two numbers.
        NumP = 1
        ' Any NoInv value other than 'تصحيح' saves DG1 and then DG2. 'تصحيح' saves DG3 only.
        If NoInv.Text <> "تصحيح" Then
            With DG1
                For i = 0 To .RowCount - 1
                    ' Rows whose code cell, column 2, is empty are skipped and take no NumP.
                    If .Item(2, i).Value <> "" Then
                        If DatabaseType Then
                            ' The row's item is looked up by code. When it is found, this filled
                            ' row supplies NameA, Number and Gather to the steps below.
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, i).Value) & "'", GSQLConnection)
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, i).Value) & "'", AccessConnection)
                            AAdapt.Fill(DS, "Stock_A")
                        End If
                        ' An unknown code creates a new item. The empty Stock_A table is cleared
                        ' first so that the read-back below leaves the new row at index 0.
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            DS.Tables("Stock_A").Clear()
                            If DatabaseType Then
                                ' Column 0 is matched by name in Stock_V. When no row has that
                                ' name, a new Stock_V row is added with a code from
                                ' Read_SCode_Stock and that name.
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & Sql_Text(.Item(0, i).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_V")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & Sql_Text(.Item(0, i).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_V")
                            End If
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                TxtLast = Read_SCode_Stock("Stock_V")
                                ' Add_Rec_Empty returns the Number of the empty row it added. The
                                ' next Data_UpDate fills that row in through its Where clause.
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                Data_UpDate("Stock_V", "[Code] = '" & TxtLast & "', " & _
                                "[Name] = '" & Sql_Text(.Item(0, i).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            DS.Tables("Stock_V").Clear()
                            If DatabaseType Then
                                ' Column 1 is matched by name in Stock_W. Whether the row is found
                                ' or created, TxtLast and T_NumRec end up with its code and
                                ' number, which become the new item's GCode and GNum.
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & Sql_Text(.Item(1, i).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_W")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & Sql_Text(.Item(1, i).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_W")
                            End If
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                TxtLast = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Data_UpDate("Stock_W", "[Code] = '" & TxtLast & "', " & _
                                "[Name] = '" & Sql_Text(.Item(1, i).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                TxtLast = DS.Tables("Stock_W").Rows(0)("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                            End If
                            DS.Tables("Stock_W").Clear()
                            ' The new item row takes its code, NameA, group, Mensure, Color, Type1
                            ' and Serial1 from columns 2, 3, 1, 6, 7, 9 and 4. Money and RMoney
                            ' come from Users_Money and Users_RmzMoney.
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Data_UpDate("Stock_A", "[Code] = '" & Sql_Text(.Item(2, i).Value) & "', " & _
                                "[NameA] = '" & Sql_Text(.Item(3, i).Value) & "', " & _
                                "[GNum] = " & T_NumRec & ", " & _
                                "[GCode] = '" & TxtLast & "', " & _
                                "[Group] = '" & Sql_Text(.Item(1, i).Value) & "', " & _
                                "[Mensure] = '" & Sql_Text(.Item(6, i).Value) & "', " & _
                                "[Color] = '" & Sql_Text(.Item(7, i).Value) & "', " & _
                                "[Money] = '" & Users_Money & "', " & _
                                "[RMoney] = '" & Users_RmzMoney & "', " & _
                                "[Type1] = '" & Sql_Text(.Item(9, i).Value) & "', " & _
                                "[Serial1] = '" & Sql_Text(.Item(4, i).Value) & "'", " Where [Number] = " & tNumInv)
                            ' Reading the item back by code makes Rows(0) available below, just as
                            ' if the code had been found at the start.
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, i).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_A")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, i).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_A")
                            End If
                        End If
                        ' Empty date cells in columns 13 and 14 fall back to SDate. Both dates are
                        ' formatted with S_Date and written as Date1 and Date2.
                        If .Item(13, i).Value = "" Then
                            TxtLast = Format(SDate.Value, S_Date)
                        Else
                            TxtLast = Format(CDate(.Item(13, i).Value), S_Date)
                        End If
                        If .Item(14, i).Value = "" Then
                            TxtNow = Format(SDate.Value, S_Date)
                        Else
                            TxtNow = Format(CDate(.Item(14, i).Value), S_Date)
                        End If
                        ' The grid's name cell is replaced by the stored NameA, so the saved line
                        ' and the screen both show the item's stored name.
                        .Item(3, i).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        ' DG1 stock movement uses mode 0 with a zero second argument. Quantity,
                        ' unit price and total come from columns 8, 10 and 11 through Val, so text
                        ' that is not a number counts as 0.
                        If NoInv.Text <> "نموذج صنع" Then
                            Add_Balance_Items(0, 0, Send, .Item(2, i).Value, .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, _
                            .Item(9, i).Value, CDbl(Val(.Item(8, i).Value)), CDbl(Val(.Item(10, i).Value)), CDbl(Val(.Item(11, i).Value)))
                        End If
                        ' Each DG1 row becomes one Stock_G line keyed by NumRec and NumP. It has
                        ' an empty TypeE and VAT 0, which is how the reversal step recognises it.
                        ' Discount, TVAT and SolRet are 0, and Gather is copied from the item.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], " & _
                        "[BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], " & _
                        "[Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & NumRec & ", " & NumP & ", '" & Sql_Text(.Item(0, i).Value) & "', '" & Sql_Text(.Item(1, i).Value) & "', " & _
                        "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & Sql_Text(.Item(2, i).Value) & "', '" & Sql_Text(.Item(3, i).Value) & "', '" & Sql_Text(.Item(5, i).Value) & "', '" & Sql_Text(.Item(4, i).Value) & "', " & _
                        "'" & Sql_Text(.Item(12, i).Value) & "', '" & Sql_Text(.Item(6, i).Value) & "', '" & Sql_Text(.Item(7, i).Value) & "', '" & TxtLast & "', '" & TxtNow & "', " & _
                        "'" & Sql_Text(.Item(9, i).Value) & "', '', 0, 0, " & _
                        "" & Val(.Item(8, i).Value) & ", " & Val(.Item(10, i).Value) & ", " & Val(.Item(11, i).Value) & ", 0, 0, " & _
                        "" & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString) & "")
                        ' When the item is gathered and the document is not 'نموذج صنع', a second
                        ' line is written right after the plain one.
                        If DS.Tables("Stock_A").Rows(0)("Gather").ToString And NoInv.Text <> "نموذج صنع" Then
                            ' The first Add_Gather_Items call passes False with an empty Mensure,
                            ' Color and type. After it returns, DblTxtDisc is divided by the row
                            ' quantity.
                            Add_Gather_Items(NumRec, Send, DS.Tables("Stock_A").Rows(0)("Number").ToString, .Item(0, i).Value, "", "", "", Val(.Item(8, i).Value), False, DblTxtDisc, True)
                            ' The division gives a unit value rounded to Users_Digits. For
                            ' example, 150 over a quantity of 4 gives 37.5. A zero quantity gives
                            ' 0 instead of a division by zero.
                            If Val(.Item(8, i).Value) <> 0 Then
                                DblTxtDisc = Math.Round(DblTxtDisc / Val(.Item(8, i).Value), Users_Digits)
                            Else
                                DblTxtDisc = 0
                            End If
                            ' The extra line takes the next NumP and TypeE 'X'. Its UPrice is
                            ' DblTxtDisc and its Total is the quantity times DblTxtDisc, so 4 ×
                            ' 37.5 gives 150. Its Gather is written as True.
                            NumP = NumP + 1
                            Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], " & _
                            "[BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], " & _
                            "[Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & NumRec & ", " & NumP & ", '" & Sql_Text(.Item(0, i).Value) & "', '" & Sql_Text(.Item(1, i).Value) & "', " & _
                            "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & Sql_Text(.Item(2, i).Value) & "', '" & Sql_Text(.Item(3, i).Value) & "', '" & Sql_Text(.Item(5, i).Value) & "', '" & Sql_Text(.Item(4, i).Value) & "', " & _
                            "'" & Sql_Text(.Item(12, i).Value) & "', '" & Sql_Text(.Item(6, i).Value) & "', '" & Sql_Text(.Item(7, i).Value) & "', '" & TxtLast & "', '" & TxtNow & "', " & _
                            "'" & Sql_Text(.Item(9, i).Value) & "', 'X', 0, 0, " & _
                            "" & Val(.Item(8, i).Value) & ", " & DblTxtDisc & ", " & Math.Round(Val(.Item(8, i).Value) * DblTxtDisc, Users_Digits) & ", 0, 0, " & _
                            "" & Change_To_String(True) & "")
                            ' The second Add_Gather_Items call passes True, with the row's
                            ' Mensure, Color and type and the unit value just computed.
                            Add_Gather_Items(NumRec, Send, DS.Tables("Stock_A").Rows(0)("Number").ToString, .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, .Item(9, i).Value, Val(.Item(8, i).Value), True, DblTxtDisc, True)
                        End If
                        ' Stock_A is cleared after each row, so the next row's Fill starts empty
                        ' and Rows(0) is that row's item.
                        DS.Tables("Stock_A").Clear()
                        NumP = NumP + 1
                        ' PassGo is not set in this method. When it is True at this point, a
                        ' warning naming the item's code and name is shown, and the save goes on.
                        If PassGo = True And NoInv.Text <> "نموذج صنع" Then
                            MsgBox("كمية المادة " & .Item(2, i).Value & " - " & .Item(3, i).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                        End If
                    End If
                Next
            End With
            ' DG2 repeats the DG1 steps with mode 1 and VAT 1. It writes no gathered lines, and
            ' each row gets a share of SolOther.
            With DG2
                For q = 0 To .RowCount - 1
                    If .Item(2, q).Value <> "" Then
                        If DatabaseType Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, q).Value) & "'", GSQLConnection)
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, q).Value) & "'", AccessConnection)
                            AAdapt.Fill(DS, "Stock_A")
                        End If
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            DS.Tables("Stock_A").Clear()
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & Sql_Text(.Item(0, q).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_V")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & Sql_Text(.Item(0, q).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_V")
                            End If
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                TxtLast = Read_SCode_Stock("Stock_V")
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                Data_UpDate("Stock_V", "[Code] = '" & TxtLast & "', " & _
                                "[Name] = '" & Sql_Text(.Item(0, q).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            DS.Tables("Stock_V").Clear()
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & Sql_Text(.Item(1, q).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_W")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & Sql_Text(.Item(1, q).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_W")
                            End If
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                TxtLast = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Data_UpDate("Stock_W", "[Code] = '" & TxtLast & "', " & _
                                "[Name] = '" & Sql_Text(.Item(1, q).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                TxtLast = DS.Tables("Stock_W").Rows(0)("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                            End If
                            DS.Tables("Stock_W").Clear()
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Data_UpDate("Stock_A", "[Code] = '" & Sql_Text(.Item(2, q).Value) & "', " & _
                                "[NameA] = '" & Sql_Text(.Item(3, q).Value) & "', " & _
                                "[GNum] = " & T_NumRec & ", " & _
                                "[GCode] = '" & TxtLast & "', " & _
                                "[Group] = '" & Sql_Text(.Item(1, q).Value) & "', " & _
                                "[Mensure] = '" & Sql_Text(.Item(6, q).Value) & "', " & _
                                "[Color] = '" & Sql_Text(.Item(7, q).Value) & "', " & _
                                "[Money] = '" & Users_Money & "', " & _
                                "[RMoney] = '" & Users_RmzMoney & "', " & _
                                "[Type1] = '" & Sql_Text(.Item(9, q).Value) & "', " & _
                                "[Serial1] = '" & Sql_Text(.Item(4, q).Value) & "'", " Where [Number] = " & tNumInv)
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, q).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_A")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, q).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_A")
                            End If
                        End If
                        If .Item(13, q).Value = "" Then
                            TxtLast = Format(SDate.Value, S_Date)
                        Else
                            TxtLast = Format(CDate(.Item(13, q).Value), S_Date)
                        End If
                        If .Item(14, q).Value = "" Then
                            TxtNow = Format(SDate.Value, S_Date)
                        Else
                            TxtNow = Format(CDate(.Item(14, q).Value), S_Date)
                        End If
                        ' A row's share of SolOther is in proportion to its total. For a row total
                        ' of 200, SolOther of 30 and Total2 of 600, the share is 200 × 30 / 600 =
                        ' 10, rounded to Users_Digits. A zero Total2 gives 0.
                        If Val(Total2.Text) <> 0 Then
                            DblTxtDisc = Math.Round(Val(.Item(11, q).Value) * Val(SolOther.Text) / Val(Total2.Text), Users_Digits)
                        Else
                            DblTxtDisc = 0
                        End If
                        .Item(3, q).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        If NoInv.Text <> "نموذج صنع" Then
                            ' The share goes to Add_Balance_Items as the second argument, with
                            ' mode 1.
                            Add_Balance_Items(1, DblTxtDisc, Send, .Item(2, q).Value, .Item(0, q).Value, .Item(6, q).Value, .Item(7, q).Value, _
                            .Item(9, q).Value, CDbl(Val(.Item(8, q).Value)), CDbl(Val(.Item(10, q).Value)), CDbl(Val(.Item(11, q).Value)))
                        End If
                        ' DG2 lines store VAT 1 and Discount 0. The reversal step later hands that
                        ' 1 to Remove_Balance_Items.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], " & _
                        "[BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], " & _
                        "[Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & NumRec & ", " & NumP & ", '" & Sql_Text(.Item(0, q).Value) & "', '" & Sql_Text(.Item(1, q).Value) & "', " & _
                        "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & Sql_Text(.Item(2, q).Value) & "', '" & Sql_Text(.Item(3, q).Value) & "', '" & Sql_Text(.Item(5, q).Value) & "', '" & Sql_Text(.Item(4, q).Value) & "', " & _
                        "'" & Sql_Text(.Item(12, q).Value) & "', '" & Sql_Text(.Item(6, q).Value) & "', '" & Sql_Text(.Item(7, q).Value) & "', '" & TxtLast & "', '" & TxtNow & "', " & _
                        "'" & Sql_Text(.Item(9, q).Value) & "', '', 0, 1, " & _
                        "" & Val(.Item(8, q).Value) & ", " & Val(.Item(10, q).Value) & ", " & Val(.Item(11, q).Value) & ", 0, 0, " & _
                        "" & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString) & "")
                        DS.Tables("Stock_A").Clear()
                        NumP = NumP + 1
                        If PassGo = True And NoInv.Text <> "نموذج صنع" Then
                            MsgBox("كمية المادة " & .Item(2, q).Value & " - " & .Item(3, q).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                        End If
                    End If
                Next
            End With
        Else
            ' In the 'تصحيح' case only DG3 rows are saved, with mode 2. Add_Balance_Items runs
            ' here without the 'نموذج صنع' test, since NoInv.Text is 'تصحيح' on this path.
            With DG3
                For p = 0 To .RowCount - 1
                    If .Item(2, p).Value <> "" Then
                        If DatabaseType Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, p).Value) & "'", GSQLConnection)
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, p).Value) & "'", AccessConnection)
                            AAdapt.Fill(DS, "Stock_A")
                        End If
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            DS.Tables("Stock_A").Clear()
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & Sql_Text(.Item(0, p).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_V")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & Sql_Text(.Item(0, p).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_V")
                            End If
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                TxtLast = Read_SCode_Stock("Stock_V")
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                Data_UpDate("Stock_V", "[Code] = '" & TxtLast & "', " & _
                                "[Name] = '" & Sql_Text(.Item(0, p).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            DS.Tables("Stock_V").Clear()
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & Sql_Text(.Item(1, p).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_W")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & Sql_Text(.Item(1, p).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_W")
                            End If
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                TxtLast = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Data_UpDate("Stock_W", "[Code] = '" & TxtLast & "', " & _
                                "[Name] = '" & Sql_Text(.Item(1, p).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                TxtLast = DS.Tables("Stock_W").Rows(0)("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                            End If
                            DS.Tables("Stock_W").Clear()
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Data_UpDate("Stock_A", "[Code] = '" & Sql_Text(.Item(2, p).Value) & "', " & _
                                "[NameA] = '" & Sql_Text(.Item(3, p).Value) & "', " & _
                                "[GNum] = " & T_NumRec & ", " & _
                                "[GCode] = '" & TxtLast & "', " & _
                                "[Group] = '" & Sql_Text(.Item(1, p).Value) & "', " & _
                                "[Mensure] = '" & Sql_Text(.Item(6, p).Value) & "', " & _
                                "[Color] = '" & Sql_Text(.Item(7, p).Value) & "', " & _
                                "[Money] = '" & Users_Money & "', " & _
                                "[RMoney] = '" & Users_RmzMoney & "', " & _
                                "[Type1] = '" & Sql_Text(.Item(9, p).Value) & "', " & _
                                "[Serial1] = '" & Sql_Text(.Item(4, p).Value) & "'", " Where [Number] = " & tNumInv)
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, p).Value) & "'", GSQLConnection)
                                Adapt.Fill(DS, "Stock_A")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, p).Value) & "'", AccessConnection)
                                AAdapt.Fill(DS, "Stock_A")
                            End If
                        End If
                        If .Item(13, p).Value = "" Then
                            TxtLast = Format(SDate.Value, S_Date)
                        Else
                            TxtLast = Format(CDate(.Item(13, p).Value), S_Date)
                        End If
                        If .Item(14, p).Value = "" Then
                            TxtNow = Format(SDate.Value, S_Date)
                        Else
                            TxtNow = Format(CDate(.Item(14, p).Value), S_Date)
                        End If
                        ' As in the other grids, the name cell takes the stored NameA before the
                        ' line is written.
                        .Item(3, p).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        Add_Balance_Items(2, 0, Send, .Item(2, p).Value, .Item(0, p).Value, .Item(6, p).Value, .Item(7, p).Value, _
                        .Item(9, p).Value, CDbl(Val(.Item(8, p).Value)), CDbl(Val(.Item(10, p).Value)), CDbl(Val(.Item(11, p).Value)))
                        ' DG3 lines store VAT 2 and copy the item's NumType into TVAT. The other
                        ' grids write 0 there.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], " & _
                        "[BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], " & _
                        "[Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & NumRec & ", " & NumP & ", '" & Sql_Text(.Item(0, p).Value) & "', '" & Sql_Text(.Item(1, p).Value) & "', " & _
                        "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & Sql_Text(.Item(2, p).Value) & "', '" & Sql_Text(.Item(3, p).Value) & "', '" & Sql_Text(.Item(5, p).Value) & "', '" & Sql_Text(.Item(4, p).Value) & "', " & _
                        "'" & Sql_Text(.Item(12, p).Value) & "', '" & Sql_Text(.Item(6, p).Value) & "', '" & Sql_Text(.Item(7, p).Value) & "', '" & TxtLast & "', '" & TxtNow & "', " & _
                        "'" & Sql_Text(.Item(9, p).Value) & "', '', 0, 2, " & _
                        "" & Val(.Item(8, p).Value) & ", " & Val(.Item(10, p).Value) & ", " & Val(.Item(11, p).Value) & ", " & _
                        "" & DS.Tables("Stock_A").Rows(0)("NumType").ToString & ", 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString) & "")
                        ' Clearing Stock_A here keeps the next DG3 row's lookup from seeing this
                        ' row's item.
                        DS.Tables("Stock_A").Clear()
                        NumP = NumP + 1
                        If PassGo = True And NoInv.Text <> "نموذج صنع" Then
                            MsgBox("كمية المادة " & .Item(2, p).Value & " - " & .Item(3, p).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                        End If
                    End If
                Next
            End With
        End If
        ' The posting status text comes from Send. It is stored in SSend, and its To_English form
        ' in SSendE.
        If Send = True Then
            TxtLast = "مرحل"
        Else
            TxtLast = "غير مرحل"
        End If
        ' For 'تصحيح', Total1 takes Total3's value, so the header's Total comes from Total3.
        If NoInv.Text = "تصحيح" Then Total1.Text = Total3.Text
        ' The header is updated last, after every line exists. CodeInv is fixed at 6. Audit, SP
        ' and Send go through Change_To_String. Date takes SDate and LastDate takes today's date.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & ", [CodeInv] = 6, " & _
        "[Date] = '" & Format(SDate.Value, S_Date) & "', [NumInv] = '" & Sql_Text(NumInv.Text) & "', " & _
        "[NoInv] = '" & Sql_Text(NoInv.Text) & "', [NoInvE] = '" & Sql_Text(To_English(NoInv.Text)) & "', " & _
        "[Total] = " & Val(Total1.Text) & ", [SolNet] = " & Val(Total2.Text) & ", " & _
        "[SolOther] = " & Val(SolOther.Text) & ", [TSale] = '" & Sql_Text(TSale.Text) & "', " & _
        "[TSaleE] = '" & Sql_Text(To_English(TSale.Text)) & "', [Note] = '" & Sql_Text(Note.Text) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", " & _
        "[SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", " & _
        "[SSend] = '" & TxtLast & "', [SSendE] = '" & To_English(TxtLast) & "', " & _
        "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        ' After saving, the caption shows the user name and NumB.
        Me.Text = "تجميع وتفكيك المواد / " & Users_UserName & " - " & NumB

        ' The connection is closed before Garsarex runs.
        Close_Net()

        ' Garsarex runs after the header and lines are written. The cursor goes back to normal
        ' only after it returns.
        Call Garsarex()
        Me.Cursor = Cursors.Default
    End Sub

End Class
