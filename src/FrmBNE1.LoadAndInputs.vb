' Runs the stock item card form's startup, photo attachment, keyboard shortcuts and per-field
' input reactions. Me_Load fills the lookup lists and the card while Is_SP is False, then sets it
' True before loading the data view. As a result, the Stock, P_Status and Option handlers call
' Ref(3) only once loading is done. Load then hooks change handlers to the inputs, so the first
' edit runs SomethingChanged, which sets IsChanged once and calls Majed. Code fields look up their
' rows through Read_To_DataSet to fill companion name boxes, and F4 opens picker dialogs that
' write a chosen code back.
#Disable Warning BC42353
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    '******************************************************************************************************************************************************************************
    Private Sub Cmd_Photo_Click(sender As Object, e As EventArgs) Handles Cmd_Photo.Click
        ' Any failure in the dialog, the copy or the image load ends up in the message box below
        ' instead of propagating. File.Copy without overwrite throws if the image folder already
        ' holds a file of that name.
        Try
            FrmMain.OpenFileDialog1.Filter = "Image Files|*.jpg;*.bmp;*.GIF;*.PNG"
            FrmMain.OpenFileDialog1.FileName = "" : FrmMain.OpenFileDialog1.DefaultExt = "JPEG"
            FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
            FrmMain.OpenFileDialog1.ValidateNames = False : FrmMain.OpenFileDialog1.InitialDirectory = Users_ImageFolder
            FrmMain.OpenFileDialog1.ShowDialog()
            ' FileName was cleared before ShowDialog, so an empty name here means the dialog was
            ' cancelled.
            If FrmMain.OpenFileDialog1.FileName <> "" Then
                Dim Dr As String = IO.Path.GetDirectoryName(FrmMain.OpenFileDialog1.FileName)
                ' Adds a trailing backslash so Dr can be compared with Users_ImageFolder, which
                ' the concatenations below also expect to end in a backslash.
                If Mid(Dr, Len(Dr), 1) <> "\" Then Dr = Dr & "\"
                ' A picture chosen outside the image folder is copied in under its bare name, so
                ' only SafeFileName needs storing and the image always loads from the folder.
                If Dr <> Users_ImageFolder Then IO.File.Copy(FrmMain.OpenFileDialog1.FileName, Users_ImageFolder & FrmMain.OpenFileDialog1.SafeFileName)
                ' Marks the record changed before storing the name; Cmd_Del is enabled because
                ' there is now a photo to remove.
                SomethingChanged() : FileName = FrmMain.OpenFileDialog1.SafeFileName : Cmd_Del.Enabled = True
                Picx1.Load(Users_ImageFolder & FileName)
            End If
        Catch ex As Exception
            MessageBox.Show("Exception Message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Cmd_Del_Click(sender As Object, e As EventArgs) Handles Cmd_Del.Click
        ' Clearing FileName and the picture location removes the photo from the record. Refresh
        ' redraws the emptied box.
        SomethingChanged() : FileName = "" : Cmd_Del.Enabled = False
        Picx1.ImageLocation = "" : Picx1.Refresh()
    End Sub

    Private Sub Picx1_DoubleClick(sender As Object, e As EventArgs) Handles Picx1.DoubleClick
        ' A failed Process.Start is ignored silently.
        On Error Resume Next
        If FileName <> "" Then Process.Start(Users_ImageFolder & FileName)
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 act only while their buttons are enabled; F12 always triggers exit.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            '' ALT 
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            ' With Label4 above, pressing Alt (Keys.Menu) underlines these labels when
            ' Users_CheckL(0) allows it. Each new Font keeps the current family and size and uses
            ' only the Underline style.
            Label6.Font = New Font(Label6.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label8.Font = New Font(Label8.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label16.Font = New Font(Label16.Font, FontStyle.Underline)
            Label38.Font = New Font(Label38.Font, FontStyle.Underline)

        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Loads the warehouse table first, before labels and lookups are set up.
        Read_TWarehouses(1)      ' قراءة جدول المخزن
        C_Labels()
        ' Is_SP False keeps the Stock, P_Status and Option handlers from calling Ref(3) while
        ' lists and the card are filled.
        Is_SP = False : UUID = T_UUID
        US = ""

        Read_SGroup(SGroup)

        Read_ProductType(NoPec, False)
        Read_ProductStatus(P_Status, True)
        ' Each of these combos is filled from the named column of Stock_A.
        Read_Text(Maker, "Stock_A", "Maker")
        Read_Text(Place, "Stock_A", "Place")
        Read_Text(SColor, "Stock_A", "Color")
        Read_Text(Source, "Stock_A", "Source")
        Read_Text(Origin, "Stock_A", "Origin")
        Read_PartName(NoTK, "Stock_A", "NoTK")
        Read_Text(Mensure, "Stock_A", "Mensure")

        ' These three combos share one source list; their text also becomes grid column headers in
        ' Type_SelectedIndexChanged.
        Read_SType(Type1) : Read_SType(Type2) : Read_SType(GCode)
        Read_NoTK(RMoney)
        Read_Money(SMoney, LSolM)

        Fill_Card(True)
        ' From here on, filter changes call Ref(3).
        Is_SP = True
        FillDataSetAndView()    ' قراءة بيانات الجدول 
        ShowPosition()          ' عرض صفحة واحدة في كل مرة
        '=========================================================================
        '  تعريف كل آنواع الحقول للتغيير لتفعيل زر الغلظ
        '=========================================================================
        For Each Ctrl As Control In GetAllControls(Controls)
            ' The change handlers are added only after the card and view are loaded, so the
            ' initial fill does not mark the record changed. The lambdas ignore sender, so every
            ' hooked control triggers the same SomethingChanged.
            If TypeOf (Ctrl) Is TextBox Then
                AddHandler DirectCast(Ctrl, TextBox).KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler DirectCast(Ctrl, TextBox).TextChanged, New EventHandler(Sub() SomethingChanged())
            ElseIf TypeOf (Ctrl) Is ComboBox Then
                ' Stock and P_Status drive Ref(3) through their own handler and are skipped, so
                ' switching them never marks the record changed.
                If DirectCast(Ctrl, ComboBox).Name = "Stock" Then Continue For
                If DirectCast(Ctrl, ComboBox).Name = "P_Status" Then Continue For
                AddHandler DirectCast(Ctrl, ComboBox).KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler DirectCast(Ctrl, ComboBox).TextChanged, New EventHandler(Sub() SomethingChanged())
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, New EventHandler(Sub() SomethingChanged())
            ElseIf TypeOf (Ctrl) Is CheckBox Then
                ' CHK only toggles what Ref(1) and Ref(3) show, so it is left out of change
                ' tracking.
                If DirectCast(Ctrl, CheckBox).Name = "CHK" Then Continue For
                AddHandler DirectCast(Ctrl, CheckBox).CheckedChanged, New EventHandler(Sub() SomethingChanged())
            ElseIf TypeOf (Ctrl) Is RadioButton Then
                ' Option1 to Option4 call Ref(3) through their own handler and are excluded like
                ' the filters above.
                If DirectCast(Ctrl, RadioButton).Name = "Option1" Then Continue For
                If DirectCast(Ctrl, RadioButton).Name = "Option2" Then Continue For
                If DirectCast(Ctrl, RadioButton).Name = "Option3" Then Continue For
                If DirectCast(Ctrl, RadioButton).Name = "Option4" Then Continue For
                AddHandler DirectCast(Ctrl, RadioButton).CheckedChanged, New EventHandler(Sub() SomethingChanged())
            End If
            ' Controls tagged with AccessibleName "K" also get Field_KeyDown, whatever their type.
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, New KeyEventHandler(AddressOf Field_KeyDown)
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The close is cancelled unless SExit is True after Sub_Exit runs. Check_For_Edit on
        ' StockAB runs only when the exit actually proceeds.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit = True Then Check_For_Edit("StockAB", NumRec, NewEdit, False, Now.Date, "", 0, False, NoTK.Text, True)
    End Sub

    '*******************************************************************************************
    Private Sub SomethingChanged()
        ' IsChanged latches: only the first change after it is False calls Majed, and later edits
        ' skip the call.
        If IsChanged = False Then IsChanged = True : Majed()
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Copies the index across, so the two lists must line up item for item.
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub DefType123_CheckedChanged(sender As Object, e As EventArgs) Handles DefType1.CheckedChanged, DefType2.CheckedChanged, DefType3.CheckedChanged
        ' Totals are recomputed on a DefType switch only while Gather is checked.
        If Gather.Checked = True Then SumNumbers()
    End Sub

    '**************************************************************************************************
    Private Sub Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Type2.SelectedIndexChanged, Type2.TextChanged, Type1.SelectedIndexChanged, Type1.TextChanged, GCode.SelectedIndexChanged, GCode.TextChanged
        ' Any error on a header assignment is skipped and the next statement still runs.
        On Error Resume Next
        Read_TypeG2(TypeG2)
        ' DG1 and DG6 repeat the three names in groups of three. For example, columns 0, 3, 6 and
        ' 9 all show Type1.Text, and columns 2, 5, 8 and 11 show GCode.Text.
        DG1.Columns(0).HeaderText = Type1.Text : DG1.Columns(1).HeaderText = Type2.Text : DG1.Columns(2).HeaderText = GCode.Text
        DG1.Columns(3).HeaderText = Type1.Text : DG1.Columns(4).HeaderText = Type2.Text : DG1.Columns(5).HeaderText = GCode.Text
        DG1.Columns(6).HeaderText = Type1.Text : DG1.Columns(7).HeaderText = Type2.Text : DG1.Columns(8).HeaderText = GCode.Text
        DG1.Columns(9).HeaderText = Type1.Text : DG1.Columns(10).HeaderText = Type2.Text : DG1.Columns(11).HeaderText = GCode.Text
        ' DG5 uses only columns 1 to 3 for the three names.
        DG5.Columns(1).HeaderText = Type1.Text : DG5.Columns(2).HeaderText = Type2.Text : DG5.Columns(3).HeaderText = GCode.Text
        DG6.Columns(0).HeaderText = Type1.Text : DG6.Columns(1).HeaderText = Type2.Text : DG6.Columns(2).HeaderText = GCode.Text
        DG6.Columns(3).HeaderText = Type1.Text : DG6.Columns(4).HeaderText = Type2.Text : DG6.Columns(5).HeaderText = GCode.Text
        DG6.Columns(6).HeaderText = Type1.Text : DG6.Columns(7).HeaderText = Type2.Text : DG6.Columns(8).HeaderText = GCode.Text
        DG6.Columns(9).HeaderText = Type1.Text : DG6.Columns(10).HeaderText = Type2.Text : DG6.Columns(11).HeaderText = GCode.Text
    End Sub

    '*************************************************************************************************
    Private Sub B_Color_TextChanged(sender As Object, e As EventArgs) Handles B_Color.TextChanged
        On Error Resume Next
        ' A blank code clears the name without running a query; single quotes are doubled so the
        ' code text cannot break the SQL literal.
        If B_Color.Text <> "" Then
            ' DatabaseType 1 compares NoName with a boolean literal, and other database types
            ' compare it with the string 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(B_Color.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(B_Color.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                B_SColor.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString()
            Else
                B_SColor.Text = ""
            End If
            ' The table is cleared so the next ACC_A lookup starts empty instead of adding to the
            ' old rows.
            DS.Tables("ACC_A").Clear()
        Else
            B_SColor.Text = ""
        End If
    End Sub

    Private Sub CodeG_TextChanged(sender As Object, e As EventArgs) Handles CodeG.TextChanged
        On Error Resume Next
        If CodeG.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(CodeG.Text, "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                ' Val turns a missing or non-numeric Number into 0. Read_TypeG1 runs only after a
                ' match, and a miss resets NumG and TypeG1.
                NumG = Val(DS.Tables("Stock_A").Rows(0).Item("Number").ToString())
                NameG.Text = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString()
                Read_TypeG1()
            Else
                NameG.Text = "" : NumG = 0 : TypeG1.Text = ""
            End If
            DS.Tables("Stock_A").Clear()
        Else
            NameG.Text = "" : NumG = 0 : TypeG1.Text = ""
        End If
    End Sub

    Private Sub NameG_TextChanged(sender As Object, e As EventArgs) Handles NameG.TextChanged
        On Error Resume Next
        ' Looks up by name only while CodeG is empty. A match fills CodeG, whose handler then sets
        ' NameG from NameA; CodeG is no longer empty, so this lookup does not run again.
        If NameG.Text <> "" And CodeG.Text = "" Then
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [NameA] = '" & Replace(NameG.Text, "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                NumG = Val(DS.Tables("Stock_A").Rows(0).Item("Number").ToString())
                CodeG.Text = DS.Tables("Stock_A").Rows(0).Item("Code").ToString()
            Else
                NumG = 0
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub

    Private Sub B_Mensure_TextChanged(sender As Object, e As EventArgs) Handles B_Mensure.TextChanged
        On Error Resume Next
        If B_Mensure.Text <> "" Then
            ' Same pattern as B_Color, but against Stock_A, showing NameA in B_SMensure.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(B_Mensure.Text, "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                B_SMensure.Text = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString()
            Else
                B_SMensure.Text = ""
            End If
            DS.Tables("Stock_A").Clear()
        Else
            B_SMensure.Text = ""
        End If
    End Sub

    Private Sub NumType_TextChanged(sender As Object, e As EventArgs) Handles NumType.TextChanged, NoPecE.TextChanged
        On Error Resume Next
        ' A zero or blank divisor is forced to 1 so the divisions below never divide by zero.
        ' Writing the text fires this handler again, which then finds a non-zero value.
        If Val(NoPecE.Text) = 0 Then NoPecE.Text = 1     ' أقل عدد من الأقيسة
        If Val(NumType.Text) = 0 Then NumType.Text = 1   ' أقل عدد من الأقيسة
        For i As Integer = 0 To DG5.RowCount - 1               ' كل حقول الجدول
            ' When Users_Check(39) is set, rows 0 to 5 and 14 to 17 are left untouched.
            If Users_Check(39) And (i >= 0 And i <= 5) Then Continue For ' التكلفة لا تريد الوصول
            If Users_Check(39) And (i >= 14 And i <= 17) Then Continue For ' التكلفة لا تريد الوصول
            ' Example: column 1 = 120 and NumType = 12 give column 2 = 10; with NoPecE = 4, column
            ' 3 becomes 2.5, each rounded to Users_Digits.
            If Type2.Text <> "" Then DG5.Item(2, i).Value = Math.Round(Val(DG5.Item(1, i).Value) / Val(NumType.Text), Users_Digits)
            ' Column 3 is derived from column 2 as it stands now, including a value just written
            ' on the line above.
            If GCode.Text <> "" Then DG5.Item(3, i).Value = Math.Round(Val(DG5.Item(2, i).Value) / Val(NoPecE.Text), Users_Digits)
        Next
    End Sub

    Private Sub Stock_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Stock.SelectedIndexChanged, P_Status.SelectedIndexChanged
        ' Before Me_Load sets Is_SP, filter changes do not call Ref(3).
        If Is_SP Then Ref(3)
    End Sub

    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged
        If Is_SP Then Ref(3)
    End Sub

    Private Sub CHK_CheckedChanged(sender As Object, e As EventArgs) Handles CHK.CheckedChanged
        If CHK.Checked = True Then
            ' The caption comes from TWarehouses01 entries 50 or 49, and US becomes "U" or empty.
            ' Both refreshes below run regardless of Is_SP.
            CHK.Text = TWarehouses01(50) : US = "U"
        Else
            CHK.Text = TWarehouses01(49) : US = ""
        End If
        Ref(1) ' Table1 DG2
        Ref(3) ' Table 3 DG5
    End Sub

    '****************************************************************************************************************************
    Private Sub B_Color_KeyDown(sender As Object, e As KeyEventArgs) Handles B_Color.KeyDown
        On Error Resume Next
        ' Enter moves on as Tab would. F4 opens the picker only when Users_CheckL(1) is set and
        ' OpenHistory is False.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False Then
            Dim f2 As FrmALE01 = New FrmALE01()
            ' tCode and tName hand the current values to the dialog before it opens.
            tCode = B_Color.Text : tName = B_SColor.Text
            i = f2.ShowDialog(Me)
            ' Results 1 and 6 are DialogResult.OK and Yes. Column 1 of the picked row goes into
            ' B_Color, whose TextChanged handler then fills B_SColor.
            If i = 1 Or i = 6 Then B_Color.Text = f2.DG(1, f2.DG.CurrentRow.Index).Value
            f2.Dispose()
        End If
    End Sub

    Private Sub CodeG_KeyDown(sender As Object, e As KeyEventArgs) Handles CodeG.KeyDown, NameG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(11) = True And OpenHistory = False Then
            Dim f2 As FrmBLE1 = New FrmBLE1()
            tCode = CodeG.Text : tName = NameG.Text : tGroup = ""
            i = f2.ShowDialog(Me)
            If i = 1 Or i = 6 Then CodeG.Text = f2.DG(1, f2.DG.CurrentRow.Index).Value
            f2.Dispose()
        End If
    End Sub

    Private Sub B_Mensure_KeyDown(sender As Object, e As KeyEventArgs) Handles B_Mensure.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(11) = True And OpenHistory = False Then
            ' Opens the same picker used for CodeG, with the unit code and name as starting
            ' values.
            Dim f2 As FrmBLE1 = New FrmBLE1()
            tCode = B_Mensure.Text : tName = B_SMensure.Text : tGroup = ""
            i = f2.ShowDialog(Me)
            If i = 1 Or i = 6 Then B_Mensure.Text = f2.DG(1, f2.DG.CurrentRow.Index).Value
            f2.Dispose()
        End If
    End Sub

    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter saves the floating editor's value into DG2 at LastCol and LastRow, then
                ' moves to the column CCell returns. A result of -1 moves to the next row at
                ' CCell(DG2, -1).
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without saving its value.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                ' Up and Down save first, then send the arrow to DG2 so the grid moves its own
                ' selection.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter works as in Text2_KeyDown. Up and Down are not caught, so they keep their
                ' normal combo box behaviour.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the combo without saving its value.
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

End Class
