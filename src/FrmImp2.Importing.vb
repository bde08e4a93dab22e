' Imports a chosen Jet database into the current data. The chosen file is compacted into a working
' copy, SSS.dat, beside the application and read through the ADO connection dbTemp; its rows are
' written into the target through Add_Rec_Empty, Add_To_Data and Data_UpDate. With RadioButton1
' checked it merges: master tables gain only rows whose key is not already in the target, checked
' through SqlClient or OleDb depending on DatabaseType, and dated documents between FDate and
' TDate are added with fresh numbers. Otherwise it runs Data_Delete on the target tables, compacts
' an Access target, and copies every row from the Card-named source tables without checks. In both
' branches each imported source row gets its new target number written into its UserName field in
' SSS.dat, and later sections read that field to translate references, so the sections must run in
' the order shown.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Partial Public Class FrmImp2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Module state carries values between steps. NumQ, tNumInv, T_NumRec, InvCode, MSolM, SS and
    ''' VAT are assigned just before Add_To_Data calls. The recordsets TDataRc, TDataRc1, TDataRc2
    ''' and TDataRc3 are opened and closed by Open_Rec many times. In document sections TDataRc
    ''' walks the documents, TDataRc1 serves single-row lookups or the linked ACC_D row, and
    ''' TDataRc2 or TDataRc3 walk the detail rows. A new lookup must not reuse a recordset that an
    ''' enclosing loop is still walking.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' A failing statement stops the import and is shown at Import_Failed, so no success
        ' message follows it. A row that fails inside Add_To_Data is shown there and the import
        ' goes on.
        On Error GoTo Import_Failed

        ' RadioButton1 selects the merge import from the source tables named ACC_ and Stock_.
        ' Otherwise the Else branch runs Data_Delete on the target and copies from the Card-named
        ' source tables. Answering No in either confirmation changes nothing.
        If RadioButton1.Checked = True Then
            If MsgBox("هل أنت متأكد من الاستيراد ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                ' The wait cursor is reset both on the success path and in Import_Failed, so each
                ' exit after this point restores it.
                Cursor = Cursors.WaitCursor

                ' JE is declared As Object and filled by CreateObject, so calls on it are late
                ' bound and need the JRO component registered on the machine. If the component is
                ' missing, the error goes to Import_Failed.
                Dim JE As Object

                ' JRO's CompactDatabase will not write over an existing file. A SSS.dat left by an
                ' earlier run is therefore removed first, for example one that ended in
                ' Import_Failed, which does not delete it.
                If File.Exists(Application.StartupPath & "\SSS.dat") = True Then 'لإزالة الملف المؤقت إذنا وجد
                    File.Delete(Application.StartupPath & "\SSS.dat")
                End If

                ' Compacting the file chosen in FrmMain.OpenFileDialog1 into SSS.dat gives a
                ' working copy. Every later write on the source side goes to this copy through
                ' dbTemp: the UserName mappings, the NumRec rewrites and the ACC_E updates. The
                ' chosen file itself is only read.
                JE = CreateObject("JRO.JetEngine") 'إنشاء ملف مؤقت
                JE.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.OpenFileDialog1.FileName, _
                "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\SSS.dat")

                ' The buttons stay disabled through the import because each loop calls
                ' Application.DoEvents, which would otherwise let a second click start this
                ' handler again while the recordsets are in use. They are re-enabled on success
                ' and in Import_Failed.
                CmdOk.Enabled = False
                CmdCancel.Enabled = False
                CmdEdit.Enabled = False


                ' ADO raises an error when Open is called on a connection that is already open, so
                ' a dbTemp left open elsewhere is closed first.
                If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close() 'إغلاق الاتصال
                ' After opening, the statement below sets NumInv to 0 on every source ACC_E row.
                ' The ACC_K and Stock_F sections later rewrite only ACC_E rows whose NumInv is
                ' still 0, moving the old NumDoc into NumInv. Each row is therefore rewritten at
                ' most once, even when a new document number equals an old one that is still
                ' waiting.
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\SSS.dat") 'فتح الاتصال

                '----------------------------------------------------------------------------------------------------
                dbTemp.Execute("UPDATE [ACC_E] SET [NumInv] = 0")
                '----------------------------------------------------------------------------------------------------
                'استيراد محتوى جدول الحسابات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول الحسابات"

                ' Accounts are matched on Code alone. A source account whose Code already exists
                ' in the target is skipped entirely, so its other fields are not merged into the
                ' existing row.
                Open_Rec(dbTemp, TDataRc1, "Select * From ACC_A Order By [Code]")

                ' The bar counts one step per source row: Bar1.Value rises by one per pass and the
                ' loop ends at EOF, so it finishes at RecordCount.
                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                ' Each pass looks up the row's key in the target and fills the result into DS
                ' under the table's name. It uses SqlClient over GSQLConnection when DatabaseType
                ' is True and OleDb over AccessConnection when it is False. The row is added only
                ' when no match came back. The same pattern repeats for ACC_B, ACC_X, ACC_Y,
                ' ACC_Z, Stock_A, Stock_V, Stock_W and Phones, each with its own key column.
                Do While TDataRc1.EOF = False
                    If DatabaseType Then
                        ' The key is sent as a parameter. Concatenating with an empty string turns
                        ' the field into a String, so a Null Code is sent as empty text and
                        ' compared as such.
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Code").Value & "")
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        ' OleDb binds parameters by position to each ? in the text, so the name
                        ' given to AddWithValue plays no part in matching. The order of the
                        ' AddWithValue calls must follow the order of the ? marks.
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Code").Value & "")
                        AAdapt.Fill(DS, "ACC_A")
                    End If

                    ' A count of 0 means the Code is new in the target. The number Add_Rec_Empty
                    ' returns for ACC_A becomes T_NumRec and is handed, with the table name, to
                    ' Add_To_Data.
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(10, "ACC_A")
                        Add_To_Data(T_NumRec, "ACC_A")
                    End If

                    Bar1.Value += 1

                    ' DataAdapter.Fill adds rows to what a table already holds. Without clearing
                    ' DS after every row, the first match would stay in the ACC_A table, and every
                    ' later Code would look like a duplicate.
                    DS.Clear()

                    TDataRc1.MoveNext()
                    ' DoEvents keeps Label1 and Bar1 repainting during the long loop, while the
                    ' disabled buttons keep it from re-entering this handler.
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جدول الزبائن
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول الزبائن"

                ' Customers get the same existence check, keyed on Code in ACC_B. Only new
                ' customers reach the MSolM step below.
                Open_Rec(dbTemp, TDataRc1, "Select * From ACC_B Order By [Code]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Code").Value & "")
                        Adapt.Fill(DS, "ACC_B")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Code").Value & "")
                        AAdapt.Fill(DS, "ACC_B")
                    End If

                    If DS.Tables("ACC_B").Rows.Count = 0 Then
                        ' The customer's FRased is placed in MSolM just before the add and applies
                        ' only to that customer. A non-numeric FRased raises an error in CDbl,
                        ' which is skipped and leaves 0.
                        MSolM = 0
                        On Error Resume Next
                        MSolM = CDbl(TDataRc1.Fields("FRased").Value)
                        On Error GoTo Import_Failed
                        ' The number from Add_Rec_Empty(19, "ACC_B") serves only this customer;
                        ' T_NumRec is overwritten at the next new row.
                        T_NumRec = Add_Rec_Empty(19, "ACC_B")
                        Add_To_Data(T_NumRec, "ACC_B")
                    End If

                    Bar1.Value += 1

                    DS.Clear()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جدول سندات القبض والدفع والقيود
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول السندات والإيصالات"

                ' ACC_D rows are limited to a Date between FDate and TDate, with both ends
                ' included by Between, and to Code 2 or lower. Rows with higher codes are not
                ' taken here. Those referenced from ACC_K, ACC_S, Stock_F and Stock_L rows are
                ' brought in by those sections through their NumRec fields.
                Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] <= 2 Order By [Date], [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    ' Dated rows are not checked against the target. Each source ACC_D row in
                    ' range gets a fresh number from Add_Rec_Empty(12, "ACC_D"), so importing the
                    ' same range twice adds the rows twice.
                    NumQ = Add_Rec_Empty(12, "ACC_D")

                    ' InvCode takes the source row's Code before Add_To_Data. The linked-row steps
                    ' in the ACC_K, ACC_S and Stock_L sections set it to 3, 4 and 9 instead.
                    InvCode = TDataRc1.Fields("Code").Value

                    ' tNumInv is 0 here because these ACC_D rows are not attached to a document.
                    ' The document sections set it to the document's new number instead.
                    tNumInv = 0

                    Add_To_Data(NumQ, "ACC_D")

                    ' The row's ACC_E lines are matched by the old Number and taken in Num order.
                    ' Each line goes to Add_To_Data with the new NumQ, so the lines follow their
                    ' header to its new number.
                    Open_Rec(dbTemp, TDataRc2, "Select * From ACC_E Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")

                    Do While TDataRc2.EOF = False
                        Add_To_Data(NumQ, "ACC_E")

                        TDataRc2.MoveNext()
                    Loop
                    TDataRc2.Close()

                    Bar1.Value += 1

                    ' The new number is stored in the working copy's UserName field, which serves
                    ' as the old-to-new map. Example: source ACC_D row 45 imported as 300 gets
                    ' UserName 300. The ACC_K section later opens row 45 by its old Number and
                    ' reads 300 from UserName. Update writes only to SSS.dat.
                    TDataRc1.Fields("UserName").Value = NumQ
                    TDataRc1.Update()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جدول الأوراق المالية
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول الأوراق المالية"

                ' ACC_K rows are filtered on FDate over the same inclusive range and walked with
                ' TDataRc. This leaves TDataRc1 free for the lookups and TDataRc2 for the linked
                ' lines.
                Open_Rec(dbTemp, TDataRc, "Select * From ACC_K Where [FDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [FDate], [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False

                    ' Each ACC_K row gets its new number before its references are translated,
                    ' because the linked-row step below writes tNumInv into ACC_E.
                    tNumInv = Add_Rec_Empty(3, "ACC_K")

                    ' NumRec1 decides the linked ACC_D number. A nonzero value with Part1 False
                    ' draws a new number; otherwise NumQ keeps the source NumRec1. Example:
                    ' NumRec1 = 12 with Part1 False gives a fresh NumQ such as 301. With Part1
                    ' True, 12 is kept, and the Stock_F section can later replace it in the
                    ' target. NumRec1 = 0 gives NumQ = 0, and no linked row is imported.
                    If TDataRc.Fields("NumRec1").Value <> 0 And Not TDataRc.Fields("Part1").Value Then
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    Else
                        NumQ = TDataRc.Fields("NumRec1").Value
                    End If


                    ' NumRec2 is translated through the ACC_D map. The source ACC_D row with that
                    ' Number is opened, and NumRec2 is replaced only if that row exists and has
                    ' Code 2 or lower, the codes handled above. Example: NumRec2 = 45, with row 45
                    ' imported as 300, becomes 300. A value with no source row, such as 0, is left
                    ' as it is.
                    If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Number] = " & TDataRc.Fields("NumRec2").Value) > 0 Then
                        If TDataRc1.Fields("Code").Value <= 2 Then
                            TDataRc.Fields("NumRec2").Value = TDataRc1.Fields("UserName").Value
                            TDataRc.Update()
                        End If
                    End If

                    ' TDataRc1 is closed whether or not the lookup found a row, so the next
                    ' Open_Rec starts on a closed recordset.
                    TDataRc1.Close()


                    ' NumRec3, NumRec4 and NumRec5 are translated the same way, each with its own
                    ' lookup and its own Update.
                    If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Number] = " & TDataRc.Fields("NumRec3").Value) > 0 Then
                        If TDataRc1.Fields("Code").Value <= 2 Then
                            TDataRc.Fields("NumRec3").Value = TDataRc1.Fields("UserName").Value
                            TDataRc.Update()
                        End If
                    End If

                    TDataRc1.Close()

                    If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Number] = " & TDataRc.Fields("NumRec4").Value) > 0 Then
                        If TDataRc1.Fields("Code").Value <= 2 Then
                            TDataRc.Fields("NumRec4").Value = TDataRc1.Fields("UserName").Value
                            TDataRc.Update()
                        End If
                    End If

                    TDataRc1.Close()

                    If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Number] = " & TDataRc.Fields("NumRec5").Value) > 0 Then
                        If TDataRc1.Fields("Code").Value <= 2 Then
                            TDataRc.Fields("NumRec5").Value = TDataRc1.Fields("UserName").Value
                            TDataRc.Update()
                        End If
                    End If

                    TDataRc1.Close()

                    ' Add_To_Data runs after the four NumRec fields have been rewritten in
                    ' TDataRc, and before NumRec1 and UserName are set at the end of the pass.
                    Add_To_Data(tNumInv, "ACC_K")

                    ' The linked ACC_D row is imported only when Part1 is False and a number was
                    ' drawn. Its old Number is NumRec1, which is still unchanged in TDataRc at
                    ' this point.
                    If Not TDataRc.Fields("Part1").Value And NumQ <> 0 Then
                        If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Number] = " & TDataRc.Fields("NumRec1").Value) > 0 Then
                            ' InvCode 3 is used for this linked row in place of the source row's
                            ' Code.
                            InvCode = 3

                            Add_To_Data(NumQ, "ACC_D")

                            ' The map is written for the linked row as for the rows of the ACC_D
                            ' section, so later lookups of this Number read NumQ.
                            TDataRc1.Fields("UserName").Value = NumQ
                            TDataRc1.Update()

                            ' In the working copy, ACC_E rows of Type 2 that still have NumInv 0
                            ' and point at this ACC_K row's old Number are rewritten: the old
                            ' Number moves into NumInv and the new one into NumDoc. Example: old
                            ' Number 7 with tNumInv 120 turns NumInv 0, NumDoc 7 into NumInv 7,
                            ' NumDoc 120. A later ACC_K row whose old Number is 120 no longer
                            ' matches that line.
                            dbTemp.Execute("UPDATE [ACC_E] SET [NumInv] = [NumDoc], [NumDoc] = " & tNumInv & " Where [Type] = 2 And [NumInv] = " & _
                            "0 And [NumDoc] = " & TDataRc.Fields("Number").Value)

                            ' Data_UpDate receives the same SET and WHERE for the target ACC_E. It
                            ' runs before the lines below are passed to Add_To_Data.
                            Data_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & tNumInv, " Where [Type] = 2 And [NumInv] = 0 And [NumDoc] = " & TDataRc.Fields("Number").Value)

                            ' The lines are read after the working-copy update, so this recordset
                            ' already holds the rewritten NumInv and NumDoc values.
                            Open_Rec(dbTemp, TDataRc2, "Select * From ACC_E Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")
                            Do While TDataRc2.EOF = False
                                Add_To_Data(NumQ, "ACC_E")
                                TDataRc2.MoveNext()
                            Loop
                            TDataRc2.Close()
                        End If

                        TDataRc1.Close()
                    End If

                    Bar1.Value += 1

                    ' NumRec1 and UserName are set last. UserName now maps this ACC_K row's old
                    ' Number to tNumInv, and the ACC_S and Stock_F sections read it. With Part1
                    ' True, NumQ is the old NumRec1, so that field is written back unchanged.
                    TDataRc.Fields("NumRec1").Value = NumQ
                    TDataRc.Fields("UserName").Value = tNumInv
                    TDataRc.Update()

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()

                '****************************************************************************************************
                'استيراد محتوى جدول حركات الأوراق المالية
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول حركات الأوراق المالية"

                ' ACC_S rows use the same inclusive Date range. They must come after the ACC_K
                ' section, because their ACC_T lines are translated through ACC_K's UserName.
                Open_Rec(dbTemp, TDataRc, "Select * From ACC_S Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False
                    ' Both numbers are drawn for every ACC_S row. NumQ is stored in NumRec at the
                    ' end even when the source has no ACC_D row matching NumRec.
                    NumQ = Add_Rec_Empty(12, "ACC_D")
                    tNumInv = Add_Rec_Empty(5, "ACC_S")

                    Add_To_Data(tNumInv, "ACC_S")

                    If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Number] = " & TDataRc.Fields("NumRec").Value) > 0 Then

                        ' InvCode 4 marks the linked row for this section. Unlike in the ACC_K and
                        ' Stock_F sections, no ACC_E rewrite runs here, and the lines are copied
                        ' as read.
                        InvCode = 4

                        Add_To_Data(NumQ, "ACC_D")

                        TDataRc1.Fields("UserName").Value = NumQ
                        TDataRc1.Update()


                        Open_Rec(dbTemp, TDataRc2, "Select * From ACC_E Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")
                        Do While TDataRc2.EOF = False
                            Add_To_Data(NumQ, "ACC_E")
                            TDataRc2.MoveNext()
                        Loop
                        TDataRc2.Close()
                    End If

                    TDataRc1.Close()

                    ' The ACC_T lines are read by the parent's old Number, and each goes to
                    ' Add_To_Data with tNumInv.
                    Open_Rec(dbTemp, TDataRc2, "Select * From ACC_T Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")

                    Do While TDataRc2.EOF = False
                        ' NumK is translated through ACC_K: the ACC_K row with that old Number
                        ' supplies its UserName. Example: NumK 7, whose ACC_K row was imported as
                        ' 120, becomes 120. A NumK with no ACC_K row is left unchanged.
                        If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_K Where [Number] = " & TDataRc2.Fields("NumK").Value) > 0 Then
                            TDataRc2.Fields("NumK").Value = TDataRc1.Fields("UserName").Value
                            TDataRc2.Update()
                        End If
                        TDataRc1.Close()

                        Add_To_Data(tNumInv, "ACC_T")

                        TDataRc2.MoveNext()
                    Loop

                    TDataRc2.Close()

                    Bar1.Value += 1

                    ' NumRec and UserName are written back as in the ACC_K section; no later
                    ' section reads ACC_S's UserName.
                    TDataRc.Fields("NumRec").Value = NumQ
                    TDataRc.Fields("UserName").Value = tNumInv
                    TDataRc.Update()

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()
                '****************************************************************************************************
                'استيراد محتوى جدول الاختصارات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول الإختصارات الخاصة"

                ' ACC_X rows are matched on the Note text, not on Number. A source row whose Note
                ' already exists in the target is skipped, even if its other fields differ.
                Open_Rec(dbTemp, TDataRc1, "Select * From ACC_X Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_X] Where [Note] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Note").Value & "")
                        Adapt.Fill(DS, "ACC_X")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_X] Where [Note] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Note").Value & "")
                        AAdapt.Fill(DS, "ACC_X")
                    End If

                    If DS.Tables("ACC_X").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(18, "ACC_X")
                        Add_To_Data(T_NumRec, "ACC_X")
                    End If

                    Bar1.Value += 1

                    DS.Clear()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد جدول العملات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول العملات"

                ' ACC_Y rows are matched on Money; new ones get their number from
                ' Add_Rec_Empty(16, "ACC_Y").
                Open_Rec(dbTemp, TDataRc1, "Select * From ACC_Y Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Money").Value & "")
                        Adapt.Fill(DS, "ACC_Y")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Money").Value & "")
                        AAdapt.Fill(DS, "ACC_Y")
                    End If

                    If DS.Tables("ACC_Y").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                        Add_To_Data(T_NumRec, "ACC_Y")
                    End If

                    Bar1.Value += 1

                    DS.Clear()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'استيراد جدول العملات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول العملات"

                Open_Rec(dbTemp, TDataRc1, "Select * From ACC_Y Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Money").Value & "")
                        Adapt.Fill(DS, "ACC_Y")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Money").Value & "")
                        AAdapt.Fill(DS, "ACC_Y")
                    End If

                    If DS.Tables("ACC_Y").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                        Add_To_Data(T_NumRec, "ACC_Y")
                    End If

                    Bar1.Value += 1

                    DS.Clear()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'استيراد محتوى جدول الأرصدة
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول الأرصدة الخاصة"

                ' ACC_Z rows are matched on Ras; new ones get their number from Add_Rec_Empty(9,
                ' "ACC_Z").
                Open_Rec(dbTemp, TDataRc1, "Select * From ACC_Z Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Z] Where [Ras] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Ras").Value & "")
                        Adapt.Fill(DS, "ACC_Z")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Z] Where [Ras] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Ras").Value & "")
                        AAdapt.Fill(DS, "ACC_Z")
                    End If

                    If DS.Tables("ACC_Z").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                        Add_To_Data(T_NumRec, "ACC_Z")
                    End If

                    Bar1.Value += 1

                    DS.Clear()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'استيراد محتوى جداول المواد
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول المواد"

                ' Stock_A rows are matched on Code. Only a new row brings its Stock_C rows, which
                ' are read by the old Number and passed to Add_To_Data with the new T_NumRec. The
                ' Stock_C rows of an existing row are not merged.
                Open_Rec(dbTemp, TDataRc1, "Select * From Stock_A Order By [Code]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Code").Value & "")
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Code").Value & "")
                        AAdapt.Fill(DS, "Stock_A")
                    End If

                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(1, "Stock_A")
                        Add_To_Data(T_NumRec, "Stock_A")

                        Open_Rec(dbTemp, TDataRc2, "Select * From Stock_C Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Code]")
                        Do While TDataRc2.EOF = False
                            Add_To_Data(T_NumRec, "Stock_C")
                            TDataRc2.MoveNext()
                        Loop
                        TDataRc2.Close()
                    End If

                    Bar1.Value += 1

                    DS.Clear()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جداول فواتير المواد
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول فواتير المواد"

                ' Stock_F rows use the inclusive Date range and are walked with TDataRc. TDataRc1
                ' handles the linked ACC_D row and the ACC_K lookups, and TDataRc3 the detail
                ' tables.
                Open_Rec(dbTemp, TDataRc, "Select * From Stock_F Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False
                    tNumInv = Add_Rec_Empty(13, "Stock_F")
                    ' NoInv decides whether the row gets a linked ACC_D number. A row whose NoInv
                    ' equals any of the seven listed texts gets NumQ 0. Because the tests are <>
                    ' joined by And, a row must differ from all seven to draw a number.
                    If TDataRc.Fields("NoInv").Value <> "عرض سعر" And TDataRc.Fields("NoInv").Value <> "طلب شراء" And TDataRc.Fields("NoInv").Value <> "تجميع" And TDataRc.Fields("NoInv").Value <> "تفكيك" _
                    And TDataRc.Fields("NoInv").Value <> "تصحيح" And TDataRc.Fields("NoInv").Value <> "نموذج صنع" And TDataRc.Fields("NoInv").Value <> "مناقلة" Then
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    Else
                        NumQ = 0
                    End If

                    ' The header goes to Add_To_Data before its linked row and detail tables, with
                    ' tNumInv and NumQ already set.
                    Add_To_Data(tNumInv, "Stock_F")

                    ' The linked ACC_D row is found through the old NumRec. If no such row exists,
                    ' no ACC_D row or lines are imported for this invoice, but NumQ is still
                    ' written back at the end.
                    If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Number] = " & TDataRc.Fields("NumRec").Value) > 0 Then

                        Add_To_Data(NumQ, "ACC_D")

                        TDataRc1.Fields("UserName").Value = NumQ
                        TDataRc1.Update()


                        ' This is the same working-copy rewrite as in the ACC_K section, limited
                        ' to Type 0 lines. Since Type 2 lines are handled there, the two sections
                        ' never rewrite each other's lines. Example: invoice old Number 15 with
                        ' tNumInv 80 turns a Type 0 line with NumInv 0, NumDoc 15 into NumInv 15,
                        ' NumDoc 80.
                        dbTemp.Execute("UPDATE [ACC_E] SET [NumInv] = [NumDoc], [NumDoc] = " & tNumInv & " Where [Type] = 0 And [NumInv] = " & _
                        "0 And [NumDoc] = " & TDataRc.Fields("Number").Value)

                        Data_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & tNumInv, " Where [Type] = 0 And [NumInv] = 0 And [NumDoc] = " & TDataRc.Fields("Number").Value)

                        Open_Rec(dbTemp, TDataRc2, "Select * From ACC_E Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")
                        Do While TDataRc2.EOF = False
                            Add_To_Data(NumQ, "ACC_E")
                            TDataRc2.MoveNext()
                        Loop
                        TDataRc2.Close()
                    End If
                    TDataRc1.Close()

                    Open_Rec(dbTemp, TDataRc3, "Select * From Stock_G Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")

                    Do While TDataRc3.EOF = False
                        ' SS takes each line's TypeE before the Stock_G call; the Card branch sets
                        ' SS to fixed values instead.
                        SS = TDataRc3.Fields("TypeE").Value

                        Add_To_Data(tNumInv, "Stock_G")

                        ' Every line goes to Stock_G, and also to Stock_D unless NoInv is one of
                        ' the five listed texts. The first two texts of the earlier test only
                        ' block the ACC_D number, so those invoices still reach Stock_D.
                        If TDataRc.Fields("NoInv").Value <> "تجميع" And TDataRc.Fields("NoInv").Value <> "تفكيك" And TDataRc.Fields("NoInv").Value <> "تصحيح" _
                        And TDataRc.Fields("NoInv").Value <> "نموذج صنع" And TDataRc.Fields("NoInv").Value <> "مناقلة" Then
                            Add_To_Data(tNumInv, "Stock_D")
                        End If

                        TDataRc3.MoveNext()
                    Loop

                    TDataRc3.Close()

                    Open_Rec(dbTemp, TDataRc3, "Select * From Stock_I Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")
                    Do While TDataRc3.EOF = False
                        Add_To_Data(tNumInv, "Stock_I")

                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()


                    ' Stock_J rows are tied to the invoice through their NumInv, not their Number,
                    ' and are read in Date order.
                    Open_Rec(dbTemp, TDataRc3, "Select * From Stock_J Where [NumInv] = " & TDataRc.Fields("Number").Value & " Order By [Date]")
                    Do While TDataRc3.EOF = False

                        ' A NumDoc of 0 skips the lookup, and the row goes to Add_To_Data as read.
                        If TDataRc3.Fields("NumDoc").Value <> 0 Then
                            If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_K Where [Number] = " & TDataRc3.Fields("NumDoc").Value) > 0 Then
                                ' NumDoc is translated through ACC_K's UserName, in the same way
                                ' as NumK in the ACC_S section.
                                TDataRc3.Fields("NumDoc").Value = TDataRc1.Fields("UserName").Value
                                TDataRc3.Update()

                                ' When the referenced ACC_K row has Part1 True, the target ACC_K
                                ' row, found by its new number from UserName, gets this invoice's
                                ' NumQ in NumRec1. Example: ACC_K row 7 with Part1 True was
                                ' imported as 120, keeping NumRec1 12. A Stock_J row of an invoice
                                ' with NumQ 305 then sets target row 120's NumRec1 to 305.
                                If TDataRc1.Fields("Part1").Value Then
                                    Data_UpDate("ACC_K", "[NumRec1] = " & NumQ, " Where [Number] = " & TDataRc1.Fields("UserName").Value)
                                End If

                            End If
                            TDataRc1.Close()
                        End If


                        Add_To_Data(tNumInv, "Stock_J")

                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()

                    Bar1.Value += 1

                    ' UserName and NumRec are written back last; no later section of this branch
                    ' reads them.
                    TDataRc.Fields("UserName").Value = tNumInv
                    TDataRc.Fields("NumRec").Value = NumQ
                    TDataRc.Update()

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()

                '****************************************************************************************************
                'استيراد محتوى جداول الفواتير بدون مواد
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول الفواتير بدون مواد"

                ' Stock_L rows use the same Date range. Both numbers are drawn for every row, and
                ' the row goes in under tNumInv before its linked ACC_D row.
                Open_Rec(dbTemp, TDataRc, "Select * From Stock_L Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False
                    NumQ = Add_Rec_Empty(12, "ACC_D")

                    tNumInv = Add_Rec_Empty(14, "Stock_L")

                    Add_To_Data(tNumInv, "Stock_L")

                    If Open_Rec(dbTemp, TDataRc1, "Select * From ACC_D Where [Number] = " & TDataRc.Fields("NumRec").Value) > 0 Then

                        ' InvCode 9 marks the linked ACC_D row, and its ACC_E lines are copied
                        ' without the NumInv and NumDoc rewrite.
                        InvCode = 9

                        Add_To_Data(NumQ, "ACC_D")

                        TDataRc1.Fields("UserName").Value = NumQ
                        TDataRc1.Update()


                        Open_Rec(dbTemp, TDataRc2, "Select * From ACC_E Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")
                        Do While TDataRc2.EOF = False
                            Add_To_Data(NumQ, "ACC_E")
                            TDataRc2.MoveNext()
                        Loop
                        TDataRc2.Close()
                    End If
                    TDataRc1.Close()

                    ' The Stock_M lines follow by the old Number. Unlike in the other document
                    ' sections, nothing is written back to Stock_L rows, and no later section
                    ' looks them up.
                    Open_Rec(dbTemp, TDataRc3, "Select * From Stock_M Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")
                    Do While TDataRc3.EOF = False
                        Add_To_Data(tNumInv, "Stock_M")
                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()

                    Bar1.Value += 1

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()

                '****************************************************************************************************
                'استيراد محتوى جدول المستودعات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول المستودعات"

                ' Stock_V rows are matched on Name; new ones get their number from
                ' Add_Rec_Empty(17, "Stock_V").
                Open_Rec(dbTemp, TDataRc1, "Select * From Stock_V Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Name").Value & "")
                        Adapt.Fill(DS, "Stock_V")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Name").Value & "")
                        AAdapt.Fill(DS, "Stock_V")
                    End If

                    If DS.Tables("Stock_V").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(17, "Stock_V")
                        Add_To_Data(T_NumRec, "Stock_V")
                    End If

                    Bar1.Value += 1

                    DS.Clear()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'استيراد محتوى جدول المجموعات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول المجموعات"

                ' Stock_W rows are matched on Name. Add_Rec_Empty gets the same first argument,
                ' 17, as for Stock_V, with its own table name.
                Open_Rec(dbTemp, TDataRc1, "Select * From Stock_W Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Name").Value & "")
                        Adapt.Fill(DS, "Stock_W")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("Name").Value & "")
                        AAdapt.Fill(DS, "Stock_W")
                    End If

                    If DS.Tables("Stock_W").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(17, "Stock_W")
                        Add_To_Data(T_NumRec, "Stock_W")
                    End If

                    Bar1.Value += 1

                    DS.Clear()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'إستيراد جدول مستلمي الهواتف (دليل الهاتف)
                '****************************************************************************************************
                If Check1.Checked = True Then
                    ' Phones are imported only when Check1 is checked. A row counts as present
                    ' only when FirstName, LastName and Code all match. For OleDb, the three
                    ' AddWithValue calls must stay in the order of the ? marks.
                    Label1.Text = "جاري استيراد جدول دليل الهاتف"

                    Open_Rec(dbTemp, TDataRc1, "Select * From Phones")

                    Bar1.Maximum = TDataRc1.RecordCount
                    Bar1.Value = 0

                    Do While TDataRc1.EOF = False
                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Phones] Where [FirstName] = @P1 And [LastName] = @P2 And [Code] = @P3", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("FirstName").Value & "")
                            Adapt.SelectCommand.Parameters.AddWithValue("@P2", TDataRc1.Fields("LastName").Value & "")
                            Adapt.SelectCommand.Parameters.AddWithValue("@P3", TDataRc1.Fields("Code").Value & "")
                            Adapt.Fill(DS, "Phones")
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Phones] Where [FirstName] = ? And [LastName] = ? And [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TDataRc1.Fields("FirstName").Value & "")
                            AAdapt.SelectCommand.Parameters.AddWithValue("@P2", TDataRc1.Fields("LastName").Value & "")
                            AAdapt.SelectCommand.Parameters.AddWithValue("@P3", TDataRc1.Fields("Code").Value & "")
                            AAdapt.Fill(DS, "Phones")
                        End If

                        If DS.Tables("Phones").Rows.Count = 0 Then
                            tNumInv = Add_Rec_Empty(8, "Phones")
                            Add_To_Data(tNumInv, "Phones")
                        End If


                        Bar1.Value += 1

                        DS.Clear()

                        TDataRc1.MoveNext()
                        Application.DoEvents()
                    Loop

                    TDataRc1.Close()
                End If

                ' dbTemp is closed before SSS.dat is deleted, because the open Jet connection
                ' holds the file.
                dbTemp.Close() 'إغلاق الاتصال

                Cursor = Cursors.Default
                File.Delete(Application.StartupPath & "\SSS.dat")
                ' Reaching here means no statement raised an error into Import_Failed during the
                ' whole merge.
                MessageBox.Show("تمت عملية الاستيراد بنجاح ، قم بإعادة ترتيب الأرصدة", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                CmdOk.Enabled = True
                CmdCancel.Enabled = True
                CmdEdit.Enabled = True


                Me.Close()
            End If
        Else

            ' This is the replace branch. Its confirmation warns that table contents are deleted
            ' first; after Yes there is no further prompt.
            If MsgBox("سيتم حذف جميع محتوى الجداول قبل عملية الاستيراد ، هل أنت متأكد من الاستيراد ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                Cursor = Cursors.WaitCursor

                '----------------------------------------------------------------------------------------------------
                Data_Delete("ACC_A", "")
                ' Together with the ACC_A call above, these Data_Delete calls cover every table
                ' named in an Add_To_Data call in this branch, plus Stock_B. They run before
                ' SSS.dat is built. An error from any later step reaches Import_Failed, which does
                ' nothing to the target tables.
                Data_Delete("ACC_B", "")
                Data_Delete("ACC_D", "")
                Data_Delete("ACC_E", "")
                Data_Delete("ACC_K", "")
                Data_Delete("ACC_S", "")
                Data_Delete("ACC_T", "")
                Data_Delete("ACC_X", "")
                Data_Delete("ACC_Y", "")
                Data_Delete("ACC_Z", "")
                Data_Delete("Constants", "")
                Data_Delete("Users", "")

                Data_Delete("Stock_A", "")
                Data_Delete("Stock_B", "")
                Data_Delete("Stock_C", "")
                Data_Delete("Stock_D", "")
                Data_Delete("Stock_F", "")
                Data_Delete("Stock_G", "")
                Data_Delete("Stock_I", "")
                Data_Delete("Stock_J", "")
                Data_Delete("Stock_L", "")
                Data_Delete("Stock_M", "")
                Data_Delete("Stock_V", "")
                Data_Delete("Stock_W", "")
                Data_Delete("Stock_N", "")
                Data_Delete("Stock_O", "")
                Data_Delete("Stock_Q", "")
                Data_Delete("Stock_R", "")
                '----------------------------------------------------------------------------------------------------
                Dim JE As Object

                ' Only an Access target, with DatabaseType False, is compacted. A SQL Server
                ' target goes straight on to building SSS.dat.
                If DatabaseType = False Then
                    ' Resume Next covers closing AccessConnection, creating JE and removing an old
                    ' Compact_db1.mdb, so an error in any of these is skipped. Import_Failed takes
                    ' over again once the compaction is done.
                    On Error Resume Next
                    AccessConnection.Close()

                    JE = CreateObject("JRO.JetEngine")

                    ' CompactDatabase needs a destination that does not exist yet, so a leftover
                    ' Compact_db1.mdb is removed first.
                    If File.Exists(Application.StartupPath & "\Compact_db1.mdb") = True Then
                        File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                    End If

                    ' The data file is compacted into Compact_db1.mdb, the original is deleted,
                    ' and the result is compacted back under the original name. The file keeps its
                    ' path. A first compaction that fails is skipped and the file is kept as it is; a
                    ' failure once the file is deleted stops at Import_Failed, keeping Compact_db1.mdb.
                    Err.Clear()
                    JE.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, _
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb")

                    If Err.Number = 0 Then
                        On Error GoTo Import_Failed
                        File.Delete(DataName)

                        JE.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb", _
                        "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName)
                    End If
                    On Error GoTo Import_Failed

                    ' File.Delete raises no error for a missing file, so this line also passes
                    ' when the first compaction failed and wrote nothing.
                    File.Delete(Application.StartupPath & "\Compact_db1.mdb")

                    ' GeneralConnection is called with the data path once the file is back under
                    ' its name, since AccessConnection was closed above.
                    GeneralConnection(DataName, False)
                End If

                ' As in the merge branch, SSS.dat is rebuilt from the chosen file, and every
                ' source-side write below goes to it.
                If File.Exists(Application.StartupPath & "\SSS.dat") = True Then
                    File.Delete(Application.StartupPath & "\SSS.dat")
                End If

                JE = CreateObject("JRO.JetEngine")
                JE.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.OpenFileDialog1.FileName, _
                "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\SSS.dat")

                CmdOk.Enabled = False
                CmdCancel.Enabled = False
                CmdEdit.Enabled = False


                If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close() 'إغلاق الاتصال
                ' After opening, the statement below sets NumInv to 0 on every CardE row, for the
                ' same one-time rewrite as in the merge branch.
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\SSS.dat") 'فتح الاتصال


                '----------------------------------------------------------------------------------------------------
                dbTemp.Execute("UPDATE [CardE] SET [NumInv] = 0")
                '----------------------------------------------------------------------------------------------------
                'استيراد محتوى جدول الحسابات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول الحسابات"

                ' From here on, no row is checked against the target, because Data_Delete ran on
                ' every destination table above. Each source row gets a new number. CardA rows go
                ' to ACC_A.
                Open_Rec(dbTemp, TDataRc1, "Select * From CardA Order By [Code]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    T_NumRec = Add_Rec_Empty(10, "ACC_A")
                    Add_To_Data(T_NumRec, "ACC_A")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جدول الزبائن
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول الزبائن"

                ' Card_A, with an underscore, is the customer source for ACC_B, separate from
                ' CardA above.
                Open_Rec(dbTemp, TDataRc1, "Select * From Card_A Order By [Code]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0
                ' MSolM is set once, before the loop, so it stays 0 for every customer passed to
                ' Add_To_Data here. The merge branch reads FRased per customer instead.
                MSolM = 0

                Do While TDataRc1.EOF = False

                    T_NumRec = Add_Rec_Empty(19, "ACC_B")
                    Add_To_Data(T_NumRec, "ACC_B")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جدول سندات القبض والدفع والقيود
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول السندات والإيصالات"

                ' This branch has no date range: every CardD row with Code 2 or lower is imported.
                Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Code] <= 2 Order By [Date], [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    NumQ = Add_Rec_Empty(12, "ACC_D")

                    InvCode = TDataRc1.Fields("Code").Value

                    ' For Code 1 rows, Maden and Daen are swapped in the working copy before
                    ' Add_To_Data. Example: Maden 500, Daen 0 becomes Maden 0, Daen 500.
                    ' CardG_Maden and CardG_Daen hold the two values during the swap. The Update
                    ' goes to SSS.dat, so the chosen file is unaffected.
                    If InvCode = 1 Then
                        CardG_Maden = TDataRc1.Fields("Maden").Value
                        CardG_Daen = TDataRc1.Fields("Daen").Value
                        TDataRc1.Fields("Maden").Value = CardG_Daen
                        TDataRc1.Fields("Daen").Value = CardG_Maden
                        TDataRc1.Update()
                    End If

                    tNumInv = 0

                    Add_To_Data(NumQ, "ACC_D")

                    Open_Rec(dbTemp, TDataRc2, "Select * From CardE Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")

                    Do While TDataRc2.EOF = False
                        Add_To_Data(NumQ, "ACC_E")

                        TDataRc2.MoveNext()
                    Loop
                    TDataRc2.Close()

                    Bar1.Value += 1

                    ' CardD's UserName carries the same old-to-new map that the CardK, CardS,
                    ' CardF and CardL sections read below.
                    TDataRc1.Fields("UserName").Value = NumQ
                    TDataRc1.Update()

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جدول الأوراق المالية
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول الأوراق المالية"

                ' All CardK rows are taken, in Number order. They get the same NumRec1 through
                ' NumRec5 handling as ACC_K in the merge branch, with the lookups reading CardD.
                Open_Rec(dbTemp, TDataRc, "Select * From CardK Order By [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False

                    tNumInv = Add_Rec_Empty(3, "ACC_K")

                    If TDataRc.Fields("NumRec1").Value <> 0 And Not TDataRc.Fields("Part1").Value Then
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    Else
                        NumQ = TDataRc.Fields("NumRec1").Value
                    End If

                    If Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Number] = " & TDataRc.Fields("NumRec2").Value) > 0 Then
                        If TDataRc1.Fields("Code").Value <= 2 Then
                            TDataRc.Fields("NumRec2").Value = TDataRc1.Fields("UserName").Value
                            TDataRc.Update()
                        End If
                    End If

                    TDataRc1.Close()

                    If Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Number] = " & TDataRc.Fields("NumRec3").Value) > 0 Then
                        If TDataRc1.Fields("Code").Value <= 2 Then
                            TDataRc.Fields("NumRec3").Value = TDataRc1.Fields("UserName").Value
                            TDataRc.Update()
                        End If
                    End If

                    TDataRc1.Close()

                    If Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Number] = " & TDataRc.Fields("NumRec4").Value) > 0 Then
                        If TDataRc1.Fields("Code").Value <= 2 Then
                            TDataRc.Fields("NumRec4").Value = TDataRc1.Fields("UserName").Value
                            TDataRc.Update()
                        End If
                    End If

                    TDataRc1.Close()

                    If Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Number] = " & TDataRc.Fields("NumRec5").Value) > 0 Then
                        If TDataRc1.Fields("Code").Value <= 2 Then
                            TDataRc.Fields("NumRec5").Value = TDataRc1.Fields("UserName").Value
                            TDataRc.Update()
                        End If
                    End If

                    TDataRc1.Close()

                    Add_To_Data(tNumInv, "ACC_K")

                    ' As in the merge branch, the linked CardD row is imported only for rows with
                    ' Part1 False and a drawn NumQ.
                    If Not TDataRc.Fields("Part1").Value And NumQ <> 0 Then
                        If Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Number] = " & TDataRc.Fields("NumRec1").Value) > 0 Then
                            InvCode = 3

                            Add_To_Data(NumQ, "ACC_D")

                            TDataRc1.Fields("UserName").Value = NumQ
                            TDataRc1.Update()

                            ' The working-copy rewrite runs on CardE, while the matching
                            ' Data_UpDate targets ACC_E.
                            dbTemp.Execute("UPDATE [CardE] SET [NumInv] = [NumDoc], [NumDoc] = " & tNumInv & " Where [Type] = 2 And [NumInv] = " & _
                            "0 And [NumDoc] = " & TDataRc.Fields("Number").Value)

                            Data_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & tNumInv, " Where [Type] = 2 And [NumInv] = 0 And [NumDoc] = " & TDataRc.Fields("Number").Value)

                            Open_Rec(dbTemp, TDataRc2, "Select * From CardE Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")
                            Do While TDataRc2.EOF = False
                                Add_To_Data(NumQ, "ACC_E")

                                TDataRc2.MoveNext()
                            Loop
                            TDataRc2.Close()
                        End If
                        TDataRc1.Close()
                    End If

                    Bar1.Value += 1

                    ' UserName now maps the old CardK Number to tNumInv for the CardS and CardF
                    ' sections.
                    TDataRc.Fields("NumRec1").Value = NumQ
                    TDataRc.Fields("UserName").Value = tNumInv
                    TDataRc.Update()

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()


                '****************************************************************************************************
                'استيراد محتوى جدول حركات الأوراق المالية
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول حركات الأوراق المالية"

                ' CardS rows go to ACC_S and their CardT lines to ACC_T. CardK must be done first,
                ' because NumK is translated through CardK's UserName.
                Open_Rec(dbTemp, TDataRc, "Select * From CardS Order By [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False
                    NumQ = Add_Rec_Empty(12, "ACC_D")
                    tNumInv = Add_Rec_Empty(5, "ACC_S")

                    Add_To_Data(tNumInv, "ACC_S")

                    ' The linked CardD row is imported with InvCode 4 and its CardE lines are
                    ' copied without a rewrite, as in the merge branch.
                    If Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Number] = " & TDataRc.Fields("NumRec").Value) > 0 Then

                        InvCode = 4

                        Add_To_Data(NumQ, "ACC_D")

                        TDataRc1.Fields("UserName").Value = NumQ
                        TDataRc1.Update()


                        Open_Rec(dbTemp, TDataRc2, "Select * From CardE Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")
                        Do While TDataRc2.EOF = False
                            Add_To_Data(NumQ, "ACC_E")

                            TDataRc2.MoveNext()
                        Loop
                        TDataRc2.Close()
                    End If
                    TDataRc1.Close()

                    Open_Rec(dbTemp, TDataRc2, "Select * From CardT Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")

                    Do While TDataRc2.EOF = False
                        ' NumK is translated through CardK: a NumK with a matching CardK row takes
                        ' that row's UserName, and any other NumK is left as read.
                        If Open_Rec(dbTemp, TDataRc1, "Select * From CardK Where [Number] = " & TDataRc2.Fields("NumK").Value) > 0 Then
                            TDataRc2.Fields("NumK").Value = TDataRc1.Fields("UserName").Value
                            TDataRc2.Update()
                        End If
                        TDataRc1.Close()

                        Add_To_Data(tNumInv, "ACC_T")

                        TDataRc2.MoveNext()
                    Loop

                    TDataRc2.Close()

                    Bar1.Value += 1

                    ' NumRec keeps the drawn NumQ even when no linked CardD row was found.
                    TDataRc.Fields("NumRec").Value = NumQ
                    TDataRc.Fields("UserName").Value = tNumInv
                    TDataRc.Update()

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()
                '****************************************************************************************************
                'استيراد محتوى جدول الاختصارات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول الاختصارات الخاصة"

                ' CardX, CardY and CardZ go to ACC_X, ACC_Y and ACC_Z. Each row gets a fresh
                ' number, with no check on Note, Money or Ras.
                Open_Rec(dbTemp, TDataRc1, "Select * From CardX Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    T_NumRec = Add_Rec_Empty(18, "ACC_X")
                    Add_To_Data(T_NumRec, "ACC_X")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'استيراد جدول العملات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول العملات"

                Open_Rec(dbTemp, TDataRc1, "Select * From CardY Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                    Add_To_Data(T_NumRec, "ACC_Y")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'استيراد محتوى جدول الأرصدة
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول الأرصدة الخاصة"

                Open_Rec(dbTemp, TDataRc1, "Select * From CardZ Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                    Add_To_Data(T_NumRec, "ACC_Z")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جداول الثوابت العامة
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول الثوابت العامة"

                ' Users and Constants are imported only in this branch. Add_Rec_Empty gets 2 for
                ' Users and 4 for Constants.
                Open_Rec(dbTemp, TDataRc1, "Select * From Users Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    T_NumRec = Add_Rec_Empty(2, "Users")
                    Add_To_Data(T_NumRec, "Users")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()


                Open_Rec(dbTemp, TDataRc1, "Select * From Constants Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    T_NumRec = Add_Rec_Empty(4, "Constants")
                    Add_To_Data(T_NumRec, "Constants")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop

                TDataRc1.Close()
                '****************************************************************************************************
                'استيراد محتوى جداول المواد
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول المواد"

                ' CardB rows go to Stock_A, and each row's CardC rows follow under its new number,
                ' with no check on Code.
                Open_Rec(dbTemp, TDataRc1, "Select * From CardB Order By [Code]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False
                    T_NumRec = Add_Rec_Empty(1, "Stock_A")
                    Add_To_Data(T_NumRec, "Stock_A")

                    Open_Rec(dbTemp, TDataRc2, "Select * From CardC Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Code]")
                    Do While TDataRc2.EOF = False
                        Add_To_Data(T_NumRec, "Stock_C")
                        TDataRc2.MoveNext()
                    Loop
                    TDataRc2.Close()

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'استيراد محتوى جداول فواتير المواد
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول فواتير المواد"

                Open_Rec(dbTemp, TDataRc, "Select * From CardF Order By [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False
                    tNumInv = Add_Rec_Empty(13, "Stock_F")
                    ' Only two NoInv texts, the first two of the merge branch's seven, give NumQ 0
                    ' here. Any other text draws a linked ACC_D number.
                    If TDataRc.Fields("NoInv").Value <> "عرض سعر" And TDataRc.Fields("NoInv").Value <> "طلب شراء" Then
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    Else
                        NumQ = 0
                    End If

                    Add_To_Data(tNumInv, "Stock_F")

                    If Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Number] = " & TDataRc.Fields("NumRec").Value) > 0 Then

                        Add_To_Data(NumQ, "ACC_D")

                        TDataRc1.Fields("UserName").Value = NumQ
                        TDataRc1.Update()


                        ' This is the Type 0 rewrite on CardE, as in the merge branch's Stock_F
                        ' section. The matching Data_UpDate below again targets ACC_E.
                        dbTemp.Execute("UPDATE [CardE] SET [NumInv] = [NumDoc], [NumDoc] = " & tNumInv & " Where [Type] = 0 And [NumInv] = " & _
                        "0 And [NumDoc] = " & TDataRc.Fields("Number").Value)

                        Data_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & tNumInv, " Where [Type] = 0 And [NumInv] = 0 And [NumDoc] = " & TDataRc.Fields("Number").Value)

                        Open_Rec(dbTemp, TDataRc2, "Select * From CardE Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")
                        Do While TDataRc2.EOF = False
                            Add_To_Data(NumQ, "ACC_E")
                            TDataRc2.MoveNext()
                        Loop

                        TDataRc2.Close()
                    End If


                    TDataRc1.Close()

                    Open_Rec(dbTemp, TDataRc3, "Select * From CardG Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")

                    ' CardG lines go to both Stock_D and Stock_G with SS set to "". The CardH
                    ' lines below go to Stock_G only, with SS set to "X". SS is the one value set
                    ' differently between the two loops.
                    SS = ""

                    Do While TDataRc3.EOF = False

                        Add_To_Data(tNumInv, "Stock_D")
                        Add_To_Data(tNumInv, "Stock_G")

                        TDataRc3.MoveNext()
                    Loop

                    TDataRc3.Close()

                    Open_Rec(dbTemp, TDataRc3, "Select * From CardH Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")

                    SS = "X"

                    Do While TDataRc3.EOF = False

                        Add_To_Data(tNumInv, "Stock_G")

                        TDataRc3.MoveNext()
                    Loop

                    TDataRc3.Close()

                    ' CardI lines go to Stock_I under the invoice's new number, in Num order.
                    Open_Rec(dbTemp, TDataRc3, "Select * From CardI Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")
                    Do While TDataRc3.EOF = False
                        Add_To_Data(tNumInv, "Stock_I")

                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()

                    ' CardJ rows are tied to the invoice through NumInv. NumDoc is translated
                    ' through CardK, and rows whose CardK row has Part1 True give this invoice's
                    ' NumQ to the target ACC_K, as in the merge branch.
                    Open_Rec(dbTemp, TDataRc3, "Select * From CardJ Where [NumInv] = " & TDataRc.Fields("Number").Value & " Order By [Date]")
                    Do While TDataRc3.EOF = False

                        If TDataRc3.Fields("NumDoc").Value <> 0 Then
                            If Open_Rec(dbTemp, TDataRc1, "Select * From CardK Where [Number] = " & TDataRc3.Fields("NumDoc").Value) > 0 Then
                                TDataRc3.Fields("NumDoc").Value = TDataRc1.Fields("UserName").Value
                                TDataRc3.Update()

                                If TDataRc1.Fields("Part1").Value Then
                                    Data_UpDate("ACC_K", "[NumRec1] = " & NumQ, " Where [Number] = " & TDataRc1.Fields("UserName").Value)
                                End If

                            End If
                            TDataRc1.Close()
                        End If


                        Add_To_Data(tNumInv, "Stock_J")

                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()

                    Bar1.Value += 1

                    ' UserName and NumRec are written back last, as in the merge branch.
                    TDataRc.Fields("UserName").Value = tNumInv
                    TDataRc.Fields("NumRec").Value = NumQ
                    TDataRc.Update()

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()

                '****************************************************************************************************
                'استيراد محتوى جداول الفواتير بدون مواد
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول الفواتير بدون مواد"

                ' CardL rows go to Stock_L with their CardM lines to Stock_M, and their linked
                ' CardD row goes in under InvCode 9. Nothing is written back to CardL.
                Open_Rec(dbTemp, TDataRc, "Select * From CardL Order By [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False

                    NumQ = Add_Rec_Empty(12, "ACC_D")

                    tNumInv = Add_Rec_Empty(14, "Stock_L")

                    Add_To_Data(tNumInv, "Stock_L")

                    If Open_Rec(dbTemp, TDataRc1, "Select * From CardD Where [Number] = " & TDataRc.Fields("NumRec").Value) > 0 Then

                        InvCode = 9

                        Add_To_Data(NumQ, "ACC_D")

                        TDataRc1.Fields("UserName").Value = NumQ
                        TDataRc1.Update()


                        Open_Rec(dbTemp, TDataRc2, "Select * From CardE Where [Number] = " & TDataRc1.Fields("Number").Value & " Order By [Num]")
                        Do While TDataRc2.EOF = False
                            Add_To_Data(NumQ, "ACC_E")

                            TDataRc2.MoveNext()
                        Loop
                        TDataRc2.Close()

                    End If


                    TDataRc1.Close()

                    Open_Rec(dbTemp, TDataRc3, "Select * From CardM Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")
                    Do While TDataRc3.EOF = False
                        Add_To_Data(tNumInv, "Stock_M")
                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()

                    Bar1.Value += 1

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()

                '****************************************************************************************************
                'استيراد محتوى جداول تجميع وتفكيك المواد
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول تجميع وتفكيك المواد"

                ' CardN rows go to Stock_N, numbered by Add_Rec_Empty(13, "Stock_F"), the same
                ' call used for CardF invoices.
                Open_Rec(dbTemp, TDataRc, "Select * From CardN Order By [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False

                    tNumInv = Add_Rec_Empty(13, "Stock_F")

                    Add_To_Data(tNumInv, "Stock_N")

                    Open_Rec(dbTemp, TDataRc3, "Select * From CardO Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")
                    Do While TDataRc3.EOF = False

                        ' VAT takes each line's CodeInv before Add_To_Data. CardO and CardP lines
                        ' both go to Stock_O under the same tNumInv, differing only in SS: "" for
                        ' CardO and "X" for CardP.
                        VAT = TDataRc3.Fields("CodeInv").Value

                        SS = ""

                        Add_To_Data(tNumInv, "Stock_O")

                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()

                    Open_Rec(dbTemp, TDataRc3, "Select * From CardP Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")
                    Do While TDataRc3.EOF = False

                        VAT = TDataRc3.Fields("CodeInv").Value

                        SS = "X"

                        Add_To_Data(tNumInv, "Stock_O")

                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()


                    Bar1.Value += 1

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()

                '****************************************************************************************************
                'استيراد محتوى جداول مناقلة المواد
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جداول مناقلة المواد"

                ' CardQ rows go to Stock_Q, also numbered by Add_Rec_Empty(13, "Stock_F"), with
                ' their CardR lines going to Stock_R.
                Open_Rec(dbTemp, TDataRc, "Select * From CardQ Order By [Number]")

                Bar1.Maximum = TDataRc.RecordCount
                Bar1.Value = 0

                Do While TDataRc.EOF = False

                    tNumInv = Add_Rec_Empty(13, "Stock_F")

                    Add_To_Data(tNumInv, "Stock_Q")

                    Open_Rec(dbTemp, TDataRc3, "Select * From CardR Where [Number] = " & TDataRc.Fields("Number").Value & " Order By [Num]")
                    Do While TDataRc3.EOF = False
                        Add_To_Data(tNumInv, "Stock_R")
                        TDataRc3.MoveNext()
                    Loop
                    TDataRc3.Close()

                    Bar1.Value += 1

                    TDataRc.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc.Close()

                '****************************************************************************************************
                'استيراد محتوى جدول المستودعات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول المستودعات"

                ' CardV and CardW go to Stock_V and Stock_W with no check on Name. This branch has
                ' no Phones step.
                Open_Rec(dbTemp, TDataRc1, "Select * From CardV Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    T_NumRec = Add_Rec_Empty(17, "Stock_V")
                    Add_To_Data(T_NumRec, "Stock_V")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                'استيراد محتوى جدول المجموعات
                '****************************************************************************************************
                Label1.Text = "جاري استيراد جدول المجموعات"

                Open_Rec(dbTemp, TDataRc1, "Select * From CardW Order By [Number]")

                Bar1.Maximum = TDataRc1.RecordCount
                Bar1.Value = 0

                Do While TDataRc1.EOF = False

                    T_NumRec = Add_Rec_Empty(17, "Stock_W")
                    Add_To_Data(T_NumRec, "Stock_W")

                    Bar1.Value += 1

                    TDataRc1.MoveNext()
                    Application.DoEvents()
                Loop
                TDataRc1.Close()

                '****************************************************************************************************
                dbTemp.Close() 'إغلاق الاتصال

                Cursor = Cursors.Default
                ' dbTemp was closed just above, so the Jet file is free to delete.
                File.Delete(Application.StartupPath & "\SSS.dat")
                MessageBox.Show("تمت عملية الاستيراد بنجاح ، قم بإعادة ترتيب الأرصدة", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                CmdOk.Enabled = True
                CmdCancel.Enabled = True
                CmdEdit.Enabled = True


                Me.Close()
            End If
        End If
        ' Exit Sub keeps the success paths and the No answers from falling into Import_Failed.
        Exit Sub
' Import_Failed is reached from any statement that raises an error while On Error GoTo
' Import_Failed is active. Statements running under Resume Next never get here.
Import_Failed:
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' dbTemp is closed if it is still open, but SSS.dat stays on disk, and the next run
        ' deletes it before compacting. The handler does nothing to the target tables, and the
        ' form stays open with its buttons enabled again.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        CmdOk.Enabled = True
        CmdCancel.Enabled = True
        CmdEdit.Enabled = True
    End Sub

End Class
