''' <summary>
''' Lists ACC_S records that match a date range, text filters, permission flags and check boxes,
''' against SQL Server when DatabaseType is true and an OleDb connection otherwise. Flex_Ref is the
''' central path: Reading_Record writes the WHERE clause into SWhere, TSFilter from the filter
''' dialog is appended, the rows load into DT bound to DG, and the summary labels are filled from an
''' aggregate query over the same clause. Get_Fields fills four parallel list boxes that Flex_Ref
''' uses to size and caption the columns, so it must run first; Load does this through Auto_Size.
''' The toolbar handlers delete records (reversing balances for sent ones), open FrmQN6 through
''' shared globals, print, export, and renumber every record of the selected NoInv.
''' </summary>
Public Class FrmQA6
#Region " Define "
    ''' <summary>
    ''' Scratch value for SizeChanged: it holds GroupBox1's old width, then the change in width.
    ''' </summary>
    Private Xi As Integer
    ''' <summary>
    ''' Holds the listing. It is emptied and reloaded on every Flex_Ref and is bound to DG.
    ''' </summary>
    Private DT As DataTable = New DataTable
    ''' <summary>
    ''' Working set for delete and renumber, holding tables named ACC_S, ACC_T, ACC_E and ACC_D. It
    ''' is cleared after each record so that Rows(0) and the row loops see only the current record.
    ''' </summary>
    Private DS As DataSet = New DataSet
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are parallel: entry i in each
    ''' describes the same grid column.
    ''' </summary>
    Private Width_List As ListBox = New ListBox
    Private Field_List As ListBox = New ListBox
    ''' <summary>
    ''' Adapt and AAdapt are replaced with a new adapter for every query in P03 and P11.
    ''' </summary>
    Private Adapt As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
    Private Caption1_List As ListBox = New ListBox
    Private Caption2_List As ListBox = New ListBox
    Private AAdapt As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Extra condition text returned by FrmFilter and appended after SWhere in every listing and
    ''' sum query. It is reset to empty at load.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record. The summary queries in Flex_Ref and P03 reuse it
    ''' so their totals match the grid.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Column list placed after [Number] in the listing SELECT, and passed to Read_Records with the
    ''' column lists.
    ''' </summary>
    Private STable As String
#End Region

#Region " Reading Record "
    ''' <summary>
    ''' Writes the full WHERE clause into S1 by reference. Date literals are quoted for SQL Server
    ''' and wrapped in # for the OleDb side, because the two dialects differ.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' After an error, execution continues, so S1 may hold only part of the clause.
        On Error Resume Next
        If DatabaseType Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        Else
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        End If
        ' Each text box becomes a Like '%text%' match with quotes doubled. An empty box gives Like
        ' '%%', which matches any non-null value but still excludes NULLs in that column.
        S1 = S1 & " And Code1 Like '%" & Replace(Code1.Text, "'", "''") & "%'" _
        & " And [Name1] Like '%" & Replace(Name1.Text, "'", "''") & "%'" _
        & " And [Code2] Like '%" & Replace(Code2.Text, "'", "''") & "%'" _
        & " And [Name2] Like '%" & Replace(Name2.Text, "'", "''") & "%'" _
        & " And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%'"
        S1 = S1 & SSP(4)

        ' NoInv is matched exactly, and only when it has text.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"
        End If
        ' When a Users_CheckL flag is false, a fixed condition on Send or Audit is added. Booleans
        ' are written as quoted 'True'/'False' for SQL Server and bare for the OleDb side.
        If Not Users_CheckL(47) And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(47) And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(48) And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(48) And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If Not Users_CheckL(50) And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If Not Users_CheckL(50) And Not DatabaseType Then S1 = S1 & " And [Audit] = False"

        ' Each checked box adds one more condition, combined with And. The boxes only narrow the
        ' result and never widen it.
        If CheckBox1.Checked And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked And DatabaseType Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And Not DatabaseType Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And Not DatabaseType Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked And DatabaseType Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And Not DatabaseType Then S1 = S1 & " And [SP] = True"
        ' While Is_SP is false, only rows with Number 0 qualify.
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
    End Sub
#End Region

