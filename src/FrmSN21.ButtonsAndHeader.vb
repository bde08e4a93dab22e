' Runs the invoice form's buttons, keyboard shortcuts, account lookups, discount recalculation and
' one-page receipt printing. New and Exit offer to save first and go on only if S_Save leaves the
' shared Ok flag True. Save stores the invoice, then may ask FrmSE2 for received and change
' amounts that PrintPageHandler reads from tColor and tMensure. The code and name boxes of each
' account look each other up in ACC_A or ACC_B, and each match sets NumCode or NCustomer.
' Discount, SolH and SolM changes cascade into the net value and SumNumbers, but Discount and SolH
' do nothing while dano is False, which Load sets.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    '===================================================================
    '====================================================================
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so a new card is made when no save prompt is shown; S_Save may clear it.
        Ok = True
        ' The prompt only appears while there are unsaved changes (Save enabled) and
        ' Users_Check(0) is set.
        If CmdSave.Enabled And Users_Check(0) = True Then
            '-------------------------------------------------
            T_NumRec = MsgBox("هل تريد حفظ الفاتورة قبل إنشاء فاتورة جديدة ؟", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, STitle)
            ' AbortRetryIgnore (2) Or OkCancel (1) gives style 3, Yes/No/Cancel, so the answer is
            ' 6 for Yes, 7 for No and 2 for Cancel. Cancel leaves before the wait cursor is set.
            If T_NumRec = 2 Then Exit Sub
            '-------------------------------------------------
            Me.Cursor = Cursors.WaitCursor
            '-------------------------------------------------
            If T_NumRec = 6 Then
                ' Only Yes saves; No falls through and discards the edits. Ok is read after the
                ' save, so a save that clears it keeps the current card.
                S_Save(False)
            End If
            '--------------------------------------------------
        End If
        If Ok = True Then
            ' New_Edit(18) and NumRec are reset before Fill_Card so the card is filled as a new
            ' record, not one loaded by number.
            New_Edit(18) = True
            NumRec = Nothing
            '--------------------------------------------------------------------------------
            Call Fill_Card(Not Users_Check(24))
            '--------------------------------------------------------------------------------
            BBarCode.Focus()
        End If

        ' Reached on every path except Cancel, so the wait cursor set above is always cleared.
        Me.Cursor = Cursors.Default
        '--------------------------------------------------
    End Sub
    ''' <summary>
    ''' Prints the whole receipt on a single page, top to bottom, using the shared variable i as the
    ''' running y position.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim F As New StringFormat
        F.Alignment = StringAlignment.Center
        F.LineAlignment = StringAlignment.Center
        F.Trimming = StringTrimming.EllipsisCharacter
        ' With right-to-left text, Near alignment at a point runs the text leftward from x, so
        ' Near lines below are given the right margin edge as x and Far lines the left edge.
        F.FormatFlags = StringFormatFlags.DirectionRightToLeft
        F.Alignment = StringAlignment.Center


        ' The three title lines are centred on the middle of the margin area, 20 units apart.
        e.Graphics.DrawString(Users_Title1, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width / 2), 30, F)
        e.Graphics.DrawString(Users_Title2, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width / 2), 50, F)
        e.Graphics.DrawString(Users_Title3, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width / 2), 70, F)
        F.Alignment = StringAlignment.Near
        '=============================================================================================================

        e.Graphics.DrawString("رقم الطلب : " & NumInv.Text, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width), 90, F)

        ' The header row is four boxed cells from the left margin: offsets 0, 65, 130 and 175 with
        ' widths 65, 65, 45 and 165, 340 units in all. The item name ends up rightmost, as an RTL
        ' table needs. Each DrawRectangle is paired with a DrawString in the same rectangle.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left, 110, 65, DG1.ColumnHeadersHeight))
        F.Alignment = StringAlignment.Center
        e.Graphics.DrawString("السعر الإجمالي", DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, New RectangleF(e.MarginBounds.Left, 110, 65, DG1.ColumnHeadersHeight), F)

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left + 65, 110, 65, DG1.ColumnHeadersHeight))
        F.Alignment = StringAlignment.Center
        e.Graphics.DrawString("السعر الإفرادي", DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, New RectangleF(e.MarginBounds.Left + 65, 110, 65, DG1.ColumnHeadersHeight), F)


        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left + 130, 110, 45, DG1.ColumnHeadersHeight))
        F.Alignment = StringAlignment.Center
        e.Graphics.DrawString("العدد", DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, New RectangleF(e.MarginBounds.Left + 130, 110, 45, DG1.ColumnHeadersHeight), F)


        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left + 175, 110, 165, DG1.ColumnHeadersHeight))
        F.Alignment = StringAlignment.Center
        e.Graphics.DrawString("إسم المادة", DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, New RectangleF(e.MarginBounds.Left + 175, 110, 165, DG1.ColumnHeadersHeight), F)


        ' Item rows start under the header. With a 23-unit header the first row is at y 133 and
        ' the second at 155, since each row adds 22.
        i = DG1.ColumnHeadersHeight + 110
        With DG1
            For j As Integer = 0 To .RowCount - 1
                ' Rows whose column 2 is empty are skipped. In VB an unset (Nothing) value also
                ' equals "", so blank new rows do not print.
                If .Item(2, j).Value <> "" Then
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left, i, 65, 22))
                    F.Alignment = StringAlignment.Near
                    ' Grid columns 13, 12, 8 and 3 fill the four cells in header order. Only the
                    ' count is centred.
                    e.Graphics.DrawString(.Item(13, j).Value, DG1.DefaultCellStyle.Font, Brushes.Black, New RectangleF(e.MarginBounds.Left, i, 65, 22), F)
                    '=========================================================================================================================================
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left + 65, i, 65, 22))
                    F.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(.Item(12, j).Value, DG1.DefaultCellStyle.Font, Brushes.Black, New RectangleF(e.MarginBounds.Left + 65, i, 65, 22), F)
                    '===========================================================================================================================================
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left + 130, i, 45, 22))
                    F.Alignment = StringAlignment.Center
                    e.Graphics.DrawString(.Item(8, j).Value, DG1.DefaultCellStyle.Font, Brushes.Black, New RectangleF(e.MarginBounds.Left + 130, i, 45, 22), F)
                    '=============================================================================================================================================
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left + 175, i, 165, 22))
                    F.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(.Item(3, j).Value, DG1.DefaultCellStyle.Font, Brushes.Black, New RectangleF(e.MarginBounds.Left + 175, i, 165, 22), F)
                    i = i + 22

                End If
            Next
        End With

        ' A 10-unit gap separates the table from the totals.
        i = i + 10
        F.Alignment = StringAlignment.Near


        ' The total is drawn at the right edge. The pen count is drawn at the left edge 20 units
        ' lower, so both lines sit in one 30-unit band.
        gStr = "المجموع : " & Total.Text & " " & RMoney.Text
        e.Graphics.DrawString(gStr, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width), i, F)
        F.Alignment = StringAlignment.Far
        gStr = "عدد الأقلام : " & SumNum.Text
        e.Graphics.DrawString(gStr, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left, i + 20, F)

        i = i + 30
        ' The discount and final-value lines appear only when SolH parses to a nonzero number, and
        ' each adds 30 to i.
        If Val(SolH.Text) <> 0 Then
            gStr = "الحسم : " & SolH.Text
            F.Alignment = StringAlignment.Near
            e.Graphics.DrawString(gStr, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width), i, F)
            '===========================================================
            i = i + 30
            F.Alignment = StringAlignment.Near
            gStr = "القيمة النهائية : " & SolNet.Text & " " & RMoney.Text
            e.Graphics.DrawString(gStr, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width), i, F)
            i = i + 30
        End If

        ' tColor and tMensure hold the amounts that CmdSave_Click took from FrmSE2 just before
        ' Print.
        gStr = "المقبوض : " & tColor
        F.Alignment = StringAlignment.Near
        e.Graphics.DrawString(gStr, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width), i, F)
        i = i + 30


        gStr = "المرتجع : " & tMensure
        F.Alignment = StringAlignment.Near
        e.Graphics.DrawString(gStr, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width), i, F)
        '===========================================================
        i = i + 30
        F.Alignment = StringAlignment.Far
        ' The print time comes from the clock when the page is drawn.
        gStr = Now.ToLongDateString & " " & Now.ToShortTimeString
        e.Graphics.DrawString(gStr, DG1.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, e.MarginBounds.Left, i, F)
        ' No page breaks are produced: every row goes on this one page whatever the item count.
        e.HasMorePages = False

    End Sub
    ''' <summary>
    ''' Any error from the save or from printing jumps to PrintError and is shown as a message, not
    ''' raised.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        On Error GoTo PrintError
        S_Save(True)
        ' Printing is offered only when the save kept Ok True and Users_Check(32) is set.
        If Ok And Users_Check(32) Then
            Dim k As New FrmSE2
            '-----------------------------
            tColor = SolNet.Text
            If k.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' With no printer installed the print is skipped without a message.
                If Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
                    Dim Print_Document As New Printing.PrintDocument
                    tColor = k.SolD.Text
                    tMensure = k.Balance.Text
                    ' The printer is chosen by name from Users_Kind, not from a print dialog.
                    Print_Document.PrinterSettings.PrinterName = Users_Kind
                    AddHandler Print_Document.PrintPage, AddressOf PrintPageHandler
                    Print_Document.Print()
                    ' Print runs PrintPageHandler before it returns, so detaching here stops a
                    ' later print from calling the handler twice.
                    RemoveHandler Print_Document.PrintPage, AddressOf PrintPageHandler
                End If
            End If
            ' The dialog is disposed only after its SolD and Balance texts are read.
            k.Dispose()
            '-------------------------------'-------------------------------'-------------------------------'-------------------------------
        End If
        Exit Sub
