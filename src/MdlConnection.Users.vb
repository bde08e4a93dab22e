Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' The user settings under the names the older screens read. Each one is taken from the setting
''' that Read_Constants keeps today (the same Constants column), or looked up from it: account
''' names and numbers from ACC_A, currency symbol and rate from ACC_Y, price names from the price
''' lists. They are read when used, so they follow any change of the settings.
''' </summary>
Partial Module MdlConnection

    ''' <summary>
    ''' The first row that a one-value query on the open company database returns, or Nothing when
    ''' there is none or the database can't be read. SQL uses ? for the value.
    ''' </summary>
    Private Function Setting_Row(ByVal SQL As String, ByVal Value As String) As DataRow
        Try
            Dim DT As New DataTable
            If DatabaseType = DatabaseTypeEnum.Access Then
                Using A As New OleDbDataAdapter(SQL, AccessConnection)
                    A.SelectCommand.Parameters.AddWithValue("?", Value)
                    A.Fill(DT)
                End Using
            Else
                Using A As New SqlDataAdapter(Replace(SQL, "?", "@P0"), GSQLConnection)
                    A.SelectCommand.Parameters.AddWithValue("@P0", Value)
                    A.Fill(DT)
                End Using
            End If
            If DT.Rows.Count > 0 Then Return DT.Rows(0)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Private Function Account_Name(ByVal Code As String) As String
        If Code = "" Then Return ""
        Dim R As DataRow = Setting_Row("SELECT [Name] FROM [ACC_A] Where [Code] = ?", Code)
        If R Is Nothing Then Return ""
        Return R("Name").ToString
    End Function

    Private Function Currency_Row(ByVal Money As String) As DataRow
        If Money = "" Then Return Nothing
        Return Setting_Row("SELECT [RMoney], [SolM] FROM [ACC_Y] Where [Money] = ?", Money)
    End Function

    Private Function Currency_Rate(ByVal Money As String) As Double
        Dim R As DataRow = Currency_Row(Money)
        If R Is Nothing OrElse Val(R("SolM").ToString) = 0 Then Return 1
        Return Val(R("SolM").ToString)
    End Function

    Private Function Currency_Symbol(ByVal Money As String) As String
        Dim R As DataRow = Currency_Row(Money)
        If R Is Nothing Then Return ""
        Return R("RMoney").ToString
    End Function

    Private Function Price_Name(ByVal List() As String, ByVal Index As Integer) As String
        If List Is Nothing OrElse Index < 0 OrElse Index > List.Length - 1 Then Return ""
        Return List(Index) & ""
    End Function

#Region "Default currency"
    ''' <summary>Rate (ACC_Y.SolM) of the default currency Users_Money; 1 when it has none.</summary>
    Public ReadOnly Property Users_SolM As Double
        Get
            Return Currency_Rate(Users_Money)
        End Get
    End Property

    ''' <summary>Symbol (ACC_Y.RMoney) of the default currency Users_Money.</summary>
    Public ReadOnly Property Users_RmzMoney As String
        Get
            Return Currency_Symbol(Users_Money)
        End Get
    End Property

    ''' <summary>The local currency (Constants.SalePrice, Users_LMoney).</summary>
    Public ReadOnly Property Users_Money1 As String
        Get
            Return Users_LMoney
        End Get
    End Property

    Public ReadOnly Property Users_RmzMoney1 As String
        Get
            Return Currency_Symbol(Users_LMoney)
        End Get
    End Property

    Public ReadOnly Property Users_SolM1 As Double
        Get
            Return Currency_Rate(Users_LMoney)
        End Get
    End Property
#End Region

#Region "Default prices"
    ''' <summary>Name of the customers' default price (Users_CusPrice) in the Arabic price list.</summary>
    Public ReadOnly Property Users_SalePrice As String
        Get
            Return Price_Name(UnitPrice1, Users_CusPrice + 1)
        End Get
    End Property

    ''' <summary>The same price in the English price list.</summary>
    Public ReadOnly Property Users_SalePriceE As String
        Get
            Return Price_Name(UnitPrice2, Users_CusPrice + 1)
        End Get
    End Property

    ''' <summary>Name of the suppliers' default price (Users_SupPrice) in the Arabic price list.</summary>
    Public ReadOnly Property Users_PurPrice As String
        Get
            Return Price_Name(UnitPrice1, Users_SupPrice + 1)
        End Get
    End Property
#End Region