#Region " Get Field Name DataGridView "
    ''' <summary>
    ''' Rebuilds the column metadata. Index 0 is seeded as Number with width 0 and empty captions,
    ''' so it lines up with the leading [Number] in the SELECT. Read_Records then appends the
    ''' remaining columns for report 45.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 45)
    End Sub
#End Region

    '*****************************************
    Private Sub Auto_Size()
        On Error Resume Next
        ' Column metadata is loaded before sizing. The form is then inset 20 px inside the main
        ' window, with 40 px less width and height.
        Get_Fields()
        Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(46)
    End Sub

    Private Sub FrmQA6_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Only the width delta is applied. For example, if GroupBox1 goes from 800 to 900, Xi
        ' becomes 100: the labels and inputs move 100 px right, and DG, Name1, Name2 and Note grow
        ' 100 px wider.
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40 : Xi = GroupBox1.Width - Xi : DG.Width = DG.Width + Xi
        Label3.Left = Label3.Left + Xi : FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi : TDate.Left = TDate.Left + Xi
        Label5.Left = Label5.Left + Xi : NoInv.Left = NoInv.Left + Xi
        Label1.Left = Label1.Left + Xi : Code1.Left = Code1.Left + Xi : Name1.Width = Name1.Width + Xi
        Label2.Left = Label2.Left + Xi : Code2.Left = Code2.Left + Xi : Name2.Width = Name2.Width + Xi
        Label6.Left = Label6.Left + Xi : Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' DG gets the height left after the toolbar, group box and subtotal strip, less a fixed
        ' 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three summary labels split SubTotal evenly. For example, 900 px gives 300 px each.
        TQty.Width = SubTotal.Width / 3 : Daen.Width = SubTotal.Width / 3 : Maden.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables toolbar buttons from Users_CheckL flags and from whether DG has rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(43)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(44)
            P04.Enabled = Users_CheckL(42) : P06.Enabled = Users_CheckL(45) : P09.Enabled = Users_CheckL(45) : P10.Enabled = Users_CheckL(45)
            P11.Enabled = Users_CheckL(0)
        Else
            P03.Enabled = False
            P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False
            P11.Enabled = False
        End If
        ' P08 is set after the branch, so its state depends only on Users_CheckL(0), even when the
        ' grid is empty.
        P08.Enabled = Users_CheckL(0)
        ' Runs last, so an empty NoInv disables P05 and P11 whatever was set above.
        If NoInv.Text = "" Then P05.Enabled = False : P11.Enabled = False
    End Sub

