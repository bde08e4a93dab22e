' Code behind the buttons, hot keys, load and account lookups of a card form that holds a grid of
' item lines. Each branch works against either SQL Server or Access, chosen by DatabaseType, and
' most of them fill the form-level DataSet DS. Print turns the net amount into words, stores them
' in a one-row Save table and passes DS to a Crystal report. Create Invoice saves the card, then
' copies the grid into new ACC_D, Stock_F and Stock_G records linked by the numbers Add_Rec_Empty
' returns. The code and name text boxes fill each other from ACC_A.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' With On Error Resume Next, a failing statement is skipped and the next one runs. If
        ' ACC_Y has no row for the currency, the Rows(0) reads below fail and S stays as it was.
        On Error Resume Next
        Dim S, S1 As String
        S = ""
        S1 = ""
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            ' ACC_Y is read for the selected currency to get its main unit name (Money), its
            ' fractional unit name (PMoney) and SolO, the multiplier for the fraction.
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            AAdapt.Fill(DS, "ACC_Y")
        End If

        ' The amount is split at the decimal point. For SolNet "12.25" with SolO 100, S is "12"
        ' and S1 is Val(".25") * 100 = 25. Each part is turned into words with its own unit name
        ' and the two are joined by a comma.
        If SolNet.Text.Contains(".") Then
            S = SolNet.Text.Substring(0, SolNet.Text.IndexOf("."))
            S1 = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
            S = NumberToArWord(Val(S), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            S1 = NumberToArWord(Val(S1), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            S = S + ", " + S1
        Else
            ' With no decimal point, only the whole amount is written in words with the main unit
            ' name.
            S = Val(SolNet.Text)
            S = NumberToArWord(Val(S), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If

        ' The Save table is emptied, so the report sees a single row. Its Text01 column carries
        ' the amount in words and both dates are today's.
        Call Data_Delete("Save", "")
        ' Clearing DS drops the ACC_Y rows before the report tables are filled into the same
        ' DataSet.
        DS.Clear()
        Call Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], [Group], " _
        & "[Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", _
        "'', '" & Format(Now.Date, S_Date) & "', " _
        & "'" & Format(Now.Date, S_Date) & "', '', '', '', '', '', " _
        & "'" & SqlText(S) & "', '', '', '', '', '', '', '', '', ''")
        ' The report data is the account row (NumCode), the customer row (NCustomer), the
        ' Stock_F_G rows of the current card (NumRec) and the Save row written above.
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_A Where [Number] = " & NumCode, GSQLConnection)
            Adapt.Fill(DS, "ACC_A")

            Adapt = New SqlDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NCustomer, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")

            Adapt = New SqlDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F_G")

            Adapt = New SqlDataAdapter("SELECT * FROM [Save]", GSQLConnection)
            Adapt.Fill(DS, "Save")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Number] = " & NumCode, AccessConnection)
            AAdapt.Fill(DS, "ACC_A")

            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NCustomer, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")

            AAdapt = New OleDbDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F_G")

            AAdapt = New OleDbDataAdapter("SELECT * FROM [Save]", AccessConnection)
            AAdapt.Fill(DS, "Save")
        End If
        Call ClassReport.Print_Crystal(DS, 65, True)
        ' DS is cleared after printing so the next fill of the shared DataSet starts empty.
        DS.Clear()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is preset to True, so when no save is asked for, the new card still opens. After
        ' S_Save, the check below reads Ok again.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' The button flags add up as vbOKCancel (1) + vbAbortRetryIgnore (2) = 3, the
            ' Yes/No/Cancel set. That is why the result is compared with vbCancel and vbYes, and
            ' No simply goes on without saving.
            T_NumRec = MsgBox("هل تريد حفظ البطاقة قبل إنشاء بطاقة جديدة ؟", vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok = True Then
            ' NumRec is reset to 0 before Fill_Card, so the card that is loaded is a new, unsaved
            ' one.
            New_Edit(17) = True : NumRec = 0 : Call Fill_Card(Not Users_Check(24)) : NumInv.Focus()
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    ''' <summary>
    ''' Single quotes are doubled so a value stays inside a quoted SQL literal. For example, O'Neil
    ''' becomes O''Neil, and Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Sub CmdInv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInv.Click
        On Error Resume Next
        If MsgBox("هل أنت متأكد من إنشاء الفاتورة ؟", vbQuestion + vbYesNo, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ' The card is saved first. Nothing is created unless Ok is still True after the save.
            S_Save(True)
            If Ok = True Then
                Open_Net()
                NumP = 1
                Dim FR As FrmSN1
                Dim Ch, NInv As Byte

                ' The literal compared here picks the invoice kind. A match gives NInv 5 and Ch 0,
                ' anything else gives NInv 6 and Ch 1, and each branch takes its own Users_CheckL
                ' flag.
                If NoInv.Text = "عرض سعر" Then
                    New_Edit(9) = Users_CheckL(62)
                    tNoInv = "مبيعات"
                    NInv = 5
                    Ch = 0
                Else
                    New_Edit(9) = Users_CheckL(52)
                    tNoInv = "مشتريات"
                    NInv = 6
                    Ch = 1
                End If

                ' FoFo, filled by this call, is later written as both NumB and NumInv of Stock_F,
                ' and as NumRec of ACC_D.
                Call Read_NumB_Stock_F(tNoInv, FoFo)
                Call Read_NumB_ACC_D(tNoInv, NumP, TTi)
                ' Empty ACC_D and Stock_F records are added first. The numbers returned (tNumInv
                ' and T_NumRec) are used to update them after the loop and to link each Stock_G
                ' line to the Stock_F record.
                tNumInv = Add_Rec_Empty(12, "ACC_D")
                T_NumRec = Add_Rec_Empty(13, "Stock_F")
                Dim i As Integer
                With DG
                    For i = 0 To .RowCount - 1
                        ' Grid rows whose code cell (column 2) is empty are skipped. They get no
                        ' Stock_G line and do not advance NumP.
                        If .Item(2, i).Value <> "" Then

                            If DatabaseType = True Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, i).Value))
                                ' The item is looked up by its code to get its internal Number and
                                ' its Gather value for the line.
                                Adapt.Fill(DS, "Stock_A")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, i).Value))
                                AAdapt.Fill(DS, "Stock_A")
                            End If

                            ' tCode and tName hold the two line dates here. An empty cell in
                            ' column 16 or 17 falls back to the card date SDate.
                            If .Item(16, i).Value = "" Then tCode = Format(SDate.Value, S_Date) Else tCode = Format(CDate(.Item(16, i).Value), S_Date)
                            If .Item(17, i).Value = "" Then tName = Format(SDate.Value, S_Date) Else tName = Format(CDate(.Item(17, i).Value), S_Date)
                            Call Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], " _
                                & "[BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], " _
                                & "[Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                                             "" & T_NumRec & ", " & NumP & ", '" & SqlText(.Item(0, i).Value) & "', '" & SqlText(.Item(1, i).Value) & "', " _
                                             & "" & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlText(.Item(2, i).Value) & "', '" & SqlText(.Item(3, i).Value) & "', '" & SqlText(.Item(5, i).Value) & "', " _
                                             & "'" & SqlText(.Item(4, i).Value) & "', '" & SqlText(.Item(15, i).Value) & "', '" & SqlText(.Item(6, i).Value) & "', '" & SqlText(.Item(7, i).Value) & "', " _
                                             & "'" & tCode & "', '" & tName & "', '" & SqlText(.Item(9, i).Value) & "', '', " _
                                             & "" & Val(.Item(10, i).Value) & ", " & Val(.Item(11, i).Value) & ", " & Val(.Item(8, i).Value) & ", " & Val(.Item(12, i).Value) & ", " _
                                             & "" & Val(.Item(13, i).Value) & ", " & Val(.Item(14, i).Value) & ", 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                            ' Stock_A is cleared after each line, so Rows(0) on the next pass
                            ' belongs to that line's own lookup.
                            DS.Tables("Stock_A").Clear()
                            ' NumP numbers the lines from 1. With three filled rows it ends at 4,
                            ' and that value is stored as NumB of ACC_D.
                            NumP += 1
                        End If
                    Next
                    ' ACC_D.NumInv points at the Stock_F record (T_NumRec), and Stock_F.NumRec
                    ' below points back at the ACC_D record (tNumInv).
                    Call Data_UpDate("ACC_D", "[NumB] = " & NumP _
                    & ", [Date] = '" & Format(SDate.Value, S_Date) _
                    & "', [NumRec] = '" & FoFo _
                    & "', [NumInv] = " & T_NumRec _
                    & ", [Code] = " & NInv _
                    & ", [NoInv] = '" & tNoInv _
                    & "', [NoInvE] = '" & SqlText(To_English(tNoInv)) _
                    & "', [Money] = '" & SqlText(SMoney.Text) _
                    & "', [RMoney] = '" & SqlText(RMoney.Text) _
                    & "', [SolM] = " & Val(SolM.Text) _
                    & ", [Note] = '" & SqlText(Note.Text) _
                    & "', [SP] = " & Change_To_String(SP.Checked) _
                    & ", [Audit] = " & Change_To_String(Audit.Checked) _
                    & ", [UserName] = '" & SqlText(Users_UserName) _
                    & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & tNumInv)

                    Call Data_UpDate("Stock_F", "[NumB] = " & FoFo _
                    & ", [Date] = '" & Format(SDate.Value, S_Date) _
                    & "', [NumInv] = '" & FoFo _
                    & "', [NumOrder] = '" & SqlText(NumInv.Text) _
                    & "', [NumRec] = " & tNumInv _
                    & ", [CodeInv] = " & Ch _
                    & ", [NoInv] = '" & tNoInv _
                    & "', [NoInvE] = '" & To_English(tNoInv) _
                    & "', [Total] = " & Val(Total.Text) _
                    & ", [SolNet] = " & Val(SolNet.Text) _
                    & ", [SolH] = " & Val(SolH.Text) _
                    & ", [MVAT] = " & MVAT _
                    & ", [Discount] = " & Val(Discount.Text) _
                    & ", [Money] = '" & SqlText(SMoney.Text) _
                    & "', [RMoney] = '" & SqlText(RMoney.Text) _
                    & "', [SolM] = " & Val(SolM.Text) _
                    & ", [NumCode] = " & NumCode _
                    & ", [Code] = '" & SqlText(SCode.Text) _
                    & "', [Name] = '" & SqlText(SName.Text) _
                    & "', [NCustomer] = " & NCustomer _
                    & ", [CCode] = '" & SqlText(CCode.Text) _
                    & "', [Customer] = '" & SqlText(Customer.Text) _
                    & "', [TSale] = '" & SqlText(TSale.Text) _
                    & "', [TSaleE] = '" & SqlText(To_English(TSale.Text)) _
                    & "', [TPay] = '" & SqlText(TPay.Text) _
                    & "', [TPayE] = '" & SqlText(To_English(TPay.Text)) _
                    & "', [Note] = '" & SqlText(Note.Text) _
                    & "', [SalesMan] = '" & SqlText(SalesMan.Text) _
                    & "', [Audit] = " & Change_To_String(Audit.Checked) _
                    & ", [SP] = " & Change_To_String(SP.Checked) _
                    & ", [UserName] = '" & SqlText(Users_UserName) _
                    & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & T_NumRec)

                End With
                ' The database work is wrapped by Open_Net before the reads and Close_Net here,
                ' before the invoice form opens.
                Close_Net()
                Me.Cursor = Cursors.Default
                FR = New FrmSN1
                ' Users_Check(10) decides whether the invoice form opens modeless (Show) or modal
                ' (ShowDialog).
                If Users_Check(10) = True Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim VV As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            ' As in CmdNew_Click, the flags sum to the Yes/No/Cancel set. Cancel keeps the form
            ' open and No closes it without saving.
            VV = MsgBox("هل تريد حفظ البطاقة قبل الإغلاق ؟", vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If VV = vbCancel Then Exit Sub
            ' Ok is set True before the optional save, so the form closes unless the save clears
            ' it.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If VV = vbYes Then S_Save(False)
            Me.Cursor = Cursors.Default
            If Ok = True Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmSN5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim Columns, RowIndex, Rows, ColumnsCount As Integer
        ' The F9, F10 and F12 keys focus a button and send Enter, so the button's own Click
        ' handler runs with its Enabled check.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : System.Windows.Forms.SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : System.Windows.Forms.SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' The F11 search starts one column right of the current cell. After the first row,
            ' Columns is reset to 0, so later rows are searched from the left. Hidden columns are
            ' skipped.
            Columns = DG.CurrentCell.ColumnIndex + 1
            RowIndex = DG.CurrentRow.Index
            Rows = DG.RowCount - 1
            ColumnsCount = DG.ColumnCount - 1
            For i As Integer = RowIndex To Rows Step 1
                For j As Integer = Columns To ColumnsCount Step 1
                    If DG.Columns(j).Visible = False Then Continue For
                    ' InStr returns the 1-based position of SFind, or 0 when it is absent.
                    ' Assigning that to the Boolean Ok turns any position other than 0 into True.
                    Ok = InStr(DG.Rows(i).Cells(j).FormattedValue, SFind)
                    If Ok = True Then
                        DG.CurrentCell = DG.Rows(i).Cells(j)
                        DG.Rows(i).Cells(j).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next j
                Columns = 0
            Next i
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : System.Windows.Forms.SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSN5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        Read_Money(SMoney, LRMoney, LSolM)
        ' T_NumRec carries the number of the card to show, and it is copied into NumRec before
        ' Fill_Card loads it.
        NumRec = T_NumRec
        Read_TSale(TSale)
        Read_Text(SalesMan, "Stock_F", "SalesMan")
        SFind = ""
        Call Auto_Size()

        Call Fill_Card(True)

    End Sub

    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' A local DataSet shadows the form's DS, so this lookup leaves the shared report and
            ' invoice data untouched.
            Dim DS As New DataSet
            Dim OleDb1 As New OleDbDataAdapter
            Dim Sql1 As New SqlDataAdapter
            If DatabaseType = True Then
                Sql1 = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                Sql1.SelectCommand.Parameters.AddWithValue("@Code", SCode.Text)
                Sql1.Fill(DS, "ACC_A")
                Sql1.Dispose()
            Else 'Access
                OleDb1 = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                OleDb1.SelectCommand.Parameters.AddWithValue("@Code", SCode.Text)
                OleDb1.Fill(DS, "ACC_A")
                OleDb1.Dispose()
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                ' Setting SName fires SName_TextChanged, but that handler only searches when SCode
                ' is empty, so the two handlers do not loop.
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
                TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
            Else
                ' An unknown or empty code clears the name and sets NumCode to 0, so no stale
                ' account number remains.
                SName.Text = "" : NumCode = 0
            End If
            DS.Clear()
        Else
            SName.Text = "" : NumCode = 0
        End If
    End Sub

    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The name is only looked up while no code is entered. Writing SCode below re-runs
        ' SCode_TextChanged, which fills the name and the sale and pay terms from the same
        ' account.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            Dim OleDb1 As New OleDbDataAdapter
            Dim Sql1 As New SqlDataAdapter
            If DatabaseType = True Then
                Sql1 = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                Sql1.SelectCommand.Parameters.AddWithValue("@Name", SName.Text)
                Sql1.Fill(DS, "ACC_A")
                Sql1.Dispose()
            Else 'Access
                OleDb1 = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                OleDb1.SelectCommand.Parameters.AddWithValue("@Name", SName.Text)
                OleDb1.Fill(DS, "ACC_A")
                OleDb1.Dispose()
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                ' When no account matches the name, only NumCode is reset and the typed name
                ' stays.
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub

End Class
