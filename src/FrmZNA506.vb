Imports System.Data.SqlClient

''' <summary>
''' Document templates of the summary invoices (MenuZ506; Arabic form, twin of FrmZNE506).
''' A template is a set of ACC_T rows with T_UUID '0' sharing one NumK, one row per Num, as Read_Sum_Rec
''' reads them: [Amount] on every row holds the document code (23 to 31), 101/102 hold the two
''' shortcuts (NumDoc) and names (Note) that the document menus list, 103/104 the two colours ("RRR; GGG; BBB").
''' The setting rows keep their value in Note; the table columns keep "width*position" in NumDoc and
''' "Arabic caption|English caption" in Note; the option rows are set when NumDoc is not empty.
''' </summary>
Public Class FrmZNA506
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim Ok As Boolean
    ''' <summary>
    ''' NumK of the template on screen; 0 while a new template is not yet saved.
    ''' </summary>
    Dim NumRec As Long = 0
    Private Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim Loading As Boolean = False
    Dim LNumDoc01 As String = ""
    Dim LNumDoc02 As String = ""
    Private ReadOnly AllNums() As Integer = {101, 102, 103, 104, 105, 106, 107, 108, 109, 110, 111, 112, 113, 114, 115, 116, 117, 118, 119, 120, 121, 122, 123, 124, 125, 126, 127, 128, 129, 130, 131, 132, 133, 134, 135, 136, 137, 138, 139, 140, 141, 142, 143, 144, 145, 146, 147, 148}
    Private ReadOnly ColNums() As Integer = {114, 115, 116, 117, 118, 119, 120, 121, 122, 123, 124}
    Dim ColShow(10) As Boolean
    Dim ColWidth(10) As Integer
    Dim ColSerial(10) As Byte
    Dim ColText(10) As String
    Dim ColOText(10) As String
    Private ReadOnly CheckNums() As Integer = {126, 127, 128, 129, 130, 131, 132, 133, 135, 136, 137, 138, 139, 140, 141, 142, 143, 144, 145, 146, 147}

    ''' <summary>
    ''' Runs one statement on the company database with its values as parameters ("?" in order).
    ''' </summary>
    Private Sub Run_Command(ByVal SCommand As String, ByVal ParamArray Values() As Object)
        If DatabaseType = DatabaseTypeEnum.Access Then
            Using C As New OleDb.OleDbCommand(SCommand, AccessConnection)
                For I As Integer = 0 To Values.Length - 1
                    C.Parameters.AddWithValue("@P" & I, Values(I))
                Next
                C.ExecuteNonQuery()
            End Using
        Else
            Using C As New SqlCommand(Named_Parameters(SCommand), GSQLConnection)
                For I As Integer = 0 To Values.Length - 1
                    C.Parameters.AddWithValue("@P" & I, Values(I))
                Next
                C.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Fills DS.Tables(STable) from a query with its values as parameters ("?" in order).
    ''' </summary>
    Private Sub Read_Command(ByVal SCommand As String, ByVal STable As String, ByVal ParamArray Values() As Object)
        If DS.Tables(STable) IsNot Nothing Then DS.Tables(STable).Clear()
        If DatabaseType = DatabaseTypeEnum.Access Then
            Using C As New OleDb.OleDbCommand(SCommand, AccessConnection)
                For I As Integer = 0 To Values.Length - 1
                    C.Parameters.AddWithValue("@P" & I, Values(I))
                Next
                Using A As New OleDb.OleDbDataAdapter(C)
                    A.Fill(DS, STable)
                End Using
            End Using
        Else
            Using C As New SqlCommand(Named_Parameters(SCommand), GSQLConnection)
                For I As Integer = 0 To Values.Length - 1
                    C.Parameters.AddWithValue("@P" & I, Values(I))
                Next
                Using A As New SqlDataAdapter(C)
                    A.Fill(DS, STable)
                End Using
            End Using
        End If
    End Sub

    Private Function Named_Parameters(ByVal SCommand As String) As String
        ' SqlClient names its parameters, so each "?" becomes @P0, @P1 ... in order.
        Dim K As Integer = 0
        Dim S As New System.Text.StringBuilder
        For Each Ch As Char In SCommand
            If Ch = "?"c Then
                S.Append("@P" & K)
                K += 1
            Else
                S.Append(Ch)
            End If
        Next
        Return S.ToString
    End Function

    Private Sub Save_Row(ByVal Num As Integer, ByVal NumDoc As String, ByVal Note As String)
        Run_Command("Update [ACC_T] Set [NumDoc] = ?, [Amount] = ?, [Note] = ? Where [T_UUID] = '0' And [Num] = ? And [NumK] = ?", NumDoc, NoInv.SelectedIndex + 23, Note, Num, CInt(NumRec))
    End Sub

    Private Sub C_Labels()
        CmdExit.Text = LCommand(1)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdBackup.Text = LCommand(6)
        CmdRestore.Text = LCommand(7)
        ListChecks.Items.Clear()
        For I As Integer = 0 To CheckNums.Length - 1
            ListChecks.Items.Add("خيار " & (CheckNums(I) - 126 + 1))
        Next
    End Sub

    ''' <summary>
    ''' Shows the template NumRec. With Oky True the settings are cleared first; a new template
    ''' (NumRec 0) keeps the current settings as its starting values.
    ''' </summary>
    Private Sub Fill_Card(ByVal Oky As Boolean)
        On Error Resume Next
        Loading = True
        LNumDoc01 = ""
        LNumDoc02 = ""
        NumDoc01.Text = ""
        Note01.Text = ""
        NumDoc02.Text = ""
        Note02.Text = ""
        If Oky Then
            Note03.Tag = "255; 255; 255" : Note03.BackColor = Color.White
            Note04.Tag = "128; 255; 255" : Note04.BackColor = Color.FromArgb(128, 255, 255)
            Note105.Text = ""
            Note106.Text = ""
            Note107.Text = ""
            Note108.Text = ""
            Note109.Text = ""
            Note110.SelectedIndex = -1
            Note111.Text = ""
            Note112.SelectedIndex = -1
            Note113.Text = ""
            Note125.Text = ""
            Option1.Checked = True
            Note148.SelectedIndex = -1
            For I As Integer = 0 To ListChecks.Items.Count - 1
                ListChecks.SetItemChecked(I, False)
            Next
            New_Columns()
        End If
        If NumRec > 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", DS)
            Dim R As New Dictionary(Of Integer, DataRow)
            For Each Row As DataRow In DS.Tables("ACC_T").Rows
                R(CInt(Val(Row("Num").ToString))) = Row
            Next
            NoInv.SelectedIndex = CInt(Val(R(101)("Amount").ToString)) - 23
            LNumDoc01 = R(101)("NumDoc").ToString
            NumDoc01.Text = LNumDoc01
            Note01.Text = R(101)("Note").ToString
            LNumDoc02 = R(102)("NumDoc").ToString
            NumDoc02.Text = LNumDoc02
            Note02.Text = R(102)("Note").ToString
            Note03.Tag = R(103)("Note").ToString
            Note04.Tag = R(104)("Note").ToString
            If R.ContainsKey(105) Then Note105.Text = R(105)("Note").ToString
            If R.ContainsKey(106) Then Note106.Text = R(106)("Note").ToString
            If R.ContainsKey(107) Then Note107.Text = R(107)("Note").ToString
            If R.ContainsKey(108) Then Note108.Text = R(108)("Note").ToString
            If R.ContainsKey(109) Then Note109.Text = R(109)("Note").ToString
            If R.ContainsKey(110) Then Note110.SelectedIndex = Note110.FindStringExact(R(110)("Note").ToString)
            If R.ContainsKey(111) Then Note111.Text = R(111)("Note").ToString
            If R.ContainsKey(112) Then Note112.SelectedIndex = Note112.FindStringExact(CStr(Val(R(112)("Note").ToString)))
            If R.ContainsKey(113) Then Note113.Text = R(113)("Note").ToString
            If R.ContainsKey(125) Then Note125.Text = R(125)("Note").ToString
            If R.ContainsKey(134) Then
                Select Case Val(R(134)("NumDoc").ToString)
                    Case 1 : Option2.Checked = True
                    Case 2 : Option3.Checked = True
                    Case Else : Option1.Checked = True
                End Select
            End If
            If R.ContainsKey(148) Then Note148.SelectedIndex = Link_Index(Note148, R(148)("Note").ToString)
            For I As Integer = 0 To CheckNums.Length - 1
                If R.ContainsKey(CheckNums(I)) Then ListChecks.SetItemChecked(I, R(CheckNums(I))("NumDoc").ToString <> "")
            Next
            For I As Integer = 0 To ColNums.Length - 1
                If R.ContainsKey(ColNums(I)) Then
                    Dim SDoc As String = R(ColNums(I))("NumDoc").ToString
                    Dim SNote As String = R(ColNums(I))("Note").ToString
                    ColShow(I) = Val(SDoc) <> 0
                    ColWidth(I) = CInt(Val(SDoc))
                    If SDoc.IndexOf("*") >= 0 Then ColSerial(I) = CByte(Val(Mid(SDoc, SDoc.IndexOf("*") + 2, 15)))
                    ' The caption in the screen's language is shown; the other is kept for the save.
                    If SNote.IndexOf("|") >= 0 Then
                        If xLang = 0 Then
                            ColText(I) = Mid(SNote, 1, SNote.IndexOf("|")) : ColOText(I) = Mid(SNote, SNote.IndexOf("|") + 2, 255)
                        Else
                            ColOText(I) = Mid(SNote, 1, SNote.IndexOf("|")) : ColText(I) = Mid(SNote, SNote.IndexOf("|") + 2, 255)
                        End If
                    Else
                        ColText(I) = SNote : ColOText(I) = SNote
                    End If
                End If
            Next
            Show_Columns()
            DS.Clear()
        End If
        Show_Colors()
        Loading = False
        IsChanged = False
        Majed()
    End Sub

    Private Sub Show_Colors()
        On Error Resume Next
        ' Tag format is "RRR; GGG; BBB": ';' at positions 3 and 8.
        For Each L As Label In New Label() {Note03, Note04}
            Dim S As String = CStr(L.Tag)
            If S.Length = 13 AndAlso S.Substring(3, 1) = ";" AndAlso S.Substring(8, 1) = ";" Then
                L.BackColor = Color.FromArgb(CInt(S.Substring(0, 3)), CInt(S.Substring(5, 3)), CInt(S.Substring(10, 3)))
            Else
                L.BackColor = Color.White
            End If
        Next
    End Sub

    ''' <summary>
    ''' Starting columns of a new template: the columns of the card's own grid (FrmSNA61/FrmVELLANO61.DG1),
    ''' in the card's order, with their captions and widths.
    ''' </summary>
    Private Sub New_Columns()
        Dim CapA() As String = {"البيان", "القياس", "اللون", "الكمية", "الوحدة", "السعر الإفرادي", "الضريبة", "مجموع الضريبة", "بدون ضريبة", "السعر الإجمالي", "ملاحظات"}
        Dim CapE() As String = {"Description", "Size", "Color", "Qty", "Unit", "Unit Price", "VAT", "VAT Total", "Without VAT", "Total Amount", "Note"}
        Dim Wid() As Integer = {80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80}
        For I As Integer = 0 To ColNums.Length - 1
            Dim A As String = CapA(I), E As String = CapE(I), W As Integer = Wid(I)
            ColShow(I) = True
            ColWidth(I) = W
            ColSerial(I) = CByte(I + 1)
            If xLang = 0 Then
                ColText(I) = A : ColOText(I) = E
            Else
                ColText(I) = E : ColOText(I) = A
            End If
        Next
        Show_Columns()
    End Sub

    ''' <summary>
    ''' Lists the columns in display order (ColSerial is the 1-based position).
    ''' </summary>
    Private Sub Show_Columns()
        Dim WasLoading As Boolean = Loading
        Loading = True
        ListCols.Items.Clear()
        For P As Integer = 1 To ColNums.Length
            For I As Integer = 0 To ColNums.Length - 1
                If ColSerial(I) = P Then
                    ListCols.Items.Add(ColText(I), ColShow(I))
                    Exit For
                End If
            Next
        Next
        Loading = WasLoading
    End Sub

    ''' <summary>
    ''' Takes the check marks of ListCols back into ColShow (ListCols is in display order).
    ''' </summary>
    Private Sub Read_Columns()
        For P As Integer = 1 To ListCols.Items.Count
            For I As Integer = 0 To ColNums.Length - 1
                If ColSerial(I) = P Then
                    ColShow(I) = ListCols.GetItemChecked(P - 1)
                    If ColShow(I) And ColWidth(I) = 0 Then ColWidth(I) = 80
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The column dialog works on Temp_Sum_Rec (Tag "G") and answers through PassGo.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFields.Click
        Read_Columns()
        Dim N As Integer = ColNums.Length + 1
        Dim Items(N) As Boolean, Caps(N) As String, Width(N) As Integer, Serial(N) As Byte
        For I As Integer = 0 To ColNums.Length - 1
            Items(I) = ColShow(I) : Caps(I) = ColText(I) : Width(I) = ColWidth(I) : Serial(I) = ColSerial(I)
        Next
        Temp_Sum_Rec.Items = Items
        Temp_Sum_Rec.ItemsText = Caps
        Temp_Sum_Rec.ItemsWidth = Width
        Temp_Sum_Rec.ItemsSerial = Serial
        PassGo = False
        FrmFixedA.Tag = "G"
        T_NumRec = 29
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            For I As Integer = 0 To ColNums.Length - 1
                ColShow(I) = Temp_Sum_Rec.Items(I)
                ColText(I) = Temp_Sum_Rec.ItemsText(I)
                ColWidth(I) = Temp_Sum_Rec.ItemsWidth(I)
                ColSerial(I) = Temp_Sum_Rec.ItemsSerial(I)
            Next
            Show_Columns()
            SomethingChanged()
        End If
    End Sub

    ''' <summary>
    ''' Lists the templates of another document family as "shortcut|English shortcut", shown in the
    ''' screen's language; Tag of the combo keeps the stored values in the same order.
    ''' </summary>
    Private Sub Read_Links(ByVal Combo As ComboBox, ByVal FromCode As Integer, ByVal ToCode As Integer)
        On Error Resume Next
        Dim Values As New List(Of String)
        Combo.Items.Clear()
        Combo.Items.Add("")
        Values.Add("")
        Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '0' And [Amount] >= " & FromCode & " And [Amount] <= " & ToCode & " And ([Num] = 101 Or [Num] = 102) Order By [NumK], [Num]", "ACC_T", DS)
        Dim T As DataTable = DS.Tables("ACC_T")
        For I As Integer = 0 To T.Rows.Count - 2
            If Val(T.Rows(I)("Num").ToString) = 101 And Val(T.Rows(I + 1)("Num").ToString) = 102 And T.Rows(I)("NumK").ToString = T.Rows(I + 1)("NumK").ToString Then
                Values.Add(T.Rows(I)("NumDoc").ToString & "|" & T.Rows(I + 1)("NumDoc").ToString)
                If xLang = 0 Then Combo.Items.Add(T.Rows(I)("NumDoc").ToString & " - " & T.Rows(I)("Note").ToString) Else Combo.Items.Add(T.Rows(I + 1)("NumDoc").ToString & " - " & T.Rows(I + 1)("Note").ToString)
            End If
        Next
        DS.Clear()
        Combo.Tag = Values
    End Sub

    Private Function Link_Index(ByVal Combo As ComboBox, ByVal Value As String) As Integer
        Dim Values As List(Of String) = CType(Combo.Tag, List(Of String))
        If Values Is Nothing Then Return -1
        Return Values.IndexOf(Value)
    End Function

    Private Function Link_Value(ByVal Combo As ComboBox) As String
        Dim Values As List(Of String) = CType(Combo.Tag, List(Of String))
        If Values Is Nothing Or Combo.SelectedIndex < 0 Then Return ""
        Return Values(Combo.SelectedIndex)
    End Function

    Private Sub Majed()
        CmdSave.Enabled = IsChanged
    End Sub

    Private Sub SomethingChanged()
        If Loading Then Exit Sub
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Ok tells CmdNew and Sub_Exit whether the template was saved.
    ''' </summary>
    Private Sub S_Save()
        Ok = False
        If Check_Sync(True) Then Exit Sub
        If NoInv.SelectedIndex < 0 Then
            MsgBox(LMessage(41), vbExclamation, STitle)
            NoInv.Focus()
            Exit Sub
        End If
        For Each Box As TextBox In New TextBox() {NumDoc01, NumDoc02, Note01, Note02}
            If Box.Text.Trim = "" Then
                MsgBox(LMessage(41), vbExclamation, STitle)
                Box.Focus()
                Exit Sub
            End If
        Next
        Read_Columns()
        Try
            Open_Net()
            ' A shortcut names one template only: the document menus and Read_Sum_Rec find it by it.
            Read_Command("SELECT [NumK] FROM [ACC_T] Where [T_UUID] = '0' And [Num] = 101 And [NumDoc] = ? And [NumK] <> ?", "ACC_T", NumDoc01.Text.Trim, CInt(NumRec))
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                DS.Clear()
                Close_Net()
                MsgBox(LMessage(42), vbExclamation, STitle)
                NumDoc01.Focus()
                Exit Sub
            End If
            Read_Command("SELECT [NumK] FROM [ACC_T] Where [T_UUID] = '0' And [Num] = 102 And [NumDoc] = ? And [NumK] <> ?", "ACC_T", NumDoc02.Text.Trim, CInt(NumRec))
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                DS.Clear()
                Close_Net()
                MsgBox(LMessage(43), vbExclamation, STitle)
                NumDoc02.Focus()
                Exit Sub
            End If
            History_Check(65, "", "", NoInv.Text)
            If NumRec = 0 Then
                ' The readers select a template by NumK alone, so the key is taken above every template.
                Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where [T_UUID] = '0' And [Num] = 101 Order By [NumK] DESC", "ACC_T", DS)
                If DS.Tables("ACC_T").Rows.Count > 0 Then
                    NumRec = CLng(Val(DS.Tables("ACC_T").Rows(0)("NumK").ToString)) + 1
                Else
                    NumRec = 1
                End If
                DS.Clear()
                For Each Num As Integer In AllNums
                    Run_Command("Insert Into [ACC_T] ([T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]) Values ('0', ?, ?, '', ?, '')", Num, CInt(NumRec), NoInv.SelectedIndex + 23)
                Next
                Id_Number.Items.Add(NumRec)
                Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            ElseIf LNumDoc01 <> "" And (LNumDoc01 <> NumDoc01.Text.Trim Or LNumDoc02 <> NumDoc02.Text.Trim) Then
                ' Documents already written keep the template by its shortcuts; they follow the rename.
                DataUpDate("ACC_D", "[NoInv] = '" & Replace(NumDoc01.Text.Trim, "'", "''") & "', [NoInvE] = '" & Replace(NumDoc02.Text.Trim, "'", "''") & "'", " Where [NoInv] = '" & Replace(LNumDoc01, "'", "''") & "'", "", "", 0, False)
                DataUpDate("Stock_F", "[NoInv] = '" & Replace(NumDoc01.Text.Trim, "'", "''") & "', [NoInvE] = '" & Replace(NumDoc02.Text.Trim, "'", "''") & "'", " Where [NoInv] = '" & Replace(LNumDoc01, "'", "''") & "'", "", "", 0, False)
            End If
            Save_Row(101, NumDoc01.Text.Trim, Note01.Text.Trim)
            Save_Row(102, NumDoc02.Text.Trim, Note02.Text.Trim)
            Save_Row(103, "الألوان", CStr(Note03.Tag))
            Save_Row(104, "الألوان", CStr(Note04.Tag))
            Save_Row(105, "الحساب الأول", Note105.Text.Trim)
            Save_Row(106, "الحساب الثاني", Note106.Text.Trim)
            Save_Row(107, "الحساب الثالث", Note107.Text.Trim)
            Save_Row(108, "الحساب الرابع", Note108.Text.Trim)
            Save_Row(109, "الحساب الخامس", Note109.Text.Trim)
            Save_Row(110, "العملة", Note110.Text.Trim)
            Save_Row(111, "رمز البطاقة", Note111.Text.Trim)
            Save_Row(112, "عدد الخانات", CStr(Val(Note112.Text)))
            Save_Row(113, "نسبة الضريبة %", CStr(Val(Note113.Text)))
            Save_Row(125, "مركز التكلفة", Note125.Text.Trim)
            Save_Row(134, CStr(If(Option3.Checked, 2, If(Option2.Checked, 1, 0))), "القائمة")
            Save_Row(148, "المستند المالي", Link_Value(Note148))
            For I As Integer = 0 To ColNums.Length - 1
                ' A hidden column is stored 0 wide: the readers take a width of 0 as hidden.
                Dim W As Integer = If(ColShow(I), Math.Max(ColWidth(I), 1), 0)
                Dim SNote As String = If(xLang = 0, ColText(I) & "|" & ColOText(I), ColOText(I) & "|" & ColText(I))
                Save_Row(ColNums(I), W & "*" & ColSerial(I), SNote)
            Next
            For I As Integer = 0 To CheckNums.Length - 1
                Save_Row(CheckNums(I), B_To_C(ListChecks.GetItemChecked(I)), CStr(ListChecks.Items(I)))
            Next
            Close_Net()
        Catch ex As Exception
            Close_Net()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End Try
        LNumDoc01 = NumDoc01.Text.Trim
        LNumDoc02 = NumDoc02.Text.Trim
        ShowPosition()
        Ok = True
        IsChanged = False
        Majed()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            Dim X As MsgBoxResult = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion + vbDefaultButton1, STitle)
            If X = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If X = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            NumRec = 0
            Fill_Card(False)
            If NoInv.SelectedIndex < 0 And NoInv.Items.Count > 0 Then NoInv.SelectedIndex = 0
            SFindText.Text = ""
            NumDoc01.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the templates of this family (23 to 31) into the point-of-sale file, replacing
    ''' the copy there.
    ''' </summary>
    Private Sub CmdBackup_Click(sender As Object, e As EventArgs) Handles CmdBackup.Click
        If MsgBox(LMessage(38), vbYesNo + vbQuestion, STitle) <> vbYes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            Data_POS_Delete("ACC_T", " Where [Number] = 0 And [Amount] >= 23 And [Amount] <= 31 And [Num] > 100")
            Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '0' And [Amount] >= 23 And [Amount] <= 31 And [Num] > 100 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For Each Row As DataRow In DS.Tables("ACC_T").Rows
                Using C As New OleDb.OleDbCommand("Insert Into [ACC_T] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note]) Values (0, ?, ?, ?, ?, ?)", POSCon)
                    C.Parameters.AddWithValue("@P0", CInt(Val(Row("Num").ToString)))
                    C.Parameters.AddWithValue("@P1", CInt(Val(Row("NumK").ToString)))
                    C.Parameters.AddWithValue("@P2", Row("NumDoc").ToString)
                    C.Parameters.AddWithValue("@P3", Val(Row("Amount").ToString))
                    C.Parameters.AddWithValue("@P4", Row("Note").ToString)
                    C.ExecuteNonQuery()
                End Using
            Next
            DS.Clear()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces the templates of this family with the copy kept in the point-of-sale file.
    ''' </summary>
    Private Sub CmdRestore_Click(sender As Object, e As EventArgs) Handles CmdRestore.Click
        If MsgBox(LMessage(39), vbYesNo + vbQuestion, STitle) <> vbYes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            Read_From_POS_To_DataSet("SELECT * FROM [ACC_T] Where [Number] = 0 And [Amount] >= 23 And [Amount] <= 31 And [Num] > 100 Order By [Amount], [NumK], [Num]", "POS_T", DS)
            DeleteData("ACC_T", " Where [T_UUID] = '0' And [Amount] >= 23 And [Amount] <= 31 And [Num] > 100")
            For Each Row As DataRow In DS.Tables("POS_T").Rows
                Run_Command("Insert Into [ACC_T] ([T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]) Values ('0', ?, ?, ?, ?, ?)", CInt(Val(Row("Num").ToString)), CInt(Val(Row("NumK").ToString)), Row("NumDoc").ToString, Val(Row("Amount").ToString), Row("Note").ToString)
            Next
            DS.Clear()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
        End Try
        Me.Cursor = Cursors.Default
        FillDataSetAndView()
        ShowPosition()
        NumRec = CLng(Val(Id_Number.Text))
        Fill_Card(True)
    End Sub

    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim X As MsgBoxResult = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion + vbDefaultButton1, STitle)
            If X = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If X = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F11 Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Loading = True
        C_Labels()
        Read_OperationType(NoInv, 6)
        Read_SMoney(Note110)
        Note112.Items.Clear()
        For I As Integer = 0 To 10
            Note112.Items.Add(CStr(I))
        Next
        Read_Links(Note148, 44, 50)
        FillDataSetAndView()
        ShowPosition()
        NumRec = CLng(Val(Id_Number.Text))
        Fill_Card(True)
        If NumRec = 0 And NoInv.Items.Count > 0 Then NoInv.SelectedIndex = 0
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                If Ctrl IsNot SFindText Then
                    AddHandler DirectCast(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                    AddHandler DirectCast(Ctrl, TextBox).TextChanged, AddressOf SomethingChanged
                End If
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is RadioButton Then
                AddHandler DirectCast(Ctrl, RadioButton).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is CheckedListBox Then
                AddHandler DirectCast(Ctrl, CheckedListBox).ItemCheck, AddressOf SomethingChanged
            End If
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
        Next
        Loading = False
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Shows the name of the account (ACC_A) or cost centre (ACC_B) beside its code.
    ''' </summary>
    Private Sub Code_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Note105.TextChanged, Note106.TextChanged, Note107.TextChanged, Note108.TextChanged, Note109.TextChanged, Note125.TextChanged
        On Error Resume Next
        Dim Box As TextBox = CType(sender, TextBox)
        Dim NameLabel As Control = Controls.Find("Name" & Mid(Box.Name, 5), True).FirstOrDefault()
        If NameLabel Is Nothing Then Exit Sub
        NameLabel.Text = ""
        If Box.Text.Trim = "" Then Exit Sub
        Dim STable As String = If(Box Is Note125, "ACC_B", "ACC_A")
        Read_Command("SELECT [Name] FROM [" & STable & "] Where [Code] = ?", STable, Box.Text.Trim)
        If DS.Tables(STable).Rows.Count > 0 Then NameLabel.Text = DS.Tables(STable).Rows(0)("Name").ToString
        DS.Tables(STable).Clear()
    End Sub

    Private Sub Code_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Note105.KeyDown, Note106.KeyDown, Note107.KeyDown, Note108.KeyDown, Note109.KeyDown, Note125.KeyDown
        On Error Resume Next
        If e.KeyCode <> Keys.F4 Then Exit Sub
        Dim Box As TextBox = CType(sender, TextBox)
        tCode = Box.Text
        If Box Is Note125 Then
            Dim F As New FrmALA04
            Dim Result As DialogResult = F.ShowDialog(Me)
            If Result = DialogResult.OK Or Result = DialogResult.Yes Then Box.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            F.Dispose()
        Else
            Dim F As New FrmALA01
            Dim Result As DialogResult = F.ShowDialog(Me)
            If Result = DialogResult.OK Or Result = DialogResult.Yes Then Box.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            F.Dispose()
        End If
    End Sub

    Private Sub SColors_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Note03.Click, Note04.Click
        If ColorDialog1.ShowDialog(Me) = DialogResult.OK Then
            Dim L As Label = CType(sender, Label)
            ' Each part is zero-padded to three digits, e.g. "005; 128; 255".
            L.Tag = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            L.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, ColorDialog1.Color.B)
            SomethingChanged()
        End If
    End Sub

    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListChecks.MouseDown, ListCols.MouseDown
        ' Shift+left click hands the list to Change_CheckedListBox.
        If e.Button = MouseButtons.Left AndAlso (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Change_CheckedListBox(CType(sender, CheckedListBox))
        End If
    End Sub

    ''' <summary>
    ''' Loads the template keys of this family in ascending order and reselects NumRec.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim X As Integer = 0
        Id_Number.Items.Clear()
        Id_Number.Sorted = False
        Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where [T_UUID] = '0' And [Amount] >= 23 And [Amount] <= 31 And [Num] = 101 Group By [NumK] Order By [NumK]", "ACC_T", DS)
        For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("ACC_T").Rows(I)("NumK").ToString)
            If NumRec = Val(DS.Tables("ACC_T").Rows(I)("NumK").ToString) Then X = I
        Next
        DS.Clear()
        If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = X
    End Sub

    Private Sub ShowPosition()
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        If Id_Number.Items.Count = 0 Then Exit Sub
        Dim P As Integer = Id_Number.SelectedIndex
        If sender Is MoveFirst Then
            P = 0
        ElseIf sender Is MovePrevious Then
            If P > 0 Then P -= 1
        ElseIf sender Is MoveNext Then
            If P < Id_Number.Items.Count - 1 Then P += 1
        Else
            P = Id_Number.Items.Count - 1
        End If
        If CmdSave.Enabled And Users_Check(0) Then
            Dim X As MsgBoxResult = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion + vbDefaultButton1, STitle)
            If X = MsgBoxResult.Cancel Then Exit Sub
            If X = MsgBoxResult.Yes Then
                S_Save()
                If Not Ok Then Exit Sub
            End If
        End If
        Id_Number.SelectedIndex = P
        ShowPosition()
        NumRec = CLng(Val(Id_Number.Text))
        Fill_Card(True)
    End Sub
End Class
