' Looks up account and customer codes as they are typed and keeps the voucher grid DG moving from
' cell to cell. Each of Code1–Code3 and CCode is queried on every text change: a match fills the
' name box beside it and stores the row's UUID in NumCode1–NumCode3 or NCustomer, and no match
' clears both. F4, or Return while the name is empty, opens a picker form, and the code it returns
' is written back into the box, which runs the lookup again. Keys typed in DG go through pEditGrid
' into the Text1 or ACombo1 editor, and Return commits through PSetCellValue and then moves to the
' cell CCell picks. A right-click on a label beside a resolved code records MenuType, T_UUID and
' tCode, which the EditAC and MoveAC handlers then read.
Partial Public Class FrmQNA5
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Mid takes characters 5–6 of the sender's name to find its name box, so "Code2" gives "2" and
	''' finds Name2. Only the first matching row is used.
	''' </summary>
	Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles Code1.TextChanged, Code2.TextChanged, Code3.TextChanged
        On Error Resume Next
        Dim SName As Object = Controls.Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault
        If sender.Text <> "" Then
            ' When DatabaseType is 1, NoName is compared with a bare boolean; otherwise it is
            ' compared with the string 'False'. Single quotes are doubled, so a code O'K is sent
            ' as O''K.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
			If DS.Tables("ACC_A").Rows.Count > 0 Then
				SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
				If sender.Name = "Code1" Then
					NumCode1 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
				ElseIf sender.Name = "Code2" Then
					NumCode2 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
				ElseIf sender.Name = "Code3" Then
					NumCode3 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
				End If
				' A KindE value from Code1's account is copied into CCode, which fires
				' CCode_TextChanged and looks up the customer. Name1 is already filled at this
				' point, so that handler's RMoney branch does not write Code1 back.
				If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" And sender.Name = "Code1" Then CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
				' LCode holds the Code1 text for which Ref last ran, so a match in Code2 or Code3
				' does not run Ref again unless Code1 has changed since.
				If LCode <> Code1.Text Then
					Ref()
					LCode = Code1.Text
				End If
			Else
				' With no match, only this box's name and UUID are reset. The other boxes keep
				' theirs.
				SName.Text = ""
				If sender.Name = "Code1" Then NumCode1 = ""
				If sender.Name = "Code2" Then NumCode2 = ""
				If sender.Name = "Code3" Then NumCode3 = ""
			End If
			' The table is emptied after each lookup so this lookup's rows are not left in DS for
			' the next one.
			DS.Tables("ACC_A").Clear()
		Else
			' An empty code clears the name and UUID without running a query.
			SName.Text = ""
			If sender.Name = "Code1" Then NumCode1 = ""
			If sender.Name = "Code2" Then NumCode2 = ""
			If sender.Name = "Code3" Then NumCode3 = ""
		End If
	End Sub
	Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' RMoney fills Code1 only while Name1 is empty, so a customer never replaces an
                ' account that has already resolved. Setting Code1 runs SCode_TextChanged for it.
                If DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And Name1.Text = "" Then Code1.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Else
                Customer.Text = ""
				NCustomer = ""
			End If
			DS.Tables("ACC_B").Clear()
		Else
			Customer.Text = ""
			NCustomer = ""
		End If
	End Sub
    ''' <summary>
    ''' Return on a resolved code just tabs on. F4, or Return while Name1 is empty, opens the picker
    ''' for Doc_Rec.TableType 0, 1 or 2, each behind its own permission check. Nothing opens while
    ''' OpenHistory is set.
    ''' </summary>
    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And Name1.Text <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Return And Name1.Text = "")) And Users_CheckL(1) And Doc_Rec.TableType = 0 And Not OpenHistory Then
            Dim DirectryFrm As New FrmALA01
            tCode = Code1.Text
            tName = Name1.Text
            ' tCode and tName hold the box's current values while the picker is open. A result of
            ' 1 or 6 (DialogResult OK or Yes) takes column 1 of the picker's current row as the
            ' new code.
            i = DirectryFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = DirectryFrm.DG.Item(1, DirectryFrm.DG.CurrentRow.Index).Value
            DirectryFrm.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Return And Name1.Text = "")) And Users_EmpChk(51) And Doc_Rec.TableType = 1 And Not OpenHistory Then
            Dim DirectryFrm As New FrmALA02
            tCode = Code1.Text
            tName = Name1.Text
            i = DirectryFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = DirectryFrm.DG.Item(1, DirectryFrm.DG.CurrentRow.Index).Value
            DirectryFrm.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Return And Name1.Text = "")) And Users_EmpChk(61) And Doc_Rec.TableType = 2 And Not OpenHistory Then
            Dim DirectryFrm As New FrmALA03
            tCode = Code1.Text
            tName = Name1.Text
            i = DirectryFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = DirectryFrm.DG.Item(1, DirectryFrm.DG.CurrentRow.Index).Value
            DirectryFrm.Dispose()
        End If
	End Sub
    ''' <summary>
    ''' Same as Code1 but always opens FrmALA01, whatever the table type.
    ''' </summary>
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And Name2.Text <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Return And Name2.Text = "")) And Users_CheckL(1) And Not OpenHistory Then
            Dim DirectryFrm As New FrmALA01
            tCode = Code2.Text
            tName = Name2.Text
            i = DirectryFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = DirectryFrm.DG.Item(1, DirectryFrm.DG.CurrentRow.Index).Value
            DirectryFrm.Dispose()
        End If
	End Sub
    ''' <summary>
    ''' Return always tabs, even when Name3 is empty. Only F4 opens the picker here.
    ''' </summary>
    Private Sub Code3_KeyDown(sender As Object, e As KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim DirectryFrm As New FrmALA01
            tCode = Code3.Text
            tName = Name3.Text
            i = DirectryFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code3.Text = DirectryFrm.DG.Item(1, DirectryFrm.DG.CurrentRow.Index).Value
            DirectryFrm.Dispose()
        End If
	End Sub
    ''' <summary>
    ''' The customer box uses FrmALA04 and its own permission check. Return always tabs.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim DirectryFrm As New FrmALA04
            tCode = CCode.Text
            tName = Customer.Text
            i = DirectryFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = DirectryFrm.DG.Item(1, DirectryFrm.DG.CurrentRow.Index).Value
            DirectryFrm.Dispose()
        End If
	End Sub
    ''' <summary>
    ''' Return commits the edit to LastCol/LastRow and asks CCell for the next column. -1 means the
    ''' row is done, so the cursor goes to the next row at the column CCell(DG, -1) gives.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
			Case Keys.Return
				PSetCellValue(LastCol, LastRow)
				DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    ' A blank column 4 in the new row is copied from the row above. Leaving row 2
                    ' through its last column fills row 3's column 4 with row 2's value.
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = DG.Item(4, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor and clears bDoNotEdit without calling PSetCellValue, so the
            ' typed value is dropped.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit first, then send the arrow to DG so the selection moves one row.
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
	End Sub
    ''' <summary>
    ''' Same commit and navigation as Text1_KeyDown. Up and Down are not handled for this editor.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
			Case Keys.Return
				PSetCellValue(LastCol, LastRow)
				DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = DG.Item(4, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
	End Sub
    ''' <summary>
    ''' Nothing happens when DG has no rows. F2 calls pEditGrid with Chr(0) instead of a typed
    ''' character.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2)
                Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Read_Text(ACombo1, "ACC_X", "Note")
                Activation_Item(1)
                ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_Q3(DG, FDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste recompute totals and call SomethingChanged only when the helper
                ' returns True.
                If Cmd_Cut_Q3(DG, FDate) Then
                    SumNumbers()
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_Q3(DG, False) Then
                    SumNumbers()
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row without asking, then recomputes totals.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Return Then
                ' Suppressing the key stops DG's own Return handling, so the move follows CCell as
                ' in the editors. DoEvents lets the new current cell be processed before the
                ' handler returns.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = DG.Item(4, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-click does the same as F4 in columns 0, 1 and 4.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1)
            ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' While bDoNotEdit is True, a click first commits the pending value to LastCol/LastRow.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        ' Any character typed in DG goes to pEditGrid for the current cell.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' The grid-wide colours are set again on every formatting event, giving rows that
        ' alternate light green and white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
	''' <summary>
	''' Works only once Code1 has resolved to a UUID. If TableType matches none of the three cases,
	''' MenuType and the captions keep their previous values.
	''' </summary>
	Private Sub Label3_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown
		If NumCode1 = "" Or OpenHistory Then Exit Sub
		If e.Button = Windows.Forms.MouseButtons.Right Then
			If Doc_Rec.TableType = TableEnum.Sanad Then
				MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TVoucher04(44)
                MoveAC.Text = TVoucher04(45)
            ElseIf Doc_Rec.TableType = TableEnum.Salary Then
				MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TVoucher04(46)
                MoveAC.Text = TVoucher04(47)
            ElseIf Doc_Rec.TableType = TableEnum.Passport Then
				MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TVoucher04(48)
                MoveAC.Text = TVoucher04(49)
            End If
            MoveAC.Enabled = Users_CheckL(153)
			' T_UUID and tCode are set after the menu is shown. EditAC_Click and MoveAC_Click use
			' them together with MenuType.
			PopMnu.Show(MousePosition.X, MousePosition.Y)
			T_UUID = NumCode1
			tCode = Code1.Text
        End If
    End Sub
	''' <summary>
	''' For Code2, MenuType is always 0, with the Sanad captions and permissions.
	''' </summary>
	Private Sub Label10_MouseDown(sender As Object, e As MouseEventArgs) Handles Label10.MouseDown
		If NumCode2 = "" Or OpenHistory Then Exit Sub
		If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            EditAC.Text = TVoucher04(44)
            MoveAC.Text = TVoucher04(45)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
			MenuType = 0
			T_UUID = NumCode2
			tCode = Code2.Text
		End If
	End Sub
	''' <summary>
	''' For Code3, the same as Code2 but with NumCode3.
	''' </summary>
	Private Sub Label20_MouseDown(sender As Object, e As MouseEventArgs) Handles Label20.MouseDown
		If NumCode3 = "" Or OpenHistory Then Exit Sub
		If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            EditAC.Text = TVoucher04(44)
            MoveAC.Text = TVoucher04(45)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
			MenuType = 0
			T_UUID = NumCode3
			tCode = Code3.Text
		End If
	End Sub
	''' <summary>
	''' Customer menu: MenuType 3, with its captions and edit permission taken from slot 72.
	''' </summary>
	Private Sub Label22_MouseDown(sender As Object, e As MouseEventArgs) Handles Label22.MouseDown
		If NCustomer = "" Or OpenHistory Then Exit Sub
		If e.Button = Windows.Forms.MouseButtons.Right Then
			EditAC.Text = TVoucher04(50)
            MoveAC.Text = TVoucher04(51)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
			tCode = CCode.Text
		End If
	End Sub
	''' <summary>
	''' Each MenuType uses its own slots. Type 0 uses New_Edit(0), GSearch(0) and Is_Save(0); type 1
	''' uses 4, 1 and 4; type 2 uses 5, 2 and 5; type 3 uses 1, 3 and 1. Users_Check(10) chooses a
	''' modeless window over a modal one.
	''' </summary>
	Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
		On Error Resume Next
		If MenuType = 0 Then
			Dim FMDirectory As New FrmANA01
			New_Edit(0) = Users_CheckL(2)
			GSearch(0) = ""
			Is_Save(0) = False
			If Users_Check(10) Then
				FMDirectory.Show(Me)
			Else
				FMDirectory.ShowDialog(Me)
			End If
		ElseIf MenuType = 1 Then
			Dim FMDirectory As New FrmANA02
			New_Edit(4) = Users_EmpChk(52)
			GSearch(1) = ""
			Is_Save(4) = False
			If Users_Check(10) Then
				FMDirectory.Show(Me)
			Else
				FMDirectory.ShowDialog(Me)
			End If
		ElseIf MenuType = 2 Then
			Dim FMDirectory As New FrmANA03
			New_Edit(5) = Users_EmpChk(62)
			GSearch(2) = ""
			Is_Save(5) = False
			If Users_Check(10) Then
				FMDirectory.Show(Me)
			Else
				FMDirectory.ShowDialog(Me)
			End If
		ElseIf MenuType = 3 Then
			Dim FMDirectory As New FrmANA04
			New_Edit(1) = Users_EmpChk(72)
			GSearch(3) = ""
			Is_Save(1) = False
			If Users_Check(10) Then
				FMDirectory.Show(Me)
			Else
				FMDirectory.ShowDialog(Me)
			End If
		End If
	End Sub
	Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
		' Account types 0–2 share FrmAAA11. Customer type 3 uses FrmAAA12.
		If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
			Dim FMDirectory As New FrmAAA11
			If Users_Check(10) Then FMDirectory.Show(Me) Else FMDirectory.ShowDialog(Me)
		ElseIf MenuType = 3 Then
			Dim FMDirectory As New FrmAAA12
			If Users_Check(10) Then FMDirectory.Show(Me) Else FMDirectory.ShowDialog(Me)
		End If
	End Sub
	Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
		' Works only when NumQ is non-zero and OpenHistory is off. The date, Shortcut1, UUID and
		' NumDoc text are stored in shared fields before the modal FrmMoneyA opens with Tag
		' "ACC_D".
		If NumQ = 0 Or OpenHistory Then Exit Sub
		Dim QtbMoneyB As New FrmMoneyA
		F_Date = FDate.Value
		tNoInv = Doc_Rec.Shortcut1
		T_UUID = UUID
		tTPay = NumDoc.Text
		QtbMoneyB.Tag = "ACC_D"
		QtbMoneyB.ShowDialog(Me)
	End Sub
End Class