#Region " Refresh "
    ''' <summary>
    ''' Reloads the grid and summary. Any error jumps to ErrRef, which closes the open reader and
    ''' shows the message.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo ErrRef
        Cursor = Cursors.WaitCursor
        ' SWhere is rebuilt first, so the sum queries below use exactly the same filter as the
        ' listing.
        Reading_Record(SWhere)

        ' DG is detached from DT before DT is cleared, so the grid is not bound while DT is
        ' emptied and reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType Then
            ' Rows are ordered by Date, then NumB, which is the same order P11 uses when
            ' renumbering.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM ACC_S" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR) : DG.DataSource = DT : GDR.Close()
            S_Enabled()
        Else
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM ACC_S" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close()
            S_Enabled()
        End If

        ' Applies the widths and captions from the parallel lists to the loaded columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الكشوف : " & DG.Rows.Count
            If DatabaseType Then
                ' Reuses the same command with new text. SMaden is the sum of Total*SolM; for
                ' example, rows (100, 1.5) and (200, 1) give 350. It is rounded to Users_Digits.
                ' SDaen is the sum of NDoc.
                GSQLCmd.CommandText = "Select Sum([Total] * [SolM]) AS SMaden, Sum([NDoc]) AS SDaen From [ACC_S]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                Maden.Text = "إجمالي الكشوف : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                Daen.Text = "عدد الأوراق المالية : " & GDR.Item("SDaen")
                GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([Total] * [SolM]) AS SMaden, Sum([NDoc]) AS SDaen From [ACC_S]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                Maden.Text = "إجمالي الكشوف : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Daen.Text = "عدد الأوراق المالية : " & AccessDR.Item("SDaen")
                AccessDR.Close()
            End If
        Else
            ' With no rows, the labels are set to 0 without running the sum query.
            TQty.Text = "عدد الكشوف : 0"
            Maden.Text = "إجمالي الكشوف : 0"
            Daen.Text = "عدد الأوراق المالية : 0"
        End If
        Cursor = Cursors.Default
        Exit Sub
ErrRef:
        ' Closes whichever reader may still be open, so the shared connection can run the next
        ' command.
        If DatabaseType Then
            If GDR IsNot Nothing Then GDR.Close()
        Else
            If AccessDR IsNot Nothing Then AccessDR.Close()
        End If
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
#End Region

    '*****************************************
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide colours, not per-cell colours. Rows alternate between the pink default
        ' and white.
        DG.DefaultCellStyle.BackColor = Color.LightPink : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    '*****************************************
    Private Sub FrmQA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Esc closes the form and F5 reloads.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    '*****************************************
    Private Sub FrmQA6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP is held false while the dates are set and the form is sized, so NoInv changes do
        ' not trigger a reload. It is set true before the first Flex_Ref, so that load is not
        ' limited to Number 0.
        Is_SP = False : Get_Dates(FDate.Value, TDate.Value, "ACC_S") : TSFilter = ""
        Auto_Size() : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub FrmQA6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the listing table when the form closes.
        DT.Clear()
    End Sub

#Region " Button ToolStrip "
    '*****************************************
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    '*****************************************
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' 45 tells FrmFilter which report it serves, the same value Get_Fields passes to
        ' Read_Records. PassGo and SFilter come back from the dialog. TSFilter is replaced only on
        ' acceptance.
        T_NumRec = 45 : FrmFilter.ShowDialog(Me)
        If PassGo Then : TSFilter = SFilter : Flex_Ref() : End If
    End Sub

    '*****************************************
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' The confirmation is asked only when Users_Check(1) is true; otherwise the delete
        ' proceeds. T_NumRec first holds the answer, then each record Number.
        If Users_Check(1) Then : T_NumRec = MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) : Else : T_NumRec = MsgBoxResult.Yes : End If
        If T_NumRec <> MsgBoxResult.Yes Then Exit Sub
        Cursor = Cursors.WaitCursor : Open_Net()
        Dim Row As DataGridViewRow
        ' Each selected row is loaded by its Number (column 0). Err.Clear makes the check below
        ' reflect only this record's load. A failure stops the whole loop.
        For Each Row In DG.SelectedRows
            Err.Clear()
            T_NumRec = CInt(DG(0, Row.Index).Value)
            If DatabaseType Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_S] Where [Number] = " & T_NumRec, GSQLConnection)
                Adapt.Fill(DS, "ACC_S")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_S] Where [Number] = " & T_NumRec, AccessConnection)
                AAdapt.Fill(DS, "ACC_S")
            End If
            ' NumRec links the ACC_S record to its ACC_D and ACC_E rows.
            Dim I As Integer : tNumInv = DS.Tables("ACC_S").Rows(0)("NumRec").ToString()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : DS.Clear() : Exit For
            ' For a sent record, its effects are reversed before deletion. Each ACC_T row goes
            ' back through Remove_Doc_Balance. Each ACC_E row is re-posted with its amount
            ' negated: Maden with True when Maden is non-zero, else Daen with False. For example,
            ' Maden 500 is posted as -500, True.
            If CBool(DS.Tables("ACC_S").Rows(0)("Send").ToString()) Then
                If DatabaseType Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_T] Where [Number] = " & T_NumRec, GSQLConnection) : Adapt.Fill(DS, "ACC_T")
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv & " Order By [Num]", GSQLConnection) : Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = " & T_NumRec, AccessConnection) : AAdapt.Fill(DS, "ACC_T")
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv & " Order By [Num]", AccessConnection) : AAdapt.Fill(DS, "ACC_E")
                End If
                Dim I1 As Integer
                For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Call Remove_Doc_Balance(DS.Tables("ACC_S").Rows(0)("NoInv").ToString(), Val(DS.Tables("ACC_S").Rows(0)("SolM").ToString()), Val(DS.Tables("ACC_T").Rows(I)("NumK").ToString()), Val(DS.Tables("ACC_T").Rows(I)("Amount").ToString()))
                Next
                For I1 = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(I1)("Maden").ToString()) <> 0 Then
                        Call Make_HR(-Val(DS.Tables("ACC_E").Rows(I1)("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(I1)("SolM").ToString()), DS.Tables("ACC_E").Rows(I1)("Money").ToString(), True, DS.Tables("ACC_E").Rows(I1)("Code").ToString())
                        Call Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I1)("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(I1)("SolM").ToString()), DS.Tables("ACC_E").Rows(I1)("Money").ToString(), True, DS.Tables("ACC_E").Rows(I1)("CCode").ToString())
                    Else
                        Call Make_HR(-Val(DS.Tables("ACC_E").Rows(I1)("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(I1)("SolM").ToString()), DS.Tables("ACC_E").Rows(I1)("Money").ToString(), False, DS.Tables("ACC_E").Rows(I1)("Code").ToString())
                        Call Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I1)("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(I1)("SolM").ToString()), DS.Tables("ACC_E").Rows(I1)("Money").ToString(), False, DS.Tables("ACC_E").Rows(I1)("CCode").ToString())
                    End If
                Next
                ' Emptied so the next record's Fill does not add to these rows.
                DS.Tables("ACC_T").Clear() : DS.Tables("ACC_E").Clear()
            End If

            ' ACC_D and ACC_E are keyed by the linked NumRec, while ACC_S and ACC_T are keyed by
            ' the record's own Number.
            Call Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
            Call Data_Delete("ACC_E", " Where [Number] = " & tNumInv)
            Call Data_Delete("ACC_S", " Where [Number] = " & T_NumRec)
            Call Data_Delete("ACC_T", " Where [Number] = " & T_NumRec)
            ' DS is cleared so Rows(0) is the next record. The grid row is removed directly
            ' instead of reloading. DoEvents keeps the window repainting during long deletes.
            DS.Clear() : DG.Rows.RemoveAt(Row.Index) : Application.DoEvents()
        Next
        ' The totals are refreshed without reloading the grid. The count comes from the remaining
        ' rows. The sums are re-run with the current command objects, changing only their text,
        ' over the same SWhere and TSFilter.
        Cursor = Cursors.Default : S_Enabled() : Close_Net()
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الكشوف : " & DG.Rows.Count
            If DatabaseType Then
                GSQLCmd.CommandText = "Select Sum([Total] * [SolM]) AS SMaden, Sum([NDoc]) AS SDaen From [ACC_S]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                Maden.Text = "إجمالي الكشوف : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                Daen.Text = "عدد الأوراق المالية : " & GDR.Item("SDaen")
                GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([Total] * [SolM]) AS SMaden, Sum([NDoc]) AS SDaen From [ACC_S]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                Maden.Text = "إجمالي الكشوف : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Daen.Text = "عدد الأوراق المالية : " & AccessDR.Item("SDaen")
                AccessDR.Close()
            End If
        Else
            TQty.Text = "عدد الكشوف : 0"
            Maden.Text = "إجمالي الكشوف : 0"
            Daen.Text = "عدد الأوراق المالية : 0"
        End If
    End Sub

    '*****************************************
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        ' Editing hands FrmQN6 its input through globals at slot 21. Editing is allowed when P04
        ' is enabled, and the record is the current row's Number.
        If DG.RowCount = 0 Then Exit Sub
        Dim NewForm As FrmQN6 = New FrmQN6()
        DG.Focus() : New_Edit(21) = P04.Enabled : Is_Save(21) = False : tNoInv = NoInv.Text : T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        ' Opens non-modally when Users_Check(10) is true. In that case Show returns at once, so
        ' the Is_Save check runs before FrmQN6 can save, and only the modal path reloads after a
        ' save.
        If Users_Check(10) Then NewForm.Show(Me) Else NewForm.ShowDialog(Me)
        If Is_Save(21) Then Flex_Ref()
    End Sub

    '*****************************************
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' A new record is signalled by T_NumRec = 0 with New_Edit(21) true. The current NoInv is
        ' passed through tNoInv.
        Dim NewForm As FrmQN6 = New FrmQN6() : New_Edit(21) = True : tNoInv = NoInv.Text : T_NumRec = 0 : Is_Save(21) = False
        If Users_Check(10) Then NewForm.Show(Me) Else NewForm.ShowDialog(Me)
        If Is_Save(21) Then Flex_Ref()
    End Sub

    '*****************************************
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The print footer reuses the three summary label texts as they currently read.
        Header = "* قائمة الحركات اليومية للأوراق المالية *" : Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text : Print_DataGridView(DG)
    End Sub

    '*****************************************
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    '*****************************************
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' Column-layout dialog for report 45. On acceptance, the column metadata is rebuilt before
        ' reloading, so the new layout applies.
        T_NumRec = 45 : FrmFixed.ShowDialog(Me)
        If PassGo Then : Get_Fields() : Flex_Ref() : End If
    End Sub

    '*****************************************
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' FilterIndex 1 is xlsx and 2 is xls, and it is passed on to Create_Excel_File. A
        ' cancelled dialog leaves the file name empty, so nothing is written.
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = "" : FrmMain.SaveFileDialog1.Title = "Save As ..." : FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False : FrmMain.SaveFileDialog1.ShowDialog()
        Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Cursor = Cursors.Default
    End Sub

    '*****************************************
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        ' Renumbers every ACC_S record of the current NoInv, not just the filtered rows, in Date
        ' then NumB order. Errors go to ErrNum. Changes already written stay in place.
        On Error GoTo ErrNum
        Dim MSame As String : MSame = "" : Dim I As Integer : Dim I1, NumB As Integer
        If MsgBox("إنتبه ! أنت على وشك ترقيم لا يمكنك الرجوع عنه ، فهل أنت متأكد من الترقيم ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) <> MsgBoxResult.Yes Then Exit Sub
        ' I1 is the running sequence number, starting at 1.
        Cursor = Cursors.WaitCursor : Open_Net() : I1 = 1
        If DatabaseType Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_S] Where [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "' Order By [Date], [NumB]", GSQLConnection) : Adapt.Fill(DS, "ACC_S")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_S] Where [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "' Order By [Date], [NumB]", AccessConnection) : AAdapt.Fill(DS, "ACC_S")
        End If
        For I = 0 To DS.Tables("ACC_S").Rows.Count - 1
            ' When Users_Check(4) is true, the sequence number becomes the new number; otherwise
            ' the existing NumInv is kept.
            If Users_Check(4) Then MSame = I1 Else MSame = DS.Tables("ACC_S").Rows(I)("NumInv").ToString()
            If DatabaseType Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("ACC_S").Rows(I)("NumRec").ToString(), GSQLConnection) : Adapt.Fill(DS, "ACC_D")
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_S").Rows(I)("NumRec").ToString() & " Order By [Num]", GSQLConnection) : Adapt.Fill(DS, "ACC_E")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("ACC_S").Rows(I)("NumRec").ToString(), AccessConnection) : AAdapt.Fill(DS, "ACC_D")
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_S").Rows(I)("NumRec").ToString() & " Order By [Num]", AccessConnection) : AAdapt.Fill(DS, "ACC_E")
            End If
            ' If the record has no linked ACC_D row, one is created. It gets a NumB from
            ' Read_NumB_ACC_D and an empty row from Add_Rec_Empty, then is filled from the ACC_S
            ' fields with Code 4. Its new Number becomes tNumInv, the link.
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                Call Read_NumB_ACC_D(NoInv.Text, NumB, TTi) : tNumInv = Add_Rec_Empty(12, "ACC_D")
                Call Data_UpDate("ACC_D", "[NumB] = " & NumB & ", [NumRec] = '" & Replace(MSame, "'", "''") & "', [Date] = '" & Format(CDate(DS.Tables("ACC_S").Rows(I)("Date").ToString()), S_Date) & "', [NumInv] = " & DS.Tables("ACC_S").Rows(I)("Number").ToString() & ", [Code] = 4, [NoInv] = '" & Replace(DS.Tables("ACC_S").Rows(I)("NoInv").ToString(), "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("ACC_S").Rows(I)("NoInvE").ToString(), "'", "''") & "', [Money] = '" & Replace(DS.Tables("ACC_S").Rows(I)("Money").ToString(), "'", "''") & "', [RMoney] = '" & Replace(DS.Tables("ACC_S").Rows(I)("RMoney").ToString(), "'", "''") & "', [SolM] = " & DS.Tables("ACC_S").Rows(I)("SolM").ToString() & ", [Note] = '" & Replace(DS.Tables("ACC_S").Rows(I)("Note").ToString(), "'", "''") & "', [SSend] = '" & Replace(DS.Tables("ACC_S").Rows(I)("SSend").ToString(), "'", "''") & "', [SSendE] = '" & Replace(DS.Tables("ACC_S").Rows(I)("SSendE").ToString(), "'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("ACC_S").Rows(I)("SP").ToString())) & ", [Audit] = " & Change_To_String(CBool(DS.Tables("ACC_S").Rows(I)("Audit").ToString())) & ", [Send] = " & Change_To_String(CBool(DS.Tables("ACC_S").Rows(I)("Send").ToString())), " Where [Number] = " & tNumInv)
            Else
                ' If a linked row exists, only its NumRec and Note are refreshed.
                tNumInv = DS.Tables("ACC_S").Rows(I)("NumRec").ToString() : Call Data_UpDate("ACC_D", "[NumRec] = '" & Replace(MSame, "'", "''") & "', [Note] = '" & Replace(DS.Tables("ACC_S").Rows(I)("Note").ToString(), "'", "''") & "'", " Where [Number] = " & tNumInv)
            End If
            T_NumRec = DS.Tables("ACC_S").Rows(I)("Number").ToString()
            ' Each ACC_S record gets NumB = I1, so three records become 1, 2, 3. It also gets the
            ' chosen number and the link to its ACC_D row.
            Call Data_UpDate("ACC_S", "[NumB] = " & I1 & ", [NumInv] = '" & Replace(MSame, "'", "''") & "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)
            Dim I2 As Integer
            For I2 = 0 To DS.Tables("ACC_E").Rows.Count - 1
                ' The Num comparison relies on Visual Basic converting the string to a number.
                ' Entry 1 always gets the rebuilt note. Entry 2 gets it only for the two NoInv
                ' values listed.
                If DS.Tables("ACC_E").Rows(I2)("Num").ToString() = 1 Then
                    gStr1 = "كشف أوراق مالية /" & NoInv.Text & "/ رقم " & MSame
                    Call Data_UpDate("ACC_E", "[Note] = '" & Replace(gStr1, "'", "''") & "'", " Where [Number] = " & tNumInv & " And [Num] = 1")
                ElseIf DS.Tables("ACC_E").Rows(I2)("Num").ToString() = 2 And (NoInv.Text = "تظهير" Or NoInv.Text = "إعادة من التظهير") Then
                    gStr1 = "كشف أوراق مالية /" & NoInv.Text & "/ رقم " & MSame
                    Call Data_UpDate("ACC_E", "[Note] = '" & Replace(gStr1, "'", "''") & "'", " Where [Number] = " & tNumInv & " And [Num] = 2")
                End If
            Next
            ' Per-record tables are emptied so the next Fill starts clean. I1 advances only here,
            ' once per record.
            DS.Tables("ACC_D").Clear() : DS.Tables("ACC_E").Clear() : Application.DoEvents() : I1 = I1 + 1
        Next
        ' Reloads the grid to show the new numbering, then closes the connection opened for the
        ' run.
        DS.Clear() : Call Flex_Ref() : Close_Net() : Cursor = Cursors.Default
        Exit Sub
ErrNum:
        ' The rows renumbered before the error stay changed. The grid is reloaded to show that
        ' state.
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        DS.Clear() : Call Flex_Ref() : Close_Net() : Cursor = Cursors.Default
    End Sub

    '*****************************************
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' Ignores selection changes while Is_SP is false, as it is during load.
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub

    '*********************************************************************
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Name1.KeyDown, Name2.KeyDown, Code1.KeyDown, Code2.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown
        ' Enter in any filter box or date picker reloads the grid.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each check box change reloads the grid, so toggling one box runs a full query.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If DG.RowCount = 0 Then Exit Sub
        ' Enter opens the same editor as P04. SuppressKeyPress stops the key from also moving DG
        ' to the next row.
        e.SuppressKeyPress = True
        Dim NewForm As FrmQN6 = New FrmQN6()
        New_Edit(21) = P04.Enabled : Is_Save(21) = False : tNoInv = NoInv.Text
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then NewForm.Show(Me) Else NewForm.ShowDialog(Me)
        If Is_Save(21) Then Flex_Ref()
    End Sub
#End Region

End Class
