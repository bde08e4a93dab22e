' Fills Windows Forms combo boxes with language-specific fixed lists, with document kinds and
' account names read from the database, and maps a chosen price kind to column names. Most fillers
' clear the box first and read from one of two parallel arrays: the "1" array when xLang is 0 and
' the "2" array otherwise. Some fillers take an Ok flag that adds a leading blank item, which
' shifts every later position by one. Get_Prices, Convert_TSale and Read_NoTK depend on UnitPrice1
' and UnitPrice2 holding matching entries at the same indexes. Users_CheckL results decide which
' entries some fillers show.
Imports Microsoft.Win32

Imports SqlParameter = System.Data.SqlClient.SqlParameter
Imports SqlParameterCollection = System.Data.SqlClient.SqlParameterCollection
Imports SqlDataAdapter = System.Data.SqlClient.SqlDataAdapter
Imports SqlCommand = System.Data.SqlClient.SqlCommand
Imports SqlConnection = System.Data.SqlClient.SqlConnection
Imports SqlDataReader = System.Data.SqlClient.SqlDataReader
Imports System.Drawing.Printing

Partial Module Module02
    ''' <summary>
    ''' Lists the NumDoc of each ACC_T row whose Amount group the user is allowed to see, in the
    ''' query's Amount, NumK, Num order.
    ''' </summary>
    Public Sub Add_Invoices_Type(ByRef Combo1 As System.Windows.Forms.ComboBox)
        ' Errors are skipped, not raised. With an empty result, the SelectedIndex = 0 at the end
        ' fails silently and the box is left empty with no selection.
        On Error Resume Next
        Dim X As Integer = 0
        Combo1.Items.Clear()
        Combo1.Sorted = False
        ' The text "101 + " is joined to xLang, so SQL computes the number. For example, xLang 1
        ' gives "[Num] = 101 + 1", which matches Num 102. Amounts 9 and 10 are never returned.
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And (([Amount] >= 0 And [Amount] <= 8) Or ([Amount] >= 11 And [Amount] <= 15)) And [Num] = 101 + " & xLang & " Order By [Amount], [NumK], [Num]", "ACC_T", DS)
        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ' Val turns a non-numeric Amount into 0, so such a row is treated as group 0.
            X = CInt(Val(DS.Tables("ACC_T").Rows(I)("Amount").ToString))
            ' Each Amount group is gated by its own permission: 51 for 0 and 2, 61 for 1 and 3, 71
            ' for 4 to 6, 101 for 7 and 8, and 111 for 11 to 15. A row is added at most once. For
            ' example, Amount 5 appears only when Users_CheckL(71) is true.
            If (Users_CheckL(51) And (X = 0 Or X = 2)) Then
                Combo1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString())
            ElseIf (Users_CheckL(61) And (X = 1 Or X = 3)) Then
                Combo1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString())
            ElseIf (Users_CheckL(71) And (X = 4 Or X = 5 Or X = 6)) Then
                Combo1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString())
            ElseIf (Users_CheckL(101) And (X = 7 Or X = 8)) Then
                Combo1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString())
            ElseIf (Users_CheckL(111) And X > 10) Then
                Combo1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString())
            End If
        Next
        DS.Clear()
        ' Selects the first permitted document kind. Callers see position 0, not a fixed Amount,
        ' because the permission filter decides which row lands first.
        Combo1.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Adds the five entries at indexes 0 to 4 with no blank item and no selection, so position p
    ''' equals array index p.
    ''' </summary>
    Public Sub Read_MOfPay(ByRef ACombo1 As System.Windows.Forms.ComboBox)
        ACombo1.Items.Clear()
        If xLang = 0 Then
            ACombo1.Items.Add(MethodOfPay1(0))
            ACombo1.Items.Add(MethodOfPay1(1))
            ACombo1.Items.Add(MethodOfPay1(2))
            ACombo1.Items.Add(MethodOfPay1(3))
            ACombo1.Items.Add(MethodOfPay1(4))
        Else
            ACombo1.Items.Add(MethodOfPay2(0))
            ACombo1.Items.Add(MethodOfPay2(1))
            ACombo1.Items.Add(MethodOfPay2(2))
            ACombo1.Items.Add(MethodOfPay2(3))
            ACombo1.Items.Add(MethodOfPay2(4))
        End If
    End Sub
    Public Sub Read_Printer(ByRef Kind As System.Windows.Forms.ComboBox)
        Dim i As String
        Kind.Items.Clear()
        ' The blank first entry gives callers a way to pick no printer, so installed printer names
        ' start at position 1.
        Kind.Items.Add("")
        If PrinterSettings.InstalledPrinters.Count > 0 Then
            For Each Printer In PrinterSettings.InstalledPrinters
                i = Printer
                Kind.Items.Add(i)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Maps a price-kind label in either language to three names, stored in SPrice1, SPrice2 and
    ''' SPrice3. Checks run in index order and the first match exits. A label that matches none of
    ''' indexes 1 to 19, including the index 0 label, leaves all three with their previous values.
    ''' </summary>
    Public Sub Get_Prices(ByRef SalePrice As String)
        Dim i As Boolean
        Dim X As String = SalePrice
        ' The first "=" assigns and the others compare. Comparisons bind tighter than OrElse, so i
        ' becomes true when X equals any of the four labels. Indexes 1 and 2 share the LSale
        ' triple.
        i = X = UnitPrice1(1) OrElse X = UnitPrice2(1) OrElse X = UnitPrice1(2) OrElse X = UnitPrice2(2)
        If i = True Then
            SPrice1 = "LSale1"
            SPrice2 = "LSale2"
            SPrice3 = "B_LSale1"
            Exit Sub
        End If
        i = X = UnitPrice1(3) OrElse X = UnitPrice2(3)
        If i = True Then
            SPrice1 = "OSale1"
            SPrice2 = "OSale2"
            SPrice3 = "B_OSale1"
            Exit Sub
        End If
        i = X = UnitPrice1(4) OrElse X = UnitPrice2(4)
        If i = True Then
            SPrice1 = "WSale1"
            SPrice2 = "WSale2"
            SPrice3 = "B_WSale1"
            Exit Sub
        End If
        i = X = UnitPrice1(5) OrElse X = UnitPrice2(5)
        If i = True Then
            SPrice1 = "ASale1"
            SPrice2 = "ASale2"
            SPrice3 = "B_ASale1"
            Exit Sub
        End If
        i = X = UnitPrice1(6) OrElse X = UnitPrice2(6)
        If i = True Then
            ' Indexes 6 to 11 map to Sale01 through Sale06. The second name swaps the leading 0
            ' for 1, for example index 7 gives Sale02, Sale12 and B_Sale02.
            SPrice1 = "Sale01"
            SPrice2 = "Sale11"
            SPrice3 = "B_Sale01"
            Exit Sub
        End If
        i = X = UnitPrice1(7) OrElse X = UnitPrice2(7)
        If i = True Then
            SPrice1 = "Sale02"
            SPrice2 = "Sale12"
            SPrice3 = "B_Sale02"
            Exit Sub
        End If
        i = X = UnitPrice1(8) OrElse X = UnitPrice2(8)
        If i = True Then
            SPrice1 = "Sale03"
            SPrice2 = "Sale13"
            SPrice3 = "B_Sale03"
            Exit Sub
        End If
        i = X = UnitPrice1(9) OrElse X = UnitPrice2(9)
        If i = True Then
            SPrice1 = "Sale04"
            SPrice2 = "Sale14"
            SPrice3 = "B_Sale04"
            Exit Sub
        End If
        i = X = UnitPrice1(10) OrElse X = UnitPrice2(10)
        If i = True Then
            SPrice1 = "Sale05"
            SPrice2 = "Sale15"
            SPrice3 = "B_Sale05"
            Exit Sub
        End If
        i = X = UnitPrice1(11) OrElse X = UnitPrice2(11)
        If i = True Then
            SPrice1 = "Sale06"
            SPrice2 = "Sale16"
            SPrice3 = "B_Sale06"
            Exit Sub
        End If
        i = X = UnitPrice1(12) OrElse X = UnitPrice2(12)
        If i = True Then
            ' Indexes 12 to 17 follow the same pattern with Pur01 to Pur06 and Pur11 to Pur16.
            SPrice1 = "Pur01"
            SPrice2 = "Pur11"
            SPrice3 = "B_Pur01"
            Exit Sub
        End If
        i = X = UnitPrice1(13) OrElse X = UnitPrice2(13)
        If i = True Then
            SPrice1 = "Pur02"
            SPrice2 = "Pur12"
            SPrice3 = "B_Pur02"
            Exit Sub
        End If
        i = X = UnitPrice1(14) OrElse X = UnitPrice2(14)
        If i = True Then
            SPrice1 = "Pur03"
            SPrice2 = "Pur13"
            SPrice3 = "B_Pur03"
            Exit Sub
        End If
        i = X = UnitPrice1(15) OrElse X = UnitPrice2(15)
        If i = True Then
            SPrice1 = "Pur04"
            SPrice2 = "Pur14"
            SPrice3 = "B_Pur04"
            Exit Sub
        End If
        i = X = UnitPrice1(16) OrElse X = UnitPrice2(16)
        If i = True Then
            SPrice1 = "Pur05"
            SPrice2 = "Pur15"
            SPrice3 = "B_Pur05"
            Exit Sub
        End If
        i = X = UnitPrice1(17) OrElse X = UnitPrice2(17)
        If i = True Then
            SPrice1 = "Pur06"
            SPrice2 = "Pur16"
            SPrice3 = "B_Pur06"
            Exit Sub
        End If
        i = X = UnitPrice1(18) OrElse X = UnitPrice2(18)
        If i = True Then
            ' Indexes 18 and 19 use the PurF names. Index 19 is the last check, so it needs no
            ' Exit Sub.
            SPrice1 = "PurF11"
            SPrice2 = "PurF21"
            SPrice3 = "B_PurF11"
            Exit Sub
        End If
        i = X = UnitPrice1(19) OrElse X = UnitPrice2(19)
        If i = True Then
            SPrice1 = "PurF12"
            SPrice2 = "PurF22"
            SPrice3 = "B_PurF12"
        End If
    End Sub
    ''' <summary>
    ''' Permission 18 (or All) adds price kinds 1 to 11, and permission 17 (or All) adds 12 to 19.
    ''' Index 0 is never listed. Without permission 18, position 0 holds index 12, so positions do
    ''' not map to fixed indexes.
    ''' </summary>
    Public Sub Read_TSale(ByRef Combo1 As System.Windows.Forms.ComboBox, ByVal All As Boolean)
        Combo1.Items.Clear()
        If Users_CheckL(18) Or All Then
            If xLang = 0 Then
                For i = 1 To 11
                    Combo1.Items.Add(UnitPrice1(i))
                Next
            Else
                For i = 1 To 11
                    Combo1.Items.Add(UnitPrice2(i))
                Next
            End If
        End If
        If Users_CheckL(17) Or All Then
            If xLang = 0 Then
                For i = 12 To 19
                    Combo1.Items.Add(UnitPrice1(i))
                Next
            Else
                For i = 12 To 19
                    Combo1.Items.Add(UnitPrice2(i))
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lang "E" translates a UnitPrice1 label to the UnitPrice2 entry at the same index, and any
    ''' other Lang value translates the other way. For example, TSale equal to UnitPrice1(4) with
    ''' Lang "E" returns UnitPrice2(4). Text that matches no entry is returned unchanged.
    ''' </summary>
    Public Function Convert_TSale(ByVal TSale As String, ByVal Lang As String) As String
        Dim i As Integer
        If Lang = "E" Then
            For i = 0 To UnitPrice1.Length - 1
                If TSale = UnitPrice1(i) Then
                    TSale = UnitPrice2(i)
                    Exit For
                End If
            Next
        Else
            For i = 0 To UnitPrice2.Length - 1
                If TSale = UnitPrice2(i) Then
                    TSale = UnitPrice1(i)
                    Exit For
                End If
            Next
        End If
        Return TSale
    End Function
    ''' <summary>
    ''' Works like Convert_TSale but on PaymentType1 and PaymentType2. Unknown text is returned as
    ''' given.
    ''' </summary>
    Public Function Convert_TPay(ByVal TPay As String, ByVal Lang As String) As String
        Dim i As Integer
        If Lang = "E" Then
            For i = 0 To PaymentType1.Length - 1
                If TPay = PaymentType1(i) Then
                    TPay = PaymentType2(i)
                    Exit For
                End If
            Next
        Else
            For i = 0 To PaymentType2.Length - 1
                If TPay = PaymentType2(i) Then
                    TPay = PaymentType1(i)
                    Exit For
                End If
            Next
        End If
        Return TPay
    End Function
    ''' <summary>
    ''' Index 4 is inserted before index 3 when Ok is true, so index 3 stays last. With Ok, position
    ''' 3 holds index 4 and position 4 holds index 3. Callers that turn SelectedIndex back into an
    ''' array index must allow for this.
    ''' </summary>
    Public Sub Read_FinalAccount(ByRef Combo1 As System.Windows.Forms.ComboBox, ByVal Ok As Boolean)
        Combo1.Items.Clear()
        Combo1.Sorted = False
        If xLang = 0 Then
            Combo1.Items.Add(FinalAccount1(0))
            Combo1.Items.Add(FinalAccount1(1))
            Combo1.Items.Add(FinalAccount1(2))
            If Ok Then Combo1.Items.Add(FinalAccount1(4))
            Combo1.Items.Add(FinalAccount1(3))
        Else
            Combo1.Items.Add(FinalAccount2(0))
            Combo1.Items.Add(FinalAccount2(1))
            Combo1.Items.Add(FinalAccount2(2))
            If Ok Then Combo1.Items.Add(FinalAccount2(4))
            Combo1.Items.Add(FinalAccount2(3))
        End If
    End Sub
    Public Sub Read_AccountListType(ByRef Combo1 As System.Windows.Forms.ComboBox, ByVal Ok As Boolean)
        Combo1.Items.Clear()
        Combo1.Sorted = False
        ' With Ok, item position p corresponds to ListType index p - 1. Without it, the two match.
        If Ok Then Combo1.Items.Add("")
        If xLang = 0 Then
            Combo1.Items.Add(ListType1(0))
            Combo1.Items.Add(ListType1(1))
            Combo1.Items.Add(ListType1(2))
            Combo1.Items.Add(ListType1(3))
            Combo1.Items.Add(ListType1(4))
        Else
            Combo1.Items.Add(ListType2(0))
            Combo1.Items.Add(ListType2(1))
            Combo1.Items.Add(ListType2(2))
            Combo1.Items.Add(ListType2(3))
            Combo1.Items.Add(ListType2(4))
        End If
    End Sub
    Public Sub Read_CustomerType(ByRef Combo1 As System.Windows.Forms.ComboBox, ByVal Ok As Boolean)
        Combo1.Items.Clear()
        Combo1.Sorted = False
        ' The same blank-item offset applies here: with Ok, CustomerType index k sits at position
        ' k + 1.
        If Ok Then Combo1.Items.Add("")
        If xLang = 0 Then
            Combo1.Items.Add(CustomerType1(0))
            Combo1.Items.Add(CustomerType1(1))
            Combo1.Items.Add(CustomerType1(2))
        Else
            Combo1.Items.Add(CustomerType2(0))
            Combo1.Items.Add(CustomerType2(1))
            Combo1.Items.Add(CustomerType2(2))
        End If
    End Sub
    Public Sub Read_ProductType(ByRef Combo1 As System.Windows.Forms.ComboBox, ByVal Ok As Boolean)
        Combo1.Items.Clear()
        Combo1.Sorted = False
        ' Only indexes 0 and 1 are listed, after an optional blank.
        If Ok Then Combo1.Items.Add("")
        If xLang = 0 Then
            Combo1.Items.Add(ProductType1(0))
            Combo1.Items.Add(ProductType1(1))
        Else
            Combo1.Items.Add(ProductType2(0))
            Combo1.Items.Add(ProductType2(1))
        End If
    End Sub
    ''' <summary>
    ''' Shift4 adds index 3 as the last entry, so indexes 0 to 2 keep their positions with or
    ''' without it.
    ''' </summary>
    Public Sub Read_ShiftType(ByRef Combo1 As System.Windows.Forms.ComboBox, ByVal Ok As Boolean, ByVal Shift4 As Boolean)
        Combo1.Items.Clear()
        Combo1.Sorted = False
        If Ok Then Combo1.Items.Add("")
        If xLang = 0 Then
            Combo1.Items.Add(ShiftType1(0))
            Combo1.Items.Add(ShiftType1(1))
            Combo1.Items.Add(ShiftType1(2))
            If Shift4 Then Combo1.Items.Add(ShiftType1(3))
        Else
            Combo1.Items.Add(ShiftType2(0))
            Combo1.Items.Add(ShiftType2(1))
            Combo1.Items.Add(ShiftType2(2))
            If Shift4 Then Combo1.Items.Add(ShiftType2(3))
        End If
    End Sub
    Public Sub Read_ProductStatus(ByRef Combo1 As System.Windows.Forms.ComboBox, ByVal Ok As Boolean)
        Combo1.Items.Clear()
        Combo1.Sorted = False
        If Ok Then Combo1.Items.Add("")
        If xLang = 0 Then
            ' Empty entries are skipped, so positions stop matching array indexes after any blank
            ' entry. For example, if index 1 is empty, position 1 (without the Ok blank) holds
            ' index 2.
            For i = 0 To ProductStatus1.Count - 1
                If ProductStatus1(i) <> "" Then Combo1.Items.Add(ProductStatus1(i))
            Next
        Else
            For i = 0 To ProductStatus2.Count - 1
                If ProductStatus2(i) <> "" Then Combo1.Items.Add(ProductStatus2(i))
            Next
        End If
    End Sub
    Public Sub Read_SalaryType(ByRef Combo1 As System.Windows.Forms.ComboBox)
        Combo1.Items.Clear()
        ' The blank entry is always added, so SalaryType index k is at position k + 1.
        Combo1.Items.Add("")
        If xLang = 0 Then
            Combo1.Items.Add(SalaryType1(0))
            Combo1.Items.Add(SalaryType1(1))
            Combo1.Items.Add(SalaryType1(2))
            Combo1.Items.Add(SalaryType1(3))
        Else
            Combo1.Items.Add(SalaryType2(0))
            Combo1.Items.Add(SalaryType2(1))
            Combo1.Items.Add(SalaryType2(2))
            Combo1.Items.Add(SalaryType2(3))
        End If
    End Sub
    Public Sub Read_EmployeeStatus(ByRef Combo1 As System.Windows.Forms.ComboBox)
        Combo1.Items.Clear()
        ' The blank entry is always first, so the two statuses are at positions 1 and 2.
        Combo1.Items.Add("")
        If xLang = 0 Then
            Combo1.Items.Add(EmployeeStatus1(0))
            Combo1.Items.Add(EmployeeStatus1(1))
        Else
            Combo1.Items.Add(EmployeeStatus2(0))
            Combo1.Items.Add(EmployeeStatus2(1))
        End If
    End Sub
    ''' <summary>
    ''' Lists only price kinds 13 to 17, which Get_Prices maps to Pur02 to Pur06. Position p
    ''' corresponds to index p + 13.
    ''' </summary>
    Public Sub Read_NoTK(ByRef Combo1 As System.Windows.Forms.ComboBox)
        Combo1.Items.Clear()
        If xLang = 0 Then
            Combo1.Items.Add(UnitPrice1(13))
            Combo1.Items.Add(UnitPrice1(14))
            Combo1.Items.Add(UnitPrice1(15))
            Combo1.Items.Add(UnitPrice1(16))
            Combo1.Items.Add(UnitPrice1(17))
        Else
            Combo1.Items.Add(UnitPrice2(13))
            Combo1.Items.Add(UnitPrice2(14))
            Combo1.Items.Add(UnitPrice2(15))
            Combo1.Items.Add(UnitPrice2(16))
            Combo1.Items.Add(UnitPrice2(17))
        End If
    End Sub
    ''' <summary>
    ''' Adds the seven entries in array order, so position p equals index p.
    ''' </summary>
    Public Sub Read_DaysName(ByRef Combo1 As System.Windows.Forms.ComboBox)
        Combo1.Items.Clear()
        If xLang = 0 Then
            Combo1.Items.Add(DaysName1(0))
            Combo1.Items.Add(DaysName1(1))
            Combo1.Items.Add(DaysName1(2))
            Combo1.Items.Add(DaysName1(3))
            Combo1.Items.Add(DaysName1(4))
            Combo1.Items.Add(DaysName1(5))
            Combo1.Items.Add(DaysName1(6))
        Else
            Combo1.Items.Add(DaysName2(0))
            Combo1.Items.Add(DaysName2(1))
            Combo1.Items.Add(DaysName2(2))
            Combo1.Items.Add(DaysName2(3))
            Combo1.Items.Add(DaysName2(4))
            Combo1.Items.Add(DaysName2(5))
            Combo1.Items.Add(DaysName2(6))
        End If
    End Sub
    ''' <summary>
    ''' Lists the eleven fixed payment types. When Ok is true, it then adds the names of cash and
    ''' other accounts from ACC_A, each cut to 20 characters.
    ''' </summary>
    Public Sub Read_TPay(ByRef Combo1 As System.Windows.Forms.ComboBox, ByVal Ok As Boolean)
        On Error Resume Next
        Dim CustomerName As String
        Dim i As Integer, Z As String = ""
        Combo1.Items.Clear()
        Combo1.Sorted = False
        If xLang = 0 Then
            Combo1.Items.Add(PaymentType1(0))
            Combo1.Items.Add(PaymentType1(1))
            Combo1.Items.Add(PaymentType1(2))
            Combo1.Items.Add(PaymentType1(3))
            Combo1.Items.Add(PaymentType1(4))
            Combo1.Items.Add(PaymentType1(5))
            Combo1.Items.Add(PaymentType1(6))
            Combo1.Items.Add(PaymentType1(7))
            Combo1.Items.Add(PaymentType1(8))
            Combo1.Items.Add(PaymentType1(9))
            Combo1.Items.Add(PaymentType1(10))
        Else
            Combo1.Items.Add(PaymentType2(0))
            Combo1.Items.Add(PaymentType2(1))
            Combo1.Items.Add(PaymentType2(2))
            Combo1.Items.Add(PaymentType2(3))
            Combo1.Items.Add(PaymentType2(4))
            Combo1.Items.Add(PaymentType2(5))
            Combo1.Items.Add(PaymentType2(6))
            Combo1.Items.Add(PaymentType2(7))
            Combo1.Items.Add(PaymentType2(8))
            Combo1.Items.Add(PaymentType2(9))
            Combo1.Items.Add(PaymentType2(10))
        End If
        If Ok = True Then
            ' Without permission 10 and with no preset filter, accounts are limited to those whose
            ' Kind equals Users_PartName or is empty. Single quotes are doubled so a name
            ' containing an apostrophe stays inside the SQL literal.
            If Filter_Parts(0) = "" And Not Users_CheckL(10) Then
                Z = " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
            Else
                ' A non-empty Filter_Parts(0) is appended as written, so it must start with its
                ' own " And". With permission 10, Z stays empty and no Kind filter applies.
                If Not Users_CheckL(10) Then Z = Filter_Parts(0)
            End If
            ' With a CPOS box set and no permission 0, that single box stands in for every
            ' SNoNameE 3 account. Its code and name are joined and cut to 20 characters.
            If Users_CPOSBox <> "" And Not Users_CheckL(0) Then
                Combo1.Items.Add(Mid((Users_CPOSBox & Users_NPOSBox), 1, 20))
            Else
                Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '3'" & Z, "ACC_A", DS)
                For i = 0 To DS.Tables("ACC_A").Rows.Count - 1
                    ' Rows whose NoName text converts to True are left out.
                    If CBool(DS.Tables("ACC_A").Rows(i)("NoName").ToString()) = False Then
                        CustomerName = (DS.Tables("ACC_A").Rows(i)("Code").ToString() & DS.Tables("ACC_A").Rows(i)("Name").ToString())
                        ' Code and Name are joined with no separator and Mid keeps the first 20
                        ' characters. For example, code "101" with name "Cash" gives "101Cash".
                        Combo1.Items.Add(Mid(CustomerName, 1, 20))
                    End If
                Next
                DS.Clear()
            End If
            ' SNoNameE 4 accounts are added in both branches, after the box or the SNoNameE 3
            ' accounts, using the same Kind filter.
            Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '4'" & Z, "ACC_A", DS)
            For i = 0 To DS.Tables("ACC_A").Rows.Count - 1
                If CBool(DS.Tables("ACC_A").Rows(i)("NoName").ToString()) = False Then
                    CustomerName = (DS.Tables("ACC_A").Rows(i)("Code").ToString() & DS.Tables("ACC_A").Rows(i)("Name").ToString())
                    Combo1.Items.Add(Mid(CustomerName, 1, 20))
                End If
            Next
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Lists only SNoNameE 3 accounts from ACC_A, with the same Kind filtering, NoName exclusion
    ''' and 20-character cut as Read_TPay, and no fixed entries.
    ''' </summary>
    Public Sub Read_CashAC(ByRef Combo1 As System.Windows.Forms.ComboBox)
        On Error Resume Next
        Dim i As Integer, CustomerName As String, Z As String = ""
        Combo1.Items.Clear()
        Combo1.Sorted = False
        ' Z follows the same rules as in Read_TPay: a Kind filter without permission 10,
        ' Filter_Parts(0) when one is set, and no filter with permission 10.
        If Filter_Parts(0) = "" And Not Users_CheckL(10) Then
            Z = " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Not Users_CheckL(10) Then Z = Filter_Parts(0)
        End If
        Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '3'" & Z, "ACC_A", DS)
        For i = 0 To DS.Tables("ACC_A").Rows.Count - 1
            If CBool(DS.Tables("ACC_A").Rows(i)("NoName").ToString()) = False Then
                CustomerName = (DS.Tables("ACC_A").Rows(i)("Code").ToString() & DS.Tables("ACC_A").Rows(i)("Name").ToString())
                Combo1.Items.Add(Mid(CustomerName, 1, 20))
            End If
        Next
        DS.Clear()
    End Sub
End Module
