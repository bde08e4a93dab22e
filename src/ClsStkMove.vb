''' <summary>
''' The Num layout of a document template in ACC_T (T_UUID '0', one row per Num, all rows of one
''' template sharing NumK), as the template screen writes it and Read_Order_Rec/Read_Coll_Rec read
''' it: 101 the header (shortcut, description, document code), 102-112 the settings, 113-132 the
''' grid columns ("width*position" and "caption|caption"), 133 the cost centre, 134-150 the option
''' flags, 151 the lowest price, 152 pricing by the account card, 153 the list type.
''' </summary>
Module ClsStkMove

    Public Const Proc_Root As Integer = 101
    Public Const Proc_Item2 As Integer = 102
    Public Const Proc_Color1 As Integer = 103
    Public Const Proc_Color2 As Integer = 104
    Public Const Proc_Stock1 As Integer = 105
    Public Const Proc_Stock2 As Integer = 106
    Public Const Proc_Code2 As Integer = 107
    Public Const Proc_Code3 As Integer = 108
    Public Const Proc_Money As Integer = 109
    Public Const Proc_NumInv As Integer = 110
    Public Const Proc_NumRep As Integer = 111
    Public Const Proc_Vat1 As Integer = 112
    Public Const Proc_Item1 As Integer = 113
    Public Const Proc_Vl As Integer = 132
    Public Const Proc_Note1 As Integer = 132
    Public Const Proc_CCode As Integer = 133
    Public Const Proc_Acc1 As Integer = 134
    Public Const Proc_Date2 As Integer = 150
    Public Const Proc_SStock1 As Integer = 151
    Public Const Proc_Loom As Integer = 152
    Public Const Proc_CTInv As Integer = 153

    ' Rows a collection template adds after the order layout: the currency, search and card
    ' accounts and the two groups.
    Public Const Proc_CurCode As Integer = 154
    Public Const Proc_findcode As Integer = 155
    Public Const Proc_Code1 As Integer = 156
    Public Const Proc_TGroup1 As Integer = 157
    Public Const Proc_TGroup2 As Integer = 158

    ' Upper bounds of the arrays filled from those rows: 20 grid columns (113-132) and the flags
    ' 134-152 counted from Proc_Acc1.
    Public Const MaxItems As Integer = Proc_Vl - Proc_Item1
    Public Const NumSpareItems As Integer = Proc_Note1 - Proc_Item1
    Public Const MaxAcc As Integer = Proc_Loom - Proc_Acc1

End Module
