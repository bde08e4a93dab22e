' Holds module-wide state for the module's other parts and supplies two helpers that each pick a
' random nine-digit file name not yet present in a temp folder and return its full path.
Partial Module Module07
    Dim NewDate As Date
    Dim SolRet As Double, SumRet As Double, DS As New DataSet, tDS As New DataSet
    Dim Send As Boolean, RMoney10 As Boolean
    Dim NoInv As String, NumInv As String
    Dim NoInvE As String
    Dim CodeInv As Integer, InvCode As Integer, NCustomer As Integer, Mos As Integer, NumQ As Integer, InvNumRec As Integer
    Dim NumCodeD As Integer

    Public Function Dest_FileName() As String
        Dim NewNam As String = "", RndNum As New Random
        ' Random.Next excludes its upper bound, so names run from 100000000 to 999999998 and
        ' always have nine digits.
        NewNam = Convert.ToString(RndNum.Next(100000000, 999999999))
        ' Redraws until no file of that name exists; nothing is created here, so the name is only
        ' known to be unused at check time.
        While (IO.File.Exists(Application.StartupPath & "\Temp\" & NewNam))
            NewNam = Convert.ToString(RndNum.Next(100000000, 999999999))
        End While
        Dest_FileName = Application.StartupPath & "\Temp\" & NewNam
    End Function
    Public Function Temp_Dest_FileName() As String
        Dim NewNam As String = "", RndNum As New Random
        NewNam = Convert.ToString(RndNum.Next(100000000, 999999999))
        ' Same search as Dest_FileName, but under a fixed absolute folder rather than the
        ' application's startup path.
        While (IO.File.Exists("C:\InBox\Temp\" & NewNam))
            NewNam = Convert.ToString(RndNum.Next(100000000, 999999999))
        End While
        Temp_Dest_FileName = "C:\InBox\Temp\" & NewNam
    End Function

    ''' <summary>
    ''' VB array sizes are upper indexes, so Constants(95) holds 96 elements, 0 to 95, and likewise
    ''' for each array below.
    ''' </summary>
    Dim Constants(95) As Object
    Dim Others(20) As Object, Emp_Users(100) As Object, Users(173) As Object, Phones(28) As Object
    Dim Stock_I(5) As Object, Stock_J(8) As Object, Stock_L(23) As Object, Stock_M(6) As Object, Stock_V(5) As Object, Stock_W(5) As Object, Stock_A(77) As Object, Stock_B(40) As Object, Stock_C(10) As Object, Stock_D(7) As Object, Stock_F(39) As Object, Stock_G(23) As Object, Stock_H(18) As Object
    Dim Employee(31) As Object, Emp_A(16) As Object, Emp_B(21) As Object, Emp_C(15) As Object, Emp_S(10) As Object
    Dim Lists(10) As Object, Panels(5) As Object, ACC_C(18) As Object, ACC_A(42) As Object, ACC_B(28) As Object, ACC_D(20) As Object, ACC_E(20) As Object, ACC_K(43) As Object, ACC_S(21) As Object, ACC_T(5) As Object, ACC_X(3) As Object, ACC_Y(8) As Object, ACC_Z(3) As Object

End Module
