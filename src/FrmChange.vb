' Lets the user pick one column of the Stock_A table, build a SET expression that assigns or
' recalculates it, and apply that expression to the rows matched by the shared SFilter. List1
' holds the captions the user sees. Two hidden lists, Field_List and Types_List, hold the
' bracketed column name and a type code at the same index, and they are kept in step with List1 on
' every selection. Read_List2 decides which editor the chosen column uses: the List2 picklist, the
' Date1 picker or the Text1 box. The change handlers of those editors and of ComboBox1 each
' rebuild the shared SSet clause and its Label5 preview. OK_Button sends SSet to Data_UpDate, then
' writes companion columns for three of the fields.
Imports System.Windows.Forms
Public Class FrmChange
    ''' <summary>
    ''' Holds the SET clause later passed to Data_UpDate. Every editor and ComboBox1 handler
    ''' overwrites it, so it always reflects the most recent handler that ran. It keeps its initial
    ''' value if no handler has run yet.
    ''' </summary>
    Dim SSet As String = ""
    ' *******************************************************************************************
    Dim Types_List As New ListBox

    ''' <summary>
    ''' Hidden companions of List1, filled in the same order. Field_List holds the bracketed column
    ''' name. Types_List holds "S" for columns written as quoted text and "N" for columns written
    ''' through Val as bare numbers. These two lists are read through their Text property once their
    ''' SelectedIndex has been set.
    ''' </summary>
    Dim Field_List As New ListBox
    ' *******************************************************************************************
    Private Sub Read_List2(ByVal i As Byte)
        ' With Resume Next, a failed query is skipped, and so is an empty table where Items(0)
        ' throws. In that case List2 is left shown but with nothing selected.
        On Error Resume Next
        List2.Items.Clear()

        If Field_List.Text = "[Money]" Then
            If DatabaseType Then
                ' DatabaseType chooses between the shared GSQLCmd/GDR pair and the
                ' AccessCmd/AccessDR pair. The same switch appears in every database and date
                ' branch of this form.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                GDR = GSQLCmd.ExecuteReader()

                While GDR.Read
                    List2.Items.Add(GDR("Money"))
                End While
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                AccessDR = AccessCmd.ExecuteReader()

                While AccessDR.Read
                    List2.Items.Add(AccessDR("Money"))
                End While
                AccessDR.Close()
            End If
            Text1.Visible = False
            Date1.Visible = False

            List2.Visible = True
            ' Setting the ListBox text selects the matching first item. That raises
            ' List2_SelectedIndexChanged, which builds SSet using whatever operation ComboBox1
            ' showed before List1_SelectedIndexChanged resets it.
            List2.Text = List2.Items(0).ToString

        ElseIf Field_List.Text = "[Group]" Then

            If DatabaseType Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_W]"
                GDR = GSQLCmd.ExecuteReader()

                While GDR.Read
                    List2.Items.Add(GDR("Name"))
                End While
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_W]"
                AccessDR = AccessCmd.ExecuteReader()

                While AccessDR.Read
                    List2.Items.Add(AccessDR("Name"))
                End While
                AccessDR.Close()
            End If
            Text1.Visible = False
            Date1.Visible = False
            List2.Visible = True
            List2.Text = List2.Items(0).ToString

        ElseIf Field_List.Text = "[NoPec]" Then

            ' These two entries are fixed in code rather than read from a table. OK_Button later
            ' stores the English form of the chosen entry in [NoPecE].
            List2.Items.Add("مخزنية")
            List2.Items.Add("لامخزنية")
            Text1.Visible = False
            Date1.Visible = False

            List2.Visible = True
            List2.Text = "مخزنية"
        ElseIf Field_List.Text = "[NoTK]" Then


            ' The five cost-method entries, fixed in code. OK_Button also stores the English form
            ' of the chosen one in [NoTKE].
            List2.Items.Add("آخر سعر تكلفة")
            List2.Items.Add("أعلى سعر تكلفة")
            List2.Items.Add("وسطي التكلفة")
            List2.Items.Add("أدنى سعر تكلفة")
            List2.Items.Add("سعر تكلفة ثابت")
            Text1.Visible = False
            Date1.Visible = False

            List2.Visible = True
            List2.Text = "آخر سعر تكلفة"
        ElseIf Field_List.Text = "[Date]" Then
            List2.Visible = False
            Text1.Visible = False
            Date1.Visible = True
            Date1.Text = Now.Date

        Else
            List2.Visible = False
            Date1.Visible = False
            Text1.Visible = True
            ' Resetting Text1 raises TextChanged when the text actually changes, so SSet is
            ' rebuilt from the reset value. For example, "[NumLow] = 0" is built under the
            ' constant operation.
            If Types_List.Text = "S" Then
                Text1.Text = ""
            End If
            If Types_List.Text = "N" Then
                Text1.Text = "0"
            End If
        End If
    End Sub

    ' *******************************************************************************************
    Private Sub FrmChange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Builds the three parallel lists one row at a time: caption, column name, type code. One
        ' index then addresses all three lists, so a new column must be added to all three at the
        ' same position.
        On Error Resume Next
        List1.Items.Clear()
        Text1.Clear()
        Field_List.Items.Clear()
        Types_List.Items.Clear()
        List1.Items.Add("إسم المادة بالعربي")
        Field_List.Items.Add("[NameA]")
        Types_List.Items.Add("S")
        List1.Items.Add("إسم المادة بالإنكليزي")
        Field_List.Items.Add("[NameE]")
        Types_List.Items.Add("S")
        List1.Items.Add("نوع المادة")
        Field_List.Items.Add("[NoPec]")
        Types_List.Items.Add("S")
        List1.Items.Add("المجموعة")
        Field_List.Items.Add("[Group]")
        Types_List.Items.Add("S")
        List1.Items.Add("المواصفات")
        Field_List.Items.Add("[Quality]")
        Types_List.Items.Add("S")
        List1.Items.Add("القياس")
        Field_List.Items.Add("[Mensure]")
        Types_List.Items.Add("S")
        List1.Items.Add("المصدر")
        Field_List.Items.Add("[Source]")
        Types_List.Items.Add("S")
        List1.Items.Add("مكان التواجد")
        Field_List.Items.Add("[Place]")
        Types_List.Items.Add("S")
        List1.Items.Add("الشركة الصانعة")
        Field_List.Items.Add("[Maker]")
        Types_List.Items.Add("S")
        List1.Items.Add("اللون")
        Field_List.Items.Add("[Color]")
        Types_List.Items.Add("S")
        List1.Items.Add("بلد المنشأ")
        Field_List.Items.Add("[Origin]")
        Types_List.Items.Add("S")
        List1.Items.Add("الطراز")
        Field_List.Items.Add("[Style]")
        Types_List.Items.Add("S")
        List1.Items.Add("الوحدة 1")
        Field_List.Items.Add("[Type1]")
        Types_List.Items.Add("S")
        List1.Items.Add("الوحدة 2")
        Field_List.Items.Add("[Type2]")
        Types_List.Items.Add("S")
        List1.Items.Add("معدل التحويل")
        Field_List.Items.Add("[NumType]")
        Types_List.Items.Add("N")
        List1.Items.Add("الحد الأدنى")
        Field_List.Items.Add("[NumLow]")
        Types_List.Items.Add("N")
        List1.Items.Add("الحد الأعلى")
        Field_List.Items.Add("[NumHigh]")
        Types_List.Items.Add("N")
        List1.Items.Add("نسبة الحسم")
        Field_List.Items.Add("[NH]")
        Types_List.Items.Add("N")
        List1.Items.Add("ضريبة المبيعات")
        Field_List.Items.Add("[VAT]")
        Types_List.Items.Add("N")
        List1.Items.Add("العملة المعتمدة")
        Field_List.Items.Add("[Money]")
        Types_List.Items.Add("S")
        List1.Items.Add("طريقة التكلفة")
        Field_List.Items.Add("[NoTK]")
        Types_List.Items.Add("S")
        List1.Items.Add("آخر سعر شراء وحدة 1")
        Field_List.Items.Add("[Pur01]")
        Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر كلفة وحدة 1")
        Field_List.Items.Add("[Pur02]")
        Types_List.Items.Add("N")
        List1.Items.Add("أعلى سعر كلفة وحدة 1")
        Field_List.Items.Add("[Pur03]")
        Types_List.Items.Add("N")
        List1.Items.Add("وسطي الكلفة وحدة 1")
        Field_List.Items.Add("[Pur04]")
        Types_List.Items.Add("N")
        List1.Items.Add("أدنى سعر كلفة وحدة 1")
        Field_List.Items.Add("[Pur05]")
        Types_List.Items.Add("N")
        List1.Items.Add("كلفة ثابتة وحدة 1")
        Field_List.Items.Add("[Pur06]")
        Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر شراء وحدة 2")
        Field_List.Items.Add("[Pur11]")
        Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر كلفة وحدة 2")
        Field_List.Items.Add("[Pur12]")
        Types_List.Items.Add("N")
        List1.Items.Add("أعلى سعر كلفة وحدة 2")
        Field_List.Items.Add("[Pur13]")
        Types_List.Items.Add("N")
        List1.Items.Add("وسطي الكلفة وحدة 2")
        Field_List.Items.Add("[Pur14]")
        Types_List.Items.Add("N")
        List1.Items.Add("أدنى سعر كلفة وحدة 2")
        Field_List.Items.Add("[Pur15]")
        Types_List.Items.Add("N")
        List1.Items.Add("كلفة ثابتة وحدة 2")
        Field_List.Items.Add("[Pur16]")
        Types_List.Items.Add("N")
        List1.Items.Add("شراء أول المدة وحدة 1")
        Field_List.Items.Add("[PurF11]")
        Types_List.Items.Add("N")
        List1.Items.Add("كلفة أول المدة وحدة 1")
        Field_List.Items.Add("[PurF12]")
        Types_List.Items.Add("N")
        List1.Items.Add("شراء أول المدة وحدة 2")
        Field_List.Items.Add("[PurF21]")
        Types_List.Items.Add("N")
        List1.Items.Add("كلفة أول المدة وحدة 2")
        Field_List.Items.Add("[PurF22]")
        Types_List.Items.Add("N")
        List1.Items.Add("جملة وحدة 1")
        Field_List.Items.Add("[Sale01]")
        Types_List.Items.Add("N")
        List1.Items.Add("نصف جملة وحدة 1")
        Field_List.Items.Add("[Sale02]")
        Types_List.Items.Add("N")
        List1.Items.Add("الموزع وحدة 1")
        Field_List.Items.Add("[Sale03]")
        Types_List.Items.Add("N")
        List1.Items.Add("التصدير وحدة 1")
        Field_List.Items.Add("[Sale04]")
        Types_List.Items.Add("N")
        List1.Items.Add("المفرق وحدة 1")
        Field_List.Items.Add("[Sale05]")
        Types_List.Items.Add("N")
        List1.Items.Add("المستهلك وحدة 1")
        Field_List.Items.Add("[Sale06]")
        Types_List.Items.Add("N")
        List1.Items.Add("جملة وحدة 2")
        Field_List.Items.Add("[Sale11]")
        Types_List.Items.Add("N")
        List1.Items.Add("نصف جملة وحدة 2")
        Field_List.Items.Add("[Sale12]")
        Types_List.Items.Add("N")
        List1.Items.Add("الموزع وحدة 2")
        Field_List.Items.Add("[Sale13]")
        Types_List.Items.Add("N")
        List1.Items.Add("التصدير وحدة 2")
        Field_List.Items.Add("[Sale14]")
        Types_List.Items.Add("N")
        List1.Items.Add("المفرق وحدة 2")
        Field_List.Items.Add("[Sale15]")
        Types_List.Items.Add("N")
        List1.Items.Add("المستهلك وحدة 2")
        Field_List.Items.Add("[Sale16]")
        Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر مبيع وحدة 1")
        Field_List.Items.Add("[LSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add("أعلى سعر مبيع وحدة 1")
        Field_List.Items.Add("[OSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add("أدنى سعر مبيع وحدة 1")
        Field_List.Items.Add("[WSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add("وسطي السعر وحدة 1")
        Field_List.Items.Add("[ASale1]")
        Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر مبيع وحدة 2")
        Field_List.Items.Add("[LSale2]")
        Types_List.Items.Add("N")
        List1.Items.Add("أعلى سعر مبيع وحدة 2")
        Field_List.Items.Add("[OSale2]")
        Types_List.Items.Add("N")
        List1.Items.Add("أدنى سعر مبيع وحدة 2")
        Field_List.Items.Add("[WSale2]")
        Types_List.Items.Add("N")
        List1.Items.Add("وسطي السعر وحدة 2")
        Field_List.Items.Add("[ASale2]")
        Types_List.Items.Add("N")

        List1.Items.Add("ملاحظات")
        Field_List.Items.Add("[Note]")
        Types_List.Items.Add("S")

        ' Selecting index 0 raises List1_SelectedIndexChanged, which sets up the editor and the
        ' operations for the first column. The items must therefore all exist before this line
        ' runs.
        List1.SelectedIndex = 0
        ComboBox1.Text = "= قيمة ثابتة"
    End Sub
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        ' Read_List2 runs before the operations are offered, because the "+" option depends on
        ' List2.Visible for the new column. Example: [NumLow] (N, Text1) gets all seven
        ' operations, [NameA] (S) gets constant and "+", and [Group] (picklist) gets only the
        ' constant operation.
        On Error Resume Next
        Types_List.SelectedIndex = List1.SelectedIndex
        Field_List.SelectedIndex = List1.SelectedIndex

        ' List1 holds far fewer entries than a Byte can count, so CByte does not overflow here.
        Read_List2(CByte(List1.SelectedIndex))

        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("= قيمة ثابتة")

        If (Types_List.Items(List1.SelectedIndex) = "N" Or Types_List.Items(List1.SelectedIndex) = "S") And List2.Visible = False Then
            ComboBox1.Items.Add("= الحقل + قيمة")
        End If
        If Types_List.Items(List1.SelectedIndex) = "N" Then
            ComboBox1.Items.Add("= الحقل - قيمة")
        End If
        If Types_List.Items(List1.SelectedIndex) = "N" Then
            ComboBox1.Items.Add("= الحقل × قيمة")
            ComboBox1.Items.Add("= الحقل ÷ قيمة")
            ComboBox1.Items.Add("= قيمة - الحقل")
            ComboBox1.Items.Add("= قيمة ÷ الحقل")
        End If

        ' Setting the text to an existing item selects it. That raises
        ' ComboBox1_SelectedIndexChanged, which rebuilds SSet for the newly chosen column.
        ComboBox1.Text = "= قيمة ثابتة"
    End Sub
    Private Sub List2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged

        ' A picklist value is always quoted, with embedded apostrophes doubled for SQL. In the "+"
        ' case the clause joins text with the & operator, while Label5 shows "+".
        Select Case ComboBox1.Text
            Case "= قيمة ثابتة"
                Label5.Text = List1.Text & " = '" & List2.Text & "'"
                SSet = Field_List.Text & " = '" & Replace(List2.Text, "'", "''") & "'"
            Case "= الحقل + قيمة"
                Label5.Text = List1.Text & " = " & List1.Text & " + '" & List2.Text & "'"
                SSet = Field_List.Text & " = " & Field_List.Text & " & '" & Replace(List2.Text, "'", "''") & "'"
        End Select
    End Sub

    Private Sub Date1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged
        ' SQL Server receives the date quoted, and Access receives it between # delimiters. The
        ' preview always uses yyyy/MM/dd, while the clause uses the shared S_Date format.
        If DatabaseType Then
            Label5.Text = List1.Text & " = '" & Format(Date1.Value, "yyyy/MM/dd") & "'"
            SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
        Else
            Label5.Text = List1.Text & " = #" & Format(Date1.Value, "yyyy/MM/dd") & "#"
            SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
        End If
    End Sub
    ' *******************************************************************************************
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        ' Rebuilds SSet on every keystroke for the chosen operation. Text columns are quoted with
        ' apostrophes doubled. Numeric columns go through Val, so "12a" becomes 12 and non-numeric
        ' text becomes 0. Example: [NumLow] with "field − value" and "5" gives "[NumLow] =
        ' [NumLow] - 5".
        Select Case ComboBox1.Text

            Case "= قيمة ثابتة"
                If Types_List.Text = "S" Then
                    Label5.Text = List1.Text & " = '" & Text1.Text & "'"
                    ' SET FIELD = VAUE
                    SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "'"
                ElseIf Types_List.Text = "N" Then
                    Label5.Text = List1.Text & " = " & Val(Text1.Text)
                    ' SET FIELD = VAUE
                    SSet = Field_List.Text & " = " & Val(Text1.Text)
                End If

            Case "= الحقل + قيمة"
                ' For text columns the append is written with the & concatenation operator.
                ' Example: [Note] with "x" gives "[Note] = [Note] & 'x'".
                If Types_List.Text = "S" Then
                    Label5.Text = List1.Text & " = " & List1.Text & " + '" & Text1.Text & "'"
                    ' SET FIELD = FIELD + VAUE
                    SSet = Field_List.Text & " = " & Field_List.Text & " & '" & Replace(Text1.Text, "'", "''") & "'"
                ElseIf Types_List.Text = "N" Then
                    Label5.Text = List1.Text & " = " & List1.Text & " + " & Val(Text1.Text)
                    ' SET FIELD = FIELD + VAUE
                    SSet = Field_List.Text & " = " & Field_List.Text & " + " & Val(Text1.Text)
                End If

            Case "= الحقل - قيمة"
                Label5.Text = List1.Text & " = " & List1.Text & " - " & Val(Text1.Text)
                ' SET FIELD = FIELD - VAUE
                SSet = Field_List.Text & " = " & Field_List.Text & " - " & Val(Text1.Text)
            Case "= الحقل × قيمة"
                Label5.Text = List1.Text & " = " & List1.Text & " × " & Val(Text1.Text)
                ' SET FIELD = FIELD * VAUE
                SSet = Field_List.Text & " = " & Field_List.Text & " * " & Val(Text1.Text)
            Case "= الحقل ÷ قيمة"
                ' A zero divisor is built into the clause as 1 without changing Text1, so the
                ' user can keep typing a value such as 0.5.
                Dim dv As Double = Val(Text1.Text)
                If dv = 0.0 Then
                    dv = 1
                End If
                Label5.Text = List1.Text & " = " & List1.Text & " ÷ " & dv
                ' SET FIELD = FIELD / VAUE
                SSet = Field_List.Text & " = " & Field_List.Text & " / " & dv
            ' The field sits on the right side here. Example: "100" gives "[X] = 100 - [X]", and
            ' with "÷" below it gives "[X] = 100 / [X]".
            Case "= قيمة - الحقل"
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List1.Text
                ' SET FIELD = VAUE - FIELD
                SSet = Field_List.Text & " = " & Val(Text1.Text) & " - " & Field_List.Text
            Case "= قيمة ÷ الحقل"
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List1.Text
                ' SET FIELD = VAUE / FIELD
                SSet = Field_List.Text & " = " & Val(Text1.Text) & " / " & Field_List.Text
        End Select
    End Sub
    ' *******************************************************************************************
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Runs when the operation changes and takes the value from whichever editor is visible.
        ' List2 is checked first, then Date1, then Text1.
        Select Case ComboBox1.Text

            Case "= قيمة ثابتة"
                If List2.Visible = True Then

                    Label5.Text = List1.Text & " = '" & List2.Text & "'"
                    ' SET FIELD = VAUE
                    SSet = Field_List.Text & " = '" & Replace(List2.Text, "'", "''") & "'"
                ElseIf Date1.Visible And DatabaseType Then

                    Label5.Text = List1.Text & " = '" & Format(Date1.Value, "yyyy/MM/dd") & "'"
                    ' SET FIELD = VAUE
                    SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
                ElseIf Date1.Visible And Not DatabaseType Then

                    Label5.Text = List1.Text & " = #" & Format(Date1.Value, "yyyy/MM/dd") & "#"
                    ' SET FIELD = VAUE
                    SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
                ElseIf Text1.Visible Then
                    If Types_List.Text = "S" Then
                        Label5.Text = List1.Text & " = '" & Text1.Text & "'"
                        ' SET FIELD = VAUE
                        SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "'"
                    ElseIf Types_List.Text = "N" Then
                        Label5.Text = List1.Text & " = " & Val(Text1.Text)
                        ' SET FIELD = VAUE
                        SSet = Field_List.Text & " = " & Val(Text1.Text)
                    End If

                End If

            Case "= الحقل + قيمة"
                If List2.Visible = True And Types_List.Text <> "B" Then
                    Label5.Text = List1.Text & " = " & List1.Text & " + '" & List2.Text & "'"
                    ' SET FIELD = FIELD + VAUE
                    SSet = Field_List.Text & " = " & Field_List.Text & " & '" & Replace(List2.Text, "'", "''") & "'"
                ElseIf Text1.Visible Then
                    If Types_List.Text = "S" Then
                        Label5.Text = List1.Text & " = " & List1.Text & " + '" & Text1.Text & "'"
                        ' SET FIELD = FIELD + VAUE
                        SSet = Field_List.Text & " = " & Field_List.Text & " & '" & Replace(Text1.Text, "'", "''") & "'"
                    ElseIf Types_List.Text = "N" Then
                        Label5.Text = List1.Text & " = " & List1.Text & " + " & Val(Text1.Text)
                        ' SET FIELD = FIELD + VAUE
                        SSet = Field_List.Text & " = " & Field_List.Text & " + " & Val(Text1.Text)
                    End If
                End If

            Case "= الحقل - قيمة"
                Label5.Text = List1.Text & " = " & List1.Text & " - " & Val(Text1.Text)
                ' SET FIELD = FIELD - VAUE
                SSet = Field_List.Text & " = " & Field_List.Text & " - " & Val(Text1.Text)
            Case "= الحقل × قيمة"
                Label5.Text = List1.Text & " = " & List1.Text & " × " & Val(Text1.Text)
                ' SET FIELD = FIELD * VAUE
                SSet = Field_List.Text & " = " & Field_List.Text & " * " & Val(Text1.Text)
            Case "= الحقل ÷ قيمة"
                ' Unlike TextChanged, this branch writes 1 into Text1 when the value is zero. The
                ' write raises TextChanged, which builds the same divide clause a second time.
                If Val(Text1.Text) = 0.0 Then
                    Text1.Text = 1
                End If
                Label5.Text = List1.Text & " = " & List1.Text & " ÷ " & Val(Text1.Text)
                ' SET FIELD = FIELD / VAUE
                SSet = Field_List.Text & " = " & Field_List.Text & " / " & Val(Text1.Text)
            Case "= قيمة - الحقل"
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List1.Text
                ' SET FIELD = VAUE - FIELD
                SSet = Field_List.Text & " = " & Val(Text1.Text) & " - " & Field_List.Text
            Case "= قيمة ÷ الحقل"
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List1.Text
                ' SET FIELD = VAUE / FIELD
                SSet = Field_List.Text & " = " & Val(Text1.Text) & " / " & Field_List.Text
        End Select
    End Sub

    ' *******************************************************************************************



    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Any failure after this point jumps to ErrHandler. The form then stays open, so the user
        ' can retry or cancel.
        On Error GoTo ErrHandler
        Dim ax As String
        Dim cx As Integer
        ' Only the Yes answer applies the change. No and Cancel both leave the data and the form
        ' as they are.
        If MsgBox("إنتبه ! أنت على وشك تغيير لا يمكنك الرجوع عنه  ، فهل أنت متأكد من التغيير ؟", vbYesNoCancel + vbQuestion, STitle) = vbYes Then
            ' The main clause is applied first. If a companion update below fails, this update has
            ' already been written, and the handler does not reverse it.
            Data_UpDate("Stock_A", SSet, SFilter)

            Select Case Field_List.Text
                Case "[NoPec]"

                    Data_UpDate("Stock_A", ("[NoPecE] = '" & To_English(List2.Text) & "'"), SFilter)
                Case "[Group]"
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(List2.Text, "'", "''") & "'")
                        GDR = GSQLCmd.ExecuteReader()
                        ' The result of Read is not checked. If no Stock_W row matches the chosen
                        ' name, reading Number raises an error and control passes to ErrHandler.
                        GDR.Read()
                        cx = GDR("Number")
                        ax = GDR("Code")
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(List2.Text, "'", "''") & "'")
                        AccessDR = AccessCmd.ExecuteReader()
                        AccessDR.Read()
                        cx = AccessDR("Number")
                        ax = AccessDR("Code")
                        AccessDR.Close()
                    End If
                    ' The group Code is written quoted into [GCode], and the Number is written as
                    ' a bare numeric value into [GNum].
                    Data_UpDate("Stock_A", ("[GCode] = '" & ax & "', [GNum] = " & cx), SFilter)

                Case "[NoTK]"
                    Data_UpDate("Stock_A", ("[NoTKE] = '" & To_English(List2.Text) & "'"), SFilter)
            End Select

            ' Returning Yes tells the caller that the data was changed.
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If
        Exit Sub
ErrHandler:
        ' Closes whichever shared reader is still open, so the next query on that connection can
        ' open a new reader.
        If DatabaseType Then
            If GDR IsNot Nothing AndAlso Not GDR.IsClosed Then GDR.Close()
        Else
            If AccessDR IsNot Nothing AndAlso Not AccessDR.IsClosed Then AccessDR.Close()
        End If
        MsgBox(Err.Description, vbCritical, STitle)
    End Sub
    ''' <summary>
    ''' Returns Cancel without touching the data.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ' *******************************************************************************************


    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress

        ' For numeric columns only backspace (8), minus (45), period (46) and the digits 48–57 are
        ' let through. Repeated signs or points can still be typed, and Val then stops at the
        ' first invalid one, so "1.2.3" becomes 1.2. For text columns only the apostrophe is
        ' blocked, and the clause builders also double it if it arrives by paste.
        If Types_List.Items(List1.SelectedIndex) = "N" Then

            If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
        Else
            If e.KeyChar = "'" Then e.Handled = True
        End If

    End Sub


End Class
