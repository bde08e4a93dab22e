' Drives a stock-item card form: photo picking, keyboard shortcuts, load-time setup, close
' handling, and lookups that fill a name field from the code typed beside it. Me_Load fills the
' lists and the card with Is_SP held False, so the Stock, P_Status and Option handlers skip Ref(3)
' until loading ends. It then wires most inputs to SomethingChanged, so the first edit sets
' IsChanged and calls Majed once. Code lookups share the DS dataset and clear their table after
' each read. F4 pickers pass values through tCode and tName, and write the chosen code back, which
' fires that field's lookup.
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    Private Sub Cmd_Photo_Click(sender As Object, e As EventArgs) Handles Cmd_Photo.Click
        Try
            With FrmMain.OpenFileDialog1
                .Filter = "Image Files|*.jpg;*.bmp;*.GIF;*.PNG"
                ' Cleared first because the dialog result is never checked, so a cancelled dialog
                ' is detected only by FileName still being empty.
                .FileName = ""
                .DefaultExt = "JPEG"
                .Title = "Add a photo from file ..."
                .ValidateNames = False
                .InitialDirectory = Users_ImageFolder
                .ShowDialog()
                If (.FileName <> "") Then
                    Dim ImgF As String = System.IO.Path.GetDirectoryName(.FileName)
                    ' GetDirectoryName returns the folder without a trailing backslash, for
                    ' example "C:\Pics\a.jpg" gives "C:\Pics", so one is appended before comparing
                    ' with Users_ImageFolder, which the comparison expects to end in "\".
                    If (Mid(ImgF, Len(ImgF), 1) <> "\") Then ImgF = ImgF & "\"
                    If (ImgF <> Users_ImageFolder) Then
                        ' File.Copy is called without overwrite, so an existing file of the same
                        ' name throws; the Catch shows the message and FileName and the picture
                        ' stay as they were.
                        System.IO.File.Copy(.FileName, Users_ImageFolder & .SafeFileName)
                    End If
                    SomethingChanged()
                    FileName = .SafeFileName
                    Cmd_Del.Enabled = True
                    ' Loads the copy in Users_ImageFolder rather than the picked path, so the
                    ' picture shows the file the record will refer to by its bare name.
                    Picx1.Load(Users_ImageFolder + FileName)
                End If
            End With
        Catch ex As Exception
            MessageBox.Show("Exception Message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Cmd_Del_Click(sender As Object, e As EventArgs) Handles Cmd_Del.Click
        ' Only the reference is dropped: FileName is emptied and the picture box blanked, while
        ' the image file stays in Users_ImageFolder.
        SomethingChanged()
        FileName = ""
        Cmd_Del.Enabled = False
        Picx1.ImageLocation = ""
        Picx1.Refresh()
    End Sub

    Private Sub Picx1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picx1.DoubleClick
        ' Opens the stored image with its default shell program; errors such as a missing file are
        ' passed over by On Error Resume Next.
        On Error Resume Next
        If (FileName <> "") Then
            Process.Start(Users_ImageFolder & FileName)
        End If
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 act only while their buttons are enabled, F12 always clicks Exit, and Alt
        ' underlines the listed labels only when Users_CheckL(0) is set.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label6.Font = New Font(Label6.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label8.Font = New Font(Label8.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label16.Font = New Font(Label16.Font, FontStyle.Underline)
            Label38.Font = New Font(Label38.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters here: the lookup lists are filled before Fill_Card, and Is_SP stays False
        ' until the card is filled, so selection changes made while loading do not call Ref(3).
        Read_TWarehouses(1)
        C_Labels()
        Is_SP = False
        UUID = T_UUID
        US = ""
        Read_SGroup(SGroup)
        Read_ProductType(NoPec, False)
        Read_ProductStatus(P_Status, True)
        Read_Text(Maker, "Stock_A", "Maker")
        Read_Text(Place, "Stock_A", "Place")
        Read_Text(SColor, "Stock_A", "Color")
        Read_Text(Source, "Stock_A", "Source")
        Read_Text(Origin, "Stock_A", "Origin")
        Read_PartName(NoTK, "Stock_A", "NoTK")
        Read_Text(Mensure, "Stock_A", "Mensure")
        Read_SType(Type1)
        Read_SType(Type2)
        Read_SType(GCode)
        Read_NoTK(RMoney)
        Read_Money(SMoney, LSolM)
        Fill_Card(True)
        Is_SP = True
        FillDataSetAndView()
        ShowPosition()
        ' Change handlers are attached only after the data is loaded, so loading itself never
        ' marks the form changed. Stock, P_Status, CHK and Option1-4 are skipped, so they never
        ' set IsChanged; their own handlers call Ref instead.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                If (ctrl.Name = "Stock") Then
                    Continue For
                ElseIf (ctrl.Name = "P_Status") Then
                    Continue For
                Else
                    AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                    AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                    AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
                End If
            ElseIf TypeOf ctrl Is CheckBox Then
                If (ctrl.Name = "CHK") Then
                    Continue For
                Else
                    AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
                End If
            ElseIf TypeOf ctrl Is RadioButton Then
                If (ctrl.Name = "Option1") Then
                    Continue For
                ElseIf (ctrl.Name = "Option2") Then
                    Continue For
                ElseIf (ctrl.Name = "Option3") Then
                    Continue For
                ElseIf (ctrl.Name = "Option4") Then
                    Continue For
                Else
                    AddHandler CType(ctrl, RadioButton).CheckedChanged, AddressOf SomethingChanged
                End If
            End If
            ' Applies to any control type: an AccessibleName of "K" is the only test for also
            ' receiving Field_KeyDown.
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled unless SExit is True after Sub_Exit runs. Only when the close goes
        ' ahead is Check_For_Edit called for "StockAB" with the current NumRec and NoTK.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("StockAB", NumRec, NewEdit, False, Now.Date, "", 0, False, NoTK.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Majed runs only on the change of IsChanged from False to True; further edits do nothing
        ' until IsChanged is set back to False.
        If (Not IsChanged) Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' SMoney and LSolM are filled by the same Read_Money call, and this keeps their selected
        ' positions equal.
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub DefType123_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefType2.CheckedChanged, DefType1.CheckedChanged, DefType3.CheckedChanged
        ' Totals are recalculated for a DefType change only while Gather is checked.
        If (Gather.Checked) Then SumNumbers()
    End Sub

    Private Sub Type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Type2.SelectedIndexChanged, Type2.TextChanged, Type1.SelectedIndexChanged, Type1.TextChanged, GCode.SelectedIndexChanged, GCode.TextChanged
        ' Also runs on every keystroke in Type1, Type2 and GCode. DG1 and DG6 carry four groups of
        ' three columns, each labelled Type1, Type2, GCode; DG5 uses columns 1-3 and leaves column
        ' 0 alone. A missing column is passed over by On Error Resume Next.
        On Error Resume Next
        Read_TypeG2(TypeG2)
        '----------
        DG1.Columns(0).HeaderText = Type1.Text
        DG1.Columns(1).HeaderText = Type2.Text
        DG1.Columns(2).HeaderText = GCode.Text
        '-----
        DG1.Columns(3).HeaderText = Type1.Text
        DG1.Columns(4).HeaderText = Type2.Text
        DG1.Columns(5).HeaderText = GCode.Text
        '------
        DG1.Columns(6).HeaderText = Type1.Text
        DG1.Columns(7).HeaderText = Type2.Text
        DG1.Columns(8).HeaderText = GCode.Text
        '------
        DG1.Columns(9).HeaderText = Type1.Text
        DG1.Columns(10).HeaderText = Type2.Text
        DG1.Columns(11).HeaderText = GCode.Text
        '------------------------------------------
        DG5.Columns(1).HeaderText = Type1.Text
        DG5.Columns(2).HeaderText = Type2.Text
        DG5.Columns(3).HeaderText = GCode.Text
        '------------------------------------------
        DG6.Columns(0).HeaderText = Type1.Text
        DG6.Columns(1).HeaderText = Type2.Text
        DG6.Columns(2).HeaderText = GCode.Text
        '------
        DG6.Columns(3).HeaderText = Type1.Text
        DG6.Columns(4).HeaderText = Type2.Text
        DG6.Columns(5).HeaderText = GCode.Text
        '------
        DG6.Columns(6).HeaderText = Type1.Text
        DG6.Columns(7).HeaderText = Type2.Text
        DG6.Columns(8).HeaderText = GCode.Text
        '------
        DG6.Columns(9).HeaderText = Type1.Text
        DG6.Columns(10).HeaderText = Type2.Text
        DG6.Columns(11).HeaderText = GCode.Text
    End Sub

    Private Sub B_Color_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Color.TextChanged
        On Error Resume Next
        If (B_Color.Text <> "") Then
            ' Apostrophes are doubled so a code such as O'B still matches. NoName is compared to
            ' the boolean False when DatabaseType is 1 and to the text 'False' otherwise,
            ' following how each backend stores the column.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & B_Color.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & B_Color.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If (DS.Tables("ACC_A").Rows.Count > 0) Then
                B_SColor.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                B_SColor.Text = ""
            End If
            ' The shared DS table is cleared after each read, so the next lookup starts from an
            ' empty table.
            DS.Tables("ACC_A").Clear()
        Else
            B_SColor.Text = ""
        End If
    End Sub

    Private Sub CodeG_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodeG.TextChanged
        On Error Resume Next
        ' A matching code sets NumG and NameG and calls Read_TypeG1; no match or an empty code
        ' resets all three. Writing NameG fires NameG_TextChanged, which does nothing while CodeG
        ' holds text.
        If (CodeG.Text <> "") Then
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & CodeG.Text.Replace("'", "''") & "'", "Stock_A", DS)
            If (DS.Tables("Stock_A").Rows.Count > 0) Then
                ' Val turns a non-numeric Number into 0 before CInt, so NumG becomes 0 rather than
                ' throwing.
                NumG = CInt(Val(DS.Tables("Stock_A").Rows(0)("Number").ToString))
                NameG.Text = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                Read_TypeG1()
            Else
                NameG.Text = ""
                NumG = 0
                TypeG1.Text = ""
            End If
            DS.Tables("Stock_A").Clear()
        Else
            NameG.Text = ""
            NumG = 0
            TypeG1.Text = ""
        End If
    End Sub

    Private Sub NameG_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NameG.TextChanged
        On Error Resume Next
        ' The reverse lookup by name runs only while CodeG is empty. Writing CodeG then fires
        ' CodeG_TextChanged, which reads the row again by code and resets NameG to the stored
        ' name.
        If (NameG.Text <> "" And CodeG.Text = "") Then
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [NameA] = '" & NameG.Text.Replace("'", "''") & "'", "Stock_A", DS)
            If (DS.Tables("Stock_A").Rows.Count > 0) Then
                NumG = CInt(Val(DS.Tables("Stock_A").Rows(0)("Number").ToString))
                CodeG.Text = DS.Tables("Stock_A").Rows(0)("Code").ToString
            Else
                NumG = 0
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub

    Private Sub B_Mensure_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Mensure.TextChanged
        On Error Resume Next
        If (B_Mensure.Text <> "") Then
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & B_Mensure.Text.Replace("'", "''") & "'", "Stock_A", DS)
            If (DS.Tables("Stock_A").Rows.Count > 0) Then
                B_SMensure.Text = DS.Tables("Stock_A").Rows(0)("NameA").ToString
            Else
                B_SMensure.Text = ""
            End If
            DS.Tables("Stock_A").Clear()
        Else
            B_SMensure.Text = ""
        End If
    End Sub

    Private Sub NumType_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumType.TextChanged, NoPecE.TextChanged
        On Error Resume Next
        ' Val of "" or "0" is 0, so both divisors are forced to 1. Setting the text fires this
        ' handler again; the inner call computes and the outer call then repeats the same work.
        If (Val(NoPecE.Text) = 0) Then NoPecE.Text = 1
        If (Val(NumType.Text) = 0) Then NumType.Text = 1
        For i As Integer = 0 To DG5.RowCount - 1
            ' When Users_Check(39) is set, rows 0-5 and 14-17 are left untouched. Every other row
            ' gets column 2 = column 1 / NumType and column 3 = the new column 2 / NoPecE, rounded
            ' to Users_Digits. For example, 120 with NumType 12 gives 10, and with NoPecE 5 gives
            ' 2.
            If (Users_Check(39) And i >= 0 And i <= 5) Then

            ElseIf (Users_Check(39) And i >= 14 And i <= 17) Then

            Else
                If Type2.Text <> "" Then
                    DG5.Item(2, i).Value = Math.Round(Val(DG5.Item(1, i).Value) / Val(NumType.Text), Users_Digits)
                End If
                If GCode.Text <> "" Then
                    DG5.Item(3, i).Value = Math.Round(Val(DG5.Item(2, i).Value) / Val(NoPecE.Text), Users_Digits)
                End If
            End If
        Next
    End Sub

    Private Sub Stock_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Stock.SelectedIndexChanged, P_Status.SelectedIndexChanged
        ' Is_SP blocks Ref(3) while Me_Load is still filling the Stock and P_Status lists.
        If Is_SP Then Ref(3)
    End Sub

    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged, Option1.CheckedChanged, Option4.CheckedChanged, Option3.CheckedChanged
        If Is_SP Then Ref(3)
    End Sub

    Private Sub CHK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK.CheckedChanged
        ' Toggles US between "U" and "" and sets the caption from TWarehouses01 entries 50 and 49.
        ' Ref(1) and Ref(3) then run with no Is_SP check.
        If CHK.Checked Then
            CHK.Text = TWarehouses01(50)
            US = "U"
        Else
            CHK.Text = TWarehouses01(49)
            US = ""
        End If
        Ref(1)
        Ref(3)
    End Sub
    '---------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------

    Private Sub B_Color_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles B_Color.KeyDown
        On Error Resume Next
        ' Enter is turned into Tab to move focus. F4 needs Users_CheckL(1) and OpenHistory off.
        ' The current code and name are passed through tCode and tName. A result of 1 or 6
        ' (DialogResult OK or Yes) copies column 1 of the picker's current row into B_Color, whose
        ' TextChanged then fills B_SColor.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim FrmX As New FrmALA01
            tCode = B_Color.Text
            tName = B_SColor.Text
            i = FrmX.ShowDialog(Me)
            If (i = 1 Or i = 6) Then
                B_Color.Text = FrmX.DG(1, FrmX.DG.CurrentRow.Index).Value
            End If
            FrmX.Dispose()
        End If
    End Sub

    Private Sub CodeG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NameG.KeyDown, CodeG.KeyDown
        ' Shared by NameG and CodeG. The picked code is always written into CodeG, which then
        ' fills NameG; tGroup is cleared so the picker opens without a group.
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
        If e.KeyCode = Keys.F4 And Users_CheckL(11) And Not OpenHistory Then
            Dim FrmX As New FrmBLA1
            tCode = CodeG.Text
            tName = NameG.Text
            tGroup = ""
            i = FrmX.ShowDialog(Me)
            If (i = 1 Or i = 6) Then
                CodeG.Text = FrmX.DG(1, FrmX.DG.CurrentRow.Index).Value
            End If
            FrmX.Dispose()
        End If
    End Sub

    Private Sub B_Mensure_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles B_Mensure.KeyDown
        ' Same picker and rights check as the CodeG field. The chosen code goes into B_Mensure,
        ' whose TextChanged fills B_SMensure.
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
        If e.KeyCode = Keys.F4 And Users_CheckL(11) And Not OpenHistory Then
            Dim FrmX As New FrmBLA1
            tCode = B_Mensure.Text
            tName = B_SMensure.Text
            tGroup = ""
            i = FrmX.ShowDialog(Me)
            If (i = 1 Or i = 6) Then
                B_Mensure.Text = FrmX.DG(1, FrmX.DG.CurrentRow.Index).Value
            End If
            FrmX.Dispose()
        End If
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        ' Text2 edits a DG2 cell in place. Enter commits with PSetCellValue and moves to the
        ' column CCell returns; -1 means none is left in the row, so focus goes to CCell's first
        ' column on the next row. Escape hides the editor without committing. Up and Down commit,
        ' then send the arrow key to DG2.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If (i = -1) Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        ' Works like Text2's handler but has no Up or Down case, so arrow keys stay with the
        ' combo's own list.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If (i = -1) Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

End Class
