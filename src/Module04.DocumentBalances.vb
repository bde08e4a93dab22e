' Keeps sales-grid rows and the ACC_K, ACC_E and Stock_D tables in step with a document.
' Add_Free_Item adds gift or component rows below the current grid line. The balance routines
' write or clear fields on an ACC_K row and then recompute its NumCode3 status, Return_Documets
' re-posts ACC_E lines through Ins_To_Pay, and Add_Money_To_Stock_D records a second money for a
' document once. Reads go through Read_To_DataSet into the shared dataset DS, reused by table
' name, and ACC_K SET clauses are built in the shared gStr1. Routines given another database name
' switch with Check_DatabaseName first and return to DataName with GeneralConnection last.
Imports System.Data.SQLite
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Security
Imports System.Security.AccessControl
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK
Imports System.Xml.XPath
Imports System.Net.Http
Imports System.Text.Json
Imports RestSharp
Imports System.IO.Compression
Imports Newtonsoft.Json
Imports MySql.Data.MySqlClient
Imports SDKNETFrameWorkLib
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient
Imports System.Management

Partial Module Module04
    ''' <summary>
    ''' Convert.ToString turns Nothing or DBNull into an empty string, and each single quote is
    ''' doubled so the value fits inside a '...' SQL literal, e.g. a'b becomes a''b.
    ''' </summary>
    Private Function SqlTextValue(Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function
    ''' <summary>
    ''' Works on the grid's current row I: column 2 is the item code, 8 the quantity and 9 the unit
    ''' type. Rows inserted below it copy column 0 and are marked "G" in column 23. Under On Error
    ''' Resume Next a failing step is skipped and later steps still run.
    ''' </summary>
    Public Sub Add_Free_Item(UUID As String, ByRef DG As DataGridView, SCode As String, VAT As Double,
                             SMoney As String, SolM As Double, TSale As String, Pay As Integer)
        On Error Resume Next
        With DG
            Dim I As Integer = .CurrentRow.Index
            Dim Q As Double, Gift As Double, Qty5 As Double
            Dim Ok As Boolean, Update_Cell As Boolean = True
            ' DS.Tables("StockAB") is reloaded on each later read, so after the gift branch's
            ' second read, row 0 holds the gift item rather than the sold one.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlTextValue(.Item(2, I).Value) & "'", "StockAB", DS)
            Dim GCode As String = DS.Tables("StockAB").Rows(0)("CodeG").ToString
            Dim ByType As String = DS.Tables("StockAB").Rows(0)("TypeG1").ToString
            Dim GByType As String = DS.Tables("StockAB").Rows(0)("TypeG2").ToString
            Dim NumT As Double = Val(DS.Tables("StockAB").Rows(0)("NumT").ToString)
            Gift = Val(DS.Tables("StockAB").Rows(0)("Gift").ToString)
            ' A gift applies only when the item names a gift code, has a nonzero Gift count and
            ' the row's unit type equals TypeG2.
            If GCode <> "" And Gift <> 0 And GByType = .Item(9, I).Value Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlTextValue(GCode) & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 0 Then DS.Clear() : Exit Sub
                ' If the row directly below already holds the gift item, it is overwritten instead
                ' of a new row being inserted, so repeated calls do not stack gift lines.
                If .Item(2, I + 1).Value = DS.Tables("StockAB").Rows(0)("Code").ToString Then Update_Cell = False
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlTextValue(SCode) & "'", "ACC_A", DS)
                ' The account's Gift flag chooses the accumulated rule below; without an ACC_A
                ' row, the per-line rule in the Else branch is used.
                If DS.Tables("ACC_A").Rows.Count > 0 Then Ok = DS.Tables("ACC_A").Rows(0)("Gift").ToString Else Ok = False
                If Ok Then
                    Ok = False
                    Q = Val(.Item(8, I).Value)
                    Qty5 = 0

                    ' Adds QtyOut of this item already sold to the account on other documents
                    ' (CodeInv < 10, same type, not gift lines), so thresholds count across
                    ' documents.
                    Read_To_DataSet("Select Sum([QtyOut]) AS Exp1 FROM Stock_F_G Where [Code] = '" & SqlTextValue(SCode) & "' And [G_Code] = '" & SqlTextValue(.Item(2, I).Value) & "' And [CodeInv] < 10 And [Type] = '" & SqlTextValue(GByType) & "' And [TypeE] <> 'G' And [UUID] <> '" & SqlTextValue(UUID) & "'", "Stock_F_G", DS)
                    If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                        Q = Q + Val(DS.Tables("Stock_F_G").Rows(0)("Exp1").ToString)
                    End If
                    ' Qty5 is the gift quantity of the gift item already given to this account on
                    ' other documents; it is subtracted so earlier gifts are not given again.
                    Read_To_DataSet("Select Sum([QtyOut]) AS Exp1 FROM Stock_F_G Where [Code] = '" & SqlTextValue(SCode) & "' And [G_Code] = '" & SqlTextValue(DS.Tables("StockAB").Rows(0)("Code").ToString) & "' And [CodeInv] < 10 And [Type] = '" & SqlTextValue(ByType) & "' And [TypeE] = 'G' And [UUID] <> '" & SqlTextValue(UUID) & "'", "Stock_F_G", DS)
                    If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                        Qty5 = Val(DS.Tables("Stock_F_G").Rows(0)("Exp1").ToString)
                    End If
                    ' Emptied so a later read of Stock_F_G does not start from stale sums.
                    DS.Tables("Stock_F_G").Clear()

                    ' E.g. NumT 10, Gift 1, current 7 plus earlier 15 gives Int(22/10) = 2, then
                    ' 2*1 - Qty5 1 = 1 gift unit; a result of zero or less grants nothing.
                    Q = Int(Q / NumT)
                    Q = Math.Round(Q * Gift - Qty5, 3)
                    If Q > 0 Then Ok = True

                Else
                    ' Per-line rule: only this row counts. E.g. quantity 25, NumT 10, Gift 2 gives
                    ' Int(2.5) = 2, then 4 gift units.
                    If Val(.Item(8, I).Value) >= NumT Then
                        If .Item(9, I).Value = GByType Then
                            Q = Int(Val(.Item(8, I).Value) / NumT)
                            Q = Math.Round(Q * Gift, 3)
                            Ok = True
                        End If
                    End If
                End If
                If Ok Then
                    If Update_Cell Then .Rows.Insert(I + 1)
                    ' Column 24 defaults to 1 and is replaced below only when the gift unit
                    ' matches Type2 or the GCode unit.
                    .Item(0, I + 1).Value = .Item(0, I).Value : .Item(24, I + 1).Value = 1

                    .Item(1, I + 1).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                    .Item(2, I + 1).Value = DS.Tables("StockAB").Rows(0)("Code").ToString
                    .Item(3, I + 1).Value = DS.Tables("StockAB").Rows(0)("NameA").ToString

                    ' The first of Type1, Type2 and GCode that equals ByType decides column 4 and,
                    ' for the last two, column 24; no match leaves column 4 unset.
                    If DS.Tables("StockAB").Rows(0)("Type1").ToString = ByType Then
                        .Item(4, I + 1).Value = DS.Tables("StockAB").Rows(0)("Serial1").ToString
                    ElseIf DS.Tables("StockAB").Rows(0)("Type2").ToString = ByType Then
                        .Item(4, I + 1).Value = DS.Tables("StockAB").Rows(0)("Serial2").ToString
                        .Item(24, I + 1).Value = DS.Tables("StockAB").Rows(0)("NumType").ToString
                    ElseIf DS.Tables("StockAB").Rows(0)("GCode").ToString = ByType Then
                        .Item(4, I + 1).Value = DS.Tables("StockAB").Rows(0)("NoTKE").ToString
                        .Item(24, I + 1).Value = Val(DS.Tables("StockAB").Rows(0)("NoPecE").ToString)
                    End If
                    .Item(8, I + 1).Value = Q
                    .Item(9, I + 1).Value = ByType
                    ' Column 7 is quantity divided by column 24, rounded to 3 places, e.g. 12 / 6
                    ' = 2; it is skipped when Users_Check(11) is true or the divisor is zero.
                    If Not (Users_Check(11)) And Not (Val(.Item(24, I + 1).Value) = 0) Then _
                        .Item(7, I + 1).Value = Math.Round(Val(.Item(8, I + 1).Value) / Val(.Item(24, I + 1).Value), 3)
                    .Item(11, I + 1).Value = Get_Price(.Item(2, I + 1).Value, _
                                                       .Item(9, I + 1).Value, TSale, SolM, SMoney, True, UUID)
                    If Not (SingleStock) Then
                        .Item(19, I + 1).Value = Read_Balance(.Item(2, I + 1).Value,
                                                              .Item(0, I + 1).Value, .Item(9, I + 1).Value, Pay)
                    End If
                    ' A nonzero VAT argument overrides the gift item's own VAT.
                    If VAT <> 0 Then
                        .Item(12, I + 1).Value = VAT
                    Else
                        .Item(12, I + 1).Value = DS.Tables("StockAB").Rows(0)("VAT").ToString
                    End If
                    .Item(20, I + 1).Value = DS.Tables("StockAB").Rows(0)("NameE").ToString
                    .Item(21, I + 1).Value = Read_KG(DS, 0, .Item(9, I + 1).Value)
                    ' CostPrice is module-level state, not a DS field; the value stored is
                    ' whatever it holds after the calls above.
                    .Item(22, I + 1).Value = CostPrice
                    .Item(23, I + 1).Value = "G"
                    ' Focus returns to the sold row, keeping the current column.
                    .CurrentCell = .Rows(I).Cells(.CurrentCell.ColumnIndex)
                Else
                    ' No gift is due now, so a gift line left directly below by an earlier call is
                    ' removed.
                    If Not (Update_Cell) Then
                        .Rows.RemoveAt(I + 1)
                        .CurrentCell = .Rows(I).Cells(.CurrentCell.ColumnIndex)
                    End If
                End If
            ElseIf GCode = "" And Gift = 0 And NumT = 1 And Not (CBool(DS.Tables("StockAB").Rows(0)("Gather").ToString)) And
                Val(DS.Tables("StockAB").Rows(0)("B_OSale2").ToString) = 1 Then
                ' Component branch: a plain item (no gift, NumT 1, Gather false, B_OSale2 = 1) is
                ' expanded into its Stock_C rows, ordered by Code. DS StockAB still holds the sold
                ' item here, so its UUID selects the components.
                Dim RC1 As Integer = 0
                Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & SqlTextValue(DS.Tables("StockAB").Rows(0)("UUID").ToString) & "' And [NumCode] > 0 Order By [Code]", "Stock_C", DS)

                For J = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlTextValue(DS.Tables("Stock_C").Rows(J)("Code").ToString) & "'", "StockAB", DS)
                    ' A component code missing from StockAB is skipped without using a row slot.
                    If DS.Tables("StockAB").Rows.Count = 0 Then Continue For
                    ' Only row I+1 is compared, so expansion ends as soon as a component code
                    ' equals the code directly below the item, as after an earlier expansion.
                    If .Item(2, I + 1).Value = DS.Tables("Stock_C").Rows(J)("Code").ToString Then Exit For
                    ' RC1 counts inserted rows, placing components at I+1, I+2 and so on in
                    ' Stock_C order.
                    RC1 = RC1 + 1
                    .Rows.Insert(I + RC1)
                    .Item(0, I + RC1).Value = .Item(0, I).Value : .Item(24, I + RC1).Value = 1

                    .Item(1, I + RC1).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                    .Item(2, I + RC1).Value = DS.Tables("StockAB").Rows(0)("Code").ToString
                    .Item(3, I + RC1).Value = DS.Tables("StockAB").Rows(0)("NameA").ToString

                    If DS.Tables("StockAB").Rows(0)("Type1").ToString = DS.Tables("Stock_C").Rows(J)("Type").ToString Then
                        .Item(4, I + RC1).Value = DS.Tables("StockAB").Rows(0)("Serial1").ToString
                    ElseIf DS.Tables("StockAB").Rows(0)("Type2").ToString = DS.Tables("Stock_C").Rows(J)("Type").ToString Then
                        .Item(4, I + RC1).Value = DS.Tables("StockAB").Rows(0)("Serial2").ToString
                        .Item(24, I + RC1).Value = DS.Tables("StockAB").Rows(0)("NumType").ToString
                    ElseIf DS.Tables("StockAB").Rows(0)("GCode").ToString = DS.Tables("Stock_C").Rows(J)("Type").ToString Then
                        .Item(4, I + RC1).Value = DS.Tables("StockAB").Rows(0)("NoTKE").ToString
                        .Item(24, I + RC1).Value = Val(DS.Tables("StockAB").Rows(0)("NoPecE").ToString)
                    End If

                    ' The quantity is taken as stored in Stock_C and is not scaled by row I's
                    ' quantity.
                    .Item(8, I + RC1).Value = DS.Tables("Stock_C").Rows(J)("Qty").ToString
                    .Item(9, I + RC1).Value = DS.Tables("Stock_C").Rows(J)("Type").ToString
                    If Not (Users_Check(11)) And Not (Val(.Item(24, I + RC1).Value) = 0) Then _
                        .Item(7, I + RC1).Value = Math.Round(Val(.Item(8, I + RC1).Value) / Val(.Item(24, I + RC1).Value), 3)
                    .Item(11, I + RC1).Value = Get_Price(.Item(2, I + RC1).Value, _
                                                         .Item(9, I + RC1).Value, TSale, SolM, SMoney, True, UUID)
                    If Not (SingleStock) Then
                        .Item(19, I + RC1).Value = Read_Balance(.Item(2, I + RC1).Value,
                                                                .Item(0, I + RC1).Value, .Item(9, I + RC1).Value, Pay)
                    End If
                    If VAT <> 0 Then
                        .Item(12, I + RC1).Value = VAT
                    Else
                        .Item(12, I + RC1).Value = DS.Tables("StockAB").Rows(0)("VAT").ToString
                    End If
                    .Item(20, I + RC1).Value = DS.Tables("StockAB").Rows(0)("NameE").ToString
                    .Item(21, I + RC1).Value = Read_KG(DS, 0, .Item(9, I + RC1).Value)
                    .Item(22, I + RC1).Value = CostPrice
                    .Item(23, I + RC1).Value = "G"

                Next
                .CurrentCell = .Rows(I).Cells(.CurrentCell.ColumnIndex)
            End If

            ' Clears every table in the shared DS, not just those filled here.
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Stamps a date and UUID pair chosen by CodeInv onto ACC_K row K_UUID, sets Code3 and Name3,
    ''' then recomputes NumCode3.
    ''' </summary>
    Public Sub Add_Doc_Balance(CodeInv As Integer, SDate As Date, SolM As Double, Amount As Double, UUID As String,
                               Code3 As String, Name3 As String, Database As String, K_UUID As String)
        On Error Resume Next
        'Database : DataBaseName From ACC_B Or ACC_E To Update Money

        If Database <> DataName And Database <> "" Then Check_DatabaseName(Database, True)
        Select Case CodeInv
            Case 0, 4
                ' Users_Check(33) picks the direction of the ratio. E.g. Amount 100, SolM 3.75,
                ' row [SolM] 1 and 2 digits give 375 with the flag and 26.67 without; the sum is
                ' rounded again.
                If Users_Check(33) Then
                    gStr1 = "[PDate] = '" & Format(SDate, S_Date) & "', [NumRec2] = '" & SqlTextValue(UUID) & "', [SolPay] = Round([SolPay] + " &
                        "Round(" & Amount & " * (" & SolM & " / [SolM]), " & Users_Digits & "), " & Users_Digits & "), "
                Else
                    gStr1 = "[PDate] = '" & Format(SDate, S_Date) & "', [NumRec2] = '" & SqlTextValue(UUID) & "', [SolPay] = Round([SolPay] + " &
                        "Round(" & Amount & " * ([SolM] / " & SolM & "), " & Users_Digits & "), " & Users_Digits & "), "
                End If
            ' These codes stamp only their own date and UUID columns and leave SolPay unchanged.
            Case 1 : gStr1 = "[EnDate] = '" & Format(SDate, S_Date) & "', [NumRec4] = '" & SqlTextValue(UUID) & "', "
            Case 2 : gStr1 = "[EmDate] = '" & Format(SDate, S_Date) & "', [NumRec5] = '" & SqlTextValue(UUID) & "', "
            Case 3 : gStr1 = "[RDate] = '" & Format(SDate, S_Date) & "', [NumRec3] = '" & SqlTextValue(UUID) & "', "
        End Select
        ' Code3 and Name3 are written for every CodeInv, with quotes doubled.
        gStr1 = gStr1 & "[Code3] = '" & Replace(Code3, "'", "''") & "', " &
            "[Name3] = '" & Replace(Name3, "'", "''") & "'"
        UpDateData("ACC_K", gStr1, " Where [UUID] = '" & SqlTextValue(K_UUID) & "'")
        ' Run after the write so NumCode3 reflects the new SolPay and dates.
        UpDate_Doc_Balance(K_UUID)
        If Database <> DataName And Database <> "" Then GeneralConnection(DataName, False)
    End Sub

    ''' <summary>
    ''' Mirror of Add_Doc_Balance: subtracts the same rounded amount and blanks the fields. Passing
    ''' the same CodeInv, SolM and Amount undoes an add while [SolM], Users_Check(33) and
    ''' Users_Digits are unchanged.
    ''' </summary>
    Public Sub Remove_Doc_Balance(CodeInv As Integer, SolM As Double, Amount As Double,
                                  K_UUID As String, Database As String)
        On Error Resume Next
        'Database : DataBaseName From ACC_B Or ACC_E To Update Money

        If Database <> DataName And Database <> "" Then Check_DatabaseName(Database, True)
        Select Case CodeInv
            Case 0, 4
                If Users_Check(33) Then
                    gStr1 = "[PDate] = '', [NumRec2] = '', [SolPay] = Round([SolPay] - " &
                            "Round(" & Amount & " * (" & SolM & " / [SolM]), " & Users_Digits & "), " & Users_Digits & "), "
                Else
                    gStr1 = "[PDate] = '', [NumRec2] = '', [SolPay] = Round([SolPay] - " &
                            "Round(" & Amount & " * ([SolM] / " & SolM & "), " & Users_Digits & "), " & Users_Digits & "), "
                End If
            Case 1 : gStr1 = "[EnDate] = '', [NumRec4] = '', "
            Case 2 : gStr1 = "[EmDate] = '', [NumRec5] = '', "
            Case 3 : gStr1 = "[RDate] = '', [NumRec3] = '', "
        End Select
        gStr1 = gStr1 & "[Code3] = '', " &
            "[Name3] = ''"
        UpDateData("ACC_K", gStr1, " Where UUID = '" & SqlTextValue(K_UUID) & "'")
        UpDate_Doc_Balance(K_UUID)
        If Database <> DataName And Database <> "" Then GeneralConnection(DataName, False)
    End Sub

    ''' <summary>
    ''' Sets ACC_K.NumCode3 from the row's own fields; the checks run in order and the first match
    ''' wins.
    ''' </summary>
    Public Sub UpDate_Doc_Balance(K_UUID As String)
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & SqlTextValue(K_UUID) & "'", "ACC_K", DS)
        If DS.Tables("ACC_K").Rows.Count > 0 Then

            ' Val of a blank SolPay is 0, so an empty value counts as unpaid here and below.
            If Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) = 0 And
                DS.Tables("ACC_K").Rows(0)("EnDate").ToString <> "" And
                DS.Tables("ACC_K").Rows(0)("EmDate").ToString = "" Then
                gStr1 = "[NumCode3] = 1"
            ElseIf DS.Tables("ACC_K").Rows(0)("Code1").ToString = _
                    DS.Tables("ACC_K").Rows(0)("Code3").ToString Then
                gStr1 = "[NumCode3] = 3"
            ElseIf Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) = 0 Then
                gStr1 = "[NumCode3] = 4, [PDate] = '', [NumRec2] = ''"
            Else
                ' E.g. SolPay 50 against Amount 120 gives 2; SolPay 120 or more gives 0.
                If Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) >= Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) Then
                    gStr1 = "[NumCode3] = 0"
                Else
                    gStr1 = "[NumCode3] = 2"
                End If
            End If
            UpDateData("ACC_K", gStr1, " Where UUID = '" & SqlTextValue(K_UUID) & "'")
        End If
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Reads ACC_K row K_UUID; its NumRec1 is the E_UUID of the ACC_E lines that get marked and,
    ''' when Send is set, re-posted.
    ''' </summary>
    Public Sub Return_Documets(K_UUID As String, INumCode As String, PP As Integer)
        On Error Resume Next
        If DataName <> INumCode And INumCode <> "" Then Check_DatabaseName(INumCode, True)
        Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & SqlTextValue(K_UUID) & "'", "STable", DS)
        If DS.Tables("STable").Rows.Count > 0 Then
            ' PP = 1 marks the lines as 'Document', any other value as 'ReturnDoc'; PP is also
            ' passed on to each Ins_To_Pay call.
            If PP = 1 Then
                UpDateData("ACC_E", "[RMoney] = 'Document'", _
                           " Where E_UUID = '" & SqlTextValue(DS.Tables("STable").Rows(0)("NumRec1").ToString) & "'")
            Else
                UpDateData("ACC_E", "[RMoney] = 'ReturnDoc'",
                           " Where E_UUID = '" & SqlTextValue(DS.Tables("STable").Rows(0)("NumRec1").ToString) & "'")
            End If
            If CBool(DS.Tables("STable").Rows(0)("Send").ToString) Then
                ' Only lines with both SNumDoc and SNumInv filled are re-posted, in Num order.
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & SqlTextValue(DS.Tables("STable").Rows(0)("NumRec1").ToString) & "' And [SNumDoc] <> '' And [SNumInv] <> '' Order By [Num]", "ACC_E", DS)
                For J = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    ' A nonzero Maden is posted with False; otherwise Daen is posted with True.
                    If Val(DS.Tables("ACC_E").Rows(J)("Maden").ToString) <> 0 Then
                        Ins_To_Pay(Val(DS.Tables("ACC_E").Rows(J)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(J)("Type").ToString),
                                             DS.Tables("ACC_E").Rows(J)("NumDoc").ToString, False,
                                             Val(DS.Tables("ACC_E").Rows(J)("SolM").ToString),
                                             DS.Tables("ACC_E").Rows(J)("NumCode").ToString,
                                             DS.Tables("ACC_E").Rows(J)("E_UUID").ToString, DS.Tables("ACC_E").Rows(J)("Date").ToString, PP)
                    Else
                        Ins_To_Pay(Val(DS.Tables("ACC_E").Rows(J)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(J)("Type").ToString), _
                                       DS.Tables("ACC_E").Rows(J)("NumDoc").ToString, True, _
                                       Val(DS.Tables("ACC_E").Rows(J)("SolM").ToString),
                                       DS.Tables("ACC_E").Rows(J)("NumCode").ToString,
                                       DS.Tables("ACC_E").Rows(J)("E_UUID").ToString, DS.Tables("ACC_E").Rows(J)("Date").ToString, PP)
                    End If

                Next
                DS.Tables("ACC_E").Clear()
            End If
        End If
        DS.Clear()
        If DataName <> INumCode And INumCode <> "" Then GeneralConnection(DataName, False)
    End Sub
    ''' <summary>
    ''' Inserts a Stock_D row for BMoney under document UUID only when BMoney differs from SMoney;
    ''' Ok selects CodeB 'AA' or 'BB'.
    ''' </summary>
    Public Sub Add_Money_To_Stock_D(SMoney As String, SDate As Date, UUID As String, BMoney As String, Ok As Boolean)
        On Error Resume Next
        If SMoney <> BMoney Then
            If Ok Then
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & SqlTextValue(UUID) & "' And [Money] = '" & SqlTextValue(BMoney) & "' And [CodeB] = 'AA'", "Stock_D", DS)
            Else
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & SqlTextValue(UUID) & "' And [Money] = '" & SqlTextValue(BMoney) & "' And [CodeB] = 'BB'", "Stock_D", DS)
            End If
            ' The existence check on UUID, money and CodeB keeps a second call from adding a
            ' duplicate row.
            If DS.Tables("Stock_D").Rows.Count = 0 Then
                Dim SolM As Double = 1
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlTextValue(BMoney) & "'", "ACC_Y", DS)
                ' Without an ACC_Y row for BMoney nothing is inserted; the SolM default of 1 is
                ' then unused.
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    SolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    If Ok Then
                        InsertData("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", _
                               "'" & SqlTextValue(UUID) & "', '', 'AA', '" & Format(SDate, S_Date) & "', 0, '" & SqlTextValue(BMoney) & "', " & SolM & ", '" & SqlTextValue(DS.Tables("ACC_Y").Rows(0)("RMoney").ToString) & "'")
                    Else
                        InsertData("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", _
                               "'" & SqlTextValue(UUID) & "', '', 'BB', '" & Format(SDate, S_Date) & "', 0, '" & SqlTextValue(BMoney) & "', " & SolM & ", '" & SqlTextValue(DS.Tables("ACC_Y").Rows(0)("RMoney").ToString) & "'")
                    End If
                End If
                ' The ACC_Y and Stock_D tables are emptied so later reads into DS start clean.
                DS.Tables("ACC_Y").Clear()
            End If
            DS.Tables("Stock_D").Clear()
        End If
    End Sub
End Module
