' Builds a movement ledger for one stock item. MoveAC turns the form's filters into SQL conditions
' and computes an opening balance before the start date. It then writes one temp-table row per
' matching movement in Temp.mdb through Add_To_Ti, which converts amounts between currencies and
' keeps three running balances. When Check04 is ticked, the same query is repeated against each
' archive database into a second shared temp table, which is then renumbered. BCode_TextChanged
' must load the item first, because it sets the unit factors, currency and type list that
' Add_To_Ti compares against; CmdOk_Click then runs MoveAC, sets shared globals and opens
' FrmBNE44.
Imports ADODB
Imports System.Data.OleDb

Public Class FrmBAE44
    ''' <summary>
    ''' Row counter for the temp table being filled; reset to 0 before each table and incremented
    ''' before every AddNew, so the first row is numbered 1.
    ''' </summary>
    Dim CN As Integer
    Dim i As Integer
    Dim DS As New DataSet
    Dim DT1, DT2 As New DataTable

    ''' <summary>
    ''' Hidden list kept parallel to SMoney, holding each currency's rate at the same index;
    ''' SMoney_SelectedIndexChanged copies the matching entry into SolM.
    ''' </summary>
    Dim LSolM As New ListBox
    Dim ArNoInv As New ComboBox
    Dim S1, S2, NumCode As String
    ''' <summary>
    ''' Written into the NumCode field of every movement row; empty for the current database and set
    ''' to the archive's name while archives are read.
    ''' </summary>
    Dim LastDatabase As String = ""
    ''' <summary>
    ''' Unit factors of the loaded item (StockAB NumType and NoPecE), used to convert a movement in
    ''' one type into the other two running balances.
    ''' </summary>
    Private NumType1, NumType2 As Double
    ''' <summary>
    ''' Recordset over whichever temp table is currently being filled; Add_To_Ti appends to it, so
    ''' it must be open before Add_To_Ti is called.
    ''' </summary>
    Dim TDataRc As Recordset = New RecordsetClass
    ''' <summary>
    ''' Running balances for the three types listed in SType, carried from row to row, so each temp
    ''' row stores the balance after its own movement.
    ''' </summary>
    Private Rased1, Rased2, Rased3 As Double
    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b; Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Fills captions from TWarehouses06, so Read_TWarehouses(6) must have run first.
    ''' </summary>
    Private Sub C_Labels()
        Text = TWarehouses06(0) & " ..."

        Label3.Text = TWarehouses06(1) & " : "
        Label2.Text = TWarehouses06(2) & " : "
        Label9.Text = TWarehouses06(3) & " : "
        Label10.Text = TWarehouses06(4) & " : "
        Label11.Text = TWarehouses06(5) & " : "
        Label12.Text = TWarehouses06(6) & " : "
        Label13.Text = TWarehouses06(7) & " : "
        Label15.Text = TWarehouses06(8) & " : "
        Label14.Text = TWarehouses06(9) & " : "
        Label6.Text = TWarehouses06(10) & " : "
        Label1.Text = TWarehouses06(11) & " : "
        Label8.Text = TWarehouses06(12) & " : "
        Label7.Text = TWarehouses06(13) & " : "
        Label5.Text = TWarehouses06(14) & " : "
        Label4.Text = TWarehouses06(15) & " : "

        GroupBox2.Text = " " & TWarehouses06(16) & " "
        GroupBox3.Text = " " & TWarehouses06(17) & " "
        GroupBox4.Text = " " & TWarehouses06(18) & " "

        Check01.Text = TWarehouses06(19)
        Check02.Text = TWarehouses06(20)

        ' List3 ends up with 18 entries: texts 21–26 at indexes 0–5, text 56 at index 6, then
        ' texts 27–37 at indexes 7–17. MoveAC copies these states into Checks(1..18) in that
        ' order.
        List3.Items.Clear()
        For i = 21 To 26
            List3.Items.Add(TWarehouses06(i))
        Next
        List3.Items.Add(TWarehouses06(56))
        For i = 27 To 37
            List3.Items.Add(TWarehouses06(i))
        Next
        ' Index 9 is text 29 in the ordering above; it is the only entry ticked by default, and
        ' Restore_CmdOk_MouseDown may overwrite it.
        List3.SetItemChecked(9, True)


        Check03.Text = TWarehouses06(38)
        Check04.Text = TWarehouses06(39)

        Check09.Text = TWarehouses06(57)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub
    ''' <summary>
    ''' Appends one row to TDataRc. Sam = 0 writes the opening-balance row (CodeInv 50) from the
    ''' current Rased values. Any other Sam copies row X of DT2, converts its amounts to the chosen
    ''' currency and adds its quantities to the running balances. Old selects archive reads for the
    ''' order lookup. Under On Error Resume Next, a failing statement is skipped and the row is
    ''' still saved.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        On Error Resume Next
        With TDataRc
            If Sam = 0 Then
                'رصيد أول المدة   
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumInv").Value = ""
                .Fields("RecInv").Value = ""
                .Fields("NOrder").Value = ""
                ' Opening-balance rows take the start date and leave every movement amount at
                ' zero; only the Rased fields carry values.
                .Fields("CodeInv").Value = 50
                .Fields("NoInv").Value = TWarehouses06(41)
                .Fields("Date").Value = FDate.Value
                ' Index 0 is the entry inserted at load; for it, the opening row uses the item's
                ' own currency and rate captured in BCode_TextChanged.
                If SMoney.SelectedIndex = 0 Then
                    .Fields("Money").Value = tMoney
                    .Fields("SolM").Value = tSolM
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                End If
                .Fields("NumCode").Value = ""
                .Fields("CodeA").Value = ""
                .Fields("NameA").Value = ""
                .Fields("CCode").Value = ""
                .Fields("Customer").Value = ""
                .Fields("NoteA").Value = TWarehouses06(41)
                .Fields("SPart").Value = Users_PartName
                .Fields("Stock").Value = SStock.Text
                .Fields("SGroup").Value = SGroup.Text
                .Fields("NumCodeI").Value = G_NumCode.SelectedIndex
                .Fields("CodeI").Value = BCode.Text
                .Fields("NameI").Value = BName.Text
                .Fields("Type").Value = SType.Text
                .Fields("TypeE").Value = ""
                .Fields("Serial").Value = Serial.Text
                .Fields("NumType").Value = 0
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = Mensure.Text
                .Fields("Color").Value = SColor.Text

                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Others").Value = 0
                .Fields("QtyIn").Value = 0
                .Fields("QtyOut").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("NetTotal").Value = 0
                .Fields("Cost").Value = 0
                .Fields("SolRet").Value = 0
                .Fields("SendS").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""

                .Fields("Rased1").Value = Rased1
                .Fields("Rased2").Value = Rased2
                .Fields("Rased3").Value = Rased3
                .Update()
                Me.Text = TWarehouses06(0) & " ..." & CN
            Else
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                ' Conversion factor applied to every amount of the row; it stays 1 when the row is
                ' already in the selected currency.
                MSolM = 1
                '1)فاتورة المبيعات	2)فاتورة المشتريات	3)مرتجع المبيعات 4) مرتجع المشتريات 5)تالف 6) ناقص
                '7)تسوية 8) إضافات	9) نقود تحويل مخزن	10) إذن مخزون 21) صرف داخلي	22) ارجاع صرف داخلي
                '30) أمر تصنيع   31) أمر تجميع  38) عرض سعر   39) امر بيع  50) رصيد أول المدة
                .Fields("NumInv").Value = DT2.Rows(X).Item("UUID").ToString
                ' Quotes and sale orders (codes 38 and 39) look up the Stock_I row whose SDesc
                ' holds this UUID and store its I_UUID instead. If the lookup returns no row, the
                ' Rows(0) access fails and is skipped, so the original UUID remains.
                If Val(DT2.Rows(X).Item("CodeInv").ToString) = 38 Or Val(DT2.Rows(X).Item("CodeInv").ToString) = 39 Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & SqlText(.Fields("NumInv").Value.ToString) & "'", "Stock_I", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & SqlText(.Fields("NumInv").Value.ToString) & "'", "Stock_I", DS)
                    End If
                    .Fields("NumInv").Value = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString
                    ' Clears the shared DataSet table so the next lookup does not see this row as
                    ' Rows(0).
                    DS.Tables("Stock_I").Clear()
                End If
                .Fields("RecInv").Value = DT2.Rows(X).Item("NumInv").ToString
                .Fields("NOrder").Value = DT2.Rows(X).Item("NumOrder").ToString
                .Fields("NoInv").Value = DT2.Rows(X).Item("NoInvE").ToString
                .Fields("CodeInv").Value = DT2.Rows(X).Item("CodeInv").ToString
                .Fields("Date").Value = DT2.Rows(X).Item("Date").ToString
                ' Same currency keeps the rate typed on the form. Otherwise, Users_Check(33)
                ' decides the direction of the ratio. For example, a row rate of 3.75 against a
                ' form rate of 1 gives MSolM 3.75 when it is set, and about 0.2667 when it is not.
                If DT2.Rows(X).Item("Money").ToString = SMoney.Text Then
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    If Users_Check(33) Then
                        MSolM = Val(DT2.Rows(X).Item("SolM").ToString) / Val(SolM.Text)
                    Else
                        MSolM = Val(SolM.Text) / Val(DT2.Rows(X).Item("SolM").ToString)
                    End If
                    ' With index 0 selected, the row keeps its own currency and rate in the
                    ' output, but MSolM is still applied to its amounts below.
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Money").Value = DT2.Rows(X).Item("Money").ToString
                        .Fields("SolM").Value = DT2.Rows(X).Item("SolM").ToString
                    Else
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If
                .Fields("NumCode").Value = LastDatabase
                .Fields("CodeA").Value = DT2.Rows(X).Item("Code").ToString
                .Fields("NameA").Value = DT2.Rows(X).Item("Name").ToString
                .Fields("CCode").Value = DT2.Rows(X).Item("CCode").ToString
                .Fields("Customer").Value = DT2.Rows(X).Item("Customer").ToString
                .Fields("NoteA").Value = DT2.Rows(X).Item("Note").ToString
                .Fields("SPart").Value = DT2.Rows(X).Item("TPayE").ToString
                .Fields("Stock").Value = DT2.Rows(X).Item("Stock").ToString
                .Fields("SGroup").Value = DT2.Rows(X).Item("SGroup").ToString
                .Fields("NumCodeI").Value = DT2.Rows(X).Item("G_NumCode").ToString
                .Fields("CodeI").Value = DT2.Rows(X).Item("G_Code").ToString
                .Fields("NameI").Value = DT2.Rows(X).Item("G_Name").ToString
                .Fields("Type").Value = DT2.Rows(X).Item("Type").ToString
                .Fields("TypeE").Value = DT2.Rows(X).Item("TypeE").ToString
                .Fields("Serial").Value = DT2.Rows(X).Item("Serial").ToString
                .Fields("NumType").Value = 0
                .Fields("Note").Value = DT2.Rows(X).Item("G_Note").ToString
                .Fields("Mensure").Value = DT2.Rows(X).Item("Mensure").ToString
                .Fields("Color").Value = DT2.Rows(X).Item("Color").ToString

                ' Each money amount is scaled by MSolM and rounded to Users_Digits places, e.g. 10
                ' × 3.75 = 37.5.
                .Fields("Discount").Value = Math.Round(Val(DT2.Rows(X).Item("SDiscount").ToString) * MSolM, Users_Digits)
                .Fields("VAT").Value = Math.Round(Val(DT2.Rows(X).Item("SVAT").ToString) * MSolM, Users_Digits)
                .Fields("Others").Value = Math.Round(Val(DT2.Rows(X).Item("Others").ToString) * MSolM, Users_Digits)

                ' With Users_Check(11) set, the raw quantities are used. Otherwise, Serial
                ' receives Qty, and the in/out columns come from SerialIn and SerialOut.
                If Users_Check(11) Then
                    .Fields("QtyIn").Value = DT2.Rows(X).Item("QtyIn").ToString
                    .Fields("QtyOut").Value = DT2.Rows(X).Item("QtyOut").ToString
                Else
                    .Fields("Serial").Value = DT2.Rows(X).Item("Qty").ToString
                    ' Reads the number after the first "*" in Serial. IndexOf is zero-based and
                    ' Mid is one-based, hence +2: "3*12" gives IndexOf 1, Mid from position 3, and
                    ' NumType 12. Without "*", IndexOf is -1, Mid starts at 1, and Val reads the
                    ' leading number of the whole text.
                    .Fields("NumType").Value = Val(Mid(DT2.Rows(X).Item("Serial").ToString, DT2.Rows(X).Item("Serial").ToString.IndexOf("*") + 2, 30))
                    .Fields("QtyIn").Value = DT2.Rows(X).Item("SerialIn").ToString
                    .Fields("QtyOut").Value = DT2.Rows(X).Item("SerialOut").ToString
                End If

                .Fields("UPrice").Value = Math.Round(Val(DT2.Rows(X).Item("SUPrice").ToString) * MSolM, Users_Digits)
                .Fields("Total").Value = Math.Round(Val(DT2.Rows(X).Item("STotal").ToString) * MSolM, Users_Digits)
                .Fields("NetTotal").Value = Math.Round(Val(DT2.Rows(X).Item("NetTotal").ToString) * MSolM, Users_Digits)
                .Fields("Cost").Value = Math.Round(Val(DT2.Rows(X).Item("G_SolRet").ToString) * MSolM, Users_Digits)
                .Fields("SolRet").Value = Math.Round(Val(DT2.Rows(X).Item("Profit").ToString) * MSolM, Users_Digits)

                ' Send is stored as text; CBool turns "True"/"False" into the choice between the
                ' two BalanceType2 captions.
                If CBool(DT2.Rows(X).Item("Send").ToString) Then
                    .Fields("SendS").Value = BalanceType2(0)
                Else
                    .Fields("SendS").Value = BalanceType2(1)
                End If

                .Fields("Date1").Value = CDate(DT2.Rows(X).Item("Date1").ToString)
                .Fields("Date2").Value = CDate(DT2.Rows(X).Item("Date2").ToString)

                ' The row's Type is matched against SType by position, so the item order built in
                ' Read_SType decides which balance moves.
                If Users_Check(11) Then
                    If DT2.Rows(X).Item("Type").ToString = SType.Items(0) Then
                        Rased1 = Math.Round(Rased1 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                    ElseIf DT2.Rows(X).Item("Type").ToString = SType.Items(1) Then
                        Rased2 = Math.Round(Rased2 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                    ElseIf DT2.Rows(X).Item("Type").ToString = SType.Items(2) Then
                        Rased3 = Math.Round(Rased3 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                    End If
                Else
                    ' Without Users_Check(11), one movement updates all three balances through the
                    ' unit factors. For example, with NumType1 12 and NumType2 10, a first-type
                    ' row with QtyIn 2 adds 2, 24 and 240.
                    If DT2.Rows(X).Item("Type").ToString = SType.Items(0) Then
                        Rased1 = Math.Round(Rased1 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                        Rased2 = Math.Round(Rased2 + (Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString)) * NumType1, 3)
                        Rased3 = Math.Round(Rased3 + (Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString)) * NumType1 * NumType2, 3)
                    ElseIf DT2.Rows(X).Item("Type").ToString = SType.Items(1) Then
                        ' Second-type rows take the first balance from the Serial columns and
                        ' scale the third by NumType2.
                        Rased1 = Math.Round(Rased1 + Val(DT2.Rows(X).Item("SerialIn").ToString) - Val(DT2.Rows(X).Item("SerialOut").ToString), 3)
                        Rased2 = Math.Round(Rased2 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                        Rased3 = Math.Round(Rased3 + (Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString)) * NumType2, 3)
                    ElseIf DT2.Rows(X).Item("Type").ToString = SType.Items(2) Then
                        ' Third-type rows take the first balance from the Serial columns divided
                        ' by NumType1 and the second from the Serial columns unchanged.
                        Rased1 = Math.Round(Rased1 + (Val(DT2.Rows(X).Item("SerialIn").ToString) - Val(DT2.Rows(X).Item("SerialOut").ToString)) / NumType1, 3)
                        Rased2 = Math.Round(Rased2 + Val(DT2.Rows(X).Item("SerialIn").ToString) - Val(DT2.Rows(X).Item("SerialOut").ToString), 3)
                        Rased3 = Math.Round(Rased3 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                    End If
                End If

                .Fields("Rased1").Value = Rased1
                .Fields("Rased2").Value = Rased2
                .Fields("Rased3").Value = Rased3
                .Update()

                Me.Text = TWarehouses06(0) & " ..." & CN
            End If
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the temp tables for the current selection. It first gets the opening balance, then
    ''' the current-database movements, then, if Check04 is ticked, each archive's movements, and
    ''' finally renumbers the archive table by date.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        ' Checks is shared state. Here slot 0 holds the archive option and slots 1 onward hold the
        ' List3 states.
        Checks(0) = Check04.Checked
        For i = 0 To List3.Items.Count - 1
            Checks(i + 1) = List3.GetItemChecked(i)
        Next
        Cursor = Cursors.WaitCursor
        CN = 0
        ' Temp.mdb is reopened on every run, so a connection left open by an earlier run is closed
        ' first.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & _
                                          "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 1)
        Rased1 = 0
        Rased2 = 0
        Rased3 = 0
        S1 = ""

        ' DatabaseType 1 uses bare booleans and Jet-style # date literals; other types compare
        ' against quoted text. The same split repeats for every boolean and date condition below.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                S1 &= " And [SP] = False"
            Else
                S1 &= " And [SP] = 'False'"
            End If
        End If

        ' The currency filter applies only when Check01 is ticked and a real currency, not the
        ' inserted index-0 entry, is chosen.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S1 &= " And [Money] = '" & SqlText(SMoney.Text) & "'"
        If TPayE.Text <> "" Then
            S1 &= " And [TPayE] = '" & SqlText(TPayE.Text) & "'"
        Else
            ' With no part chosen, the user's own part or a blank part is required, unless
            ' Users_Check(17) is set and Check02 is ticked. Filter_Parts(7), when not empty, replaces that condition.
            If Filter_Parts(7) = "" And Not (Users_Check(17) And Check02.Checked) Then
                S1 &= " And (TPayE = '" & SqlText(Users_PartName) & "' Or TPayE = '')"
            ElseIf Not (Users_Check(17) And Check02.Checked) Then
                S1 &= Filter_Parts(7)
            End If
        End If
        If Not Check03.Checked Then
            If DatabaseType = 1 Then
                S1 &= " And [Send] = True"
            Else
                S1 &= " And [Send] = 'True'"
            End If
        End If
        ' Unticked entries in List1 and List2 become exclusions on NoInvE and NoInv respectively.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S1 &= " And [NoInvE] <> '" & SqlText(List1.Items(i).ToString) & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S1 &= " And [NoInv] <> '" & SqlText(List2.Items(i).ToString) & "'"
        Next

        If SType.Text <> "" Then S1 &= " And [Type] = '" & SqlText(SType.Text) & "'"
        If SStock.Text <> "" Then S1 &= " And [Stock] = '" & SqlText(SStock.Text) & "'"
        If Serial.Text <> "" Then S1 &= " And [Serial] = '" & SqlText(Serial.Text) & "'"
        ' The filter tests CCode.Text, but only when the Customer name box is not empty; that box
        ' is filled by CCode_TextChanged when the code is found.
        If Customer.Text <> "" Then S1 &= " And [CCode] = '" & SqlText(CCode.Text) & "'"
        ' Filters by the position of the selected status, not by its text.
        If G_NumCode.Text <> "" Then S1 &= " And [G_NumCode] = " & G_NumCode.SelectedIndex

        ' S2 keeps only the shared filters. The account, document-code and later G_-prefixed
        ' conditions differ, because S2 queries the Stock2/Stock3 balance tables rather than
        ' Stock_F_G.
        S2 = S1

        If SName.Text <> "" Then S1 &= " And [Code] = '" & SqlText(SCode.Text) & "'"

        ' Allows codes up to 10, 11–22 except 19, and 38–39. Code 50 never matches, so only the
        ' computed opening row carries that code.
        S1 &= " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        If SColor.Text <> "" Then S1 &= " And [Color] = '" & SqlText(SColor.Text) & "'"
        If SColor.Text <> "" Then S2 &= " And G_Color = '" & SqlText(SColor.Text) & "'"
        If SGroup.Text <> "" Then S1 &= " And [SGroup] = '" & SqlText(SGroup.Text) & "'"
        If SGroup.Text <> "" Then S2 &= " And G_SGroup = '" & SqlText(SGroup.Text) & "'"

        If Mensure.Text <> "" Then S1 &= " And [Mensure] = '" & SqlText(Mensure.Text) & "'"
        If Mensure.Text <> "" Then S2 &= " And G_Mensure = '" & SqlText(Mensure.Text) & "'"


        '***307845***
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Check09 ticked skips the opening balance, so the running balances start from zero at the
        ' start date.
        If Not Check09.Checked Then
            ' The source of the balance sums follows Users_Check(11): Stock2's SNowQty columns or
            ' Stock3's NowQty columns, summed over rows dated before FDate.
            If Users_Check(11) Then
                S2 = "Select Sum([SNowQty1]) AS Rased1, Sum([SNowQty2]) AS Rased2, Sum([SNowQty3]) AS Rased3 From Stock2 WHERE [Code] = '" & SqlText(BCode.Text) & "'" & S2
            Else
                S2 = "Select Sum([NowQty1]) AS Rased1, Sum([NowQty2]) AS Rased2, Sum([NowQty3]) AS Rased3 From Stock3 WHERE [Code] = '" & SqlText(BCode.Text) & "'" & S2
            End If

            If DatabaseType = 1 Then
                Read_To_DataTable(S2 & " And [Date] < #" & Format(FDate.Value, R_Date) & "#", DT1)
            Else
                Read_To_DataTable(S2 & " And [Date] < '" & Format(FDate.Value, R_Date) & "'", DT1)
            End If

            If DT1.Rows.Count > 0 Then
                Rased1 = Math.Round(Val(DT1.Rows(0).Item("Rased1").ToString), 3)
                Rased2 = Math.Round(Val(DT1.Rows(0).Item("Rased2").ToString), 3)
                Rased3 = Math.Round(Val(DT1.Rows(0).Item("Rased3").ToString), 3)
            End If
            DT1.Clear()
            ' An opening row is written only when at least one summed balance is non-zero.
            If Rased1 <> 0 Or Rased2 <> 0 Or Rased3 <> 0 Then Add_To_Ti(0, 0, False)
        End If

        '******************
        If DatabaseType = 1 Then
            ' The sort by Date, NumB, Number and Num matters, because Add_To_Ti accumulates the
            ' balances in the order rows are read.
            Read_To_DataTable("Select * From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "# And [G_Code] = '" & SqlText(BCode.Text) & "'" & S1 & " Order By [Date], [NumB], [Number], [Num]", DT2)
        Else
            Read_To_DataTable("Select * From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "' And [G_Code] = '" & SqlText(BCode.Text) & "'" & S1 & " Order By [Date], [NumB], [Number], [Num]", DT2)
        End If

        '***307845***
        For X = 0 To DT2.Rows.Count - 1
            Add_To_Ti(1, X, False)
            Application.DoEvents()
        Next
        ' DT2 is reused for each archive below, so it is cleared and the recordset closed before
        ' switching tables.
        DT2.Clear()
        TDataRc.Close()

        '******************
        TTi1 = ""
        ' Reset here, and set back to True only when an archive table was actually created.
        Checks(0) = False
        If Check04.Checked Then
            Dim j As Integer = 0
            ' The loop starts at index 1, so entry 0 of DataBasesList is never read here.
            For Y = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(Y)

                ' Each archive restarts numbering and balances at zero; no opening balance is
                ' computed for archives.
                CN = 0
                Rased1 = 0
                Rased2 = 0
                Rased3 = 0

                ' PassGo reports whether the archive connection opened; archives that fail are
                ' skipped, but both archive connections are still closed below.
                OldGeneralConnection(LastDatabase, False)
                If PassGo Then
                    ' All archives share one temp table, created only while TTi1 is empty.
                    If TTi1 = "" Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")

                    If DatabaseType = 1 Then
                        Read_To_Old_DataTable("Select * From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "# And [G_Code] = '" & SqlText(BCode.Text) & "'" & S1 & " Order By [Date], [NumB], [Number], [Num]", DT2)
                    Else
                        Read_To_Old_DataTable("Select * From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "' And [G_Code] = '" & SqlText(BCode.Text) & "'" & S1 & " Order By [Date], [NumB], [Number], [Num]", DT2)
                    End If
                    For X = 0 To DT2.Rows.Count - 1
                        Add_To_Ti(1, X, True)
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    j += 1
                Else
                    j -= 1
                End If
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
            ' After all archives are read, rows in the shared table are renumbered 1, 2, 3… in
            ' Date then Number order, so numbering runs across all archives.
            If TTi1 <> "" Then
                CN = 1
                Checks(0) = True
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do While Not TDataRc.EOF
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN += 1
                Loop
                TDataRc.Close()
            End If
        End If

        Me.Text = TWarehouses06(0) & " ..."
        dbTemp.Close()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Read_TWarehouses must precede C_Labels. Restore_CmdOk_MouseDown runs last, because it
    ''' indexes List3 and List1, which are populated earlier.
    ''' </summary>
    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Read_TWarehouses(6)
        C_Labels()
        ' Check02 can only be ticked or changed by users with Users_Check(17); MoveAC honours it
        ' only under that same right.
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)

        Read_ProductStatus(G_NumCode, True)
        Read_SGroup(SGroup)
        Read_Stock(SStock)
        Read_Money(SMoney, LSolM)
        Customer.Text = ""
        Read_PartName(TPayE, "Stock_F", "TPayE")
        NumCode = ""
        '*****************
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        '*****************
        Read_Text(SColor, "Stock_G", "Color")
        SName.Text = ""
        Read_Text(Mensure, "Stock_G", "Mensure")

        Add_List1(List1, List2, ArNoInv, 2)
        CCode.Text = ""

        ' Inserting at index 0 in both SMoney and LSolM keeps the two lists aligned, so each
        ' currency still maps to its rate.
        SMoney.Items.Insert(0, TWarehouses06(40))
        SCode.Text = ""

        LSolM.Items.Insert(0, "1")
        SMoney.Text = TWarehouses06(40)
        BName.Text = ""
        SColor.Text = ""
        Mensure.Text = ""

        ' Setting these boxes from the globals fires their TextChanged lookups, which fill the
        ' names, the item's types and the unit factors.
        SCode.Text = tGroup
        BCode.Text = tCode
        CCode.Text = tColor

        SType.Enabled = Users_Check(11)
        Serial.Enabled = Users_Check(11)

        SStock.Text = Users_Stock

        Restore_CmdOk_MouseDown()
    End Sub
    ''' <summary>
    ''' Clears LastDatabase so current-database rows get an empty NumCode, builds the temp tables,
    ''' then copies the selection into shared globals before opening FrmBNE44.
    ''' </summary>
    Private Sub CmdOk_Click(sender As System.Object, e As System.EventArgs) Handles CmdOk.Click
        Dim X As New FrmBNE44
        LastDatabase = ""
        MoveAC()
        tCode = BCode.Text
        tName = BName.Text

        ' tColor and tMensure carry the account and customer as "code - name" text here.
        tColor = SCode.Text & " - " & SName.Text
        tCodeR = SMoney.Text

        T_UUID = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value
        tMensure = CCode.Text & " - " & Customer.Text

        tGroup = SGroup.Text
        tTPay = G_NumCode.Text
        ' Users_Check(10) chooses a modeless window; otherwise the report opens as a modal dialog.
        If Users_Check(10) Then
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' A right click saves the option states into ACC_T rows with Number -84. Check01–Check09 take
    ''' Num 1–5, List3 takes Num 6 onward, and List1 follows after List3's count. Each state is
    ''' stored as the text "True" or "False".
    ''' </summary>
    Private Sub CmdOk_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = -84")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 5, 0, '', 0, '" & Check09.Checked & "'")
            For i = 0 To List3.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, " & i + 6 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'")
            Next
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, " & i + List3.Items.Count + 6 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the -84 rows back ordered by Num, so row position mirrors the save layout: rows 0–4
    ''' for the check boxes, then List3, then List1. If the lists have grown since saving, the
    ''' missing rows raise errors that are skipped.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -84 Order By [Num]", POSCon)

        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            ' The stored "True"/"False" text is converted implicitly to the Boolean property.
            Check01.Checked = DS.Tables("ACC_T").Rows(0).Item("Note").ToString
            Check02.Checked = DS.Tables("ACC_T").Rows(1).Item("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2).Item("Note").ToString
            Check04.Checked = DS.Tables("ACC_T").Rows(3).Item("Note").ToString
            Check09.Checked = DS.Tables("ACC_T").Rows(4).Item("Note").ToString
            For i = 0 To List3.Items.Count - 1
                List3.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 5).Item("Note").ToString)
            Next
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + List3.Items.Count + 5).Item("Note").ToString)
            Next
        End If
        DS.Clear()
    End Sub
    Private Sub CmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' GROUP BY with HAVING on Code yields each serial of the current item once.
    ''' </summary>
    Private Sub Read_Serial()
        On Error Resume Next
        Serial.Items.Clear()
        Read_To_DataSet("Select [Serial], [Code] FROM [Stock_G] GROUP BY [Serial], [Code] HAVING [Code] = '" & SqlText(BCode.Text) & "'", "Stock_G", DS)
        For i = 0 To DS.Tables("Stock_G").Rows.Count - 1
            Serial.Items.Add(DS.Tables("Stock_G").Rows(i).Item("Serial").ToString)
        Next
        DS.Tables("Stock_G").Clear()
    End Sub
    ''' <summary>
    ''' Reads the StockAB row still held in DS, so it must run before BCode_TextChanged clears that
    ''' table. Its three entries fix the indexes 0–2 that Add_To_Ti compares row types against.
    ''' </summary>
    Private Sub Read_SType()
        SType.Items.Clear()
        Stock_A_Type1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
        Stock_A_Type2 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
        Stock_A_Type3 = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
        SType.Items.Add(DS.Tables("StockAB").Rows(0).Item("Type1").ToString)
        SType.Items.Add(DS.Tables("StockAB").Rows(0).Item("Type2").ToString)
        SType.Items.Add(DS.Tables("StockAB").Rows(0).Item("GCode").ToString)
    End Sub
    ''' <summary>
    ''' Loads the entered item. A match enables CmdOk and fills the name, group, unit factors, types
    ''' and serials; no match or empty text disables CmdOk and clears them.
    ''' </summary>
    Private Sub BCode_TextChanged(sender As Object, e As System.EventArgs) Handles BCode.TextChanged
        On Error Resume Next
        If BCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(BCode.Text) & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                ' Switches SMoney to the item's currency only long enough for
                ' SMoney_SelectedIndexChanged to put its rate into SolM, keeps that rate in tSolM,
                ' then restores the user's currency. tMoney and tSolM end up holding the item's
                ' own currency and rate.
                tMoney = SMoney.Text
                tSolM = Val(SolM.Text)
                SMoney.Text = DS.Tables("StockAB").Rows(0).Item("Money").ToString
                tSolM = Val(SolM.Text)
                SMoney.Text = tMoney
                tMoney = DS.Tables("StockAB").Rows(0).Item("Money").ToString
                ' With Users_Check(16), the form is left on the item's currency instead of the
                ' user's choice.
                If Users_Check(16) Then SMoney.Text = DS.Tables("StockAB").Rows(0).Item("Money").ToString

                NumType1 = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                NumType2 = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                BName.Text = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
                NumCode = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
                SGroup.Text = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString

                Read_SType()
                Read_Serial()

                CmdOk.Enabled = True
            Else
                SType.Items.Clear()
                Serial.Items.Clear()
                CmdOk.Enabled = False
                BName.Text = ""
                NumCode = ""
            End If
            DS.Tables("StockAB").Clear()
        Else
            SType.Items.Clear()
            Serial.Items.Clear()
            CmdOk.Enabled = False
            BName.Text = ""
            NumCode = ""
        End If
    End Sub

    ''' <summary>
    ''' Shows the ACC_A name for the typed account code, or clears it when the code is empty or
    ''' unknown.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SqlText(SCode.Text) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Fills Customer from ACC_B; MoveAC applies the customer filter only when this name is found.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & SqlText(CCode.Text) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                Customer.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the item lookup when Users_CheckL(11) allows it. A result of 1 (OK) or 6 (Yes)
    ''' takes column 1 of the current grid row as the code.
    ''' </summary>
    Private Sub BCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles BCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim T As New FrmBLE1: tCode = BCode.Text : tName = BName.Text : tGroup = SGroup.Text : i = T.ShowDialog(Me)
            If i = 1 Or i = 6 Then BCode.Text = T.DG.Item(1, T.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the account lookup when Users_CheckL(1) allows it; the chosen code comes from
    ''' column 1 of the current row.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim A As New FrmALE01 : tCode = SCode.Text : tName = SName.Text : i = A.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = A.DG.Item(1, A.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the customer lookup when Users_EmpChk(71) allows it; the chosen code comes from
    ''' column 1 of the current row.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim A As ACCOUNT.FrmALE04 : A = New FrmALE04
            tCode = CCode.Text : tName = Customer.Text : i = A.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = A.DG.Item(1, A.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(sender As Object, e As System.EventArgs) Handles SolM.TextChanged
        ' A zero or non-numeric rate is replaced by 1, so the rate divisions in Add_To_Ti never
        ' divide by zero.
        If Val(SolM.Text) = 0 Then SolM.Text = "1"
    End Sub
    Private Sub List_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown, List3.MouseDown
        MyBase.OnMouseDown(e)
        ' Shift with a left click passes the list to Change_CheckedListBox; a plain click behaves
        ' normally.
        If e.Button = Windows.Forms.MouseButtons.Left Then If (ModifierKeys And Keys.Shift) Then sender = Change_CheckedListBox(sender)
    End Sub
End Class
