''' <summary>
''' Dialog that builds an extra filter condition for the table or report picked by T_NumRec. The
''' result goes into SFilter, and PassGo is set only on apply. DatabaseType True selects the SQL
''' Server command and syntax; False selects Access.
''' </summary>
Public Class FrmFilter

    ''' <summary>
    ''' Holds one item per field, at the same index as List1: the Field_Type code read in
    ''' FrmFilter_Load. The code tests it against "N", "S", "D" and "B". That code decides which
    ''' operators ComboBox1 offers, which keys Text1_KeyPress lets through, and how OK_Button
    ''' formats the literal.
    ''' </summary>
    Private Types_List As New System.Windows.Forms.ListBox
    ''' <summary>
    ''' Holds one item per field, at List1's index: the value to compare against. Items start as
    ''' "0", "True", today's Date or an empty string, depending on type. The List2, Date1 and Text1
    ''' handlers then overwrite them, so an item can hold either text or a Date object.
    ''' </summary>
    Private Value_List As New System.Windows.Forms.ListBox
    ''' <summary>
    ''' Holds one item per field: the column name from Field_Name. Read_List2 branches on it to pick
    ''' the editor and its choices. OK_Button either wraps it in brackets as a column or swaps in a
    ''' computed expression for certain names.
    ''' </summary>
    Private Field_List As New System.Windows.Forms.ListBox
    ''' <summary>
    ''' Holds one item per field: the operator text chosen in ComboBox1, starting at the equals text
    ''' for every field. OK_Button matches these exact texts in its Select Case to pick the SQL
    ''' operator.
    ''' </summary>
    Private Equality_List As New System.Windows.Forms.ListBox

    ''' <summary>
    ''' Rebuilds the value editor for the highlighted field. It shows exactly one of List2, Text1 or
    ''' Date1 and loads it with that field's stored value. The choice depends on both T_NumRec and
    ''' the field name.
    ''' </summary>
    Private Sub Read_List2(ByVal i As Byte)
        ' A failing statement, such as a lookup query or a text-to-date conversion, is skipped and
        ' the next line runs. The method therefore never raises; at worst the editor appears with
        ' fewer choices, or the picker keeps an older value.
        On Error Resume Next

        ' Clearing first keeps choices from a previous field out of the list.
        List2.Items.Clear()
        ' The same field name can mean different things in different tables, so NoInv, Tpay and
        ' the others get different choice lists per table number.
        Select Case T_NumRec
            ' Tables 1, 2, 41 and 42 share one set of field rules. Each listed field name gets a
            ' fixed list, a looked-up list or the date picker. Any other name falls to the Else
            ' branch and is typed in Text1.
            Case 1, 2, 41, 42
                ' The picked item text itself becomes the SQL literal. These texts must therefore
                ' match exactly what the database stores in that column.
                If Field_List.Text = "SNoName" Then
                    ' These two texts are the only values offered for SNoName, so a filter on this
                    ' field can only compare against one of them.
                    List2.Items.Add("رئيسي")
                    List2.Items.Add("فرعي")

                    ' Text1, List2 and Date1 sit at the same position in the group box. Every
                    ' branch must make exactly one of them visible, or they overlap.
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    ' Setting Text selects the item whose text matches the stored value. A stored
                    ' value not in the list, such as the empty default, leaves nothing selected.
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NameKh" Then
                    ' NameKh gets four fixed texts. A stored value outside them, such as an empty
                    ' default, stays in Value_List but shows no selection until the user picks an
                    ' item.
                    List2.Items.Add("التشغيل")
                    List2.Items.Add("المتاجرة")
                    List2.Items.Add("الأرباح والخسائر")
                    List2.Items.Add("الميزانية")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Srased" Then
                    ' Srased offers this pair of texts. The same pair is offered again for Srased
                    ' in tables 13 and 14.
                    List2.Items.Add("مدين")
                    List2.Items.Add("دائن")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Money" Then
                    ' Both branches run the same query and read the same column. Only the objects
                    ' differ: GSQLCmd and GDR for SQL Server, AccessCmd and AccessDR for Access.
                    If DatabaseType Then
                        ' Choices come from the live table rather than a fixed list. The shared
                        ' reader is closed before the next command, because the shared connection
                        ' allows only one open reader at a time.
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            ' Each row of ACC_Y adds one item, in whatever order the reader
                            ' returns rows, since the query has no Order By. A ListBox keeps
                            ' duplicate entries, so a value stored on several rows appears several
                            ' times.
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Kind" Then
                    ' Kind gets four fixed texts. As with every fixed list, the picked text itself
                    ' becomes the compared literal in OK_Button, quoted there unless the field's
                    ' type is N, D or B.
                    List2.Items.Add("بلا")
                    List2.Items.Add("الزبائن")
                    List2.Items.Add("الموردون")
                    List2.Items.Add("العملاء المختلفة")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "KindR" Then
                    ' KindR is filled from the Ras column of ACC_Z rather than from ACC_Y, again
                    ' with one item per row read.
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Z]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Ras"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Z]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Ras"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tpay" Then
                    ' Tpay offers six payment texts here. Tables 7, 38, 39 and 22 offer the same
                    ' six with the last two swapped. The order only affects the display, because
                    ' the stored value is the text.
                    List2.Items.Add("نقدي")
                    List2.Items.Add("مسبق الدفع")
                    List2.Items.Add("على الحساب")
                    List2.Items.Add("تقسيط")
                    List2.Items.Add("حوالة")
                    List2.Items.Add("جمعية")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tsale" Then
                    ' Tsale offers seventeen texts. The identical list is used for Tsale in tables
                    ' 7, 38, 39, 22 and 24, so a change here usually needs the same change in
                    ' those cases.
                    List2.Items.Add("جملة")
                    List2.Items.Add("نصف جملة")
                    List2.Items.Add("موزع")
                    List2.Items.Add("تصدير")
                    List2.Items.Add("مفرق")
                    List2.Items.Add("المستهلك")
                    List2.Items.Add("آخر سعر")
                    List2.Items.Add("آخر سعر مبيع")
                    List2.Items.Add("أعلى سعر مبيع")
                    List2.Items.Add("أدنى سعر مبيع")
                    List2.Items.Add("وسطي سعر المبيع")
                    List2.Items.Add("آخر سعر شراء")
                    List2.Items.Add("آخر سعر تكلفة")
                    List2.Items.Add("أعلى سعر تكلفة")
                    List2.Items.Add("وسطي التكلفة")
                    List2.Items.Add("أدنى سعر تكلفة")
                    List2.Items.Add("سعر تكلفة ثابت")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    ' The stored value is text and is converted to a date here. If it is not a
                    ' valid date, the assignment fails, On Error Resume Next skips it, and the
                    ' picker keeps its previous value.
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Select" Then
                    ' Offers a blank entry and an X, so the filter can match either state of the
                    ' column.
                    List2.Items.Add("")
                    List2.Items.Add("X")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    ' Any field name not listed above for these tables is typed as free text.
                    ' Text1_KeyPress then limits the keys according to the field's type.
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    ' Setting Text1.Text raises Text1_TextChanged, which writes the same text
                    ' straight back into Value_List at the current index.
                    Text1.Text = Value_List.Text
                End If

            ' Tables 3 and 35 add a Group lookup and fixed lists for NoPec and NoTK. Unlike tables
            ' 1, 2, 41 and 42, they treat only LastDate as a date.
            Case 3, 35
                If Field_List.Text = "Group" Then
                    If DatabaseType Then
                        ' Group choices come from the Name column of Stock_W, one item per row.
                        GSQLCmd.CommandText = ("SELECT * FROM [Stock_W]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Name"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [Stock_W]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Name"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoPec" Then
                    ' NoPec has two fixed texts. The same pair is offered for NoPec in table 16.
                    List2.Items.Add("مخزنية")
                    List2.Items.Add("لامخزنية")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoTK" Then
                    ' NoTK offers five texts that equal the last five entries of the Tsale list,
                    ' in the same order. A stored value therefore reads the same in either field.
                    List2.Items.Add("آخر سعر تكلفة")
                    List2.Items.Add("أعلى سعر تكلفة")
                    List2.Items.Add("وسطي التكلفة")
                    List2.Items.Add("أدنى سعر تكلفة")
                    List2.Items.Add("سعر تكلفة ثابت")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    ' Value_List.Text returns the item's display text. A Date object stored by
                    ' Load or Date1_ValueChanged therefore reaches the picker through its text
                    ' form and is converted back.
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Select" Then
                    List2.Items.Add("")
                    List2.Items.Add("X")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Tables 7, 38 and 39 share these rules. Their NoInv lists differ only by the extra
            ' last entry offered to 38 and 39.
            Case 7, 38, 39
                If Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    ' NoInv gets ten fixed texts for all three tables, and an eleventh for 38 and
                    ' 39. Example: T_NumRec 7 ends with ten items, while 39 ends with eleven.
                    List2.Items.Add("مبيعات")
                    List2.Items.Add("مر.مبيعات")
                    List2.Items.Add("مبيعات نقدية")
                    List2.Items.Add("مر.مبيعات نقدية")
                    List2.Items.Add("مشتريات")
                    List2.Items.Add("مر.مشتريات")
                    List2.Items.Add("إخراج")
                    List2.Items.Add("إدخال")
                    List2.Items.Add("إخراج أمانات")
                    List2.Items.Add("إدخال أمانات")
                    ' The point-of-sale type is only offered for tables 38 and 39, not for table
                    ' 7.
                    If Not (T_NumRec < 38) Then List2.Items.Add("نقاط البيع")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tpay" Then
                    List2.Items.Add("نقدي")
                    List2.Items.Add("مسبق الدفع")
                    List2.Items.Add("على الحساب")
                    List2.Items.Add("تقسيط")
                    List2.Items.Add("جمعية")
                    List2.Items.Add("حوالة")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tsale" Then
                    List2.Items.Add("جملة")
                    List2.Items.Add("نصف جملة")
                    List2.Items.Add("موزع")
                    List2.Items.Add("تصدير")
                    List2.Items.Add("مفرق")
                    List2.Items.Add("المستهلك")
                    List2.Items.Add("آخر سعر")
                    List2.Items.Add("آخر سعر مبيع")
                    List2.Items.Add("أعلى سعر مبيع")
                    List2.Items.Add("أدنى سعر مبيع")
                    List2.Items.Add("وسطي سعر المبيع")
                    List2.Items.Add("آخر سعر شراء")
                    List2.Items.Add("آخر سعر تكلفة")
                    List2.Items.Add("أعلى سعر تكلفة")
                    List2.Items.Add("وسطي التكلفة")
                    List2.Items.Add("أدنى سعر تكلفة")
                    List2.Items.Add("سعر تكلفة ثابت")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    ' Ssend offers this pair of texts. Every table group that handles an Ssend
                    ' field offers the same pair.
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 9 has a two-choice NoInv, the Money lookup, two date names and Ssend. All
            ' other fields are typed.
            Case 9
                If Field_List.Text = "NoInv" Then
                    ' These two texts also appear in the longer NoInv lists of tables 13, 14 and
                    ' 15, so the same stored text filters the same way there.
                    List2.Items.Add("إيصال قبض")
                    List2.Items.Add("إيصال دفع")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 10 offers only the first six NoInv texts of the tables 7, 38 and 39 list.
            Case 10
                If Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("مبيعات")
                    List2.Items.Add("مر.مبيعات")
                    List2.Items.Add("مبيعات نقدية")
                    List2.Items.Add("مر.مبيعات نقدية")
                    List2.Items.Add("مشتريات")
                    List2.Items.Add("مر.مشتريات")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 12 treats three names as dates: LastDate, Fdate and Tdate. A field named Date
            ' here is typed as text.
            Case 12
                If Field_List.Text = "NoInv" Then
                    ' This pair also appears in the NoInv lists of tables 13, 14 and 15.
                    List2.Items.Add("أوراق قبض")
                    List2.Items.Add("أوراق دفع")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Fdate" Or Field_List.Text = "Tdate" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Tables 13 and 14 use Rmoney instead of Money. They carry the longest fixed NoInv
            ' list, which gathers the document types offered by the other groups.
            Case 13, 14
                ' Rmoney choices come from the same ACC_Y rows as the Money lookups, but from a
                ' different column.
                If Field_List.Text = "Rmoney" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            ' The field is named Rmoney but the lookup reads the RMoney column of
                            ' ACC_Y.
                            List2.Items.Add(GDR("RMoney"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("RMoney"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Srased" Then
                    List2.Items.Add("مدين")
                    List2.Items.Add("دائن")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    ' Twenty-three fixed texts. Entries twelve to twenty-three are also the first
                    ' twelve of the tables 26 to 31 list. Picking one stores its text, which
                    ' OK_Button quotes and compares with the chosen operator.
                    List2.Items.Add("سند قيد")
                    List2.Items.Add("سند نقدي")
                    List2.Items.Add("إيصال قبض")
                    List2.Items.Add("إيصال دفع")
                    List2.Items.Add("أوراق قبض")
                    List2.Items.Add("أوراق دفع")
                    List2.Items.Add("تسديد")
                    List2.Items.Add("تظهير")
                    List2.Items.Add("إعادة من التظهير")
                    List2.Items.Add("مرتجع")
                    List2.Items.Add("مصالحة")
                    List2.Items.Add("مبيعات")
                    List2.Items.Add("مر.مبيعات")
                    List2.Items.Add("مبيعات نقدية")
                    List2.Items.Add("مر.مبيعات نقدية")
                    List2.Items.Add("مشتريات")
                    List2.Items.Add("مر.مشتريات")
                    List2.Items.Add("إخراج")
                    List2.Items.Add("إدخال")
                    List2.Items.Add("إخراج أمانات")
                    List2.Items.Add("إدخال أمانات")
                    List2.Items.Add("نقاط البيع")
                    List2.Items.Add("أول المدة")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "SNumInv" Then
                    List2.Items.Add("فواتير مواد")
                    List2.Items.Add("أوراق مالية")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 15 uses E_-prefixed names for its money and date fields, plus NoInv and Ssend.
            ' Its Smaden and Sdaen fields are typed here but get computed expressions in
            ' OK_Button.
            Case 15
                ' E_Rmoney reads the RMoney column of ACC_Y, just as Rmoney does for tables 13 and
                ' 14.
                If Field_List.Text = "E_Rmoney" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("RMoney"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("RMoney"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    ' The same twenty-three texts, in the same order, as for tables 13 and 14.
                    List2.Items.Add("سند قيد")
                    List2.Items.Add("سند نقدي")
                    List2.Items.Add("إيصال قبض")
                    List2.Items.Add("إيصال دفع")
                    List2.Items.Add("أوراق قبض")
                    List2.Items.Add("أوراق دفع")
                    List2.Items.Add("تسديد")
                    List2.Items.Add("تظهير")
                    List2.Items.Add("إعادة من التظهير")
                    List2.Items.Add("مرتجع")
                    List2.Items.Add("مصالحة")
                    List2.Items.Add("مبيعات")
                    List2.Items.Add("مر.مبيعات")
                    List2.Items.Add("مبيعات نقدية")
                    List2.Items.Add("مر.مبيعات نقدية")
                    List2.Items.Add("مشتريات")
                    List2.Items.Add("مر.مشتريات")
                    List2.Items.Add("إخراج")
                    List2.Items.Add("إدخال")
                    List2.Items.Add("إخراج أمانات")
                    List2.Items.Add("إدخال أمانات")
                    List2.Items.Add("نقاط البيع")
                    List2.Items.Add("أول المدة")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "E_Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 16 follows the rules of tables 3 and 35 and adds a Stock field filled from
            ' Stock_V.
            Case 16
                If Field_List.Text = "Group" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [Stock_W]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Name"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [Stock_W]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Name"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Stock" Then
                    If DatabaseType Then
                        ' Stock choices come from the Name column of Stock_V, one per row.
                        GSQLCmd.CommandText = ("SELECT * FROM [Stock_V]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Name"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [Stock_V]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Name"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoPec" Then
                    List2.Items.Add("مخزنية")
                    List2.Items.Add("لامخزنية")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoTK" Then
                    List2.Items.Add("آخر سعر تكلفة")
                    List2.Items.Add("أعلى سعر تكلفة")
                    List2.Items.Add("وسطي التكلفة")
                    List2.Items.Add("أدنى سعر تكلفة")
                    List2.Items.Add("سعر تكلفة ثابت")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Select" Then
                    List2.Items.Add("")
                    List2.Items.Add("X")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Tables 17, 43, 44, 48 and 49 have only two listed fields, Rmoney and NoName, and no
            ' date picker. Every other field is typed.
            Case 17, 43, 44, 48, 49
                If Field_List.Text = "Rmoney" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("RMoney"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("RMoney"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoName" Then
                    ' NoName offers the texts True and False. OK_Button converts them with CBool
                    ' only when the field's type is B; otherwise they are compared as quoted text.
                    List2.Items.Add("True")
                    List2.Items.Add("False")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 18 has a four-choice NoInv, Ssend and two date names. Its first three NoInv
            ' texts reappear in the tables 26 to 31 list.
            Case 18
                If Field_List.Text = "NoInv" Then
                    List2.Items.Add("تجميع")
                    List2.Items.Add("تفكيك")
                    List2.Items.Add("تصحيح")
                    List2.Items.Add("نموذج صنع")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 20 has no lookup and no NoInv list, only Ssend and the two date names.
            Case 20
                If Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 22 has Money, a two-choice NoInv, Tpay, Tsale and two date names.
            Case 22
                If Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("عرض سعر")
                    List2.Items.Add("طلب شراء")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tpay" Then
                    List2.Items.Add("نقدي")
                    List2.Items.Add("مسبق الدفع")
                    List2.Items.Add("على الحساب")
                    List2.Items.Add("تقسيط")
                    List2.Items.Add("جمعية")
                    List2.Items.Add("حوالة")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tsale" Then
                    List2.Items.Add("جملة")
                    List2.Items.Add("نصف جملة")
                    List2.Items.Add("موزع")
                    List2.Items.Add("تصدير")
                    List2.Items.Add("مفرق")
                    List2.Items.Add("المستهلك")
                    List2.Items.Add("آخر سعر")
                    List2.Items.Add("آخر سعر مبيع")
                    List2.Items.Add("أعلى سعر مبيع")
                    List2.Items.Add("أدنى سعر مبيع")
                    List2.Items.Add("وسطي سعر المبيع")
                    List2.Items.Add("آخر سعر شراء")
                    List2.Items.Add("آخر سعر تكلفة")
                    List2.Items.Add("أعلى سعر تكلفة")
                    List2.Items.Add("وسطي التكلفة")
                    List2.Items.Add("أدنى سعر تكلفة")
                    List2.Items.Add("سعر تكلفة ثابت")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 24 has the same fields as table 22 except for NoInv and Tpay, and adds Ssend.
            Case 24
                If Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tsale" Then
                    List2.Items.Add("جملة")
                    List2.Items.Add("نصف جملة")
                    List2.Items.Add("موزع")
                    List2.Items.Add("تصدير")
                    List2.Items.Add("مفرق")
                    List2.Items.Add("المستهلك")
                    List2.Items.Add("آخر سعر")
                    List2.Items.Add("آخر سعر مبيع")
                    List2.Items.Add("أعلى سعر مبيع")
                    List2.Items.Add("أدنى سعر مبيع")
                    List2.Items.Add("وسطي سعر المبيع")
                    List2.Items.Add("آخر سعر شراء")
                    List2.Items.Add("آخر سعر تكلفة")
                    List2.Items.Add("أعلى سعر تكلفة")
                    List2.Items.Add("وسطي التكلفة")
                    List2.Items.Add("أدنى سعر تكلفة")
                    List2.Items.Add("سعر تكلفة ثابت")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Tables 26 to 31 share the Rmoney lookup, a True/False Gather field and a
            ' sixteen-entry NoInv list. That list is the last twelve texts of the tables 13 and 14
            ' list followed by four more.
            Case 26, 27, 28, 29, 30, 31
                If Field_List.Text = "Rmoney" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("RMoney"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("RMoney"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("مبيعات")
                    List2.Items.Add("مر.مبيعات")
                    List2.Items.Add("مبيعات نقدية")
                    List2.Items.Add("مر.مبيعات نقدية")
                    List2.Items.Add("مشتريات")
                    List2.Items.Add("مر.مشتريات")
                    List2.Items.Add("إخراج")
                    List2.Items.Add("إدخال")
                    List2.Items.Add("إخراج أمانات")
                    List2.Items.Add("إدخال أمانات")
                    List2.Items.Add("نقاط البيع")
                    List2.Items.Add("أول المدة")
                    List2.Items.Add("تجميع")
                    List2.Items.Add("تفكيك")
                    List2.Items.Add("تصحيح")
                    List2.Items.Add("مناقلة")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Gather" Then
                    ' Gather stores True or False as text. How OK_Button renders it depends on the
                    ' type recorded for Gather in Types_List.
                    List2.Items.Add("True")
                    List2.Items.Add("False")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Table 45 has Money, a five-choice NoInv, Ssend and two date names.
            Case 45
                If Field_List.Text = "Money" Then
                    If DatabaseType Then
                        GSQLCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        GDR = GSQLCmd.ExecuteReader()
                        Do While GDR.Read
                            List2.Items.Add(GDR("Money"))
                        Loop
                        GDR.Close()
                    Else
                        AccessCmd.CommandText = ("SELECT * FROM [ACC_Y]")
                        AccessDR = AccessCmd.ExecuteReader()
                        Do While AccessDR.Read
                            List2.Items.Add(AccessDR("Money"))
                        Loop
                        AccessDR.Close()
                    End If

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    ' These five texts are entries seven to eleven of the tables 13 and 14 NoInv
                    ' list, in the same order.
                    List2.Items.Add("تسديد")
                    List2.Items.Add("تظهير")
                    List2.Items.Add("إعادة من التظهير")
                    List2.Items.Add("مرتجع")
                    List2.Items.Add("مصالحة")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل")
                    List2.Items.Add("غير مرحل")

                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If

            ' Tables without special handling always edit the value as free text.
            Case Else
                ' Example: T_NumRec 5 matches no Case, so every field, even one of type D or B, is
                ' typed in Text1. OK_Button later converts that text with CDate or CBool.
                List2.Visible = False
                Date1.Visible = False
                Text1.Visible = True
                Text1.Text = Value_List.Text
        End Select

    End Sub

    ''' <summary>
    ''' Loads the field definitions for T_NumRec in Serial_Number order, filling List1 and the
    ''' parallel lists in step.
    ''' </summary>
    Private Sub FrmFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failed query is skipped, so the dialog still opens, only with an empty field list.
        On Error Resume Next


        List1.Items.Clear()
        ' Clearing Text1 raises Text1_TextChanged. With List1 already empty, that handler's write
        ' to Value_List fails and is skipped by its own On Error Resume Next.
        Text1.Clear()
        ' Cleared on every open, so a cancelled dialog leaves PassGo False.
        PassGo = False
        ' The four per-field lists are emptied together with List1, so index 0 in each refers to
        ' the first row loaded below.
        Field_List.Items.Clear()
        Types_List.Items.Clear()
        Value_List.Items.Clear()
        Equality_List.Items.Clear()

        If DatabaseType Then
            ' T_NumRec is concatenated into the text as a number. Example: T_NumRec 7 gives SELECT
            ' * FROM [List] Where [Table_Number] = 7 Order By [Serial_Number].
            GSQLCmd.CommandText = ("SELECT * FROM " & "[List]" & " Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]")
            GDR = GSQLCmd.ExecuteReader()

            Do While GDR.Read
                ' The second argument False adds each caption unticked. A freshly opened dialog
                ' therefore contributes no conditions until the user ticks fields.
                List1.Items.Add(GDR("Field_Caption1"), False)
                Field_List.Items.Add(GDR("Field_Name"))
                Types_List.Items.Add(GDR("Field_Type"))
                ' Starting values by type: N gets "0", B gets "True", D gets today's date, and
                ' anything else gets an empty string. Every field starts with the equals operator.
                If GDR("Field_Type") = "N" Then
                    Value_List.Items.Add("0")
                ElseIf GDR("Field_Type") = "B" Then
                    Value_List.Items.Add("True")
                ElseIf GDR("Field_Type") = "D" Then
                    ' This stores a Date object rather than text; OK_Button passes it through
                    ' CDate either way.
                    Value_List.Items.Add(Now.Date)
                Else
                    Value_List.Items.Add("")
                End If
                ' Every field starts with the equals text. A field ticked without touching
                ' ComboBox1 therefore compares with = against its default value.
                Equality_List.Items.Add("يساوي =")
            Loop

            ' The reader must be closed before the first field is highlighted below, because that
            ' runs Read_List2, which may open its own reader through the same command.
            GDR.Close()
        Else
            ' The Access path uses the same query text and the same type-to-default mapping as the
            ' SQL Server path.
            AccessCmd.CommandText = ("SELECT * FROM " & "[List]" & " Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]")
            AccessDR = AccessCmd.ExecuteReader()

            Do While AccessDR.Read
                List1.Items.Add(AccessDR("Field_Caption1"), False)
                Field_List.Items.Add(AccessDR("Field_Name"))
                Types_List.Items.Add(AccessDR("Field_Type"))
                If AccessDR("Field_Type") = "N" Then
                    Value_List.Items.Add("0")
                ElseIf AccessDR("Field_Type") = "B" Then
                    Value_List.Items.Add("True")
                ElseIf AccessDR("Field_Type") = "D" Then
                    Value_List.Items.Add(Now.Date)
                Else
                    Value_List.Items.Add("")
                End If
                Equality_List.Items.Add("يساوي =")
            Loop

            ' Closed for the same reason as the SQL Server reader: Read_List2 may run next.
            AccessDR.Close()
        End If

        ' Highlighting the first field fires List1_SelectedIndexChanged, which fills the operator
        ' box and value editor. With no fields for the table, the assignment fails and On Error
        ' Resume Next skips it.
        List1.SelectedIndex = 0
        ' ComboBox1 ends up showing the equals text, which is also the default held for every
        ' field in Equality_List.
        ComboBox1.Text = "يساوي ="

    End Sub

    ''' <summary>
    ''' Highlighting (not ticking) a field is what brings its operator and value into the editors.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        ' When the selection is cleared, index -1 makes the by-index lookups fail. Those
        ' statements are skipped rather than raising.
        On Error Resume Next

        ' Syncing all parallel lists to the same index makes their Text properties refer to the
        ' current field. Read_List2 and the ComboBox1 assignment below depend on that.
        Types_List.SelectedIndex = List1.SelectedIndex
        Field_List.SelectedIndex = List1.SelectedIndex
        Value_List.SelectedIndex = List1.SelectedIndex
        Equality_List.SelectedIndex = List1.SelectedIndex

        ' The operator list is rebuilt for each field, because which operators are allowed depends
        ' on that field's type.
        ComboBox1.Items.Clear()
        ' These texts must equal the Case texts in OK_Button. The symbol at the end of each is the
        ' SQL operator it produces.
        ComboBox1.Items.Add("يساوي =")
        ComboBox1.Items.Add("لا يساوي <>")
        ' All types get = and <>, N and S also get the ordering operators, and only S gets Like. D
        ' and B fields are therefore limited to = and <>.
        If Types_List.Items.Item(List1.SelectedIndex) = "N" Or Types_List.Items.Item(List1.SelectedIndex) = "S" Then
            ' Example: an N field ends up with six operators, an S field with seven, and a D or B
            ' field with two.
            ComboBox1.Items.Add("أكبر >")
            ComboBox1.Items.Add("أصغر <")
            ComboBox1.Items.Add("أكبر أو يساوي >=")
            ComboBox1.Items.Add("أصغر أو يساوي <=")
        End If
        If Types_List.Items.Item(List1.SelectedIndex) = "S" Then
            ' Like is offered only for S fields, and OK_Button wraps its value in % signs to make
            ' a contains match.
            ComboBox1.Items.Add("يتضمن Like")
        End If
        ' ComboBox1 is a DropDownList, so setting Text only selects the stored operator when it is
        ' among the items just added.
        ComboBox1.Text = Equality_List.Text

        ' Must run after the parallel lists are synced, because Read_List2 reads Field_List.Text
        ' and Value_List.Text.
        Call Read_List2(List1.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Keeps the picked item as the current field's value, so OK_Button reads it even after the
    ''' user moves to another field.
    ''' </summary>
    Private Sub List2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged
        On Error Resume Next

        ' Also fires when Read_List2 sets List2.Text, which writes the same value back.
        Value_List.Items.Item(List1.SelectedIndex) = List2.Text

    End Sub

    ''' <summary>
    ''' Date1's value is stored as a Date object. OK_Button later formats it with R_Date and the
    ''' engine's delimiters.
    ''' </summary>
    Private Sub Date1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged
        On Error Resume Next

        ' Stores the picker's Date object in the current field's slot, so a date survives
        ' switching fields.
        Value_List.Items.Item(List1.SelectedIndex) = Date1.Value

    End Sub

    ''' <summary>
    ''' Text1's typed value goes into the current field's slot at List1's index.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next

        ' Stores the text on each keystroke, so the value is kept even if the user never leaves
        ' the box.
        Value_List.Items.Item(List1.SelectedIndex) = Text1.Text

    End Sub

    ''' <summary>
    ''' Writes the picked operator into Equality_List at the highlighted field's index.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        On Error Resume Next

        ' Stores the operator per field, so each field keeps its own comparison when the user
        ' moves between them.
        Equality_List.Items.Item(List1.SelectedIndex) = ComboBox1.Text

    End Sub

    ''' <summary>
    ''' Builds SFilter as a chain of " And &lt;expression&gt; &lt;operator&gt; &lt;literal&gt;"
    ''' pieces, one per ticked field, in List1 order, then closes the dialog. Each piece begins with
    ''' " And ", so the result is shaped to follow an existing condition. Example: ticking two
    ''' fields produces two such pieces back to back.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Holds the formatted right-hand literal for the field being processed. It is overwritten
        ' for each ticked field before being appended.
        Dim BlnVal As String = ""

        ' SFilter is rebuilt from scratch on every apply. With nothing ticked it stays empty, yet
        ' PassGo is still set.
        SFilter = ""
        ' OK_Button has no DialogResult, and closing a modal form reports Cancel. PassGo is
        ' therefore what tells the caller the filter was applied.
        PassGo = True
        '-------- Collecting Filter Codes --------
        For I As Integer = 0 To List1.Items.Count - 1
            ' Only ticked fields count. A field can be highlighted and edited without being
            ' ticked, and its value is then ignored.
            If List1.GetItemChecked(I) = True Then

                ' Some fields are computed rather than stored, so the condition repeats their
                ' expression instead of using a bracketed name. Each has an Access form using IIf
                ' and a SQL Server form using CASE; the two forms must stay equivalent when either
                ' is edited.
                If T_NumRec = 15 And DatabaseType = False And Field_List.Items(I) = "Smaden" Then
                    ' Table 15 on Access: a row yields E_Daen when Code is 1 or 2, and 0
                    ' otherwise. Example: Code 2 with E_Daen 40 compares 40; Code 3 compares 0.
                    SFilter &= " And IIf ([Code] = 1 Or [Code] = 2, E_Daen, 0)"
                ElseIf T_NumRec = 15 And DatabaseType = False And Field_List.Items(I) = "Sdaen" Then
                    ' Same rule for Sdaen, yielding E_Maden for Code 1 or 2 and 0 otherwise.
                    SFilter &= " And IIf ([Code] = 1 Or [Code] = 2, E_Maden, 0)"
                ElseIf T_NumRec = 15 And DatabaseType = True And Field_List.Items(I) = "Smaden" Then
                    ' CASE [Code] WHEN 1 and WHEN 2 both return E_Daen, which gives the same
                    ' result as the Access IIf with Code = 1 Or Code = 2.
                    SFilter &= " And CASE [Code] WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END"
                ElseIf T_NumRec = 15 And DatabaseType = True And Field_List.Items(I) = "Sdaen" Then
                    ' The SQL Server form of the Sdaen rule, returning E_Maden for Code 1 or 2.
                    SFilter &= " And CASE [Code] WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(I) = "SQtyIn" Then
                    ' From here on, the Sum and Count conditions are aggregates. SQL only accepts
                    ' aggregates in HAVING, so for these tables SFilter has to be appended to the
                    ' grouped part of the query.
                    SFilter &= " And Sum([QtyIn])"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(I) = "SQtyOut" Then
                    ' Like SQtyIn, these Sum forms need no engine-specific syntax, so tables 27
                    ' and 28 use one text on both engines.
                    SFilter &= " And Sum([QtyOut])"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(I) = "STVAT" Then
                    SFilter &= " And Sum([TVAT])"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(I) = "SGG_Total" Then
                    SFilter &= " And Sum([GG_Total])"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(I) = "SG_SolRet" Then
                    SFilter &= " And Sum([G_SolRet])"

                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And Field_List.Items(I) = "QtyNow" Then
                    ' For tables 32, 33, 34 and 40 the current quantity is incoming minus outgoing
                    ' over all rows. Example: rows with QtyIn 10, QtyOut 0 and QtyIn 0, QtyOut 4
                    ' give 6.
                    SFilter &= " And Sum([QtyIn] - [QtyOut])"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And Field_List.Items(I) = "SG_SolRet" Then
                    ' The returns value for each row is scaled by SolM and then summed. Example:
                    ' two rows with G_SolRet 5 and SolM 2 give 20.
                    SFilter &= " And Sum([G_SolRet] * [SolM])"

                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = False And Field_List.Items(I) = "Fqty" Then
                    ' Opening-balance rows are recognised only by NoInv holding this exact text,
                    ' the same text offered in the NoInv choices of Read_List2. Changing one
                    ' without the other breaks the match.
                    SFilter &= " And Sum(IIf ([NoInv] = 'أول المدة', [QtyIn], 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = False And Field_List.Items(I) = "SQtyIn" Then
                    ' Incoming quantity leaves out opening rows and any row with a nonzero QtyOut.
                    ' Example: an opening row with QtyIn 8, a row with QtyIn 5 and QtyOut 0, and a
                    ' row with QtyIn 0 and QtyOut 3 give 5.
                    SFilter &= " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [QtyIn], 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = False And Field_List.Items(I) = "SQtyOut" Then
                    ' On the same three rows, outgoing quantity gives 3; the opening row is left
                    ' out even though its QtyIn is not 0.
                    SFilter &= " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [QtyOut], 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = False And Field_List.Items(I) = "SFQty" Then
                    ' The opening value is GG_Total times SolM, summed over opening rows only.
                    SFilter &= " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * [SolM], 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = False And Field_List.Items(I) = "SumIn1" Then
                    ' Incoming value uses the same row test as SQtyIn but sums GG_Total times SolM
                    ' instead of QtyIn.
                    SFilter &= " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * [SolM], 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = False And Field_List.Items(I) = "SumIn2" Then
                    ' Outgoing value net of returns. Example: GG_Total 30, G_SolRet 5 and SolM 2
                    ' give 60 - 10 = 50 for that row.
                    SFilter &= " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]), 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = False And Field_List.Items(I) = "SumIn3" Then
                    ' The value is opening value plus incoming value minus outgoing value net of
                    ' returns. Example with SolM 1: opening 100, incoming 50, outgoing 30 with
                    ' returns 5 gives 100 + 50 - (30 - 5) = 125.
                    SFilter &= " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * [SolM], 0) + IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * [SolM], 0) - IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]), 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = False And Field_List.Items(I) = "SumOut" Then
                    ' Unlike SumIn2, SumOut takes outgoing value gross of returns. The same row as
                    ' above gives 60.
                    SFilter &= " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [GG_Total] * [SolM], 0))"

                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = True And Field_List.Items(I) = "Fqty" Then
                    ' The SQL Server branches mirror the Access ones name for name, with CASE WHEN
                    ' ... ELSE 0 END in place of IIf. An edit to one form needs the same edit to
                    ' its twin.
                    SFilter &= " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [QtyIn] ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = True And Field_List.Items(I) = "SQtyIn" Then
                    ' Mirrors the Access SQtyIn: opening rows and rows with nonzero QtyOut are
                    ' left out.
                    SFilter &= " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [QtyIn] ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = True And Field_List.Items(I) = "SQtyOut" Then
                    ' Mirrors the Access SQtyOut.
                    SFilter &= " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = True And Field_List.Items(I) = "SFQty" Then
                    ' Mirrors the Access SFQty opening value.
                    SFilter &= " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * [SolM] ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = True And Field_List.Items(I) = "SumIn1" Then
                    ' Mirrors the Access SumIn1 incoming value.
                    SFilter &= " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = True And Field_List.Items(I) = "SumIn2" Then
                    ' Mirrors the Access SumIn2, netting returns out of the outgoing value.
                    SFilter &= " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]) ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = True And Field_List.Items(I) = "SumIn3" Then
                    ' This must stay the CASE twin of the Access SumIn3 expression above, term for
                    ' term.
                    SFilter &= " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * [SolM] ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * [SolM] ELSE 0 END - CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]) ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = True And Field_List.Items(I) = "SumOut" Then
                    ' Mirrors the Access SumOut, which does not net returns.
                    SFilter &= " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [GG_Total] * [SolM] ELSE 0 END)"

                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And Field_List.Items(I) = "SSolRet" Then
                    ' Tables 36 and 37 use one plain Sum for SSolRet on both engines, since it has
                    ' no conditional part.
                    SFilter &= " And Sum([G_SolRet] * [SolM])"
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And DatabaseType = False And Field_List.Items(I) = "Maden" Then
                    ' Maden sums value over rows with any nonzero QtyIn. A row where both QtyIn
                    ' and QtyOut are nonzero counts in both Maden and Daen.
                    SFilter &= " And Sum(IIf([QtyIn] <> 0, [GG_Total] * [SolM], 0))"
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And DatabaseType = False And Field_List.Items(I) = "Daen" Then
                    ' Daen sums value over rows with any nonzero QtyOut.
                    SFilter &= " And Sum(IIf([QtyOut] <> 0, [GG_Total] * [SolM], 0))"
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And DatabaseType = True And Field_List.Items(I) = "Maden" Then
                    ' SQL Server form of Maden.
                    SFilter &= " And Sum(CASE WHEN [QtyIn] <> 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And DatabaseType = True And Field_List.Items(I) = "Daen" Then
                    ' SQL Server form of Daen.
                    SFilter &= " And Sum(CASE WHEN [QtyOut] <> 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                ElseIf T_NumRec = 40 And Field_List.Items(I) = "Cnumber" Then
                    ' Counts rows rather than summing, so the compared value is a row count for
                    ' table 40.
                    SFilter &= " And Count([Number])"

                ElseIf T_NumRec = 41 And DatabaseType = False And Field_List.Items(I) = "Discount" And Checks(25) = True Then
                    ' Checks(25) decides whether a negative Bak adds its absolute value. Example:
                    ' Rased 200, PayPer 5, Bak -3 gives 10 + 3 = 13 with the flag on and 10 with
                    ' it off. With Bak of 0 or more, both give 10.
                    SFilter &= " And IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100) + ABS(Bak))"
                ElseIf T_NumRec = 41 And DatabaseType = False And Field_List.Items(I) = "Discount" And Checks(25) = False Then
                    ' With the flag off, a negative Bak only takes the absolute value of the
                    ' percentage. Example: Rased -200, PayPer 5 and Bak -1 give 10, while Bak 2
                    ' gives -10 because the first branch does not apply ABS.
                    SFilter &= " And IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100))"
                ElseIf T_NumRec = 41 And DatabaseType = True And Field_List.Items(I) = "Discount" And Checks(25) = True Then
                    ' SQL Server form of the flag-on rule, adding ABS(Bak) when Bak is negative.
                    SFilter &= " And CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) + ABS(Bak) END"
                ElseIf T_NumRec = 41 And DatabaseType = True And Field_List.Items(I) = "Discount" And Checks(25) = False Then
                    ' SQL Server form of the flag-off rule.
                    SFilter &= " And CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) END"
                ElseIf T_NumRec = 42 And DatabaseType = False And Field_List.Items(I) = "Discount" Then
                    ' This refers to the alias STable2, so it only works inside a query that
                    ' defines that alias. Example: Rased 100 with SPayment 30 gives 70, with
                    ' SPayment 120 gives 100.
                    SFilter &= " And IIf(STable2.SPayment < [Rased], [Rased] - STable2.SPayment, [Rased])"
                ElseIf T_NumRec = 42 And DatabaseType = True And Field_List.Items(I) = "Discount" Then
                    ' SQL Server form of the table 42 rule. It also relies on the STable2 alias
                    ' being defined by the surrounding query.
                    SFilter &= " And CASE WHEN STable2.SPayment < [Rased] THEN [Rased] - STable2.SPayment ELSE [Rased] END"

                Else
                    ' Every other field is compared by its stored column name, taken from
                    ' Field_Name in the List table.
                    SFilter &= " And [" & Field_List.Items(I) & "]"
                End If

                ' Type wins over operator here: N, D and B fields never reach the Like branch,
                ' which matches List1_SelectedIndexChanged offering Like only for S fields.
                ' Example: field Name (S, Like, ab'c) plus Qty (N, >=, 5) gives " And [Name] Like
                ' '%ab''c%' And [Qty] >= 5".
                If Types_List.Items(I) = "N" Then
                    ' Val reads only the leading number and always uses a dot as the decimal
                    ' separator, so "12.5" gives 12.5, "12abc" gives 12, and an empty box gives 0
                    ' rather than an error.
                    BlnVal = Val(Value_List.Items(I))
                ElseIf Types_List.Items(I) = "D" And DatabaseType = True Then
                    ' SQL Server takes the date as a quoted string. Access takes the same R_Date
                    ' text between # signs. Only the delimiters differ between the two engines.
                    BlnVal = "'" & Format(CDate(Value_List.Items(I)), R_Date) & "'"
                ElseIf Types_List.Items(I) = "D" And DatabaseType = False Then
                    ' CDate accepts both a Date object and date text. A D field typed in Text1
                    ' must therefore hold text CDate can read, because this handler has no On
                    ' Error Resume Next and a failed conversion raises here.
                    BlnVal = "#" & Format(CDate(Value_List.Items(I)), R_Date) & "#"
                ElseIf Types_List.Items(I) = "B" And DatabaseType = True Then
                    ' SQL Server gets 'True' or 'False' as a quoted string. Access takes the bare
                    ' word. CBool accepts the "True"/"False" texts that List2 and the Load
                    ' defaults store.
                    BlnVal = "'" & CBool(Value_List.Items(I)) & "'"
                ElseIf Types_List.Items(I) = "B" And DatabaseType = False Then
                    ' BlnVal is a String, so the Boolean from CBool becomes the text True or False
                    ' before it is appended without quotes.
                    BlnVal = CBool(Value_List.Items(I))
                ElseIf Equality_List.Items(I) = "يتضمن Like" Then
                    ' Quotes are doubled before the value goes inside the literal, so a typed '
                    ' cannot end the string early. The % on both sides turns Like into a
                    ' "contains" match.
                    BlnVal = "'%" & Replace(CStr(Value_List.Items(I)), "'", "''") & "%'"
                Else
                    ' Any type other than N, D or B, including S with a non-Like operator, is
                    ' quoted with its single quotes doubled. Example: O'Neil becomes 'O''Neil'.
                    BlnVal = "'" & Replace(CStr(Value_List.Items(I)), "'", "''") & "'"
                End If

                ' These case texts must stay identical to the operator texts added in
                ' List1_SelectedIndexChanged and FrmFilter_Load. A stored operator that matches
                ' none appends nothing after the field expression.
                Select Case Equality_List.Items(I)
                    Case "يساوي ="
                        ' Example: an N field Qty with value "5" appends " = 5", giving " And
                        ' [Qty] = 5".
                        SFilter &= " = " & BlnVal
                    Case "لا يساوي <>"
                        SFilter &= " <> " & BlnVal
                    Case "أكبر >"
                        SFilter &= " > " & BlnVal
                    Case "أصغر <"
                        SFilter &= " < " & BlnVal
                    Case "أكبر أو يساوي >="
                        SFilter &= " >= " & BlnVal
                    Case "أصغر أو يساوي <="
                        SFilter &= " <= " & BlnVal
                    Case "يتضمن Like"
                        ' Reached only for S fields, and BlnVal already carries the % signs.
                        ' Example: ab gives " Like '%ab%'".
                        SFilter &= " Like " & BlnVal
                End Select
            End If
        Next

        ' Closing without setting DialogResult, so the caller must read PassGo and SFilter rather
        ' than the dialog result.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Leaves SFilter untouched and PassGo as Load set it (False).
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Closing here skips OK_Button's loop, so no condition built in this session reaches
        ' SFilter.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Limits what can be typed in Text1 according to the highlighted field's type.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress

        ' Reads the type at List1's highlighted index, so the key rules follow whichever field
        ' Text1 is currently editing.
        If Types_List.Items(List1.SelectedIndex) = "N" Then
            ' Numeric fields accept backspace, minus, dot and digits only. The order of minus and
            ' dot is not checked, and Val later reads just the leading number, so "1-2" filters on
            ' 1.
            If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
                e.Handled = False
            Else
                ' Handled True discards the key, so letters and control keys other than backspace
                ' never reach Text1 for N fields.
                e.Handled = True
            End If
        ElseIf e.KeyChar = "'" Then
            ' For non-numeric fields only the single quote is blocked while typing. OK_Button's
            ' quote doubling still applies to values that come from List2 or the table lookups.
            e.Handled = True
        End If

    End Sub

End Class
