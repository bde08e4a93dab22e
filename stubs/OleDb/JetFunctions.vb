' Stand-in for the Jet engine's built-in SQL functions that SQLite lacks (part of the Jet stand-in,
' see JetSql.vb): DateAdd, Year, Month, Day, Date() and Now() on dates held as text, and Val.
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    <SqliteFunction(Name:="DateAdd", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Friend Class JetDateAdd
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal Args() As Object) As Object
            Dim D As Date
            If TypeOf Args(2) Is DBNull OrElse TypeOf Args(1) Is DBNull OrElse Not JetSql.TryDate(Convert.ToString(Args(2), CultureInfo.InvariantCulture), D, True) Then Return DBNull.Value
            Dim N As Double = Convert.ToDouble(Args(1), CultureInfo.InvariantCulture)
            Select Case Convert.ToString(Args(0)).ToLowerInvariant()
                Case "yyyy" : D = D.AddYears(CInt(Math.Truncate(N)))
                Case "q" : D = D.AddMonths(3 * CInt(Math.Truncate(N)))
                Case "m" : D = D.AddMonths(CInt(Math.Truncate(N)))
                Case "ww" : D = D.AddDays(7 * N)
                Case "h" : D = D.AddHours(N)
                Case "n" : D = D.AddMinutes(N)
                Case "s" : D = D.AddSeconds(N)
                Case Else : D = D.AddDays(N)
            End Select
            Return JetSql.DateText(D)
        End Function
    End Class

    ''' <summary>Year, Month or Day of a date held as text.</summary>
    Friend MustInherit Class JetDatePart
        Inherits SqliteFunction

        Protected MustOverride Function Part(ByVal D As Date) As Integer

        Public Overrides Function Invoke(ByVal Args() As Object) As Object
            Dim D As Date
            If TypeOf Args(0) Is DBNull OrElse Not JetSql.TryDate(Convert.ToString(Args(0), CultureInfo.InvariantCulture), D, True) Then Return DBNull.Value
            Return Part(D)
        End Function
    End Class

    <SqliteFunction(Name:="Year", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetYear
        Inherits JetDatePart
        Protected Overrides Function Part(ByVal D As Date) As Integer
            Return D.Year
        End Function
    End Class

    <SqliteFunction(Name:="Month", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetMonth
        Inherits JetDatePart
        Protected Overrides Function Part(ByVal D As Date) As Integer
            Return D.Month
        End Function
    End Class

    <SqliteFunction(Name:="Day", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetDay
        Inherits JetDatePart
        Protected Overrides Function Part(ByVal D As Date) As Integer
            Return D.Day
        End Function
    End Class

    <SqliteFunction(Name:="JetDate", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend Class JetToday
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal Args() As Object) As Object
            Return JetSql.DateText(Date.Today)
        End Function
    End Class

    <SqliteFunction(Name:="JetNow", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend Class JetNowTime
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal Args() As Object) As Object
            Return JetSql.DateText(Date.Now)
        End Function
    End Class

    ''' <summary>Val(text): the number the text begins with (spaces skipped), 0 when it begins with none.</summary>
    <SqliteFunction(Name:="Val", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetVal
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal Args() As Object) As Object
            If Args(0) Is Nothing OrElse TypeOf Args(0) Is DBNull Then Return DBNull.Value
            Return Microsoft.VisualBasic.Conversion.Val(Convert.ToString(Args(0), CultureInfo.InvariantCulture))
        End Function
    End Class

End Namespace
