Imports ACCOUNT.MdlConnection
Imports System.Data.OleDb
Imports System.Data.SqlClient

' Members that only the older copy Module2.vb held (that file is left out of the build):
' moved here unchanged, with the DataSet and adapters they share.
Partial Module Module02
    Private Adapt As New SqlDataAdapter, AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Unlike Read_NumB_ACC_D, the number here is counted per NoInv. It is the last NumB among this
    ''' NoInv's rows plus 1, or 1 when there are none.
    ''' </summary>
    Public Sub Read_NumB_ACC_K(ByVal NoInv As String, ByRef NumB As Integer)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * From [ACC_K] Where [NoInv] = @NoInv Order by [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "ACC_K")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * From [ACC_K] Where [NoInv] = ? Order by [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "ACC_K")
            AAdapt.Dispose()
        End If
        If DS.Tables("ACC_K").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("ACC_K").Rows(DS.Tables("ACC_K").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same rule as Read_NumB_ACC_K, applied to Stock_F.
    ''' </summary>
    Public Sub Read_NumB_Stock_F(ByVal NoInv As String, ByRef NumB As Integer)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * From [Stock_F] Where [NoInv] = @NoInv Order by [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "Stock_F")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * From [Stock_F] Where [NoInv] = ? Order by [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "Stock_F")
            AAdapt.Dispose()
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("Stock_F").Rows(DS.Tables("Stock_F").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same rule as Read_NumB_ACC_K, applied to Stock_L.
    ''' </summary>
    Public Sub Read_NumB_Stock_L(ByVal NoInv As String, ByRef NumB As Integer)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * From [Stock_L] Where [NoInv] = @NoInv Order by [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "Stock_L")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * From [Stock_L] Where [NoInv] = ? Order by [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "Stock_L")
            AAdapt.Dispose()
        End If
        If DS.Tables("Stock_L").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("Stock_L").Rows(DS.Tables("Stock_L").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same rule as Read_NumB_ACC_K, applied to ACC_S.
    ''' </summary>
    Public Sub Read_NumB_ACC_S(ByVal NoInv As String, ByRef NumB As Integer)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * From [ACC_S] Where [NoInv] = @NoInv Order by [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "ACC_S")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * From [ACC_S] Where [NoInv] = ? Order by [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "ACC_S")
            AAdapt.Dispose()
        End If
        If DS.Tables("ACC_S").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("ACC_S").Rows(DS.Tables("ACC_S").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Lists distinct serials from Stock_G for item SCode, or for every item when SCode is empty.
    ''' </summary>
    Public Sub Read_Serial(ByRef Text As ComboBox, ByVal SCode As String)
        If Not SCode = "" Then
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT [Serial] FROM [Stock_G] Where [Code] = @Code Group By [Serial]", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", SCode)
                Adapt.Fill(DS, "Stock_G")
                Text.Items.Clear()
            Else
                AAdapt = New OleDbDataAdapter("SELECT [Serial] FROM [Stock_G] Where [Code] = ? Group By [Serial]", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", SCode)
                AAdapt.Fill(DS, "Stock_G")
                Text.Items.Clear()
            End If
        Else
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT [Serial] FROM [Stock_G] Group By [Serial]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
                Text.Items.Clear()
            Else
                AAdapt = New OleDbDataAdapter("SELECT [Serial] FROM [Stock_G] Group By [Serial]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
                Text.Items.Clear()
            End If
        End If
        For I As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
            Text.Items.Add(DS.Tables("Stock_G").Rows(I).Item("Serial").ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Returns the English label of a fixed Arabic term, or "" when the term is unknown. The
    ''' mapping is not one-to-one: two terms give "Debit", two give "Payment" and two give
    ''' "Endorsement".
    ''' </summary>
    Public Function To_English(ByVal SS As String) As String
        Select Case SS
            Case "بلا"
                To_English = "None"
            Case "الزبائن"
                To_English = "Customers"
            Case "الموردون"
                To_English = "Suppliers"
            Case "العملاء المختلفة"
                To_English = "Other Clients"
            Case "التشغيل"
                To_English = "Employment"
            Case "المتاجرة"
                To_English = "Commerce"
            Case "الأرباح والخسائر"
                To_English = "Profits & Loss"
            Case "الميزانية"
                To_English = "Balance Sheet"
            Case "رئيسي"
                To_English = "Main"
            Case "فرعي"
                To_English = "Part"
            Case "مدين"
                To_English = "Debit"
            Case "دائن"
                To_English = "Credit"
            Case "مرحل"
                To_English = "Send"
            Case "غير مرحل"
                To_English = "UnSend"
            Case "جملة"
                To_English = "Wholesale Price"
            Case "نصف جملة"
                To_English = "Semi-Wholesale Price"
            Case "تصدير"
                To_English = "Export Price"
            Case "موزع"
                To_English = "Distributor Price"
            Case "مفرق"
                To_English = "Retail"
            Case "المستهلك"
                To_English = "Consumer Price"
            Case "آخر سعر"
                To_English = "Last Price"
            Case "وسطي التكلفة"
                To_English = "Average Cost"
            Case "آخر سعر شراء"
                To_English = "Last Purchases Price"
            Case "آخر سعر تكلفة"
                To_English = "Last Cost Price"
            Case "سعر تكلفة ثابت"
                To_English = "Fixed Cost Price"
            Case "أعلى سعر تكلفة"
                To_English = "Maximum Cost Price"
            Case "أدنى سعر تكلفة"
                To_English = "Minimum Cost Price"
            Case "آخر سعر مبيع"
                To_English = "Last Sale Price"
            Case "أعلى سعر مبيع"
                To_English = "Maximum Sale Price"
            Case "أدنى سعر مبيع"
                To_English = "Minimum Sale Price"
            Case "وسطي سعر المبيع"
                To_English = "Average Sale Price"
            Case "نقدي"
                To_English = "Cash"
            Case "مسبق الدفع"
                To_English = "Prepaid"
            Case "على الحساب"
                To_English = "Debit"
            Case "حسب الفاتورة"
                To_English = "By Bill"
            Case "تقسيط"
                To_English = "Installment"
            Case "حوالة"
                To_English = "Transfer"
            Case "جمعية"
                To_English = "Weekly Pay"
            Case "مخزنية"
                To_English = "Stock"
            Case "لامخزنية"
                To_English = "Unstock"
            Case "سند قيد"
                To_English = "Journal Voucher"
            Case "سند نقدي"
                To_English = "Cash Voucher"
            Case "إيصال قبض"
                To_English = "Receiving"
            Case "إيصال دفع"
                To_English = "Payment"
            Case "أوراق قبض"
                To_English = "Receiving Documents"
            Case "أوراق دفع"
                To_English = "Payment Documents"
            Case "أول المدة"
                To_English = "Opening Inventory"
            Case "مبيعات"
                To_English = "Sales"
            Case "مر.مبيعات"
                To_English = "Returned Sales"
            Case "مشتريات"
                To_English = "Purchases"
            Case "مر.مشتريات"
                To_English = "Returned Purchases"
            Case "إخراج"
                To_English = "Products Out"
            Case "إدخال"
                To_English = "Products In"
            Case "إخراج أمانات"
                To_English = "Secretariats Out"
            Case "إدخال أمانات"
                To_English = "Secretariats In"
            Case "مبيعات نقدية"
                To_English = "Cash Sales"
            Case "مر.مبيعات نقدية"
                To_English = "Returned Cash Sales"
            Case "نقاط البيع"
                To_English = "POS Cash"
            Case "كشف صيانة"
                To_English = "Revealed Maintenance"
            Case "طلب شراء"
                To_English = "Purchase Order"
            Case "عرض سعر"
                To_English = "Quote"
            Case "تجميع"
                To_English = "Collection Of Items"
            Case "تفكيك"
                To_English = "Dismantling Items"
            Case "تصحيح"
                To_English = "Correction Items"
            Case "نموذج صنع"
                To_English = "Produce Sample"
            Case "مناقلة"
                To_English = "Transfers Of Items"
            Case "أسبوعي"
                To_English = "Weekly"
            Case "شهري"
                To_English = "Monthly"
            Case "تسديد"
                To_English = "Payment"
            Case "تظهير"
                To_English = "Endorsement"
            Case "إعادة من التظهير"
                To_English = "Re-Endorsement"
            Case "مرتجع"
                To_English = "Returned"
            Case "مصالحة"
                To_English = "Conciliation"
            Case "مسدد"
                To_English = "Paid"
            Case "غير مسدد"
                To_English = "UnPaid"
            Case "مظهر"
                To_English = "Endorsement"
            Case "جزئي"
                To_English = "Partly"
            Case Else
                To_English = ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the Arabic term for an English label, or "" when the label is unknown.
    ''' </summary>
    Public Function To_Arabic(ByVal SS As String) As String
        Select Case SS
            Case "None"
                To_Arabic = "بلا"
            Case "Customers"
                To_Arabic = "الزبائن"
            Case "Suppliers"
                To_Arabic = "الموردون"
            Case "Other Clients"
                To_Arabic = "العملاء المختلفة"
            Case "Employment"
                To_Arabic = "التشغيل"
            Case "Commerce"
                To_Arabic = "المتاجرة"
            Case "Profits & Loss"
                To_Arabic = "الأرباح والخسائر"
            Case "Balance Sheet"
                To_Arabic = "الميزانية"
            Case "Main"
                To_Arabic = "رئيسي"
            Case "Part"
                To_Arabic = "فرعي"
            Case "Debit"
                To_Arabic = "مدين"
            Case "Credit"
                To_Arabic = "دائن"
            Case "Send"
                To_Arabic = "مرحل"
            Case "UnSend"
                To_Arabic = "غير مرحل"
            Case "Wholesale Price"
                To_Arabic = "جملة"
            Case "Semi-Wholesale Price"
                To_Arabic = "نصف جملة"
            Case "Export Price"
                To_Arabic = "تصدير"
            Case "Distributor Price"
                To_Arabic = "موزع"
            Case "Retail"
                To_Arabic = "مفرق"
            Case "Consumer Price"
                To_Arabic = "المستهلك"
            Case "Last Price"
                To_Arabic = "آخر سعر"
            Case "Average Cost"
                To_Arabic = "وسطي التكلفة"
            Case "Last Purchases Price"
                To_Arabic = "آخر سعر شراء"
            Case "Last Cost Price"
                To_Arabic = "آخر سعر تكلفة"
            Case "Fixed Cost Price"
                To_Arabic = "سعر تكلفة ثابت"
            Case "Maximum Cost Price"
                To_Arabic = "أعلى سعر تكلفة"
            Case "Minimum Cost Price"
                To_Arabic = "أدنى سعر تكلفة"
            Case "Last Sale Price"
                To_Arabic = "آخر سعر مبيع"
            Case "Maximum Sale Price"
                To_Arabic = "أعلى سعر مبيع"
            Case "Minimum Sale Price"
                To_Arabic = "أدنى سعر مبيع"
            Case "Average Sale Price"
                To_Arabic = "وسطي سعر المبيع"
            Case "Cash"
                To_Arabic = "نقدي"
            Case "Prepaid"
                To_Arabic = "مسبق الدفع"
            Case "Debit"
                To_Arabic = "على الحساب"
            Case "By Bill"
                To_Arabic = "حسب الفاتورة"
            Case "Installment"
                To_Arabic = "تقسيط"
            Case "Weekly Pay"
                To_Arabic = "جمعية"
            Case "Transfer"
                To_Arabic = "حوالة"
            Case "Stock"
                To_Arabic = "مخزنية"
            Case "Unstock"
                To_Arabic = "لامخزنية"
            Case "Journal Voucher"
                To_Arabic = "سند قيد"
            Case "Cash Voucher"
                To_Arabic = "سند نقدي"
            Case "Receiving"
                To_Arabic = "إيصال قبض"
            Case "Payment"
                To_Arabic = "إيصال دفع"
            Case "Receiving Documents"
                To_Arabic = "أوراق قبض"
            Case "Payment Documents"
                To_Arabic = "أوراق دفع"
            Case "Opening Inventory"
                To_Arabic = "أول المدة"
            Case "Sales"
                To_Arabic = "مبيعات"
            Case "Returned Sales"
                To_Arabic = "مر.مبيعات"
            Case "Purchases"
                To_Arabic = "مشتريات"
            Case "Returned Purchases"
                To_Arabic = "مر.مشتريات"
            Case "Products Out"
                To_Arabic = "إخراج"
            Case "Products In"
                To_Arabic = "إدخال"
            Case "Secretariats Out"
                To_Arabic = "إخراج أمانات"
            Case "Secretariats In"
                To_Arabic = "إدخال أمانات"
            Case "Cash Sales"
                To_Arabic = "مبيعات نقدية"
            Case "Returned Cash Sales"
                To_Arabic = "مر.مبيعات نقدية"
            Case "POS Cash"
                To_Arabic = "نقاط البيع"
            Case "Revealed Maintenance"
                To_Arabic = "كشف صيانة"
            Case "Purchase Order"
                To_Arabic = "طلب شراء"
            Case "Quote"
                To_Arabic = "عرض سعر"
            Case "Collection Of Items"
                To_Arabic = "تجميع"
            Case "Dismantling Items"
                To_Arabic = "تفكيك"
            Case "Correction Items"
                To_Arabic = "تصحيح"
            Case "Produce Sample"
                To_Arabic = "نموذج صنع"
            Case "Transfers Of Items"
                To_Arabic = "مناقلة"
            Case "Weekly"
                To_Arabic = "أسبوعي"
            Case "Monthly"
                To_Arabic = "شهري"
            Case "Payment"
                To_Arabic = "تسديد"
            Case "Endorsement"
                To_Arabic = "تظهير"
            Case "Re-Endorsement"
                To_Arabic = "إعادة من التظهير"
            Case "Returned"
                To_Arabic = "مرتجع"
            Case "Conciliation"
                To_Arabic = "مصالحة"
            Case "Paid"
                To_Arabic = "مسدد"
            Case "UnPaid"
                To_Arabic = "غير مسدد"
            Case "Endorsement"
                To_Arabic = "مظهر"
            Case "Partly"
                To_Arabic = "جزئي"
            Case Else
                To_Arabic = ""
        End Select
    End Function
End Module