PrintError:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

    End Sub
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        ' Errors from opening the form are ignored.
        On Error Resume Next
        Dim k As New FrmQN1
        '----------------------------------------------
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        '-----------------------------------------------
        If Users_Check(10) Then
            ' Users_Check(10) picks a modeless window. Otherwise this form waits until FrmQN1
            ' closes.
            k.Show(Me)
        Else
            k.ShowDialog(Me)
        End If
        '-------------------------------'-------------------------------'-------------------------------'-------------------------------

    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Uses the same Yes/No/Cancel prompt as CmdNew_Click. Without unsaved changes or
        ' Users_Check(3), the form closes at once.
        If CmdSave.Enabled And Users_Check(3) = True Then
            '-------------------------------------------------
            Dim Num As Integer = MsgBox("هل تريد حفظ الفاتورة قبل الإغلاق ؟", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, STitle)
            ' Cancel (2) keeps the form open.
            If Num = 2 Then Exit Sub
            '-------------------------------------------------
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            '-------------------------------------------------
            If Num = 6 Then
                S_Save(False)
            End If
            Me.Cursor = Cursors.Default
            '-------------------------------------------------
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmSN21_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F9 focus the button and send Enter, so they go through the same click handlers
        ' and permission checks, and only work while the button is enabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            '-------------------------------------
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
            '-------------------------------------
            '-------------------------------------
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            '-------------------------------------
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
            '-------------------------------------

        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' The search starts one column right of the current cell and only in the current row.
            ' ColI is then set to 0, so later rows are scanned from column 0. From row 3 column 4
            ' it checks row 3 columns 5 and up, then row 4 from column 0.
            Dim ColI As Integer = DG1.CurrentCell.ColumnIndex + 1
            For Rw As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1

                For Cl As Integer = ColI To DG1.ColumnCount - 1
                    ' Hidden columns are skipped so the search never lands on a cell the user
                    ' cannot see.
                    If DG1.Columns(Cl).Visible = False Then Continue For
                    ' This overwrites the shared Ok flag. The search stops at the last row and
                    ' does not wrap to the top.
                    Ok = IIf(InStr(CStr(DG1.Rows(Rw).Cells(Cl).FormattedValue), SFind) <> 0, True, False)
                    If Ok = True Then
                        DG1.CurrentCell = DG1.Rows(Rw).Cells(Cl)
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                ColI = 0
            Next

        ElseIf e.KeyCode = Keys.F12 Then
            '-------------------------------------
            '-------------------------------------
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmSN21_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '_________________________________________________________
        dano = False
        ' The record to show comes from T_NumRec, set by whoever opened the form.
        NumRec = T_NumRec
        '-----------------------------------------------------------------------------
        Read_Money(SMoney, LRMoney, LSolM)
        Read_Text(SalesMan, "Stock_F", "SalesMan")
        '------------------------------------------------------------------------
        SFind = ""
        Call Auto_Size()
        '----------------------------------------------------------------------
        Call Fill_Card(True)
        '----------------------------------------------------------------------
    End Sub
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        ' Any failure in the lookup or the CInt conversion is skipped.
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim AR As New DataSet
            Dim sqlA As SqlDataAdapter = New SqlDataAdapter
            Dim MyOleDbDataAdapter As OleDbDataAdapter = New OleDbDataAdapter

            ' DatabaseType True queries SQL Server with a named parameter. Otherwise the
            ' Access/OleDb connection uses the positional ? placeholder. The code is passed as a
            ' parameter, not joined into the SQL.
            If DatabaseType = True Then
                sqlA = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                sqlA.SelectCommand.Parameters.AddWithValue("@Code", SCode.Text)
                sqlA.Fill(AR, "ACC_A")
                sqlA.Dispose()
            Else
                MyOleDbDataAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                MyOleDbDataAdapter.SelectCommand.Parameters.AddWithValue("?", SCode.Text)
                MyOleDbDataAdapter.Fill(AR, "ACC_A")
                MyOleDbDataAdapter.Dispose()
            End If

            ' If several accounts share the code, the first row returned is used. With no match,
            ' the name is cleared and NumCode becomes 0.
            If AR.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = CInt(AR.Tables("ACC_A").Rows(0).Item("Number").ToString)
                ' Setting SName raises SName_TextChanged. That handler does nothing while SCode
                ' has text, so the two handlers do not loop.
                SName.Text = AR.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                NumCode = 0
            End If
            AR.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' A name is looked up only while the code box is empty, which is why typing a code, which
        ' fills SName, does not re-query here.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim AR As New DataSet
            Dim sqlA As SqlDataAdapter = New SqlDataAdapter
            Dim MyOleDbDataAdapter As OleDbDataAdapter = New OleDbDataAdapter

            If DatabaseType = True Then
                sqlA = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                sqlA.SelectCommand.Parameters.AddWithValue("@Name", SName.Text)
                sqlA.Fill(AR, "ACC_A")
                sqlA.Dispose()
            Else
                MyOleDbDataAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                MyOleDbDataAdapter.SelectCommand.Parameters.AddWithValue("?", SName.Text)
                MyOleDbDataAdapter.Fill(AR, "ACC_A")
                MyOleDbDataAdapter.Dispose()
            End If

            If AR.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = CInt(AR.Tables("ACC_A").Rows(0).Item("Number").ToString)
                ' Filling SCode raises SCode_TextChanged, which queries again by that code and
                ' rewrites SName and NumCode from the first row with that code. When no name
                ' matches, SCode stays empty.
                SCode.Text = AR.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = 0
            End If
            AR.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Works like SCode_TextChanged, but on the ACC_B table, setting NCustomer and Customer.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim AR As New DataSet
            Dim sqlA As SqlDataAdapter = New SqlDataAdapter
            Dim MyOleDbDataAdapter As OleDbDataAdapter = New OleDbDataAdapter

            If DatabaseType = True Then
                sqlA = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] = @Code", GSQLConnection)
                sqlA.SelectCommand.Parameters.AddWithValue("@Code", CCode.Text)
                sqlA.Fill(AR, "ACC_B")
                sqlA.Dispose()
            Else
                MyOleDbDataAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] = ?", AccessConnection)
                MyOleDbDataAdapter.SelectCommand.Parameters.AddWithValue("?", CCode.Text)
                MyOleDbDataAdapter.Fill(AR, "ACC_B")
                MyOleDbDataAdapter.Dispose()
            End If

            If AR.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = CInt(AR.Tables("ACC_B").Rows(0).Item("Number").ToString)
                Customer.Text = AR.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
            End If
            AR.Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
        End If
    End Sub
    Private Sub Customer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Works like SName_TextChanged on ACC_B. It only runs while CCode is empty, and filling
        ' CCode re-triggers the code lookup.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim AR As New DataSet
            Dim sqlA As SqlDataAdapter = New SqlDataAdapter
            Dim MyOleDbDataAdapter As OleDbDataAdapter = New OleDbDataAdapter

            If DatabaseType = True Then
                sqlA = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Name] = @Name", GSQLConnection)
                sqlA.SelectCommand.Parameters.AddWithValue("@Name", Customer.Text)
                sqlA.Fill(AR, "ACC_B")
                sqlA.Dispose()
            Else
                MyOleDbDataAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Name] = ?", AccessConnection)
                MyOleDbDataAdapter.SelectCommand.Parameters.AddWithValue("?", Customer.Text)
                MyOleDbDataAdapter.Fill(AR, "ACC_B")
                MyOleDbDataAdapter.Dispose()
            End If

            If AR.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = CInt(AR.Tables("ACC_B").Rows(0).Item("Number").ToString)
                CCode.Text = AR.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = 0
            End If
            AR.Clear()
        End If

    End Sub
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' The three currency lists are kept in step by index, so they must hold matching entries
        ' in the same order.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        ' Setting SolM raises SolM_TextChanged, which reruns SumNumbers(2). RMoney is the currency
        ' text printed after the totals.
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    '==============================================================================================
    Private Sub Discount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        ' Discount is a percentage of Total, rounded to Users_Digits places. Total 250 and
        ' Discount 10 give SolH 25. Val turns non-numeric text into 0.
        If dano = False Then Exit Sub
        SolH.Text = Math.Round((Val(Total.Text) * Val(Discount.Text)) / 100, Users_Digits)
    End Sub

    Private Sub SolH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolH.TextChanged
        If dano = False Then Exit Sub
        ' Net is Total plus MVAT minus the discount, so 250 + 0 - 25 = 225. This handler also runs
        ' when Discount_TextChanged writes SolH.
        SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
        ' Both SumNumbers passes run after SolNet is updated.
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' This handler has no dano guard, unlike Discount and SolH, so it also runs during Load
        ' when the currency lists set SolM.
        Call SumNumbers(2, False)
    End Sub
End Class
