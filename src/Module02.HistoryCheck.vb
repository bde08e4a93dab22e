' Turns an integer action code, SCode, into three shared values for a history record. HistoryCode
' receives a group number. HistoryType receives an action word such as "Insert", "Update",
' "Delete", "Renum", "Attach", "Import", "Rotate" or "Zatca". HistoryDesc receives a description.
' Nothing is returned: the results, together with the two master keys, are written to shared
' variables declared outside this sub, and they hold until the next call replaces them. Most codes
' store Desc unchanged, while some put fixed text before it or replace it, with xLang = 0 choosing
' the Arabic wording and any other value the English one.
Partial Module Module02
    ''' <summary>
    ''' Every value from 1 to 193 has a Case branch below. Any other SCode matches no branch, so
    ''' HistoryCode, HistoryType and HistoryDesc keep what the previous call left, while Master_Key1
    ''' and Master_Key2 are still overwritten. MasterKey2 and Desc default to empty strings, so a
    ''' caller may pass only the first two arguments.
    ''' </summary>
    Public Sub History_Check(ByVal SCode As Integer, ByVal MasterKey1 As String, Optional ByVal MasterKey2 As String = "", Optional ByVal Desc As String = "")
        ' With history switched off the sub returns before touching any shared value, so the
        ' master keys, Last_UUID_History and the three History fields all keep their earlier
        ' contents.
        If HistoryVer = False Then Exit Sub
        ' The keys are stored before SCode is examined, so they change even for a code that no
        ' branch handles.
        Master_Key1 = MasterKey1
        Master_Key2 = MasterKey2
        ' Last_UUID_History is cleared only when all three text arguments are empty, for example
        ' History_Check(66, "") with both optional arguments left at their defaults. If any of the
        ' three carries text, the previous Last_UUID_History is kept.
        If MasterKey1 = "" And MasterKey2 = "" And Desc = "" Then Last_UUID_History = ""
        ' Each branch sets the same three fields. Runs of consecutive codes usually share one
        ' HistoryCode, in the order Insert, Update, Delete and sometimes Renum. Further codes
        ' lower down add Attach or special operations to earlier groups, so HistoryCode can't be
        ' worked out from SCode by arithmetic and has to be read from this table.
        Select Case SCode
            ' Codes 1 to 3 map to group 1 as Insert, Update and Delete, storing Desc as given; an
            ' empty Desc gives an empty HistoryDesc.
            Case 1
                HistoryCode = 1
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 2
                HistoryCode = 1
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 3
                HistoryCode = 1
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Codes 4 to 6 form group 2 the same way; code 7 also records a Delete in group 2 but
            ' adds fixed text.
            Case 4
                HistoryCode = 2
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 5
                HistoryCode = 2
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 6
                HistoryCode = 2
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Code 7 shares group and type with code 6 and differs only in its description: fixed
            ' text chosen by xLang, then " - ", then Desc. For Desc "A1" and xLang = 1 the result
            ' is "Delete Customer Prices - A1". With an empty Desc the text ends in " - ".
            Case 7
                HistoryCode = 2
                HistoryType = "Delete"
                If xLang = 0 Then HistoryDesc = "حذف أسعار الزبون" & " - " & Desc Else HistoryDesc = "Delete Customer Prices" & " - " & Desc
            ' Groups 3 and 4 (codes 8 to 13) follow the plain Insert, Update, Delete pattern and
            ' pass Desc through.
            Case 8
                HistoryCode = 3
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 9
                HistoryCode = 3
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 10
                HistoryCode = 3
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 11
                HistoryCode = 4
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 12
                HistoryCode = 4
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 13
                HistoryCode = 4
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Codes 14 to 16 cover group 5; codes 17, 30, 31, 32 and 183 also target group 5, each
            ' with its own fixed text.
            Case 14
                HistoryCode = 5
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 15
                HistoryCode = 5
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 16
                HistoryCode = 5
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Delete in group 5 with fixed text before Desc, built like code 7 but with "Delete
            ' Product Prices" as the English wording.
            Case 17
                HistoryCode = 5
                HistoryType = "Delete"
                If xLang = 0 Then HistoryDesc = "حذف أسعار المادة" & " - " & Desc Else HistoryDesc = "Delete Product Prices" & " - " & Desc
            ' Groups 6 to 9 (codes 18 to 29) are plain Insert, Update, Delete triples that store
            ' Desc unchanged.
            Case 18
                HistoryCode = 6
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 19
                HistoryCode = 6
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 20
                HistoryCode = 6
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 21
                HistoryCode = 7
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 22
                HistoryCode = 7
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 23
                HistoryCode = 7
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 24
                HistoryCode = 8
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 25
                HistoryCode = 8
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 26
                HistoryCode = 8
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 27
                HistoryCode = 9
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 28
                HistoryCode = 9
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 29
                HistoryCode = 9
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Codes 30 to 32 are Updates in group 5 whose fixed text names a table and is joined
            ' to Desc in the same "text - Desc" form; only that fixed text differs between them.
            Case 30
                HistoryCode = 5
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "جدول الباركود الإضافي" & " - " & Desc Else HistoryDesc = "Other BarCode Table" & " - " & Desc
            Case 31
                HistoryCode = 5
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "جدول نسب الحسم بحسب التاريخ" & " - " & Desc Else HistoryDesc = "Table Of Discount Rates By Bate" & " - " & Desc
            Case 32
                HistoryCode = 5
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "جدول الحد الأدنى بحسب المستودع" & " - " & Desc Else HistoryDesc = "Minimum Table According To Warehouse" & " - " & Desc
            ' Group 10 has only Insert and Update (codes 33 and 34); no Delete code maps to it.
            Case 33
                HistoryCode = 10
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 34
                HistoryCode = 10
                HistoryType = "Update"
                HistoryDesc = Desc
            ' Code 35 logs an Update in group 7 with fixed text only; Desc is ignored, so anything
            ' the caller passes is not recorded.
            Case 35
                HistoryCode = 7
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تعديل قائمة العملات الخاصة بسند أو فاتورة" Else HistoryDesc = "Modifying List Of Currencies For Voucher Or Invoice"
            ' From group 11 onward most groups gain a fourth code, Renum, whose description is
            ' fixed and ignores Desc. Groups 11 to 13 use codes 36 to 47 in blocks of four.
            Case 36
                HistoryCode = 11
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 37
                HistoryCode = 11
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 38
                HistoryCode = 11
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Renum for group 11 stores only fixed text, e.g. "Vouchers Numbering" when xLang is
            ' nonzero. Code 43 produces identical text for group 12, so only HistoryCode tells the
            ' two apart.
            Case 39
                HistoryCode = 11
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم السندات" Else HistoryDesc = "Vouchers Numbering"
            Case 40
                HistoryCode = 12
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 41
                HistoryCode = 12
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 42
                HistoryCode = 12
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 43
                HistoryCode = 12
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم السندات" Else HistoryDesc = "Vouchers Numbering"
            Case 44
                HistoryCode = 13
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 45
                HistoryCode = 13
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 46
                HistoryCode = 13
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 47
                HistoryCode = 13
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم الإيصالات" Else HistoryDesc = "Receipts Numbering"
            Case 48
                HistoryCode = 14
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 49
                HistoryCode = 14
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 50
                HistoryCode = 14
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 51
                HistoryCode = 14
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم المستندات" Else HistoryDesc = "Documents Numbering"
            ' Codes 52 to 55 give group 14 a second Insert/Update/Delete/Renum set whose
            ' descriptions put fixed text before Desc. A record from code 52 differs from one made
            ' by code 48 only in that text.
            Case 52
                HistoryCode = 14
                HistoryType = "Insert"
                If xLang = 0 Then HistoryDesc = "حركة مستندات" & " - " & Desc Else HistoryDesc = "Documents Movement" & " - " & Desc
            Case 53
                HistoryCode = 14
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "حركة مستندات" & " - " & Desc Else HistoryDesc = "Documents Movement" & " - " & Desc
            Case 54
                HistoryCode = 14
                HistoryType = "Delete"
                If xLang = 0 Then HistoryDesc = "حركة مستندات" & " - " & Desc Else HistoryDesc = "Documents Movement" & " - " & Desc
            Case 55
                HistoryCode = 14
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم حركات المستندات" Else HistoryDesc = "Documents Numbering"
            ' Attach codes for groups 11 to 14 pass Desc through unchanged. Codes 59 and 60
            ' produce identical results, group 14 and "Attach", so the stored fields cannot show
            ' which of the two was used.
            Case 56
                HistoryCode = 11
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 57
                HistoryCode = 12
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 58
                HistoryCode = 13
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 59
                HistoryCode = 14
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 60
                HistoryCode = 14
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 61
                HistoryCode = 15
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 62
                HistoryCode = 15
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 63
                HistoryCode = 15
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Code 64 records Renum in group 15; its English text is the same "Receipts Numbering"
            ' used by code 47 in group 13.
            Case 64
                HistoryCode = 15
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم تسديد الفواتير" Else HistoryDesc = "Receipts Numbering"
            ' Groups 16 and 17 each have a single Update code; code 66 ignores Desc and always
            ' stores fixed text.
            Case 65
                HistoryCode = 16
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 66
                HistoryCode = 17
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تعديل الثوابت العامة" Else HistoryDesc = "Edit Public Constants"
            ' Groups 18 to 28 (codes 67 to 115) each get Insert, Update, Delete and Renum in
            ' blocks of four. Extra codes 79, 84, 89, 98 and 107 sit between some of those blocks.
            Case 67
                HistoryCode = 18
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 68
                HistoryCode = 18
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 69
                HistoryCode = 18
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 70
                HistoryCode = 18
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم الفواتير" Else HistoryDesc = "Invoices Numbering"
            Case 71
                HistoryCode = 19
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 72
                HistoryCode = 19
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 73
                HistoryCode = 19
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 74
                HistoryCode = 19
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم الفواتير" Else HistoryDesc = "Invoices Numbering"
            Case 75
                HistoryCode = 20
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 76
                HistoryCode = 20
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 77
                HistoryCode = 20
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 78
                HistoryCode = 20
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم المذكرات" Else HistoryDesc = "Notes Numbering"
            ' Code 79 is an Update in group 20 with fixed text before Desc; codes 98 and 107 reuse
            ' the same text for groups 24 and 26.
            Case 79
                HistoryCode = 20
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تغيير إلى فاتورة" & " - " & Desc Else HistoryDesc = "Change To Invoice" & " - " & Desc
            Case 80
                HistoryCode = 21
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 81
                HistoryCode = 21
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 82
                HistoryCode = 21
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 83
                HistoryCode = 21
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم الفواتير" Else HistoryDesc = "Invoices Numbering"
            ' Update in group 21 with its own fixed text, in the same "text - Desc" form as code
            ' 79.
            Case 84
                HistoryCode = 21
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تغيير إلى مذكرة" & " - " & Desc Else HistoryDesc = "Change To Note" & " - " & Desc
            Case 85
                HistoryCode = 22
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 86
                HistoryCode = 22
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 87
                HistoryCode = 22
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 88
                HistoryCode = 22
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم البطاقات" Else HistoryDesc = "Cards Numbering"
            ' Both branches of this If assign Desc, so xLang has no effect here and code 89 gives
            ' the same result as code 85, an Insert in group 22.
            Case 89
                HistoryCode = 22
                HistoryType = "Insert"
                If xLang = 0 Then HistoryDesc = Desc Else HistoryDesc = Desc
            Case 90
                HistoryCode = 23
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 91
                HistoryCode = 23
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 92
                HistoryCode = 23
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 93
                HistoryCode = 23
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم البطاقات" Else HistoryDesc = "Cards Numbering"
            Case 94
                HistoryCode = 24
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 95
                HistoryCode = 24
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 96
                HistoryCode = 24
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 97
                HistoryCode = 24
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم الطلبات" Else HistoryDesc = "Orders Numbering"
            Case 98
                HistoryCode = 24
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تغيير إلى فاتورة" & " - " & Desc Else HistoryDesc = "Change To Invoice" & " - " & Desc
            Case 99
                HistoryCode = 25
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 100
                HistoryCode = 25
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 101
                HistoryCode = 25
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 102
                HistoryCode = 25
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم الفواتير" Else HistoryDesc = "Invoices Numbering"
            Case 103
                HistoryCode = 26
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 104
                HistoryCode = 26
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 105
                HistoryCode = 26
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 106
                HistoryCode = 26
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم الطلبات" Else HistoryDesc = "Orders Numbering"
            Case 107
                HistoryCode = 26
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تغيير إلى فاتورة" & " - " & Desc Else HistoryDesc = "Change To Invoice" & " - " & Desc
            Case 108
                HistoryCode = 27
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 109
                HistoryCode = 27
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 110
                HistoryCode = 27
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 111
                HistoryCode = 27
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم الفواتير" Else HistoryDesc = "Invoices Numbering"
            Case 112
                HistoryCode = 28
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 113
                HistoryCode = 28
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 114
                HistoryCode = 28
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 115
                HistoryCode = 28
                HistoryType = "Renum"
                If xLang = 0 Then HistoryDesc = "إعادة ترقيم العقود" Else HistoryDesc = "Contracts Numbering"
            ' Codes 116 to 125 are Attach entries for groups 18, 19, 20 and 22 to 28, each storing
            ' Desc unchanged. Group 21 is skipped here and gets its Attach code as 189.
            Case 116
                HistoryCode = 18
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 117
                HistoryCode = 19
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 118
                HistoryCode = 20
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 119
                HistoryCode = 22
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 120
                HistoryCode = 23
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 121
                HistoryCode = 24
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 122
                HistoryCode = 25
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 123
                HistoryCode = 26
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 124
                HistoryCode = 27
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 125
                HistoryCode = 28
                HistoryType = "Attach"
                HistoryDesc = Desc
            ' Codes 126 to 134 record an Update with the same fixed text for nine groups (18, 19,
            ' 20, 22, 24, 25, 26, 27, 28); only HistoryCode varies between these branches. For
            ' code 130 with Desc "5" and xLang = 1, the stored text is "Expenses - 5".
            Case 126
                HistoryCode = 18
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            Case 127
                HistoryCode = 19
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            Case 128
                HistoryCode = 20
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            Case 129
                HistoryCode = 22
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            Case 130
                HistoryCode = 24
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            Case 131
                HistoryCode = 25
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            Case 132
                HistoryCode = 26
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            Case 133
                HistoryCode = 27
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            Case 134
                HistoryCode = 28
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "المصاريف التفصيلية" & " - " & Desc Else HistoryDesc = "Expenses" & " - " & Desc
            ' Codes 135 to 141 repeat that shape with different fixed text for seven groups;
            ' groups 24 and 26 have no code in this run.
            Case 135
                HistoryCode = 18
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "قيد مصاريف" & " - " & Desc Else HistoryDesc = "Expenses Voucher" & " - " & Desc
            Case 136
                HistoryCode = 19
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "قيد مصاريف" & " - " & Desc Else HistoryDesc = "Expenses Voucher" & " - " & Desc
            Case 137
                HistoryCode = 20
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "قيد مصاريف" & " - " & Desc Else HistoryDesc = "Expenses Voucher" & " - " & Desc
            Case 138
                HistoryCode = 22
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "قيد مصاريف" & " - " & Desc Else HistoryDesc = "Expenses Voucher" & " - " & Desc
            Case 139
                HistoryCode = 25
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "قيد مصاريف" & " - " & Desc Else HistoryDesc = "Expenses Voucher" & " - " & Desc
            Case 140
                HistoryCode = 27
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "قيد مصاريف" & " - " & Desc Else HistoryDesc = "Expenses Voucher" & " - " & Desc
            Case 141
                HistoryCode = 28
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "قيد مصاريف" & " - " & Desc Else HistoryDesc = "Expenses Voucher" & " - " & Desc
            ' Codes 142 to 145 apply two further fixed texts, as Updates, to groups 18 and 25
            ' only.
            Case 142
                HistoryCode = 18
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "أقساط الفاتورة" & " - " & Desc Else HistoryDesc = "Invoice Installments" & " - " & Desc
            Case 143
                HistoryCode = 25
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "أقساط الفاتورة" & " - " & Desc Else HistoryDesc = "Invoice Installments" & " - " & Desc
            Case 144
                HistoryCode = 18
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "حوالات الفاتورة" & " - " & Desc Else HistoryDesc = "Invoice Transfers" & " - " & Desc
            Case 145
                HistoryCode = 25
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "حوالات الفاتورة" & " - " & Desc Else HistoryDesc = "Invoice Transfers" & " - " & Desc
            ' Group 29 (codes 146 to 148) is a plain Insert, Update, Delete triple.
            Case 146
                HistoryCode = 29
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 147
                HistoryCode = 29
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 148
                HistoryCode = 29
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Codes 149 to 151 assign fixed Arabic text without testing xLang or using Desc, so
            ' these three store the same wording whatever the language setting and whatever the
            ' caller passes.
            Case 149
                HistoryCode = 30
                HistoryType = "Insert"
                HistoryDesc = "إضافة بطاقة وردية جديدة"
            Case 150
                HistoryCode = 30
                HistoryType = "Update"
                HistoryDesc = "تعديل بطاقة وردية سابقة"
            Case 151
                HistoryCode = 30
                HistoryType = "Delete"
                HistoryDesc = "حذف بطاقة وردية سابقة"
            ' When Desc is exactly "*", the description becomes fixed text chosen by xLang; any
            ' other Desc is stored as is. In this single-line nested If, the first Else belongs to
            ' the inner xLang test and the second to the outer Desc test.
            Case 152
                HistoryCode = 31
                HistoryType = "Insert"
                If Desc = "*" Then If xLang = 0 Then HistoryDesc = "إحضار الدوام من ملف خارجي" Else HistoryDesc = "Download Daily Working" Else HistoryDesc = Desc
            Case 153
                HistoryCode = 31
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 154
                HistoryCode = 31
                HistoryType = "Delete"
                HistoryDesc = Desc
            ' Groups 32, 33 and 34 (codes 155 to 166) each have Insert, Update, Delete and Attach,
            ' all passing Desc through.
            Case 155
                HistoryCode = 32
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 156
                HistoryCode = 32
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 157
                HistoryCode = 32
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 158
                HistoryCode = 32
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 159
                HistoryCode = 33
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 160
                HistoryCode = 33
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 161
                HistoryCode = 33
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 162
                HistoryCode = 33
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 163
                HistoryCode = 34
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 164
                HistoryCode = 34
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 165
                HistoryCode = 34
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 166
                HistoryCode = 34
                HistoryType = "Attach"
                HistoryDesc = Desc
            ' Codes 167 and 168 add operations to earlier groups: 167 puts fixed text before Desc
            ' for group 28, while 168 stores fixed text for group 21 and drops Desc.
            Case 167
                HistoryCode = 28
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "إقفال عقد مبرم" & " - " & Desc Else HistoryDesc = "Closing Contract" & " - " & Desc
            Case 168
                HistoryCode = 21
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تجميع الفواتير" Else HistoryDesc = "Invoices Collecting"
            ' Groups 35 to 37 (codes 169 to 177) are plain triples, and groups 38 to 40 have a
            ' single Update code each.
            Case 169
                HistoryCode = 35
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 170
                HistoryCode = 35
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 171
                HistoryCode = 35
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 172
                HistoryCode = 36
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 173
                HistoryCode = 36
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 174
                HistoryCode = 36
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 175
                HistoryCode = 37
                HistoryType = "Insert"
                HistoryDesc = Desc
            Case 176
                HistoryCode = 37
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 177
                HistoryCode = 37
                HistoryType = "Delete"
                HistoryDesc = Desc
            Case 178
                HistoryCode = 38
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 179
                HistoryCode = 39
                HistoryType = "Update"
                HistoryDesc = Desc
            Case 180
                HistoryCode = 40
                HistoryType = "Update"
                HistoryDesc = Desc
            ' Code 181 records "Import" in group 41 with fixed text chosen by xLang; Desc is
            ' ignored.
            Case 181
                HistoryCode = 41
                HistoryType = "Import"
                If xLang = 0 Then HistoryDesc = "استيراد قاعدة بيانات خارجية" Else HistoryDesc = "Database Import"
            ' Code 182 stores "Rotate" in group 42 with fixed Arabic text and no xLang test, as
            ' codes 149 to 151 do.
            Case 182
                HistoryCode = 42
                HistoryType = "Rotate"
                HistoryDesc = "تدوير أرصدة قاعدة البيانات"
            ' Code 183 is one more Update on group 5, with fixed text and no Desc.
            Case 183
                HistoryCode = 5
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تغيير محتوى حقل باستخدام معادلة" Else HistoryDesc = "Change Content Of Field Using An Equation"
            ' Codes 184 to 187 add Attach to groups 1 to 4 and pass Desc through; code 189 does
            ' the same for group 21.
            Case 184
                HistoryCode = 1
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 185
                HistoryCode = 2
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 186
                HistoryCode = 3
                HistoryType = "Attach"
                HistoryDesc = Desc
            Case 187
                HistoryCode = 4
                HistoryType = "Attach"
                HistoryDesc = Desc
            ' Update in group 21 with fixed text before Desc, in the usual "text - Desc" form.
            Case 188
                HistoryCode = 21
                HistoryType = "Update"
                If xLang = 0 Then HistoryDesc = "تسليم الطلب" & " - " & Desc Else HistoryDesc = "Order Delivery" & " - " & Desc
            Case 189
                HistoryCode = 21
                HistoryType = "Attach"
                HistoryDesc = Desc
            ' Codes 190 to 193 share one fixed description and the type "Zatca", and differ only
            ' in HistoryCode (18, 21, 25, 27); Desc is ignored for all four.
            Case 190
                HistoryCode = 18
                HistoryType = "Zatca"
                If xLang = 0 Then HistoryDesc = "تصدير الفاتورة إلى البوابة" Else HistoryDesc = "Export Invoice To The Portal"
            Case 191
                HistoryCode = 21
                HistoryType = "Zatca"
                If xLang = 0 Then HistoryDesc = "تصدير الفاتورة إلى البوابة" Else HistoryDesc = "Export Invoice To The Portal"
            Case 192
                HistoryCode = 25
                HistoryType = "Zatca"
                If xLang = 0 Then HistoryDesc = "تصدير الفاتورة إلى البوابة" Else HistoryDesc = "Export Invoice To The Portal"
            Case 193
                HistoryCode = 27
                HistoryType = "Zatca"
                If xLang = 0 Then HistoryDesc = "تصدير الفاتورة إلى البوابة" Else HistoryDesc = "Export Invoice To The Portal"
        End Select
    End Sub
End Module
