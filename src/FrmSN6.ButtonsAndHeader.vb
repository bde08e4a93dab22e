' Handles the buttons, shortcut keys and header fields of an invoice form that reads either SQL
' Server or Access, chosen by DatabaseType. The account boxes (ACC_A) and customer boxes (ACC_B)
' look each other up and set NumCode and NCustomer, which printing later uses to fetch those rows.
' Discount, SolH and SolD recompute totals through SumNumbers, and dano holds them back while the
' card loads. Printing writes SolNet out in words into a Save row, fills the form-level DS with
' that row and the invoice's records, and passes DS to the report. The grid editors Text1 and
' ACombo1 commit their value with PSetCellValue and then move the grid cursor.
Imports System.Data.OleDb
Partial Public Class FrmSN6
    Inherits System.Windows.Forms.Form

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' With On Error Resume Next a failing statement is skipped and the next one runs, so the
        ' print goes ahead with whatever text was built up to that point.
        On Error Resume Next
        Dim Numbers As String, a As String, Number2 As String
        ' a holds SolNet, the net amount kept by SolH_TextChanged. It is split at the decimal
        ' point below.
        Numbers = "" : Number2 = "" : a = SolNet
        ' The ACC_Y row whose Money matches the selected currency supplies the unit word Money,
        ' the sub-unit word PMoney and the SolO factor.
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", SMoney.Text)
            AAdapt.Fill(DS, "ACC_Y")
        End If
        ' Example: with a = "225.75" and SolO = 100, Numbers becomes "225" and the fraction ".75"
        ' gives 0.75 * 100 = 75. Each part goes through NumberToArWord with its own unit word, and
        ' the two are joined by ", ".
        If a.Contains(".") Then
            Numbers = a.Substring(0, a.IndexOf("."))
            Number2 = Val(a.Substring(a.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Numbers = NumberToArWord(Val(Numbers), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            Number2 = NumberToArWord(Val(Number2), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            Numbers = Numbers & ", " & Number2
        Else
            Numbers = SolNet
            Numbers = NumberToArWord(Val(Numbers), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
        End If
        ' DS.Clear drops the ACC_Y rows so they do not reach the report. The insert then writes
        ' one Save row whose Text01 carries the words, with both dates set to today in S_Date
        ' format.
        Data_Delete("Save", "")
        DS.Clear()
        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], [Group], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & Numbers & "', '', '', '', '', '', '', '', '', ''")
        If DatabaseType = True Then
            ' Each table lands in DS under its own name, keyed by the ids the header set: NumCode
            ' from the account box, NCustomer from the customer box and NumRec for the current
            ' record. Save is read back whole.
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM ACC_A Where [Number] = " & NumCode, GSQLConnection)
            Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NCustomer, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM Stock_L_M Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_L_M")
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Save]", GSQLConnection)
            Adapt.Fill(DS, "Save")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Number] = " & NumCode, AccessConnection)
            AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NCustomer, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
            AAdapt = New OleDbDataAdapter("SELECT * FROM Stock_L_M Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_L_M")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Save]", AccessConnection)
            AAdapt.Fill(DS, "Save")
        End If
        ' DS is cleared after printing so the next fill starts from empty tables.
        ClassReport.Print_Crystal(DS, 60, True) : DS.Clear()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is set True before the optional save and read after it. When no save is attempted,
        ' the new-record step still runs.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' vbOKCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set, so the
            ' reply is vbYes, vbNo or vbCancel. T_NumRec is reused to hold that reply.
            T_NumRec = MsgBox("هل تريد حفظ الفاتورة قبل إنشاء فاتورة جديدة ؟", vbOKCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            ' On No nothing is saved, and the form still moves to a new record.
            If T_NumRec = vbYes Then S_Save(False)
        End If
        ' This is a single-line If, so every statement after Then, up to focusing NumInv, runs
        ' only while Ok is still True.
        If Ok = True Then New_Edit(13) = True : NumRec = 0 : Fill_Card(Not Users_Check(24)) : NumInv.Focus()
        ' Every path except Cancel reaches this reset. Cancel leaves before the cursor is changed.
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' The button passes True, while the save prompts in CmdNew and CmdExit pass False.
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim ff As New FrmQN1
        ' T_NumRec carries NumQ to FrmQN1, just as this form's Load reads NumRec from T_NumRec.
        ' Users_Check(10) picks a modeless Show over a modal ShowDialog.
        T_NumRec = NumQ : New_Edit(10) = Users_CheckL(22) : If Users_Check(10) = True Then ff.Show(Me) Else ff.ShowDialog(Me)
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim response As Integer
        ' The save prompt appears only when CmdSave is enabled and Users_Check(3) is set.
        ' Otherwise the form closes at once.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            response = MsgBox("هل تريد حفظ الفاتورة قبل الإغلاق ؟", vbOKCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If response = vbCancel Then Exit Sub
            ' A No reply closes without saving. A Yes reply closes only if Ok is still True after
            ' S_Save.
            Ok = True : Me.Cursor = Cursors.WaitCursor : If response = vbYes Then S_Save(False)
            Me.Cursor = Cursors.Default : If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmSN6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim a As Integer, b As Integer, c As Integer, d As Integer
        ' F10 and F9 focus the enabled button and send Enter, so that button's own Click handler
        ' runs as if it were pressed.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then CmdSave.Focus() : SendKeys.Send("{Enter}") : Exit Sub
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then CmdNew.Focus() : SendKeys.Send("{Enter}") : Exit Sub
        ' F11 finds the next cell whose formatted text contains SFind, starting just right of the
        ' current cell.
        If e.KeyCode = Keys.F11 And SFind <> "" Then
            ' Example: from row 2, column 3, the scan starts at column 4 of row 2. Later rows
            ' start from column 0 because a is reset after each row. Hidden columns are passed
            ' over.
            a = DG1.CurrentCell.ColumnIndex + 1
            For b = DG1.CurrentRow.Index To DG1.RowCount - 1
                For a = a To DG1.ColumnCount - 1
                    If DG1.Columns(a).Visible = False Then Continue For
                    Ok = InStr(DG1.Rows(b).Cells(a).FormattedValue, SFind) <> 0
                    If Ok Then DG1.CurrentCell = DG1.Rows(b).Cells(a) : DG1.Rows(b).Cells(a).Selected = True : DG1.Focus() : Exit Sub
                Next
                a = 0
            Next
            ' The search does not wrap to the top. When nothing matches, the current cell stays
            ' where it was.
            Exit Sub
        End If
        If e.KeyCode = Keys.F12 Then CmdExit.Focus() : SendKeys.Send("{Enter}")
    End Sub
    Private Sub FrmSN6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' dano False makes the Discount, SolH and SolD handlers return early while the card is
        ' filled. The money lists are read first because Money_SelectedIndexChanged mirrors
        ' SMoney's index into LRMoney and LSolM.
        dano = False : Read_Text(SalesMan, "Stock_L", "SalesMan") : Read_Money(SMoney, LRMoney, LSolM)
        ' NumRec comes from T_NumRec, which the opening form sets. SFind is cleared, so F11 does
        ' nothing until a search text is set.
        NumRec = T_NumRec : SFind = "" : Auto_Size() : Fill_Card(True)
    End Sub
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        ' This parses as (SCode.Text = "") = False, which means the box is not empty.
        If SCode.Text = "" = False Then
            ' The local DS and adapters shadow the form-level ones, so a lookup cannot disturb the
            ' DataSet that printing fills.
            Dim DS As New DataSet, Adapt As New SqlClient.SqlDataAdapter, AAdapt As New OleDbDataAdapter
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", SCode.Text)
                Adapt.Fill(DS, "ACC_A") : Adapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", SCode.Text)
                AAdapt.Fill(DS, "ACC_A") : AAdapt.Dispose()
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' NumCode is the account id that printing uses to fetch ACC_A. When there is no
                ' match it is 0, which SName_KeyDown tests before opening the picker on Enter.
                NumCode = DS.Tables("ACC_A").Rows(0)("Number").ToString
                ' Setting SName fires SName_TextChanged, which does nothing here because SCode is
                ' not empty.
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SName.Text = "" : NumCode = 0
            End If : DS.Clear()
        Else
            SName.Text = "" : NumCode = 0
        End If
    End Sub
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' A reverse lookup by name runs only while the code box is empty. Writing SCode then fires
        ' SCode_TextChanged, which reloads the name from the same row.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet, Adapt As New SqlClient.SqlDataAdapter, AAdapt As New OleDbDataAdapter
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Name", SName.Text)
                Adapt.Fill(DS, "ACC_A") : Adapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", SName.Text)
                AAdapt.Fill(DS, "ACC_A") : AAdapt.Dispose()
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)("Number").ToString : SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                NumCode = 0
            End If : DS.Clear()
        End If
    End Sub
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text = "" = False Then
            Dim DS As New DataSet, Adapt As New SqlClient.SqlDataAdapter, AAdapt As New OleDbDataAdapter
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] = @Code", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", CCode.Text)
                Adapt.Fill(DS, "ACC_B") : Adapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", CCode.Text)
                AAdapt.Fill(DS, "ACC_B") : AAdapt.Dispose()
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' NCustomer works like NumCode but for ACC_B, and printing uses it to fetch the
                ' customer row.
                NCustomer = DS.Tables("ACC_B").Rows(0)("Number").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                Customer.Text = "" : NCustomer = 0
            End If : DS.Clear()
        Else
            Customer.Text = "" : NCustomer = 0
        End If
    End Sub
    Private Sub Customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' This mirrors SName_TextChanged: a name match fills CCode, which sends control back
        ' through CCode_TextChanged.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet, Adapt As New SqlClient.SqlDataAdapter, AAdapt As New OleDbDataAdapter
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_B] Where [Name] = @Name", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Name", Customer.Text)
                Adapt.Fill(DS, "ACC_B") : Adapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Name] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", Customer.Text)
                AAdapt.Fill(DS, "ACC_B") : AAdapt.Dispose()
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("Number").ToString : CCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = 0
            End If : DS.Clear()
        End If
    End Sub
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' Changing the selection reruns Garsarex, resizes the grid and recomputes both sum groups,
        ' in that order.
        Garsarex() : DG_Size(1) : SumNumbers(1, True) : SumNumbers(2, False)
    End Sub
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the rate shown before the change. It must be read here because SolM.Text is
        ' overwritten two lines below.
        MSolM = Val(SolM.Text)
        ' LRMoney and LSolM are kept parallel to SMoney, so the same index selects the matching
        ' entries.
        LRMoney.SelectedIndex = SMoney.SelectedIndex : LSolM.SelectedIndex = SMoney.SelectedIndex
        ' Setting SolM fires SolM_TextChanged, which recomputes sum group 2 with the new rate.
        SolM.Text = LSolM.Text : RMoney.Text = LRMoney.Text
    End Sub
    Private Sub Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        If dano = False Then Exit Sub
        ' Example: Total 250 with Discount 10 gives SolH = 25, rounded to Users_Digits places.
        ' Writing SolH then runs SolH_TextChanged.
        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, CInt(Users_Digits))
    End Sub
    Private Sub SolH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolH.TextChanged
        ' This handler is skipped while dano is False, so loading a card does not recompute
        ' SolNet.
        If dano = False Then Exit Sub
        ' SolNet is Total minus SolH; 250 - 25 gives 225. It is the amount the print spells out.
        SolNet = Math.Round((Val(Total.Text) - Val(SolH.Text)), CInt(Users_Digits)) : SumNumbers(1, False) : SumNumbers(2, False)
    End Sub
    Private Sub SolD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolD.TextChanged
        If dano = False Then Exit Sub
        ' SolD recomputes both sum groups without touching SolNet.
        SumNumbers(1, False) : SumNumbers(2, False)
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Unlike the other amount boxes, SolM has no dano check, so it also recomputes during
        ' load.
        SumNumbers(2, False)
    End Sub
    Private Sub NumInv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NumInv.KeyDown, SolM.KeyDown, RMoney.KeyDown, SMoney.KeyDown, NoInv.KeyDown, Discount.KeyDown, SolH.KeyDown, SolD.KeyDown, SalesMan.KeyDown
        ' A single handler shared by the header fields turns Enter into Tab, moving focus to the
        ' next control.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then : SendKeys.Send("{TAB}") : Exit Sub : End If
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            ' F4 opens the FrmAL1 picker seeded through tCode and tName. On OK or Yes, column 1 of
            ' the chosen row is written into SCode, which runs the code lookup.
            Dim FAL As New FrmAL1 : tCode = SCode.Text : tName = SName.Text : i = FAL.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then SCode.Text = FAL.DG.Item(1, FAL.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only after a successful lookup. While NumCode is 0, Enter opens the
        ' picker instead.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then : SendKeys.Send("{TAB}") : Exit Sub : End If
        If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) = True Then
            Dim FAL As New FrmAL1
            tCode = SCode.Text : tName = SName.Text : i = FAL.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then SCode.Text = FAL.DG.Item(1, FAL.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then : SendKeys.Send("{TAB}") : Exit Sub : End If
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            ' This is the customer version of the picker: FrmAL5, with CCode and Customer as the
            ' seeds.
            Dim FAL As New FrmAL5 : tCode = CCode.Text : tName = Customer.Text : i = FAL.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then CCode.Text = FAL.DG.Item(1, FAL.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        ' Enter moves on only when NCustomer is set. Otherwise it falls through to open the
        ' customer picker.
        If e.KeyCode = Keys.Enter And NCustomer <> 0 Then : SendKeys.Send("{TAB}") : Exit Sub : End If
        If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NCustomer = 0)) And Users_CheckL(1) = True Then
            Dim FAL As New FrmAL5 : tCode = CCode.Text : tName = Customer.Text : i = FAL.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then CCode.Text = FAL.DG.Item(1, FAL.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Key 13 is Enter. It first writes the editor's value into the cell at LastCol and
            ' LastRow, then moves right.
            Case 13
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                ' Example: with 5 columns and the cursor on column 2, if column 3 is hidden and
                ' column 4 is visible, the cursor lands on 4. If both are hidden, i stops at 4 and
                ' the fallback below applies.
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < (DG1.ColumnCount - 1)
                        i = i + 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i) : Exit Do
                        End If
                    Loop
                    ' When the scan finds no visible column to the right, the cursor goes to column 0
                    ' of the next row.
                    If i = DG1.ColumnCount - 1 And DG1.Columns.Item(i).Visible = False Then
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    ' From the last column the cursor drops to column 0 of the next row, except on
                    ' the last row.
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed value is not
                ' written.
                bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            Case Keys.Up
                ' Up and Down commit the value first, then send the arrow key to the grid to
                ' change rows.
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                ' This is the same Enter movement as Text1_KeyDown, applied to the combo editor.
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < (DG1.ColumnCount - 1)
                        i = i + 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i) : Exit Do
                        End If
                    Loop
                    If i = DG1.ColumnCount - 1 And DG1.Columns.Item(i).Visible = False Then
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                ' Escape closes the combo without committing, just as it does for Text1.
                bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub
End Class