#Region "Other defaults"
    ''' <summary>
    ''' Default group for a new line beside Users_Stock. The settings hold no group (the old Group
    ''' column is the POS box now), so a new line starts without one.
    ''' </summary>
    Public ReadOnly Property Users_Group As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>The receipt printer of the point of sale.</summary>
    Public ReadOnly Property Users_Kind As String
        Get
            Return POS_Printer.PrinterName1 & ""
        End Get
    End Property

    ''' <summary>The banks account, which the statement screens mark as "Bank".</summary>
    Public ReadOnly Property Users_Text05 As String
        Get
            Return Users_CBanks
        End Get
    End Property
#End Region

#Region "Default accounts: Constants Code1-Code14 and their names"
    Public ReadOnly Property Users_Code1 As String
        Get
            Return Users_CCustomer
        End Get
    End Property
    Public ReadOnly Property Users_Code2 As String
        Get
            Return Users_CFPeriod
        End Get
    End Property
    Public ReadOnly Property Users_Code3 As String
        Get
            Return Users_CGainLoss
        End Get
    End Property
    Public ReadOnly Property Users_Code4 As String
        Get
            Return Users_CSupplier
        End Get
    End Property
    Public ReadOnly Property Users_Code5 As String
        Get
            Return Users_CBanks
        End Get
    End Property
    Public ReadOnly Property Users_Code6 As String
        Get
            Return Users_CEmpWages
        End Get
    End Property
    Public ReadOnly Property Users_Code7 As String
        Get
            Return Users_CAccWages
        End Get
    End Property
    Public ReadOnly Property Users_Code8 As String
        Get
            Return Users_CEmpAdvan
        End Get
    End Property
    Public ReadOnly Property Users_Code9 As String
        Get
            Return Users_CBoxs
        End Get
    End Property
    Public ReadOnly Property Users_Code10 As String
        Get
            Return Users_CCashCustomer
        End Get
    End Property
    Public ReadOnly Property Users_Code11 As String
        Get
            Return Users_CTPeriod
        End Get
    End Property
    Public ReadOnly Property Users_Code12 As String
        Get
            Return Users_CEquation
        End Get
    End Property
    Public ReadOnly Property Users_Code13 As String
        Get
            Return Users_CCapital
        End Get
    End Property
    ''' <summary>Constants.Code14, which Read_Constants keeps as Users_NHours.</summary>
    Public ReadOnly Property Users_Code14 As String
        Get
            Return CStr(Users_NHours)
        End Get
    End Property

    Public ReadOnly Property Users_Name1 As String
        Get
            Return Account_Name(Users_Code1)
        End Get
    End Property
    Public ReadOnly Property Users_Name2 As String
        Get
            Return Account_Name(Users_Code2)
        End Get
    End Property
    Public ReadOnly Property Users_Name4 As String
        Get
            Return Account_Name(Users_Code4)
        End Get
    End Property
    Public ReadOnly Property Users_Name5 As String
        Get
            Return Account_Name(Users_Code5)
        End Get
    End Property
    Public ReadOnly Property Users_Name6 As String
        Get
            Return Account_Name(Users_Code6)
        End Get
    End Property
    Public ReadOnly Property Users_Name7 As String
        Get
            Return Account_Name(Users_Code7)
        End Get
    End Property
    Public ReadOnly Property Users_Name8 As String
        Get
            Return Account_Name(Users_Code8)
        End Get
    End Property
    Public ReadOnly Property Users_Name9 As String
        Get
            Return Account_Name(Users_Code9)
        End Get
    End Property
    Public ReadOnly Property Users_Name10 As String
        Get
            Return Account_Name(Users_Code10)
        End Get
    End Property
    Public ReadOnly Property Users_Name11 As String
        Get
            Return Account_Name(Users_Code11)
        End Get
    End Property
    Public ReadOnly Property Users_Name12 As String
        Get
            Return Account_Name(Users_Code12)
        End Get
    End Property
    Public ReadOnly Property Users_Name13 As String
        Get
            Return Account_Name(Users_Code13)
        End Get
    End Property
    Public ReadOnly Property Users_Name14 As String
        Get
            Return Account_Name(Users_Code14)
        End Get
    End Property

    ''' <summary>Number (ACC_A) of the account Users_Code2; 0 when there is none.</summary>
    Public ReadOnly Property Users_NumCode2 As Integer
        Get
            If Users_Code2 = "" Then Return 0
            Dim R As DataRow = Setting_Row("SELECT [Number] FROM [ACC_A] Where [Code] = ?", Users_Code2)
            If R Is Nothing Then Return 0
            Return CInt(Val(R("Number").ToString))
        End Get
    End Property
#End Region

End Module
