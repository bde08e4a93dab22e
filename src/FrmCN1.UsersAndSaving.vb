' Loads the user list and saves this form's settings row, working against either a SQL Server or
' an Access database depending on DatabaseType. Read_Users fills two parallel lists with each
' user's Number and UserName. S_Save builds one SET clause from the form's controls, escaping text
' with Sql_Text, and passes it to Data_UpDate between Open_Net and Close_Net. If the saved row
' belongs to the current user, it then calls Read_Constants.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmCN1

    ''' <summary>
    ''' Adds to List_Id and Users_List in the same order, so index i in one list matches index i in
    ''' the other. Code that turns a selected user name into its Number depends on this pairing.
    ''' </summary>
    Private Sub Read_Users()
        ' Clears both lists first so that calling this again does not append duplicate entries.
        Users_List.Items.Clear()
        List_Id.Items.Clear()
        ' True uses the SqlClient command and reader, and False uses the OleDb pair. Both branches
        ' run the same query and read the same two columns, and neither opens a connection here.
        If DatabaseType = True Then
            GSQLCmd.CommandText = "SELECT * FROM Users"
            GDR = GSQLCmd.ExecuteReader
            While GDR.Read
                List_Id.Items.Add(GDR("Number"))
                Users_List.Items.Add(GDR("UserName"))
            End While
            ' The reader is closed so the command's connection is free for the next command. An
            ' open data reader blocks further commands on that connection.
            GDR.Close()
        Else
            AccessCmd.CommandText = "SELECT * FROM Users"
            AccessDR = AccessCmd.ExecuteReader
            While AccessDR.Read
                List_Id.Items.Add(AccessDR("Number"))
                Users_List.Items.Add(AccessDR("UserName"))
            End While
            AccessDR.Close()
        End If

    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal. For example,
    ''' O'Neil becomes O''Neil, which the database stores as O'Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Writes every setting shown on the form into the single Constants row whose Number equals
    ''' NumRec.
    ''' </summary>
    Private Sub S_Save()
        Open_Net()


        ' Checkbox values go through Change_To_String unquoted, and text fields are wrapped in
        ' quotes after Sql_Text. Digits goes through Val, so Val("3x") gives 3 and non-numeric
        ' text gives 0. SalePriceE and PurPriceE store To_English of the price text. NumCode1 to
        ' NumCode14 take ListNum(1) to ListNum(14) unquoted.
        Data_UpDate("Constants", "[Check0] = " & Change_To_String(Check0.Checked) & ", [Check1] = " & Change_To_String(Check1.Checked) & _
        ", [Check2] = " & Change_To_String(Check2.Checked) & ", [Check3] = " & Change_To_String(Check3.Checked) & _
        ", [Check4] = " & Change_To_String(Check4.Checked) & ", [Check5] = " & Change_To_String(Check5.Checked) & _
        ", [Check6] = " & Change_To_String(Check6.Checked) & ", [Check7] = " & Change_To_String(Check7.Checked) & _
        ", [Check8] = " & Change_To_String(Check8.Checked) & ", [Check9] = " & Change_To_String(Check9.Checked) & _
        ", [Check10] = " & Change_To_String(Check10.Checked) & ", [Check11] = " & Change_To_String(Check11.Checked) & _
        ", [Check12] = " & Change_To_String(Check12.Checked) & ", [Check13] = " & Change_To_String(Check13.Checked) & _
        ", [Check14] = " & Change_To_String(Check14.Checked) & ", [Check15] = " & Change_To_String(Check15.Checked) & _
        ", [Check16] = " & Change_To_String(Check16.Checked) & ", [Check17] = " & Change_To_String(Check17.Checked) & _
        ", [Check18] = " & Change_To_String(Check18.Checked) & ", [Check19] = " & Change_To_String(Check19.Checked) & _
        ", [Check20] = " & Change_To_String(Check20.Checked) & ", [Check21] = " & Change_To_String(Check21.Checked) & _
        ", [Check22] = " & Change_To_String(Check22.Checked) & ", [Check23] = " & Change_To_String(Check23.Checked) & _
        ", [Check24] = " & Change_To_String(Check24.Checked) & ", [Check25] = " & Change_To_String(Check25.Checked) & _
        ", [Check26] = " & Change_To_String(Check26.Checked) & ", [Check28] = " & Change_To_String(Check28.Checked) & _
        ", [Check29] = " & Change_To_String(Check29.Checked) & ", [Check30] = " & Change_To_String(Check30.Checked) & _
        ", [Check31] = " & Change_To_String(Check31.Checked) & ", [Check32] = " & Change_To_String(Check32.Checked) & _
        ", [Check34] = " & Change_To_String(Check34.Checked) & ", [Check36] = " & Change_To_String(Check36.Checked) & _
        ", [Group] = '" & Sql_Text(SGroup.Text) & "', [Stock] = '" & Sql_Text(Stock.Text) & "', [Kind] = '" & Sql_Text(Kind.Text) & _
        "', [Money] = '" & Sql_Text(Money.Text) & "', [Digits] = " & Val(Digits.Text) & _
        ", [SalePrice] = '" & Sql_Text(SalePrice.Text) & "', [SalePriceE] = '" & Sql_Text(To_English(SalePrice.Text)) & _
        "', [PurPrice] = '" & Sql_Text(PurPrice.Text) & "', [PurPriceE] = '" & Sql_Text(To_English(PurPrice.Text)) & _
        "', [Code1] = '" & Sql_Text(Code1.Text) & "', [Name1] = '" & Sql_Text(Name1.Text) & _
        "', [Code2] = '" & Sql_Text(Code2.Text) & "', [Name2] = '" & Sql_Text(Name2.Text) & _
        "', [Code3] = '" & Sql_Text(Code3.Text) & "', [Name3] = '" & Sql_Text(Name3.Text) & _
        "', [Code4] = '" & Sql_Text(Code4.Text) & "', [Name4] = '" & Sql_Text(Name4.Text) & _
        "', [Code5] = '" & Sql_Text(Code5.Text) & "', [Name5] = '" & Sql_Text(Name5.Text) & _
        "', [Code6] = '" & Sql_Text(Code6.Text) & "', [Name6] = '" & Sql_Text(Name6.Text) & _
        "', [Code7] = '" & Sql_Text(Code7.Text) & "', [Name7] = '" & Sql_Text(Name7.Text) & _
        "', [Code8] = '" & Sql_Text(Code8.Text) & "', [Name8] = '" & Sql_Text(Name8.Text) & _
        "', [Code9] = '" & Sql_Text(Code9.Text) & "', [Name9] = '" & Sql_Text(Name9.Text) & _
        "', [Code10] = '" & Sql_Text(Code10.Text) & "', [Name10] = '" & Sql_Text(Name10.Text) & _
        "', [Code11] = '" & Sql_Text(Code11.Text) & "', [Name11] = '" & Sql_Text(Name11.Text) & _
        "', [Code12] = '" & Sql_Text(Code12.Text) & "', [Name12] = '" & Sql_Text(Name12.Text) & _
        "', [Code13] = '" & Sql_Text(Code13.Text) & "', [Name13] = '" & Sql_Text(Name13.Text) & _
        "', [Code14] = '" & Sql_Text(Code14.Text) & "', [Name14] = '" & Sql_Text(Name14.Text) & _
        "', [NumCode1] = " & ListNum(1) & ", [NumCode2] = " & ListNum(2) & _
        ", [NumCode3] = " & ListNum(3) & ", [NumCode4] = " & ListNum(4) & _
        ", [NumCode5] = " & ListNum(5) & ", [NumCode6] = " & ListNum(6) & _
        ", [NumCode7] = " & ListNum(7) & ", [NumCode8] = " & ListNum(8) & _
        ", [NumCode9] = " & ListNum(9) & ", [NumCode10] = " & ListNum(10) & _
        ", [NumCode11] = " & ListNum(11) & ", [NumCode12] = " & ListNum(12) & _
        ", [NumCode13] = " & ListNum(13) & ", [NumCode14] = " & ListNum(14) & _
        ", [Title1] = '" & Sql_Text(Title1.Text) & "', [Title2] = '" & Sql_Text(Title2.Text) & _
        "', [Title3] = '" & Sql_Text(Title3.Text) & "', [DataBase] = '" & Sql_Text(SDataBase.Text) & "'" _
        , " Where [Number] = " & NumRec)

        ' Closes the connection opened by Open_Net once the update has run.
        Close_Net()

        ' Reloads the constants only when the edited row is the current user's, so that user's
        ' in-memory settings match what was just saved.
        If NumRec = Users_Number Then
            Read_Constants()
        End If
    End Sub
End Class
