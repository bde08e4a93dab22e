' Sizes and fills the two grids of the form. Auto_Size stretches the form to the main window and
' shifts its controls by the change in size, after Get_Fields has loaded the field, caption and
' width lists. Ref then clears a grid, reads rows into the shared dataset DS from either SQL
' Server or Access, depending on DatabaseType, and copies them cell by cell into the grid. DG_Size
' sets column widths from the width list, so Get_Fields must run before Ref(1) uses Width_List or
' Caption2_List.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class FrmQN6
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        ' With On Error Resume Next, a failing step is skipped and the rest of the layout still
        ' runs.
        On Error Resume Next
        Dim w1 As Integer
        Dim H1 As Integer
        Dim w2 As Integer
        Dim h2 As Integer

        ' Loads the column lists first, so Ref(1) and DG_Size(1) later read filled lists.
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' Keeps the old size so that the growth can be worked out once the form is resized.
        w2 = Me.Width
        h2 = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' The growth in each direction is applied to every control below. For example, a form
        ' going from 800 to 1200 wide gives w1 = 400, so each widened control gains 400 and each
        ' right-anchored control moves 400 to the right.
        H1 = Me.Height - h2
        w1 = Me.Width - w2
        GroupBox2.Width = GroupBox2.Width + w1
        GroupBox3.Width = GroupBox3.Width + w1
        GroupBox3.Top = GroupBox3.Top + H1
        Label11.Left = Label11.Left + w1
        Code1.Left = Code1.Left + w1
        Label5.Left = Label5.Left + w1
        Name1.Width = Name1.Width + w1
        Code2.Left = Code2.Left + w1

        Name2.Width = Name2.Width + w1
        TabControl1.Width = TabControl1.Width + w1
        TabControl1.Height = TabControl1.Height + H1
        DG1.Width = DG1.Width + w1
        DG1.Height = DG1.Height + H1

        CmdFields.Top = CmdFields.Top + H1
        CmdFind.Top = CmdFind.Top + H1
        CmdDel.Top = CmdDel.Top + H1
        CmdPast.Top = CmdPast.Top + H1
        CmdCut.Top = CmdCut.Top + H1
        CmdCopy.Top = CmdCopy.Top + H1
        CmdInsert.Top = CmdInsert.Top + H1
        Total.Top = Total.Top + H1
        SumNum.Top = SumNum.Top + H1
        Total.Left = Total.Left + w1
        SumNum.Left = SumNum.Left + w1

        DG2.Width = DG2.Width + w1
        DG2.Height = DG2.Height + H1
        Betwen.Top = Betwen.Top + H1
        Maden.Top = Maden.Top + H1
        Daen.Top = Daen.Top + H1
        Betwen.Left = Betwen.Left + w1
        Maden.Left = Maden.Left + w1
        Daen.Left = Daen.Left + w1
        Label19.Left = Label19.Left + w1
        Note.Width = Note.Width + w1

        CmdPrint.Top = CmdPrint.Top + H1
        CmdNew.Top = CmdNew.Top + H1
        CmdSave.Top = CmdSave.Top + H1
        CmdMaster.Top = CmdMaster.Top + H1
        CmdExit.Top = CmdExit.Top + H1

        CmdPrint.Left = CmdPrint.Left + w1
        CmdSave.Left = CmdSave.Left + w1
        CmdMaster.Left = CmdMaster.Left + w1
        CmdNew.Left = CmdNew.Left + w1
    End Sub

    ''' <summary>
    ''' Index 1 sizes DG1 from the loaded width list, and Index 2 gives DG2 fixed widths. Errors
    ''' such as a missing list item are skipped.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                .Columns(0).Width = Width_List.Items(0)
                .Columns(1).Width = Width_List.Items(1)
                .Columns(2).Width = Width_List.Items(2)
                .Columns(3).Width = Width_List.Items(3)
                .Columns(4).Width = Width_List.Items(4)
                .Columns(5).Width = Width_List.Items(5)
                .Columns(6).Width = Width_List.Items(6)
                .Columns(7).Width = Width_List.Items(7)
                .Columns(8).Width = Width_List.Items(8)
                ' A stored width of 1 for column 9 means that column fills the leftover width
                ' instead of taking a fixed size.
                If Width_List.Items(9) = 1 Then
                    .Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    .Columns(9).Width = Width_List.Items(9)
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' On DG2, columns 5, 8 and 9 are hidden and column 4 fills the leftover width. The
                ' hidden columns still get values in Ref(2).
                .Columns(0).Width = 100
                .Columns(1).Width = 100
                .Columns(2).Width = 90
                .Columns(3).Width = 180
                .Columns(6).Width = 100
                .Columns(7).Width = 55
                .Columns(7).Width = 60
                .Columns(5).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub

    ''' <summary>
    ''' Empties the four lists before refilling them, so that repeated calls don't pile up items.
    ''' Read_Records fills them with matching items: field, header captions and width.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim k As String = ""
        Read_Records(k, Field_List, Caption1_List, Caption2_List, Width_List, 46)
    End Sub

    ''' <summary>
    ''' Index 1 fills DG1 from ACC_T for NumRec, with details taken from ACC_K. Index 2 fills DG2
    ''' from ACC_E for NumQ. k starts at -1, so the first added row gets index 0.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim i As Integer
        Dim j As Integer
        Dim J1 As Integer
        Dim J2 As Integer
        Dim k As Integer = -1
        With DG1
            If Index = 1 Then
                For i = 0 To 9
                    ' Headers come from the second caption list. Items 0 to 9 must exist, or those
                    ' header changes are skipped.
                    .Columns(i).HeaderText = Caption2_List.Items(i)
                Next
                ' The loop count is fixed at the starting row count, and row 0 is removed each
                ' time. That empties the grid, because each removal shifts the remaining rows up.
                For j = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                If DatabaseType Then
                    Dim SqlCmd As New SqlCommand("SELECT * FROM [ACC_T] Where [Number] = @Number Order By [Num]", GSQLConnection)
                    SqlCmd.Parameters.AddWithValue("@Number", NumRec)
                    Adapt = New SqlDataAdapter(SqlCmd)
                    Adapt.Fill(DS, "ACC_T")
                    ' Column widths are set after the fill, as the grid is being rebuilt.
                    DG_Size(1)
                Else
                    Dim AccCmd As New OleDbCommand("SELECT * FROM [ACC_T] Where [Number] = ? Order By [Num]", AccessConnection)
                    AccCmd.Parameters.AddWithValue("@Number", NumRec)
                    AAdapt = New OleDbDataAdapter(AccCmd)
                    AAdapt.Fill(DS, "ACC_T")
                    DG_Size(1)
                End If
                ' Each ACC_T line looks up its ACC_K record through NumK. A line with no matching
                ' record adds no grid row.
                For J1 = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    If DatabaseType Then
                        Dim SqlCmd As New SqlCommand("SELECT * FROM [ACC_K] Where [Number] = @Number", GSQLConnection)
                        SqlCmd.Parameters.AddWithValue("@Number", DS.Tables("ACC_T").Rows(J1)("NumK"))
                        Adapt = New SqlDataAdapter(SqlCmd)
                        Adapt.Fill(DS, "ACC_K")
                    Else
                        Dim AccCmd As New OleDbCommand("SELECT * FROM [ACC_K] Where [Number] = ?", AccessConnection)
                        AccCmd.Parameters.AddWithValue("@Number", DS.Tables("ACC_T").Rows(J1)("NumK"))
                        AAdapt = New OleDbDataAdapter(AccCmd)
                        AAdapt.Fill(DS, "ACC_K")
                    End If
                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        .RowCount = .RowCount + 1
                        k = k + 1
                        ' ACC_K was emptied after the previous lookup, so Rows(0) is always the
                        ' record just fetched.
                        .Item(0, k).Value = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
                        .Item(1, k).Value = DS.Tables("ACC_K").Rows(0)("Name1").ToString
                        .Item(2, k).Value = DS.Tables("ACC_K").Rows(0)("Customer").ToString
                        .Item(3, k).Value = DS.Tables("ACC_K").Rows(0)("Name2").ToString
                        ' The amount is rescaled from the record's rate to the rate shown in SolM
                        ' and rounded to Users_Digits. For example, with Amount 100, SolM 1500 and
                        ' SolM.Text 1000, the cell shows 150.
                        .Item(4, k).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) * Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString) / Val(SolM.Text), Users_Digits)
                        .Item(5, k).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("FDate").ToString), "yyyy/MM/dd")
                        .Item(6, k).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("TDate").ToString), "yyyy/MM/dd")
                        ' Column 7 takes the amount of the ACC_T line, not the amount of the ACC_K
                        ' record. Columns 10 to 12 hold hidden keys, so DG1 needs at least 13
                        ' columns.
                        .Item(7, k).Value = DS.Tables("ACC_T").Rows(J1)("Amount").ToString
                        .Item(8, k).Value = DS.Tables("ACC_K").Rows(0)("SPay").ToString
                        .Item(9, k).Value = DS.Tables("ACC_T").Rows(J1)("Note").ToString
                        .Item(10, k).Value = DS.Tables("ACC_K").Rows(0)("Number").ToString
                        .Item(11, k).Value = DS.Tables("ACC_K").Rows(0)("CCode").ToString
                        .Item(12, k).Value = DS.Tables("ACC_K").Rows(0)("NCustomer").ToString
                    End If
                    ' Clearing ACC_K keeps the next Fill from adding to the old rows. Without it,
                    ' Rows(0) would stay the first record.
                    DS.Tables("ACC_K").Clear()
                    ' Lets the window repaint during long loads.
                    Application.DoEvents()
                Next
                ' Fifty blank rows are left for typing in new entries. ACC_T is then cleared so
                ' the next refresh starts empty.
                .RowCount = .RowCount + 50
                DS.Tables("ACC_T").Clear()
            ElseIf Index = 2 Then
                ' The inner With binds to DG2, so each dotted member in this branch refers to DG2
                ' and not to DG1.
                With DG2
                    For J2 = 0 To .RowCount - 1
                        .Rows.RemoveAt(0)
                    Next
                    If DatabaseType Then
                        Dim SqlCmd As New SqlCommand("SELECT * FROM [ACC_E] Where [Number] = @Number Order By [Num]", GSQLConnection)
                        SqlCmd.Parameters.AddWithValue("@Number", NumQ)
                        Adapt = New SqlDataAdapter(SqlCmd)
                        Adapt.Fill(DS, "ACC_E")
                        DG_Size(2)
                    Else
                        Dim AccCmd As New OleDbCommand("SELECT * FROM [ACC_E] Where [Number] = ? Order By [Num]", AccessConnection)
                        AccCmd.Parameters.AddWithValue("@Number", NumQ)
                        AAdapt = New OleDbDataAdapter(AccCmd)
                        AAdapt.Fill(DS, "ACC_E")
                        DG_Size(2)
                    End If
                    ' k runs from 0 to Count - 1 alongside j, so it serves as both the grid row
                    ' index and the ACC_E row index.
                    For j = 1 To DS.Tables("ACC_E").Rows.Count
                        .RowCount = .RowCount + 1
                        k = k + 1
                        .Item(0, k).Value = DS.Tables("ACC_E").Rows(k)("Maden").ToString
                        .Item(1, k).Value = DS.Tables("ACC_E").Rows(k)("Daen").ToString
                        .Item(2, k).Value = DS.Tables("ACC_E").Rows(k)("Code").ToString
                        .Item(3, k).Value = DS.Tables("ACC_E").Rows(k)("Name").ToString
                        .Item(4, k).Value = DS.Tables("ACC_E").Rows(k)("Note").ToString
                        .Item(5, k).Value = DS.Tables("ACC_E").Rows(k)("SNumDoc").ToString
                        ' The foreign currency and its rate are shown only when the line's
                        ' currency differs from SMoney.Text. Lines in that currency get blank
                        ' cells.
                        If Not DS.Tables("ACC_E").Rows(k)("Money").ToString = SMoney.Text Then
                            .Item(6, k).Value = DS.Tables("ACC_E").Rows(k)("Money").ToString
                            .Item(7, k).Value = DS.Tables("ACC_E").Rows(k)("SolM").ToString
                        Else
                            .Item(6, k).Value = ""
                            .Item(7, k).Value = ""
                        End If
                        .Item(8, k).Value = DS.Tables("ACC_E").Rows(k)("RMoney").ToString
                        .Item(9, k).Value = DS.Tables("ACC_E").Rows(k)("NumDoc").ToString
                        .Item(10, k).Value = DS.Tables("ACC_E").Rows(k)("CCode").ToString
                        .Item(11, k).Value = DS.Tables("ACC_E").Rows(k)("Customer").ToString
                        .Item(12, k).Value = DS.Tables("ACC_E").Rows(k)("NCustomer").ToString
                        Application.DoEvents()
                    Next
                    ' As in DG1, 50 spare rows are added, and ACC_E is emptied so the next Ref(2)
                    ' doesn't see old lines.
                    .RowCount = .RowCount + 50
                    DS.Tables("ACC_E").Clear()
                End With
            End If
        End With

    End Sub

End Class
