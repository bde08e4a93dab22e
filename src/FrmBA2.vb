''' <summary>
''' Builds a filtered stock listing from the search controls, loads it into DG and shows a row count
''' and a total value. The column set comes from four parallel lists. Get_Fields fills them and
''' applies permission-based widths. Read_Table turns them into the SELECT column text STable, with
''' quantity and price columns chosen by the option buttons and US. Flex_Ref adds the WHERE text
''' from Reading_Record and any TSFilter, then queries Stock_0, Stock_1 or Stock_2 according to
''' Option5–7. Is_SP stays False while Load fills the controls, so change events do nothing until
''' Read_Table and Flex_Ref can run in that order.
''' </summary>
Public Class FrmBA2
    ''' <summary>
    ''' Reused on every refresh: Flex_Ref clears and reloads it, and closing the form clears it.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' Xi is scratch space for the resize delta. W1–W3 keep the widths of the Stock, Mensure and
    ''' Color columns as Get_Fields left them, so Read_Table can restore those widths after a
    ''' grouping option had set them to 0.
    ''' </summary>
    Dim Xi As Integer, W1 As Integer, W2 As Integer, W3 As Integer
    ''' <summary>
    ''' Four parallel lists indexed alike: item i in each describes the same column. Index 0 is
    ''' always Number with width 0 and empty captions.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on each refresh. TSFilter holds the filter dialog result
    ''' and is appended right after it. STable is the column list that Read_Table builds.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Writes the WHERE clause into S1 by reference. Text boxes use LIKE '%text%' with single
    ''' quotes doubled, so an empty box matches any non-NULL value. For example, a code of A'1
    ''' becomes [Code] Like '%A''1%'.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' A failing step is skipped, so S1 keeps whatever was built before it.
        On Error Resume Next
        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' " & _
             "And ([NameA] Like '%" & Replace(SName.Text, "'", "''") & "%' Or [NameE] Like '%" & Replace(SName.Text, "'", "''") & "%') " & _
             "And ([Type1] Like '%" & Replace(SType.Text, "'", "''") & "%' Or [Type2] Like '%" & Replace(SType.Text, "'", "''") & "%') " & _
             "And ([Serial1] Like '%" & Replace(Serial.Text, "'", "''") & "%' Or [Serial2] Like '%" & Replace(Serial.Text, "'", "''") & "%') And [NoPec] = 'مخزنية'" & SSP(1)
        ' Keeps rows whose current quantity is nonzero in either unit. US is inserted into the
        ' column name, so US = "U" gives [SUNumNow1] and [SUNumNow2].
        If Check1.Checked = True Then
            S1 = S1 & " And ([S" & US & "NumNow1] <> 0 OR [S" & US & "NumNow2] <> 0)"
        End If
        ' The flag literal depends on DatabaseType. True, the SqlClient path, compares to the
        ' string 'True'; False, the OleDb path, compares to a bare True.
        If Check2.Checked = True And DatabaseType = True Then S1 = S1 & " And [SP] = 'True'"
        If Check2.Checked = True And DatabaseType = False Then S1 = S1 & " And [SP] = True"
        If Check3.Checked = True And DatabaseType = True Then S1 = S1 & " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType = False Then S1 = S1 & " And [Gather] = True"
        ' Exact-match filters are added only when their box is non-empty.
        If Not SGroup.Text = "" Then S1 = S1 & " And [Group] = '" & Replace(SGroup.Text, "'", "''") & "'"
        ' Skipped under Option5, which queries Stock_0 and gives the Stock column width 0.
        If Not SStock.Text = "" And Option5.Checked = False Then S1 = S1 & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        ' Color and Mensure filter only under Option7, the Stock_2 query that orders by those
        ' columns.
        If Not SColor.Text = "" And Option7.Checked = True Then S1 = S1 & " And [Color] = '" & Replace(SColor.Text, "'", "''") & "'"
        If Not Mensure.Text = "" And Option7.Checked = True Then S1 = S1 & " And [Mensure] = '" & Replace(Mensure.Text, "'", "''") & "'"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
    End Sub

    ''' <summary>
    ''' Turns Field_List into STable. The virtual names Price1, Price2, Qty1, Qty2 and Total become
    ''' real columns, and widths are adjusted to the grouping option. It needs Get_Fields to have
    ''' filled the lists and must run before Flex_Ref.
    ''' </summary>
    Private Sub Read_Table()
        STable = ""
        ' Get_Prices receives the selected price type before SPrice1 and SPrice2 are read below.
        Call Get_Prices(PriceType.Text)
        ' Each quantity name is "S" & US & base & unit digit; for example, Option2 with US = "U"
        ' gives SUNumIn1 and SUNumIn2. If none of Option1–4 is checked, SQty1 and SQty2 keep their
        ' earlier values.
        If Option1.Checked = True Then
            SQty1 = "S" & US & "FNum1"
            SQty2 = "S" & US & "FNum2"
        ElseIf Option2.Checked = True Then
            SQty1 = "S" & US & "NumIn1"
            SQty2 = "S" & US & "NumIn2"
        ElseIf Option3.Checked = True Then
            SQty1 = "S" & US & "NumOut1"
            SQty2 = "S" & US & "NumOut2"
        ElseIf Option4.Checked = True Then
            SQty1 = "S" & US & "NumNow1"
            SQty2 = "S" & US & "NumNow2"
        End If
        ' Starts at 1 because Flex_Ref selects [Number] (index 0) itself.
        For i As Integer = 1 To Field_List.Items.Count - 1
            ' Adds a separator before every column except the first.
            If Not STable = "" Then STable = STable & ", "
            If Field_List.Items(i) = "Price1" Then
                STable = STable & "[" & SPrice1 & "] AS Price1"
                ' The price column header shows the selected price type.
                Caption2_List.Items(i) = PriceType.Text
            ElseIf Field_List.Items(i) = "Price2" Then
                STable = STable & "[" & SPrice2 & "] AS Price2"
                Caption2_List.Items(i) = PriceType.Text
            ElseIf Field_List.Items(i) = "Qty1" Then
                STable = STable & "[" & SQty1 & "] AS Qty1"
            ElseIf Field_List.Items(i) = "Qty2" Then
                STable = STable & "[" & SQty2 & "] AS Qty2"
            ElseIf Field_List.Items(i) = "Total" Then
                ' Per-row value over both units. For example, Qty1 = 3, Price1 = 2.5, Qty2 = 4,
                ' Price2 = 1 gives 11.5, rounded to Users_Digits places.
                STable = STable & _
                         "Round(([" & SQty1 & "] * [" & SPrice1 & "]) + " & _
                         "([" & SQty2 & "] * [" & SPrice2 & "]), " & _
                         Users_Digits & ") AS Total"
            Else
                STable = STable & "[" & Field_List.Items(i) & "]"
            End If
            ' Option5 hides all three grouping columns. Option6 restores Stock to W1. Option7
            ' restores all three from W1–W3. Widths are changed in place, so only these saved
            ' values can bring them back.
            If Option5.Checked = True Then
                If Field_List.Items(i) = "Stock" Or Field_List.Items(i) = "Mensure" Or Field_List.Items(i) = "Color" Then
                    Width_List.Items(i) = 0
                End If
            ElseIf Option6.Checked = True Then
                If Field_List.Items(i) = "Stock" Then Width_List.Items(i) = W1
                If Field_List.Items(i) = "Mensure" Or Field_List.Items(i) = "Color" Then
                    Width_List.Items(i) = 0
                End If
            ElseIf Option7.Checked = True Then
                If Field_List.Items(i) = "Stock" Then Width_List.Items(i) = W1
                If Field_List.Items(i) = "Mensure" Then Width_List.Items(i) = W2
                If Field_List.Items(i) = "Color" Then Width_List.Items(i) = W3
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets the four lists and seeds index 0 with Number. Read_Records, passed 16, fills the
    ''' rest. Each column is then zeroed according to the Users_CheckL and Users_Check flags. It
    ''' runs at load (through Auto_Size) and after the P08 dialog.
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

        ' STable is passed here too, but Read_Table rebuilds it before any query uses it.
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 16)

        For j As Integer = 0 To Field_List.Items.Count - 1

            ' When Users_CheckL(16) is False, every quantity column, including the virtual Qty1
            ' and Qty2, gets width 0.
            If Users_CheckL(16) = False Then
                If Field_List.Items(j) = "SNumIn1" Or Field_List.Items(j) = "SNumOut1" Or Field_List.Items(j) = "SNumNow1" Or Field_List.Items(j) = "SFNum1" Or _
                   Field_List.Items(j) = "SNumIn2" Or Field_List.Items(j) = "SNumOut2" Or Field_List.Items(j) = "SNumNow2" Or Field_List.Items(j) = "SFNum2" Or _
                   Field_List.Items(j) = "Qty1" Or Field_List.Items(j) = "Qty2" Then Width_List.Items(j) = 0
            End If

            If Users_CheckL(17) = False Then
                If Field_List.Items(j) = "Pur01" Or Field_List.Items(j) = "Pur02" Or _
                   Field_List.Items(j) = "Pur03" Or Field_List.Items(j) = "Pur04" Or _
                   Field_List.Items(j) = "Pur05" Or Field_List.Items(j) = "Pur06" Or _
                   Field_List.Items(j) = "Pur11" Or Field_List.Items(j) = "Pur12" Or _
                   Field_List.Items(j) = "Pur13" Or Field_List.Items(j) = "Pur14" Or _
                   Field_List.Items(j) = "Pur15" Or Field_List.Items(j) = "Pur16" Or Field_List.Items(j) = "SRased1" Or Field_List.Items(j) = "SSolRet" Then Width_List.Items(j) = 0
            End If

            If Users_CheckL(18) = False Then
                If Field_List.Items(j) = "Sale01" Or Field_List.Items(j) = "Sale02" Or _
                   Field_List.Items(j) = "Sale03" Or Field_List.Items(j) = "Sale04" Or _
                   Field_List.Items(j) = "Sale05" Or Field_List.Items(j) = "Sale06" Or _
                   Field_List.Items(j) = "Sale11" Or Field_List.Items(j) = "Sale12" Or _
                   Field_List.Items(j) = "Sale13" Or Field_List.Items(j) = "Sale14" Or _
                   Field_List.Items(j) = "Sale15" Or Field_List.Items(j) = "Sale16" Or Field_List.Items(j) = "LSale1" Or _
                   Field_List.Items(j) = "OSale1" Or Field_List.Items(j) = "WSale1" Or Field_List.Items(j) = "ASale1" Or _
                   Field_List.Items(j) = "LSale2" Or Field_List.Items(j) = "OSale2" Or Field_List.Items(j) = "WSale2" Or _
                   Field_List.Items(j) = "ASale2" Or Field_List.Items(j) = "SRased2" Or Field_List.Items(j) = "SSolRet" Then Width_List.Items(j) = 0
            End If

            ' Price and Total columns are hidden only when both Users_CheckL(17) and
            ' Users_CheckL(18) are False.
            If Users_CheckL(17) = False And Users_CheckL(18) = False Then
                If Field_List.Items(j) = "Price1" Or Field_List.Items(j) = "Price2" Or Field_List.Items(j) = "Total" Then Width_List.Items(j) = 0
            End If

            ' When Users_Check(9) is False, the columns for the second unit are zeroed.
            If Users_Check(9) = False Then
                If Field_List.Items(j) = "SNumIn2" Or Field_List.Items(j) = "SNumOut2" Or Field_List.Items(j) = "SNumNow2" Or Field_List.Items(j) = "SFNum2" Or _
                   Field_List.Items(j) = "Price2" Or Field_List.Items(j) = "Type2" Or Field_List.Items(j) = "Qty2" Then Width_List.Items(j) = 0
            End If

            ' Taken after the permission zeroing, so a column hidden here stays at width 0 even
            ' when Option6 or Option7 "restores" it.
            If Field_List.Items(j) = "Stock" Then W1 = CInt(Width_List.Items(j))
            If Field_List.Items(j) = "Mensure" Then W2 = CInt(Width_List.Items(j))
            If Field_List.Items(j) = "Color" Then W3 = CInt(Width_List.Items(j))
        Next
    End Sub

    ''' <summary>
    ''' Loads the column lists, then fits the form inside FrmMain with a 5-pixel offset.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Call Get_Fields()

        Me.Top = 5
        Me.Left = 5
        Me.Width = FrmMain.ToolStrip1.Width - 10
        Me.Height = FrmMain.Height - 20

        Check2.Visible = Users_CheckL(19)

    End Sub

    ''' <summary>
    ''' Xi first holds the old DG width, then the change. For example, widening by 100 widens DG and
    ''' both group boxes by 100 and moves right-hand controls 100, while the middle controls move Xi
    ''' / 2 = 50. An odd Xi gives a half value that is rounded when assigned to the Integer
    ''' position.
    ''' </summary>
    Private Sub FrmBA2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        Xi = DG.Width
        DG.Width = Me.Width - 40
        Xi = DG.Width - Xi
        GroupBox1.Width = GroupBox1.Width + Xi
        GroupBox2.Width = GroupBox2.Width + Xi
        GroupBox3.Left = GroupBox3.Left + Xi
        GroupBox4.Left = GroupBox4.Left + Xi
        Label2.Left = Label2.Left + Xi
        SGroup.Left = SGroup.Left + Xi
        Label5.Left = Label5.Left + Xi
        SStock.Left = SStock.Left + Xi
        Label3.Left = Label3.Left + Xi
        Serial.Left = Serial.Left + Xi
        Label4.Left = Label4.Left + (Xi / 2)
        Mensure.Left = Mensure.Left + (Xi / 2)
        Label15.Left = Label15.Left + (Xi / 2)
        SColor.Left = SColor.Left + (Xi / 2)
        Label14.Left = Label14.Left + (Xi / 2)
        SType.Left = SType.Left + (Xi / 2)
        Label11.Left = Label11.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label12.Left = Label12.Left + Xi
        SName.Width = SName.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' DG takes the height left after the tool strip, both group boxes, SubTotal and a 68-pixel
        ' margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - GroupBox2.Height - 68
        ' TQty and STotal each take a third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' With rows, each button follows its permission flag; with none, they are disabled. P08 is set
    ''' after both branches, so it follows Users_CheckL(0) whatever the row count.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(166)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
    End Sub

    ''' <summary>
    ''' Unbinds DG, reloads DT with the filtered rows and rebinds it. It then runs a second query on
    ''' the same command object for the count and total labels.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo ErrHandler

        ' Keeps the change events that fire while Load fills the controls from querying before the
        ' column list exists.
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Both branches send the same SQL text: DatabaseType True goes through SqlClient, False
        ' through OleDb. Each grouping level adds its grouping columns to the ORDER BY.
        If DatabaseType = True Then
            If Option5.Checked = True Then
                GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_0" & SWhere & TSFilter & " Order By [Group], [Code]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT.Load(GDR)
                DG.DataSource = DT
                GDR.Close()
                ' If none of Option5–7 is checked, DG stays unbound and the buttons keep their
                ' previous state.
                Call S_Enabled()
            ElseIf Option6.Checked = True Then
                GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_1" & SWhere & TSFilter & " Order By [Group], [Code], [Stock]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT.Load(GDR)
                DG.DataSource = DT
                GDR.Close()
                Call S_Enabled()
            ElseIf Option7.Checked = True Then
                GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_2" & SWhere & TSFilter & " Order By [Group], [Code], [Stock], [Mensure], [Color]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT.Load(GDR)
                DG.DataSource = DT
                GDR.Close()
                Call S_Enabled()
            End If
        Else
            If Option5.Checked = True Then
                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_0" & SWhere & TSFilter & " Order By [Group], [Code]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                DG.DataSource = DT
                AccessDR.Close()
                Call S_Enabled()
            ElseIf Option6.Checked = True Then
                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_1" & SWhere & TSFilter & " Order By [Group], [Code], [Stock]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                DG.DataSource = DT
                AccessDR.Close()
                Call S_Enabled()
            ElseIf Option7.Checked = True Then
                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_2" & SWhere & TSFilter & " Order By [Group], [Code], [Stock], [Mensure], [Color]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                DG.DataSource = DT
                AccessDR.Close()
                Call S_Enabled()
            End If
        End If

        ' Captions and widths are applied after binding, when DG's columns exist.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The sum is ((qty1 × price1) + (qty2 × price2)) × [SolM]. For example, 3 × 2 + 4 × 1 = 10
        ' with SolM 2 gives 20. It is rounded once at the end, and the Total column, which has no
        ' [SolM], can differ from it.
        If DG.RowCount > 0 Then
            If DatabaseType = True Then
                If Option5.Checked = True Then
                    ' Reuses the command created above and only replaces its text.
                    GSQLCmd.CommandText = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) * [SolM]) AS STotal From Stock_0" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                ElseIf Option6.Checked = True Then
                    GSQLCmd.CommandText = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) * [SolM]) AS STotal From Stock_1" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                ElseIf Option7.Checked = True Then
                    GSQLCmd.CommandText = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) * [SolM]) AS STotal From Stock_2" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                End If
                TQty.Text = "عدد المواد : " & GDR.Item("CNumber")
                ' If the sum comes back NULL, the conversion raises an error, and ErrHandler
                ' reports it.
                STotal.Text = "القيمة الإجمالية : " & Math.Round(GDR.Item("STotal"), Users_Digits) & " " & Users_Money
                GDR.Close()
            Else
                If Option5.Checked = True Then
                    AccessCmd.CommandText = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) * [SolM]) AS STotal From Stock_0" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                ElseIf Option6.Checked = True Then
                    AccessCmd.CommandText = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) * [SolM]) AS STotal From Stock_1" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                ElseIf Option7.Checked = True Then
                    AccessCmd.CommandText = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) * [SolM]) AS STotal From Stock_2" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                End If
                TQty.Text = "عدد المواد : " & AccessDR.Item("CNumber")
                STotal.Text = "القيمة الإجمالية : " & Math.Round(AccessDR.Item("STotal"), Users_Digits) & " " & Users_Money
                AccessDR.Close()
            End If
        Else
            ' With no rows, no summary query runs and the labels show 0.
            TQty.Text = "عدد المواد : 0"
            STotal.Text = "القيمة الإجمالية : 0"
        End If

        Me.Cursor = Cursors.Default
        Exit Sub

' Restores the cursor and closes any reader left open, so later commands on the shared connections
' are not blocked, then shows the error text.
ErrHandler:
        Me.Cursor = Cursors.Default
        If GDR IsNot Nothing AndAlso Not GDR.IsClosed Then GDR.Close()
        If AccessDR IsNot Nothing AndAlso Not AccessDR.IsClosed Then AccessDR.Close()
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Sets pink rows alternating with white on every formatted cell.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Pink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmBA2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Is_SP stays False while the combo boxes are filled and PriceType is set, so their change
    ''' handlers return at once. Read_Table and Flex_Ref then run once in order.
    ''' </summary>
    Private Sub FrmBA2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        US = ""
        TSFilter = ""
        Call Auto_Size()
        Call Read_SType(SType)
        Call Read_Text(SColor, "Stock_B", "Color")
        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_SGroup(SGroup)
        Call Read_Stock(SStock)
        Call Read_TSale(PriceType)
        PriceType.Text = Users_PurPrice
        Is_SP = True
        Call Read_Table()
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Releases the loaded rows when the form closes.
    ''' </summary>
    Private Sub FrmBA2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The filter dialog result goes into TSFilter only when PassGo is True. It stays in effect for
    ''' later refreshes until another accepted filter replaces it.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        'Filter
        T_NumRec = 16
        FrmFilter.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Also handles a double-click on DG. It opens FrmBN1 for the current row's Number; Val gives 0
    ''' for a non-numeric value. P04.Enabled is passed on in New_Edit(3). The refresh after a save
    ''' works in the ShowDialog path, where the call waits for the form to close.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim hr As New FrmBN1
        DG.Focus()
        tGroup = SGroup.Text
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then
            hr.Show(Me)
        Else
            hr.ShowDialog(Me)
        End If
        If Is_Save(3) = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are set before printing, and the footer reuses the two summary labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* جرد المستودعات *"
        Footer = TQty.Text & "    " & STotal.Text
        Call ClassPrinter.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the column layout dialog, Get_Fields, Read_Table and Flex_Ref must run in this order,
    ''' because each uses what the previous one built.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 16
        FrmFixed.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Read_Table()
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' FileName is cleared first, so a cancelled dialog leaves it empty and nothing is exported.
    ''' FilterIndex 1 means .xlsx and 2 means .xls.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()

        Me.Cursor = Cursors.WaitCursor
        If Not FrmMain.SaveFileDialog1.FileName = "" Then Call Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Looks up Code and Group for the current row's Number in Stock_A, then opens FrmBA44 with
    ''' tColor and tMensure blank. If no row matches, tCode and tGroup keep their earlier values. It
    ''' reuses the command from Flex_Ref, which has run whenever rows exist.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim hr As New FrmBA44
        DG.Focus()
        If DatabaseType = True Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = True Then
                tCode = GDR("Code")
                tGroup = GDR("Group")
            End If
            GDR.Close()
        Else
            AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                tCode = AccessDR("Code")
                tGroup = AccessDR("Group")
            End If
            AccessDR.Close()
        End If
        tColor = "" : tMensure = ""
        If Users_Check(10) = True Then
            hr.Show(Me)
        Else
            hr.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Enter in any search box refreshes; typing alone does not.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SType.KeyDown, Serial.KeyDown, SColor.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged, Check2.CheckedChanged, Check3.CheckedChanged
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Switches between the column sets "S…" and "SU…", so the column list and the WHERE text are
    ''' rebuilt. For example, checked gives SNumNow1 and unchecked gives SUNumNow1.
    ''' </summary>
    Private Sub Check4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check4.CheckedChanged
        If Check4.Checked = True Then
            US = ""
        Else
            US = "U"
        End If
        Call Read_Table()
        Call Flex_Ref()
    End Sub

    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged, Option6.CheckedChanged, Option7.CheckedChanged
        If Is_SP = False Then Exit Sub
        Call Read_Table()
        Call Flex_Ref()
    End Sub

    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, SType.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' A new price type changes SPrice1 and SPrice2, so STable must be rebuilt before the query.
    ''' </summary>
    Private Sub PriceType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PriceType.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Read_Table()
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter opens the same editor as P04. SuppressKeyPress stops the key from also reaching DG.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim hr As New FrmBN1
            tGroup = SGroup.Text
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then
                hr.Show(Me)
            Else
                hr.ShowDialog(Me)
            End If
            If Is_Save(3) = True Then Call Flex_Ref()
        End If
    End Sub


End Class
