' Handlers for the toolbar buttons and keyboard shortcuts of an invoice form built around the DG1
' line grid. They delete, search, import and export lines, and they batch-edit prices, quantities
' and discounts. Every edit is followed by SumNumbers(1, False) and SumNumbers(2, False) so the
' form totals match the grid. Saving and loading go through S_Save and Fill_Card. Printing and the
' installment or transfer dialogs read the database through either a SQL Server or an OleDb
' adapter, chosen by DatabaseType. Values reach child forms through shared variables such as
' T_NumRec, tSolM and tNoInv, which are set just before each dialog opens.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for confirmation and then removes only the current row. After that it recomputes both
    ''' totals, so the footer figures drop that line.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Searches forward from the cell to the right of the current one. It scans the rest of that
    ''' row and then every later row from column 0, and it stops at the first visible cell whose
    ''' formatted text contains the search text. It does not wrap back to the top of the grid.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' The previous search text is offered as the default and stored back in SFind, so the F11
        ' shortcut can repeat the search without asking again.
        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind <> "" Then
            Dim SelC As Integer = DG1.CurrentCell.ColumnIndex + 1
            For J As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For I As Integer = SelC To DG1.ColumnCount - 1
                    ' Hidden columns are skipped by jumping to the Next, so only text the user can
                    ' see can match.
                    If DG1.Columns(I).Visible = False Then GoTo Its1
                    Ok = InStr((DG1.Rows(J).Cells(I).FormattedValue), SFind) <> 0
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(J).Cells(I)
                        DG1.Focus()
                        Exit Sub
                    End If
Its1:
                Next I
                ' After the first row, the scan of each row starts from column 0.
                SelC = 0
                Application.DoEvents()
            Next J
        End If
    End Sub
    ''' <summary>
    ''' Converts every line from the old currency rate in MSolM to the new rate typed in SolM. The
    ''' new unit price is MSolM * price / new rate. The line total is quantity * price less the
    ''' column 10 percentage, and column 14 is that percentage (column 11) of the total. For
    ''' example, with an old rate of 1 and a new rate of 2, a price of 100 becomes 50. A quantity of
    ''' 3 gives 150, a 10% discount gives 135, and 5% in column 11 gives 6.75.
    ''' </summary>
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If MsgBox("هل أنت متأكد من التغيير ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    .Item(12, I).Value = Math.Round(MSolM * Val(.Item(12, I).Value) / Val(SolM.Text), Users_Digits)
                    .Item(13, I).Value = Math.Round(Val(.Item(8, I).Value) * Val(.Item(12, I).Value), Users_Digits)
                    .Item(13, I).Value = Math.Round(Val(.Item(13, I).Value) - (Val(.Item(13, I).Value) * Val(.Item(10, I).Value)) / 100, Users_Digits)
                    .Item(14, I).Value = Math.Round(Val(.Item(13, I).Value) * Val(.Item(11, I).Value) / 100, Users_Digits)
                Next I
            End With
            ' The new rate becomes the base for the next conversion, so converting twice in a row
            ' does not apply the ratio again.
            MSolM = Val(SolM.Text)
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    ''' <summary>
    ''' Multiplies every nonzero quantity in column 8 by a factor the user enters. A blank or
    ''' non-numeric answer evaluates to 0 and cancels the whole action.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            j = Val(InputBox("... أدخل العدد الذي تريد ضربه بالكميات", STitle, "1"))
            If j = 0 Then Exit Sub
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    If Val(.Item(8, I).Value) = 0 Then Continue For
                    .Item(8, I).Value = Val(.Item(8, I).Value) * j
                    ' When a line has a price, its total and column 14 are recomputed from the new
                    ' quantity. Otherwise the price is derived from the existing total instead.
                    ' For example, a quantity of 2 times a factor of 3 gives 6, and with price 0
                    ' and total 120 the price becomes 20.
                    If Val(.Item(12, I).Value) <> 0 Then
                        .Item(13, I).Value = Val(.Item(8, I).Value) * Val(.Item(12, I).Value)
                        .Item(13, I).Value = Math.Round(Val(.Item(13, I).Value) - (Val(.Item(13, I).Value) * Val(.Item(10, I).Value)) / 100, Users_Digits)
                        .Item(14, I).Value = Math.Round(Val(.Item(13, I).Value) * Val(.Item(11, I).Value) / 100, Users_Digits)
                    Else
                        If Val(.Item(8, I).Value) <> 0 Then
                            .Item(12, I).Value = Math.Round(Val(.Item(13, I).Value) / Val(.Item(8, I).Value), Users_Digits)
                        End If
                    End If
                    ' For the two sales invoice types, and only when user option 19 is on,
                    ' Add_Free_Item runs for each processed line.
                    If Users_Check(19) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية") Then
                        Add_Free_Item(NumRec, DG1, SCode.Text)
                    End If
                Next I
            End With
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    ''' <summary>
    ''' Reduces every unit price by the percentage typed in Discount. Each line total is then
    ''' rebuilt as quantity * new price less the column 10 percentage, and column 14 is recomputed
    ''' from column 11. For example, a 5% discount turns a price of 200 into 190.
    ''' </summary>
    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox("هل أنت متأكد من التغيير ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    .Item(12, I).Value = Math.Round(Val(.Item(12, I).Value) - Val(.Item(12, I).Value) * Val(Discount.Text) / 100, Users_Digits)
                    .Item(13, I).Value = Val(.Item(8, I).Value) * Val(.Item(12, I).Value)
                    .Item(13, I).Value = Math.Round(Val(.Item(13, I).Value) - (Val(.Item(13, I).Value) * Val(.Item(10, I).Value)) / 100, Users_Digits)
                    .Item(14, I).Value = Math.Round(Val(.Item(13, I).Value) * Val(.Item(11, I).Value / 100), Users_Digits)
                Next I
                ' Discount and SolH are reset to 0 after the prices absorb the discount, so the
                ' same percentage is not counted again in the totals.
                Discount.Text = 0 : SolH.Text = 0
            End With
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    ''' <summary>
    ''' Inserts the rows chosen in FrmExcel after the current grid row, or at the top when the grid
    ''' is empty. It proceeds only if that dialog returns Yes.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim FrmExcel As New FrmExcel
        If FrmExcel.ShowDialog(Me) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        If DG1.RowCount = 0 Then I = 0 Else I = DG1.CurrentRow.Index
        For K As Integer = 0 To FrmExcel.DG.RowCount - 1
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
            Else
                I += 1
                DG1.Rows.Insert(I)
            End If
            ' J counts source columns. The source columns are mapped in order onto the visible
            ' grid columns only, so hidden columns receive nothing.
            J = 0
            For C As Integer = 0 To DG1.ColumnCount - 1
                If DG1.Columns(C).Visible = False Then Continue For
                DG1.Item(C, I).Value = FrmExcel.DG.Item(J, K).Value.ToString
                J += 1
            Next C
            Application.DoEvents()
        Next K
        SumNumbers(1, False)
        SumNumbers(2, False)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click

        ' FilterIndex 1 selects .xlsx and 2 selects .xls. That index is passed on to
        ' Create_Excel_File so it knows which format to write.
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        ' The file name is cleared before the dialog opens, so cancelling leaves it empty and the
        ' export below is skipped.
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()

        Me.Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG1, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' T_NumRec = 5 tells FrmFixed which setting to edit. The fields are reloaded only when the
        ' dialog sets PassGo.
        T_NumRec = 5 : FrmFixed.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size(1)
            ' Only the first 18 columns take their headers from Caption2_List, in the same order.
            For I As Integer = 0 To 17
                DG1.Columns.Item(I).HeaderText = Caption2_List.Items(I)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds the net amount in words, stores it in the Save table and prints report 54. It needs
    ''' an ACC_Y row for the currency in SMoney, which supplies the main currency name (Money), the
    ''' fractional unit name (PMoney) and the subunit multiplier (SolO).
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim STx, Stx1 As String : STx = "" : Stx1 = ""

        If DatabaseType Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", SMoney.Text)
            AAdapt.Fill(DS, "ACC_Y")
        End If


        ' The digits before the point are spelled out with the main currency name. The fraction is
        ' multiplied by SolO and spelled out with the fractional unit name. For example, with
        ' SolNet = "12.5" and SolO = 100, the result is the words for 12 and then the words for
        ' 50.
        If SolNet.Text.Contains(".") Then
            STx = SolNet.Text.Substring(0, SolNet.Text.IndexOf("."))
            Stx1 = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            STx = NumberToArWord(Val(STx), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            Stx1 = NumberToArWord(Val(Stx1), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            STx = STx & ", " & Stx1
        Else
            STx = Val(SolNet.Text)
            STx = NumberToArWord(Val(STx), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
        End If

        ' The Save table is emptied before one row is inserted. The report then reads exactly one
        ' row, with today's date in both date fields and the amount in words in Text01.
        Data_Delete("Save", "")
        ' DS is cleared before the report tables are loaded, so the ACC_Y row read above is not
        ' passed to the report.
        DS.Clear()
        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], [Group], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", _
                    "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & STx.Replace("'", "''") & "', '', '', '', '', '', '', '', '', ''")
        If DatabaseType Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM ACC_A Where [Number] = " & NumCode, GSQLConnection)
            Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NCustomer, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F_G")
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Save]", GSQLConnection)
            Adapt.Fill(DS, "Save")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_A Where [Number] = " & NumCode, AccessConnection)
            AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NCustomer, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F_G")
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", AccessConnection)
            AAdapt.Fill(DS, "Save")
        End If

        ' The dataset passed to the report holds the account (NumCode), the customer (NCustomer),
        ' this invoice's Stock_F_G rows (NumRec) and the single Save row.
        Print_Crystal(DS, 54, True)
        DS.Clear()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so the new invoice opens unless the optional save clears it.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec is reused here to hold the Yes/No/Cancel answer. Cancel leaves the current
            ' invoice untouched.
            T_NumRec = MsgBox("هل تريد حفظ الفاتورة قبل إنشاء فاتورة جديدة ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save(False)
        End If
        If Ok Then
            ' NumRec = 0 marks a new invoice before Fill_Card clears the form.
            New_Edit(9) = True : NumRec = 0 : Fill_Card(Not Users_Check(24)) : NumInv.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmQN1 As New FrmQN1
        ' NumQ is handed to FrmQN1 through T_NumRec. User option 10 decides whether that form
        ' opens modeless or modal.
        T_NumRec = NumQ : New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then FrmQN1.Show(Me) Else FrmQN1.ShowDialog(Me)
    End Sub
    Private Sub CmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExp.Click
        Dim FrmSE1 As New FrmSE1
        ' The current SolOther value goes into tSolM for FrmSE1. Whatever FrmSE1 leaves in tSolM
        ' is written back after it closes.
        T_NumRec = NumRec : tSolM = Val(SolOther.Text)
        FrmSE1.ShowDialog(Me)
        SolOther.Text = tSolM
    End Sub
    Private Sub CmdPart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPart.Click
        On Error Resume Next
        Ok = True
        ' Unsaved changes are saved first. The payment dialog opens only if that save left Ok
        ' True.
        If CmdSave.Enabled Then S_Save(False)
        If Not Ok Then Exit Sub
        Ok = False : T_NumRec = NumRec : tNoInv = NoInv.Text
        ' The payment type picks the installment or transfer dialog. Any other type leaves Ok
        ' False, so nothing more happens.
        If TPay.Text = "تقسيط" Then
            Dim FrmSP1 As New FrmSP1
            FrmSP1.ShowDialog(Me)
            Ok = FrmSP1.IsSave
        ElseIf TPay.Text = "حوالة" Then
            Dim FrmSP2 As New FrmSP2
            FrmSP2.ShowDialog(Me)
            Ok = FrmSP2.IsSave
        End If
        If Not Ok Then Exit Sub
        ' After a confirmed payment dialog, the stored SolD and SolPay values for this invoice are
        ' reloaded so the form shows what the dialog saved.
        Majed() : Ref(2)
        If DatabaseType Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F") : Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F") : AAdapt.Dispose()
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            SolD.Text = DS.Tables("Stock_F").Rows(0)("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0)("SolPay").ToString
        End If
        DS.Clear()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim I As Integer
        ' The save prompt appears only when there are unsaved changes and user option 3 is on.
        ' Cancel keeps the form open, and a failed save (Ok False) keeps it open too.
        If CmdSave.Enabled And Users_Check(3) Then
            I = MsgBox("هل تريد حفظ الفاتورة قبل الإغلاق ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If I = MsgBoxResult.Cancel Then Exit Sub
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If I = MsgBoxResult.Yes Then S_Save(False)
            Me.Cursor = Cursors.Default : If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmSN1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10, F9 and F12 focus the matching button and send Enter, so the shortcut runs the same
        ' handler as a click. F10 and F9 work only while that button is enabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            If DG1.CurrentCell Is Nothing Then Exit Sub
            Dim SelC As Integer = DG1.CurrentCell.ColumnIndex + 1
            For J As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For I As Integer = SelC To DG1.ColumnCount - 1
                    If DG1.Columns(I).Visible = False Then GoTo Its1
                    Ok = InStr((DG1.Rows(J).Cells(I).FormattedValue), SFind) <> 0
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(J).Cells(I)
                        DG1.Focus()
                        Exit Sub
                    End If
Its1:
                Next I
                SelC = 0
            Next J
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmSN1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        ' The invoice types offered depend on user permissions 61, 51 and 71. An empty first entry
        ' is always added.
        NoInv.Items.Clear() : NoInv.Items.Add("")
        If Users_CheckL(61) Then NoInv.Items.Add("مبيعات")
        If Users_CheckL(61) Then NoInv.Items.Add("مر.مبيعات")
        If Users_CheckL(61) Then NoInv.Items.Add("مبيعات نقدية")
        If Users_CheckL(61) Then NoInv.Items.Add("مر.مبيعات نقدية")
        If Users_CheckL(51) Then NoInv.Items.Add("مشتريات")
        If Users_CheckL(51) Then NoInv.Items.Add("مر.مشتريات")
        If Users_CheckL(71) Then NoInv.Items.Add("إخراج")
        If Users_CheckL(71) Then NoInv.Items.Add("إدخال")
        If Users_CheckL(71) Then NoInv.Items.Add("إخراج أمانات")
        If Users_CheckL(71) Then NoInv.Items.Add("إدخال أمانات")
        ' NumRec comes from T_NumRec, which the caller sets before opening the form. Saso stays
        ' True while the first Fill_Card runs and is reset afterward.
        Read_Money(SMoney, LRMoney, LSolM) : NumRec = T_NumRec : Saso = True
        Read_TSale(TSale) : Read_Text(SalesMan, "Stock_F", "SalesMan") : SFind = ""
        Auto_Size() : Fill_Card(True) : Saso = False
    End Sub
    ''' <summary>
    ''' Looks up the account whose Code matches the typed text. On a match it fills NumCode, the
    ''' name, TSale and TPay. When there is no match, or the text is empty, it clears the name and
    ''' sets NumCode to 0.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' A local DataSet and local adapters are used here, so this lookup does not touch the
            ' form's shared DS or adapters.
            Dim DS1 As New DataSet, Adapt As New SqlClient.SqlDataAdapter, AAdapt As New OleDbDataAdapter
            If DatabaseType Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", SCode.Text)
                Adapt.Fill(DS1, "ACC_A") : Adapt.Dispose()
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", SCode.Text)
                AAdapt.Fill(DS1, "ACC_A") : AAdapt.Dispose()
            End If
            If DS1.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS1.Tables("ACC_A").Rows(0)("Number").ToString
                SName.Text = DS1.Tables("ACC_A").Rows(0)("Name").ToString
                TSale.Text = DS1.Tables("ACC_A").Rows(0)("TSale").ToString
                TPay.Text = DS1.Tables("ACC_A").Rows(0)("TPay").ToString
            Else
                SName.Text = "" : NumCode = 0
            End If
            DS1.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub
End Class
