' Drives a form with two grids: DG1 holds item rows that the buttons can insert, copy, cut, paste,
' delete and search, and DG2 holds rows whose amounts are converted into the form's money and
' summed into Maden, Daen and Betwen. Every grid edit here ends by calling SumNumbers for both
' grids, which works only while the shared dano flag is True. Copy, cut and paste pass a row
' through the shared CardG_* fields, and the last search text is kept in SFind so F11 can repeat
' it. New, save, exit and master hand off to S_Save, Fill_Card and FrmQN1, while Code1 and Name1
' fill each other from ACC_A through SqlClient or OleDb, depending on DatabaseType.
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class FrmQN6
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------
    '-----------------------------------------------------------------------
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    Private Sub Majed()
        ' Sets each button's Enabled state from New_Edit(21) and the Users_CheckL flags, then
        ' overrides two of them: print is turned off while NumRec is 0 and master while NumQ is 0,
        ' whatever the user's rights.
        On Error Resume Next
        '----------
        CmdSave.Enabled = New_Edit(21)
        CmdNew.Enabled = Users_CheckL(43)
        CmdPrint.Enabled = Users_CheckL(45)
        CmdMaster.Enabled = Users_CheckL(0)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        '----------
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        '----------
    End Sub
    ''' <summary>
    ''' Index 1 totals DG1 and any other value totals DG2. Sam is passed on to Ins_To_Flex2 for DG1,
    ''' and for DG2 it limits the sum to rows whose column 2 is filled in.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        Dim i As Integer, UP As Double, j As Integer
        '-----------------
        If dano = False Then Return
        ' dano is cleared while the sums are built, so any call made during that time returns at
        ' once. It is set back to True at the end, and because On Error Resume Next skips failing
        ' lines, that reset is still reached.
        dano = False
        '------------------
        If Index = 1 Then
            ' Total adds column 7 of every DG1 row and SumNum counts the rows with a non-empty
            ' column 0. Val turns blanks and text into 0: column 7 values of 10, "" and 2.5, with
            ' column 0 filled in two rows, give Total 12.5 and SumNum 2.
            Total.Text = 0
            SumNum.Text = 0
            If DG1.RowCount > 0 Then
                For i = 0 To DG1.RowCount - 1
                    Total.Text = Val(Total.Text) + Val(DG1.Item(7, i).Value)
                    If DG1.Item(0, i).Value <> "" Then SumNum.Text = Val(SumNum.Text) + 1
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                Ins_To_Flex2(Sam)
            End If
        Else
            UP = 0
            ' A blank or zero SolM is replaced by 1, so the division after the loop never divides
            ' by zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If DG2.RowCount > 0 Then
                '-------------------
                For j = 0 To DG2.RowCount - 1
                    If (Sam = True And DG2.Item(2, j).Value <> "") Or Sam = False Then
                        ' A row with a blank column 6 or column 2, or whose column 6 equals
                        ' SMoney, is taken at the SolM rate and gets RMoney.Text written into
                        ' column 8. Any other row uses its own rate from column 7.
                        If DG2.Item(6, j).Value = "" Or DG2.Item(2, j).Value = "" Or DG2.Item(6, j).Value = SMoney.Text Then
                            UP = SolM.Text
                            DG2.Item(8, j).Value = RMoney.Text
                        Else
                            UP = Val(DG2.Item(7, j).Value)
                        End If
                        ' Example: with SolM 1, a row with column 0 of 100 in SMoney adds 100, and
                        ' a row with column 0 of 50 at rate 3.75 adds 187.5, so Maden is 287.5.
                        ' With Daen at 200, Betwen becomes 87.5.
                        Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, j).Value) * UP
                        Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, j).Value) * UP
                    End If
                Next
                '-------------------
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        '-------------------
        dano = True
        '-------------------
    End Sub
    ''' <summary>
    ''' Adds an empty row to DG1 and moves the current cell into it. On an empty grid it creates row
    ''' 0.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        '--------
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            ' Inserting after the current row leaves the current row's index unchanged, so Index +
            ' 1 addresses the new row, and the column is kept.
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        '--------
    End Sub

    ''' <summary>
    ''' Copies the 13 cells of the current DG1 row into the shared CardG_* fields, where CmdPast
    ''' reads them. The grid itself is left untouched.
    ''' </summary>
    Private Sub CmdCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCopy.Click 'نسخ
        On Error Resume Next
        '-----------
        If DG1.RowCount = 0 Then Return
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_SolM = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
        '----------------
        If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then
            ' A blank date cell is stored as the form's SDate, formatted with R_Date, so a pasted
            ' row always carries a date.
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG1.Item(5, DG1.CurrentRow.Index).Value, R_Date)
        End If
        '---------------
        If DG1.Item(6, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG1.Item(6, DG1.CurrentRow.Index).Value, R_Date)
        End If
        '---------------
        CardG_UPrice = Val(DG1.Item(7, DG1.CurrentRow.Index).Value)
        CardG_Money = DG1.Item(8, DG1.CurrentRow.Index).Value
        CardG_Note = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_Total = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_RMoney = DG1.Item(11, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
    End Sub

    ''' <summary>
    ''' Does the same copy as CmdCopy, then empties all 13 cells of the current row. The row itself
    ''' stays in the grid.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCut.Click 'قص
        On Error Resume Next
        If DG1.RowCount = 0 Then Return
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_SolM = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
        '------------------
        If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG1.Item(5, DG1.CurrentRow.Index).Value, R_Date)
        End If
        '------------------
        If DG1.Item(6, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG1.Item(6, DG1.CurrentRow.Index).Value, R_Date)
        End If
        '------------------
        CardG_UPrice = Val(DG1.Item(7, DG1.CurrentRow.Index).Value)
        CardG_Money = DG1.Item(8, DG1.CurrentRow.Index).Value
        CardG_Note = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_Total = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_RMoney = DG1.Item(11, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
        '-----------------
        DG1.Item(0, DG1.CurrentRow.Index).Value = ""
        DG1.Item(1, DG1.CurrentRow.Index).Value = ""
        DG1.Item(2, DG1.CurrentRow.Index).Value = ""
        DG1.Item(3, DG1.CurrentRow.Index).Value = ""
        DG1.Item(4, DG1.CurrentRow.Index).Value = ""
        DG1.Item(5, DG1.CurrentRow.Index).Value = ""
        DG1.Item(6, DG1.CurrentRow.Index).Value = ""
        DG1.Item(7, DG1.CurrentRow.Index).Value = ""
        DG1.Item(8, DG1.CurrentRow.Index).Value = ""
        DG1.Item(9, DG1.CurrentRow.Index).Value = ""
        DG1.Item(10, DG1.CurrentRow.Index).Value = ""
        DG1.Item(11, DG1.CurrentRow.Index).Value = ""
        DG1.Item(12, DG1.CurrentRow.Index).Value = ""
        '-----------------
        SumNumbers(1, False)
        SumNumbers(2, False)
        '-----------------
    End Sub

    Private Sub CmdPast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPast.Click 'لصق
        On Error Resume Next
        ' Val of the reply sets the repeat count, so Cancel, an empty reply or text gives 0. In
        ' that case the loop is skipped, but the totals are still recalculated.
        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1"))
        ' Each pass inserts below the current row and moves onto it, so the copies stack one after
        ' another. From row 3 with a count of 2, rows 4 and 5 receive the copy and the current row
        ' ends on 5.
        For j As Integer = 1 To i
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
                DG1.CurrentCell = DG1.Rows(0).Cells(0)
            Else
                DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
            End If

            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_SolM
            DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_Date1
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Date2
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Money
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_RMoney
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_Qty
            '---------------
        Next
        '-----------------
        SumNumbers(1, False)
        SumNumbers(2, False)
        '-----------------
    End Sub

    ''' <summary>
    ''' Removes the current DG1 row only after a Yes answer, then refreshes both totals. An empty
    ''' grid makes the button do nothing.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDel.Click  'حذف
        '-----------
        If DG1.RowCount = 0 Then
        ElseIf MsgBox("هل أنت متأكد من الحذف ؟", vbYesNo + vbCritical, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
        '-----------------------
    End Sub

    ''' <summary>
    ''' Prompts for text, offering the previous SFind as the default, and selects the first visible
    ''' DG1 cell whose displayed text contains it. An empty reply ends the search.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim j As Integer, i As Integer, Col As Integer
        '-----------
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind = "" Then Exit Sub
        '-----------
        Col = DG1.CurrentCell.ColumnIndex + 1
        '-----------
        For j = DG1.CurrentRow.Index To DG1.RowCount - 1
            ' The scan starts at the column right of the current cell in the current row and moves
            ' forward only. It does not wrap to the top and shows nothing when there is no match.
            For i = Col To DG1.ColumnCount - 1
                If DG1.Columns(i).Visible = False Then Continue For
                ' The match is made on FormattedValue, so the search compares the text shown in
                ' the cell, not the stored value.
                Ok = InStr(DG1.Rows(j).Cells(i).FormattedValue, SFind)
                If Ok Then
                    DG1.Rows(j).Cells(i).Selected = True
                    DG1.Focus()
                    Return
                End If
            Next
            ' After the first row, every later row is scanned from column 0.
            Col = 0
            ' DoEvents keeps the form responsive while long grids are scanned.
            Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' Opens FrmFixed for screen 46 and, when it reports success through PassGo, reloads the field
    ''' list, resizes DG1 and renames the headers of columns 0 to 9 from Caption2_List.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        Dim i As Integer
        '-------------
        T_NumRec = 46   '... رقم شاشة الامور المالية
        FrmFixed.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size(1)
            For i = 0 To 9
                DG1.Columns(i).HeaderText = Caption2_List.Items(i)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Loads the ACC_S and ACC_T rows for the current NumRec, plus all of ACC_K, into the shared
    ''' DS, using SqlClient or OleDb depending on DatabaseType, and hands them to
    ''' ClassReport.Print_Crystal.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        '---------------
        If DatabaseType Then

            Adapt = New SqlDataAdapter("SELECT * FROM ACC_S Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_S")
            '-------
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_T Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_T")
            '-------
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_K", GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        Else

            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_S Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_S")
            '-------
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_T Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_T")
            '-------
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_K", AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        End If
        '-------
        ClassReport.Print_Crystal(DS, 15, True)
        ' DS is cleared after printing, so the next print does not add its rows to tables already
        ' filled here.
        DS.Clear()
        '=====================================================
    End Sub

    ''' <summary>
    ''' Starts a new card. When saving is possible and Users_Check(0) is on, it first offers to save
    ''' the current one.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        '-----------
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec briefly holds the MsgBox result: 2 is Cancel and stops, 6 is Yes and saves
            ' first, and No goes on without saving.
            T_NumRec = MsgBox("هل تريد حفظ الكشف قبل إنشاء كشف جديد ؟", vbYesNoCancel + vbQuestion, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If
        '------------
        If Ok Then
            New_Edit(21) = True
            ' NumRec 0 marks the card as new, which also makes Majed turn off printing.
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        '--------------
        Me.Cursor = Cursors.Default
        '--------------
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    ''' <summary>
    ''' Opens FrmQN1 for the current NumQ, passed through T_NumRec, with its edit flag New_Edit(10)
    ''' taken from Users_CheckL(22). Users_Check(10) chooses a modeless window over a modal one.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        '-----------
        Dim FrmQN1 As FrmQN1 = New FrmQN1
        '-----------
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        '-----------
        If Users_Check(10) Then
            '------------
            FrmQN1.Show(Me)
            '----------------
        Else
            '------------
            FrmQN1.ShowDialog(Me)
            '----------------
        End If

    End Sub

    ''' <summary>
    ''' Closes the form. When saving is possible and Users_Check(3) is on, it first offers to save.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim res As Integer
        '-----------------
        If CmdSave.Enabled And Users_Check(3) Then
            '---------------
            res = MsgBox("هل تريد حفظ الكشف قبل الإغلاق ؟", vbYesNoCancel + vbQuestion, STitle)
            ' 2 is Cancel and keeps the form open, and 6 is Yes and saves. The form closes only if
            ' Ok is still True after that.
            If res = 2 Then Exit Sub
            Ok = True
            '----------
            Me.Cursor = Cursors.WaitCursor
            If res = 6 Then S_Save(False)
            Me.Cursor = Cursors.Default
            '-----------
            If Ok Then Me.Close()
            '-----------
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Maps F10, F9 and F12 to the save, new and exit buttons, and F11 to repeating the last
    ''' search.
    ''' </summary>
    Private Sub FrmQN6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim j As Integer, i As Integer, Col As Integer
        '----
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            ' Focusing the button and sending Enter presses it the same way a click would. F10 and
            ' F9 act only while their button is enabled.
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            '---------
            If DG1.CurrentCell Is Nothing Then Exit Sub
            ' This is the same forward scan as CmdFind, but it also moves CurrentCell to the hit,
            ' so the next F11 continues from the column after that match.
            Col = DG1.CurrentCell.ColumnIndex + 1
            '-----------
            For j = DG1.CurrentRow.Index To DG1.RowCount - 1
                For i = Col To DG1.ColumnCount - 1
                    If DG1.Columns(i).Visible = False Then Continue For
                    Ok = InStr(DG1.Rows(j).Cells(i).FormattedValue, SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(j).Cells(i)
                        DG1.Rows(j).Cells(i).Selected = True
                        DG1.Focus()
                        Return
                    End If
                Next
                Col = 0
            Next
            '---------
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' Reads the record number passed in through T_NumRec, loads the money fields into SMoney,
    ''' LRMoney and LSolM, sizes the form and fills the card.
    ''' </summary>
    Private Sub FrmQN6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' dano starts False, so SumNumbers does nothing until dano is set True somewhere else.
        dano = False
        NumRec = T_NumRec
        Read_Money(SMoney, LRMoney, LSolM)
        ' An empty SFind leaves F11 inactive until a search has been made.
        SFind = ""
        '---------
        Auto_Size()
        Fill_Card(True)
        '--------
    End Sub

    ''' <summary>
    ''' Looks up the typed code in ACC_A and sets NumCode1 and Name1 from the first matching row. If
    ''' the code is empty or no row matches, both are cleared.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        '---------------
        If Code1.Text <> "" Then
            Dim TmpDS As New DataSet
            Dim Adapt As New SqlDataAdapter
            Dim AAdapt As New OleDbDataAdapter
            '-------
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code1.Text)
                Adapt.Fill(TmpDS, "ACC_A")
                Adapt.Dispose()
            Else
                ' OleDb parameters are matched by position to the ?, so the name given here is not
                ' used.
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code1.Text)
                AAdapt.Fill(TmpDS, "ACC_A")
                AAdapt.Dispose()
            End If
            '-------
            If TmpDS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = TmpDS.Tables("ACC_A").Rows(0).Item("Number").ToString
                ' Setting Name1 raises Name1_TextChanged, which does nothing at that point because
                ' Code1 is not empty.
                Name1.Text = TmpDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name1.Text = ""
                NumCode1 = 0
            End If
            TmpDS.Clear()
        Else
            Name1.Text = ""
            NumCode1 = 0
        End If
    End Sub

    ''' <summary>
    ''' Looks up the name in ACC_A only when no code has been typed. A match sets NumCode1 and
    ''' Code1, and no match sets NumCode1 to 0 and leaves Code1 empty.
    ''' </summary>
    Private Sub Name1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Name1.TextChanged
        On Error Resume Next
        '----------
        If Name1.Text <> "" And Code1.Text = "" Then
            Dim TmpDS As New DataSet
            Dim Adapt As New SqlDataAdapter
            Dim AAdapt As New OleDbDataAdapter
            '-------
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Name", Name1.Text)
                Adapt.Fill(TmpDS, "ACC_A")
                Adapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Name", Name1.Text)
                AAdapt.Fill(TmpDS, "ACC_A")
                AAdapt.Dispose()
            End If
            '-------
            If TmpDS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = TmpDS.Tables("ACC_A").Rows(0).Item("Number").ToString
                ' Setting Code1 raises Code1_TextChanged, which looks up that code again and
                ' rewrites NumCode1 and Name1 from the first row with that code.
                Code1.Text = TmpDS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode1 = 0
            End If
            TmpDS.Clear()
        End If
    End Sub

End Class
